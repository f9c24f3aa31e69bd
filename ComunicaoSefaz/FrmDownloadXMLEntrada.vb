' Downloads the XML of an incoming fiscal document from its 44-digit access key.
' Recepcao_NF_Entrada_Chave saves the file under Caminho_Salvar_Arquivo, and the form then raises
' ArquivoXML with the file's full path and closes. The transmitter's events write the service
' reply or error text into LbResposta. NomeProjeto and Sistema_Implementado write to the shared
' UtilNFe globals and must be set before confirming, because the transmitter is built from them.
Imports BeltaRex

Public Class FrmDownloadXMLEntrada
    Private WithEvents ClTransmite As Recepcao_NF_Entrada_Chave
    ''' <summary>
    ''' Raised once per successful download with the full saved path, just before the form closes.
    ''' </summary>
    Public Event ArquivoXML(ByVal NomeArquivo As String)
    Private CaminhoSalvar As String = ""
    Private _Sigla As String = ""

    Public Property Sigla As String
        Get
            Return _Sigla
        End Get
        Set(value As String)
            _Sigla = value
        End Set
    End Property
    Protected GlNomeProjeto As String
    ''' <summary>
    ''' Objetivo,retornar o nome do projeto
    ''' </summary>
    ''' <returns></returns>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)
            ' A blank or whitespace value leaves the global unchanged, so the field takes whatever
            ' project name is already stored globally.
            If String.IsNullOrWhiteSpace(value) = False Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Protected SistemaImplementado As String
    ''' <summary>
    ''' Objetivo, sistema implementado que está sendo executado
    ''' </summary>
    ''' <returns></returns>
    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(ByVal value As String)
            If String.IsNullOrWhiteSpace(value) = False Then UtilNFe.Gl_SistemaImplementado = value
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property


    ''' <summary>
    ''' Holds the target folder before a download and the full file path after a successful one.
    ''' </summary>
    Public Property Caminho_Salvar_Arquivo As String
        Get
            Return CaminhoSalvar
        End Get
        Set(value As String)
            CaminhoSalvar = value
        End Set
    End Property

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        Try
            ' The count comes from the label kept up to date by ChaveAcesso_TextChanged. A
            ' 43-character key is rejected, while keys longer than 44 characters pass this check.
            If CInt(LbCaracteres.Text) < 44 Then
                MsgBox("Chave de acesso com numeração incompleta.", MsgBoxStyle.Information, "Aviso")
                Return
            End If
            ClTransmite = New Recepcao_NF_Entrada_Chave(GlNomeProjeto, SistemaImplementado, _Sigla)
            Dim modeloDFe As String = "55"
            ' The "55" initial value is always replaced by the two characters read from the key.
            modeloDFe = Retorna_Modelo(ChaveAcesso.Text)
            Select Case modeloDFe
                Case "55"
                    If ClTransmite.RecuperaXML_Entrada_Chave(ChaveAcesso.Text, CaminhoSalvar) Then
                        ' Turns the folder into the full file path, such as folder/MMyyyy/key.xml,
                        ' with the month first and the year in four digits. The form closes right
                        ' after, so the path is never appended twice.
                        CaminhoSalvar = IO.Path.Combine(CaminhoSalvar, Format(Date.Now, "MMyyyy"), ChaveAcesso.Text + ".xml")
                        RaiseEvent ArquivoXML(CaminhoSalvar)
                        Me.Close()
                    End If
                ' A model-57 key does nothing here: there is no download and no message, and the
                ' form stays open.
                Case "57"

                Case Else
                    If ClTransmite.RecuperaXML_Entrada_Chave(ChaveAcesso.Text, CaminhoSalvar) Then
                        CaminhoSalvar = IO.Path.Combine(CaminhoSalvar, Format(Date.Now, "MMyyyy"), ChaveAcesso.Text + ".xml")
                        RaiseEvent ArquivoXML(CaminhoSalvar)
                        Me.Close()
                    End If
            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")

        End Try
    End Sub

    ''' <summary>
    ''' Mid is 1-based, so this reads the 21st and 22nd characters of the key. For example, a key
    ''' with "55" at those positions returns "55".
    ''' </summary>
    Private Function Retorna_Modelo(_ChaveAcesso As String) As String
        Retorna_Modelo = ""
        Try
            Retorna_Modelo = Mid(_ChaveAcesso, 21, 2)
        Catch ex As Exception

        End Try

    End Function

    Private Sub ChaveAcesso_TextChanged(sender As Object, e As EventArgs) Handles ChaveAcesso.TextChanged
        Try
            ' TextLength is an integer that is converted implicitly to the label's text, which the
            ' confirm button later turns back into a number with CInt.
            LbCaracteres.Text = ChaveAcesso.TextLength
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only the reason text is shown; the code, protocol, key, QR code and authorization date are
    ''' ignored.
    ''' </summary>
    Private Sub ClTransmite_RespostaSefaz(CodigoSefaz As String, ProtocoloNFE As String, ChaveAcesso As String, Motivo As String, QrCode As String, DataAutorizacao As String) Handles ClTransmite.onResposta_Recepcao_NF_Entrada_Chave
        Try
            LbResposta.Text = Motivo
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the reply handler, this one has no Try, so an exception raised while setting the
    ''' label is not caught here.
    ''' </summary>
    Private Sub ClTransmite_Erro(Descricao As String) Handles ClTransmite.onErro_Recepcao_NF_Entrada_Chave
        LbResposta.Text = Descricao
    End Sub
End Class
