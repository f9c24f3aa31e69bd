' Picks an NF-e XML file, reads its access key and environment from it, and fetches the key's
' status through NotaFiscalEletronica.EfetuaConsultaNFE, showing the reply in text boxes. Those
' text boxes are the state the other actions share. Signing with AssinarXML runs only when the
' status box reads "100". AcertaProtocolo wraps the file in an nfeProc element built from the same
' boxes. So Buscar must run first, and each rewrite of the file first keeps a copy with a "-Back"
' suffix.
Imports System.IO
Imports System.Text
Imports System.Xml
Public Class FrmAssina
    Private Sub CmdBuscar_Click(sender As Object, e As EventArgs) Handles CmdBuscar.Click
        Dim Titulo As String = Me.Text
        Try
            Dim NomeArquivo As String = ""
            Me.Text = "Aguarde, efetuando consulta na SEFAZ..."
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor

            Abrir.Filter = "Arquivo XML|*.XML"
            Abrir.Title = "Busca Arquivo XML"
            Abrir.ShowDialog()


            NomeArquivo = Abrir.FileName

            ' LeXML must run before PEsquisaNF, because the query uses the key that LeXML puts in
            ' Chave.
            If NomeArquivo.Length > 0 Then
                Me.Arquivo.Text = NomeArquivo
                LeXML()
                PEsquisaNF()
            End If
            Me.Text = Titulo
            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            Me.Text = Titulo
            Me.Cursor = Cursors.Default
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub PEsquisaNF()


        ' The query environment is fixed at "1" here; the Ambiente box that LeXML fills is not
        ' used for the query.
        Dim Ambiente As String = "1"


        Dim NotaEletronica As New NotaFiscalEletronica
        Dim RespostaTeste As NotaFiscalEletronica.RespostaProcessamento
        RespostaTeste = NotaEletronica.EfetuaConsultaNFE(Chave.Text, Ambiente)

        Me.CodigoResposta.Text = RespostaTeste.Cstart
        Me.Protocolo.Text = RespostaTeste.Protocolo
        Me.MSG.Text = RespostaTeste.RespostaSEFAZ

        ' The protocol boxes are filled only when a protocol date came back; otherwise they keep
        ' their earlier values, and AcertaProtocolo would write those values.
        If Not RespostaTeste.DataProtocolo Is Nothing Then
            Me.DataProtocolo.Text = RespostaTeste.DataProtocolo
            Me.DataProtocolo.Text = RespostaTeste.DataProtocolo

            Me.TxtProtocolo.Text = RespostaTeste.Protocolo

            Me.CodigoResposta.Text = RespostaTeste.Cstart

            Me.DigVal.Text = RespostaTeste.DigVal

        End If
    End Sub

    Public Sub LeXML()
        Dim Titulo As String = Me.Text
        Dim Ds As New DataSet
        Dim Dr As DataRow

        Try
            Ds.ReadXml(Arquivo.Text)
            Application.DoEvents()
            ' DataSet.ReadXml makes one table per repeated or nested element, so infNFe and ide
            ' are looked up by element name.
            Dr = Ds.Tables("infNFe").Rows(0)
            If Ds.Tables("infNFe").Rows.Count > 0 Then

                Chave.Text = Dr("Id").ToString

                ' The Id attribute is "NFe" followed by the key, so removing "NFe" leaves the bare
                ' key for the query and for chNFe.
                Chave.Text = Chave.Text.Replace("NFe", "")


            End If

            Dr = Nothing

            If Ds.Tables("ide").Rows.Count > 0 Then
                Ambiente.Text = Ds.Tables("ide").Rows(0)("tpAmb").ToString
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub CmdConsultar_Click(sender As Object, e As EventArgs) Handles CmdConsultar.Click

        Dim Asn As New AssinarXML
        Dim ArquivoASS As String = ""


        ' Signing is allowed only when the status code is 100 (authorized). The text is compared
        ' as text, so an empty or non-numeric status is simply not 100.
        If Me.CodigoResposta.Text = "100" Then

            ' ValidaNfe returns the path of the signed file, which replaces the original after the
            ' backup is made. An empty path means signing or validation failed.
            ArquivoASS = Asn.ValidaNfe(Arquivo.Text)

            ' An empty path means no signed file exists, so the original stays untouched and only
            ' the signer's message, if any, is shown.
            If ArquivoASS.Length = 0 Then
                If Not String.IsNullOrEmpty(Asn.RespostaAssinatura) Then MsgBox(Asn.RespostaAssinatura)
            ElseIf System.IO.File.Exists(Arquivo.Text) Then
                ' The original is copied to the backup, then deleted, and the signed file is
                ' copied into its place, so the same path now holds the signed XML.
                Dim sBackup As String
                sBackup = Arquivo.Text & "-Back"
                File.Copy(Me.Arquivo.Text, sBackup, True)
                Kill(Arquivo.Text)
                File.Copy(ArquivoASS, Arquivo.Text)
            End If

        Else
            MsgBox("Para assinar o Arquivo XML a resposta da SEFAZ deve ser igual a 100 (Autorizado o uso pela SEFAZ", MsgBoxStyle.Information, "Aviso")
        End If

    End Sub
    ''' <summary>
    ''' Rewrites the file chosen on the form (the NomeArquivo argument is only read) as nfeProc: the
    ''' original content followed by a protNFe block built from the form's boxes. Returns True when
    ''' the text was built and written, and False after any error.
    ''' </summary>
    Public Function AcertaProtocolo(ByVal NomeArquivo As String) As Boolean

        Dim Arq As StreamReader
        Dim ConteudoArquivo As String = ""

        Dim ConteudoXML As String = ""
        Dim NotaComProtocolo As String = ""

        Dim I As Integer


        AcertaProtocolo = False

        Try
            Using reader As StreamReader = New StreamReader(NomeArquivo, Encoding.UTF8)

                ConteudoArquivo = reader.ReadToEnd

                reader.Close()

            End Using
            If Err.Number = 0 Then
                Arq = Nothing
            End If

            I = ConteudoArquivo.IndexOf(">")
            If Not ConteudoArquivo.TrimStart().StartsWith("<?xml") Then I = -1


            Dim Cabecalho As String
            Cabecalho = ConteudoArquivo.Substring(0, I + 1)
            ConteudoXML = ConteudoArquivo.Substring(I + 1)
            NotaComProtocolo = Cabecalho & "<nfeProc xmlns=" & Chr(34) & "http://www.portalfiscal.inf.br/nfe" & Chr(34) & " versao=" & Chr(34) & "2.00" & Chr(34) & ">"

            NotaComProtocolo = NotaComProtocolo & ConteudoXML


            NotaComProtocolo = NotaComProtocolo & "<protNFe versao=" & Chr(34) & "2.00" & Chr(34) & " xmlns=" & Chr(34) & "http://www.portalfiscal.inf.br/nfe" & Chr(34) & ">"

            NotaComProtocolo = NotaComProtocolo & "<infProt>"

            ' Box values go into the elements exactly as typed, with no XML escaping, so they must
            ' already be valid element text.
            NotaComProtocolo = NotaComProtocolo & "<tpAmb>" & Me.Ambiente.Text & "</tpAmb>"
            NotaComProtocolo = NotaComProtocolo & "<verAplic>1_0_15</verAplic>"
            NotaComProtocolo = NotaComProtocolo & "<chNFe>" & Me.Chave.Text & "</chNFe>"
            NotaComProtocolo = NotaComProtocolo & "<dhRecbto>" & Me.DataProtocolo.Text & "</dhRecbto>"
            NotaComProtocolo = NotaComProtocolo & "<nProt>" & Me.TxtProtocolo.Text & "</nProt>"
            NotaComProtocolo = NotaComProtocolo & "<digVal>" & Me.DigVal.Text & "</digVal>"
            NotaComProtocolo = NotaComProtocolo & "<cStat>" & Me.CodigoResposta.Text & "</cStat>"
            NotaComProtocolo = NotaComProtocolo & "<xMotivo>" & Me.MSG.Text & "</xMotivo>"

            NotaComProtocolo = NotaComProtocolo & "</infProt>"
            NotaComProtocolo = NotaComProtocolo & "</protNFe>"
            NotaComProtocolo = NotaComProtocolo & "</nfeProc>"

            ' The flag is set before the write, and the Catch sets it back to False if the backup
            ' or the write fails.
            AcertaProtocolo = True

            If System.IO.File.Exists(Arquivo.Text) Then
                Dim sBackup As String
                sBackup = Arquivo.Text & "-Back"
                File.Copy(Arquivo.Text, sBackup, True)
                Kill(Arquivo.Text)
            End If

            ' With no encoding given, StreamWriter writes UTF-8 without a byte-order mark, and
            ' False overwrites any file still at the path.
            Using writer As StreamWriter = New StreamWriter(Arquivo.Text, False)
                writer.WriteLine(NotaComProtocolo)
                writer.Close()
            End Using


        Catch ex As Exception
            AcertaProtocolo = False
            MsgBox(ex.ToString)
        End Try


    End Function

    Private Sub CmdAcertaProtocolo_Click(sender As Object, e As EventArgs) Handles CmdAcertaProtocolo.Click
        Dim Validador As Boolean = False
        ' The result is not used, because AcertaProtocolo already shows any error in a message
        ' box.
        Validador = AcertaProtocolo(Arquivo.Text)

    End Sub
End Class
