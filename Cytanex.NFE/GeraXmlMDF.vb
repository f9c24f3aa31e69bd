Imports System.Xml.Serialization
Imports BeltaRex

''' <summary>
''' Writes the MDF of FrmMDF and its linked NF-e to an XML file in the NF-e send folder of the
''' configuration (ConfiguracaoNFE.Caminhoenviar), named after the MDF number.
''' </summary>
Public Class GeraXmlMDF

    Public _MDF As MDF
    Public Property ListaDados As New List(Of MDFDados)

    ''' <summary>
    ''' The file written, e.g. ...\enviar\000123-mdf.xml.
    ''' </summary>
    Public Property NomeArquivo As String = ""

    Public Class ArquivoMDF
        Public Property MDF As MDF
        Public Property Documentos As List(Of MDFDados)
    End Class

    Public Function GeraArquivoMDF() As Boolean
        Try
            UtilNFe.LeXMLConfiguracao()
            Dim Pasta As String = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviar
            If Pasta Is Nothing OrElse Pasta.Length = 0 Then Pasta = Application.StartupPath
            NomeArquivo = IO.Path.Combine(Pasta, _MDF.NumeroMDF & "-mdf.xml")
            Using Escritor As New IO.StreamWriter(NomeArquivo, False, New Text.UTF8Encoding(False))
                Call New XmlSerializer(GetType(ArquivoMDF)).Serialize(Escritor, New ArquivoMDF With {.MDF = _MDF, .Documentos = ListaDados})
            End Using
            Return True
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro gerando o arquivo do MDF:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Gerando MDF")
            Return False
        End Try
    End Function

End Class
