Imports BeltaRex

''' <summary>
''' Printing of NF-e documents through UniDANFE, the DANFE program the installation puts under
''' C:\Unimake (Variaveis.VerificaUNIDANFEInstalado), and the auxiliary file kept beside each
''' authorized XML with the note's exit date and hour.
''' </summary>
Public Class ImpressaoDANFE

    Public Const PastaUnimake As String = "C:\Unimake"

    ''' <summary>
    ''' Runs unidanfe.exe with Arquivo as its arguments: the XML to print, optionally followed by
    ''' options such as " cancelada=1". Without UniDANFE installed nothing is printed.
    ''' </summary>
    Public Shared Sub GeraPeloUnidanfe(ByVal Arquivo As String, Optional ByVal Nota As Percistencia.NotaFiscal = Nothing)
        Dim Programa As String = LocalizaUnidanfe()
        If Programa.Length = 0 Then Exit Sub
        ' Where "\" is no separator (Linux) it is a character of the XML's name, and Mono splits the
        ' arguments as a shell does, reading "\" as an escape: it is doubled to arrive as it is.
        If IO.Path.DirectorySeparatorChar <> "\"c Then Arquivo = Arquivo.Replace("\", "\\")
        Process.Start(New ProcessStartInfo(Programa, Arquivo))
    End Sub

    ''' <summary>
    ''' A correction letter is printed by UniDANFE from its event XML like a DANFE.
    ''' </summary>
    Public Shared Sub ImprimeCartaCorrecao(ByVal Arquivo As String)
        GeraPeloUnidanfe(Arquivo)
    End Sub

    Private Shared Function LocalizaUnidanfe() As String
        ' A full path: where "\" is no separator (Linux), C:\Unimake is the folder C:/Unimake under the working
        ' folder, as Mono starts no program whose path holds a "\"; on Windows the path is kept as it is.
        Dim Pasta As String = IO.Path.GetFullPath(PastaUnimake.Replace("\"c, IO.Path.DirectorySeparatorChar))
        If Not IO.Directory.Exists(Pasta) Then Return ""
        For Each Arquivo As String In IO.Directory.GetFiles(Pasta, "unidanfe*", IO.SearchOption.AllDirectories)
            If IO.Path.GetFileName(Arquivo).ToUpper = "UNIDANFE.EXE" Then Return Arquivo
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Where GeraDocAuxiliar keeps the file of a note: the Autorizados folder of the exit month,
    ''' under the configured sent-files folder, named Chave-aux.xml.
    ''' </summary>
    Public Function Gera_Nome_Arquivo_Auxiliar(ByVal Chave As String, ByVal DataSaida As String) As String
        UtilNFe.LeXMLConfiguracao()
        Dim Pasta As String = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados & ""
        If Pasta.Length > 0 AndAlso Microsoft.VisualBasic.Right(Pasta, 1) <> "\" Then Pasta &= "\"
        Dim Mes As Date = If(IsDate(DataSaida), CDate(DataSaida), Date.Today)
        Return IO.Path.Combine(Pasta, "Autorizados", Format(Mes, "yyyyMM"), Chave & "-aux.xml")
    End Function

    ''' <summary>
    ''' Writes Chave-aux.xml in folder Pasta with the key, the exit date and hour and the complement text.
    ''' </summary>
    Public Sub GeraDocAuxiliar(ByVal DataSaida As String, ByVal HoraSaida As String, ByVal Chave As String, ByVal Pasta As String, Optional ByVal Complemento As String = "")
        If Pasta.Length > 0 AndAlso Not IO.Directory.Exists(Pasta) Then IO.Directory.CreateDirectory(Pasta)
        Dim Doc As New XElement("DocAuxiliar",
                                New XElement("Chave", Chave),
                                New XElement("DataSaida", DataSaida & ""),
                                New XElement("HoraSaida", HoraSaida & ""),
                                New XElement("Complemento", Complemento & ""))
        Doc.Save(IO.Path.Combine(Pasta, Chave & "-aux.xml"))
    End Sub

End Class
