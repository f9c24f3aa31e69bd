' Runs the invalidation (inutilização) of a range of NF-e numbers from a form, either through the
' XML generator class, which reports the protocol by event, or by direct transmission with
' TransmissaoNFe. A confirmed reply is saved as a numerosinutilizados record, each note in the
' range is marked INUTILIZADA, and the processed XML is printed if it exists. NFeRodando.txt in
' the executable's folder is created while the form works and deleted on failure or when the form
' is disposed, and CTRrodando.txt blocks the operation. TxtProtocolo and TxtResposta must be
' filled by the event handler or InutilizacaoDireta before the record is saved.
Imports ComunicaoSefaz
Imports BeltaRex

Public Class FrmInutilizacao
    ''' <summary>
    ''' Declared WithEvents so that CLXml_DadosInbutilizacao receives its protocol event. A new
    ''' instance is assigned on every confirmation.
    ''' </summary>
    Private WithEvents CLXml As Gera_Arquivo_NFe_XML
    ''' <summary>
    ''' Local copy of UtilNFe.Gl_NomeProjeto, refreshed by the property setter.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String


    Public Property Nome_do_Projeto As String
        Get
            Return GlNomeProjeto

        End Get
        Set(value As String)
            ' A blank or null value leaves the global unchanged, so the getter then returns
            ' whatever the global already held.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If

            GlNomeProjeto = UtilNFe.Gl_NomeProjeto

        End Set
    End Property


    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' Same rule as Nome_do_Projeto, but the stored global is upper-cased, so "abc" is read
            ' back as "ABC".
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value.ToUpper
            End If

            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Private Sub CmdConfirma_Click(sender As Object, e As EventArgs) Handles CmdConfirma.Click

        Dim Direta As Boolean = Variaveis.Transmissao_Direta
        Dim Arquivo As String = Application.ExecutablePath
        Dim ArquivoNFe As String = Application.ExecutablePath
        ' Both marker paths are the executable's folder plus a file name. For example,
        ' C:\App\x.exe gives C:\App\CTRrodando.txt and C:\App\NFeRodando.txt.
        Dim posicao As Integer = Application.ExecutablePath.LastIndexOf("\")
        ArquivoNFe = ArquivoNFe.Substring(0, posicao + 1)
        Arquivo = Arquivo.Substring(0, posicao + 1)
        Arquivo = Arquivo & "CTRrodando.txt"
        ArquivoNFe = ArquivoNFe & "NFeRodando.txt"


        ' The CTRrodando.txt marker means the CONTROLE module is busy, so nothing is started.
        If IO.File.Exists(Arquivo) Then
            MsgBox("O Módulo CONTROLE da NF-e está processando as notas neste momento, Aguarde o temino para tentar Novamente.", vbInformation, "Aviso")
            Exit Sub
        End If

        If IO.File.Exists(ArquivoNFe) Then
            IO.File.Delete(ArquivoNFe)
        End If

        ' The marker is recreated empty, and Close releases the handle so it can be deleted later.
        IO.File.Create(ArquivoNFe).Close()


        Dim oldMensage As String = Me.Text
        Try

            Dim ClNumInutilizado As New DAONumerosInutilizados
            Dim ClInutilizado As numerosinutilizados
            Dim ConexaoGlobal = Variaveis.GetConexao()

            ClInutilizado = New numerosinutilizados
            CLXml = New Gera_Arquivo_NFe_XML(ConexaoGlobal.Item1, Nothing)

            ' Validation happens after the marker is created and before anything is sent. The
            ' justification needs at least 15 characters.
            If Inicial.Text.Length = 0 Then
                MsgBox("Informe o numero inicial da Sequencia.", vbInformation, "Aviso")
                Inicial.Focus()

                Exit Sub
            End If

            If Final.Text.Length = 0 Then
                MsgBox("Informe o numero final da Sequencia.", vbInformation, "Aviso")
                Final.Focus()

                Exit Sub
            End If

            If Justificativa.Text.Length < 15 Then
                MsgBox("A justificativa deve ter no minimo 15 Caracteres.", MsgBoxStyle.Information, "Aviso")
                Justificativa.Focus()

                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            Text = "Aguardando Resposta da SEFAZ..."
            Dim Confirmado As Boolean = False

            If Direta = False Then
                If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
                    BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
                End If

                ' Antes de realizar operação crítica, garantir que o schema do
                ' banco de dados está atualizado e legivel.
                If Not AtualizacaoBanco.GarantirAtualizado(BeltaRex.Variaveis.ClAcesso, Me) Then
                    Me.Cursor = Cursors.Default
                    Text = oldMensage
                    Exit Sub
                End If

                ' In this path the protocol and reply text arrive through the DadosInbutilizacao
                ' event, which fills the text boxes read below.
                Confirmado = CLXml.InvaslidaNumerosNFE(Inicial.Text, Final.Text, Justificativa.Text, False, "")
            Else
                Confirmado = InutilizacaoDireta(Inicial.Text, Final.Text, Justificativa.Text)
            End If



            ' The saved record takes Protocolo and RespostaSefaz from the text boxes, so it holds
            ' whatever the event or InutilizacaoDireta wrote there.
            If Confirmado Then
                ClInutilizado.data = Date.Now
                ClInutilizado.Final = Final.Text
                ClInutilizado.Inicio = Inicial.Text
                ClInutilizado.Justificativa = Justificativa.Text
                ClInutilizado.Protocolo = TxtProtocolo.Text
                ClInutilizado.RespostaSefaz = TxtResposta.Text
                ClNumInutilizado.Grava_Inutilizacao(ClInutilizado)

                MarcaNotaInutilizada()

                Text = oldMensage
                Me.Cursor = Cursors.Default

                If Direta Then

                    ' Direct mode: only the storage root is created. The path becomes
                    ' root\Autorizados\yyyyMM\Inut-10-12-procInutNFe.xml for numbers 10 to 12.
                    Dim endereco = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

                    If Not IO.Directory.Exists(endereco) Then
                        IO.Directory.CreateDirectory(endereco)
                    End If

                    If Microsoft.VisualBasic.Right(endereco, 1) <> "\" Then
                        endereco = endereco + "\"
                    End If
                    endereco = IO.Path.Combine(endereco, "Autorizados")

                    Dim data As String = Format(Date.Now, "yyyyMM")

                    If Microsoft.VisualBasic.Right(endereco, 1) <> "\" Then
                        endereco = endereco + "\"
                    End If
                    endereco = IO.Path.Combine(endereco, data)


                    endereco = IO.Path.Combine(endereco, "Inut-" & Inicial.Text & "-" & Final.Text & "-procInutNFe.xml")

                    Arquivo = endereco
                Else
                    ' Este é o caminho padrão que o modulo CONTROLE vai utilizar para Buscar o arquivo XML
                    Dim endereco As String = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados

                    If Microsoft.VisualBasic.Right(endereco, 1) <> "\" Then
                        endereco = endereco + "\"
                    End If
                    endereco += "Autorizados\"

                    endereco = endereco & Format(Date.Now, "yyyyMM") & "\"
                    ' The generator's file name minus its last 12 characters becomes the base, and
                    ' "-procInutNFe.xml" is appended.
                    endereco += Microsoft.VisualBasic.Left(CLXml.NomeArquivoXML, CLXml.NomeArquivoXML.Length - 12)


                    Arquivo = endereco & "-procInutNFe.xml"

                End If

                MsgBox("Inutilização efetuada com sucesso!", vbInformation, "Aviso")

                ' Printing is attempted only when the computed XML file exists. Otherwise the
                ' success message is the only result.
                If IO.File.Exists(Arquivo) Then
                    ImpressaoDANFE.GeraPeloUnidanfe(Arquivo)
                End If
            Else
                MsgBox("Inutilização não Confirmada.", vbInformation, "Aviso")
            End If

            Me.Text = oldMensage
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Text = oldMensage
            Me.Cursor = Cursors.Default
            MsgBox("Não foi possível concluir a inutilização: " & ex.Message, vbInformation, "Aviso")
            If IO.File.Exists(ArquivoNFe) Then
                IO.File.Delete(ArquivoNFe)
            End If
        End Try



    End Sub

    ''' <summary>
    ''' Returns True only when the reply code is "102". A database update refusal returns False
    ''' before anything is sent.
    ''' </summary>
    Public Function InutilizacaoDireta(Inicio As String, Final As String, Justificativa As String) As Boolean
        Dim Ok As Boolean = False
        ' Antes de realizar operação crítica, garantir que o schema do
        ' banco de dados está atualizado e legivel.
        If (BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing) Then
            BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
        End If
        If (Not AtualizacaoBanco.GarantirAtualizado(BeltaRex.Variaveis.ClAcesso, Me)) Then
            Return Ok
        End If

        ' The XML generation call sits outside the Try, so its exceptions reach the caller's
        ' handler, not the message box below.
        Dim GeraXml As New Gera_Arquivo_NFe_XML(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        Dim RetornoXML As String = ""

        UtilNFe.LeConfiguracaoSomaNFE()

        GeraXml.InvaslidaNumerosNFE(Inicio, Final, Justificativa, True, RetornoXML)

        Try
            ' The range key joins the two numbers with a hyphen. For example, 10 and 12 give
            ' "10-12".
            Dim Sequencia As String = Inicio & "-" & Final
            Dim CnxDireta As New TransmissaoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            ' Test configuration selects environment 2; otherwise environment 1 is used.
            If BeltaRex.Variaveis.ConfigSoma.AmientedeTeste = True Then
                CnxDireta.AmbienteNFe = 2
            Else
                CnxDireta.AmbienteNFe = 1
            End If
            CnxDireta.Local_Armazenamento = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

            Dim Resposta As Percistencia.respostaSefaz = CnxDireta.Inutilizar(Sequencia, RetornoXML)

            ' Only code "102" counts as confirmed. Any other code, or an exception (reported
            ' below), returns False.
            Ok = (Resposta.Codigo = "102")
            ' These text boxes are read by CmdConfirma_Click when it saves the invalidation
            ' record.
            TxtProtocolo.Text = Resposta.Protocolo
            TxtResposta.Text = Resposta.Descricao

        Catch ex As Exception
            TxtResposta.Text = ex.Message
            MsgBox("Falha na transmissão da inutilização: " & ex.Message, vbInformation, "Aviso")
        End Try

        Return Ok

    End Function


    ''' <summary>
    ''' Marks each existing note from Inicial to Final, both ends included, in one transaction. CInt
    ''' runs before the Try, so non-numeric text throws straight to the caller.
    ''' </summary>
    Private Function MarcaNotaInutilizada() As Boolean
        Dim ok As Boolean = False
        Dim IniInut As Integer = CInt(Me.Inicial.Text)
        Dim FimInut As Integer = CInt(Me.Final.Text)
        Dim I As Integer = 0
        ' Cria nova conexão
        Dim conexao As ValueTuple(Of IDbConnection, IDbTransaction) = Variaveis.GetConexao()
        Try
            Dim clDadosNota As New DAONotaFiscal(conexao.Item1, conexao.Item2)
            Dim dadosNNotas As List(Of Percistencia.NotaFiscal)

            ' For 10 to 12 it queries 10, 11 and 12. If Inicial is greater than Final, the loop
            ' runs zero times.
            For I = IniInut To FimInut
                dadosNNotas = clDadosNota.Pesquisa_Nota_Geral(CStr(I), "", "", "", True, "", False, False, False, False, False, False)
                ' Only the first note found for a number is updated. Numbers with no note are
                ' skipped.
                If dadosNNotas.Count > 0 Then
                    clDadosNota.GravaStatus(dadosNNotas(0).Codigo, "INUTILIZADA", dadosNNotas(0).ChaveAcesso)

                End If
            Next
            ' Commit happens once, after every number is processed, so a failure midway leaves no
            ' status change committed.
            If conexao.Item1.State = ConnectionState.Open Then
                If Not conexao.Item2 Is Nothing Then
                    conexao.Item2.Commit()
                End If
            End If

            ok = True

        Catch ex As Exception
            ' Rollback and rethrow happen only while the connection is open. Otherwise the
            ' exception is swallowed and the function returns False.
            If conexao.Item1.State = ConnectionState.Open Then
                If Not conexao.Item2 Is Nothing Then
                    conexao.Item2.Rollback()
                End If
                Throw
            End If


        End Try

        Return ok
    End Function

    ''' <summary>
    ''' Removes NFeRodando.txt, built the same way as in CmdConfirma_Click.
    ''' </summary>
    Private Sub FrmInutilizacao_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed

        Dim ArquivoNFe As String = Application.ExecutablePath
        Dim posicao As Integer = Application.ExecutablePath.LastIndexOf("\")
        ArquivoNFe = ArquivoNFe.Substring(0, posicao + 1)
        ArquivoNFe = ArquivoNFe & "NFeRodando.txt"

        If IO.File.Exists(ArquivoNFe) Then
            IO.File.Delete(ArquivoNFe)
        End If

    End Sub

    Private Sub FrmInutilizacao_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter is turned into Tab so the fields can be filled in order with Enter.
            SendKeys.Send("{tab}")
        End If
    End Sub

    Private Sub FrmInutilizacao_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Aplica o mapa de layout da tela.
        LeiauteTela.Aplicar(Me, LeiauteInutilizacao.Mapa)

        ' Setup runs before the Direta flag is read; the installation check is made only for
        ' non-direct transmission.
        Variaveis.iniciaSistema()

        Dim Direta As Boolean = Variaveis.Transmissao_Direta

        If Direta = False Then

            Variaveis.VerificaInstalacao()

        End If

    End Sub

    ''' <summary>
    ''' Raised by CLXml during the non-direct invalidation. It writes the values that the confirm
    ''' handler then saves.
    ''' </summary>
    Private Sub CLXml_DadosInbutilizacao(Protocolo As String, Motivo As String) Handles CLXml.DadosInbutilizacao
        TxtProtocolo.Text = Protocolo
        TxtResposta.Text = Motivo
    End Sub

    Private Sub CmdImprimir_Click(sender As Object, e As EventArgs) Handles CmdImprimir.Click
        Try
            If Inicial.Text.Length = 0 OrElse Final.Text.Length = 0 Then
                MsgBox("Informe o número inicial e final da sequência.", vbInformation, "Aviso")
                Exit Sub
            End If
            ' Builds the same "inicio-final" key used for transmission to locate the saved XML.
            Dim Sequencia As String = Inicial.Text & "-" & Final.Text
            UtilNFe.LeConfiguracaoSomaNFE()
            ' 1) local de armazenamento configurado
            Dim NomeArquivoXML = ComunicaoSefaz.TransmissaoNFe.CaminhoInutilizacaoGerados(BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento, Sequencia)
            ' Falls back to the path under the sending folder only when the file is missing from
            ' the configured storage location.
            If Not IO.File.Exists(NomeArquivoXML) Then
                ' 2) caminho padrão de envio
                UtilNFe.LeXMLConfiguracao()
                NomeArquivoXML = ComunicaoSefaz.TransmissaoNFe.CaminhoInutilizacaoEnviados(BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados, Sequencia)
            End If
            If IO.File.Exists(NomeArquivoXML) Then
                ImpressaoDANFE.GeraPeloUnidanfe(NomeArquivoXML)
            Else
                MsgBox("Arquivo da inutilização não encontrado. Confirme a inutilização antes de imprimir.", vbInformation, "Aviso")
            End If
        Catch ex As Exception
            MsgBox("Não foi possível imprimir: " & ex.Message, vbInformation, "Aviso")
        End Try
    End Sub


    Private Sub CmdSair_Click(sender As Object, e As EventArgs) Handles CmdSair.Click
        Try
            ' Errors raised while closing are ignored.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

End Class
