' Records, lists, reprints and emails correction-letter events for one invoice. On load it makes
' sure the shared database connection exists and the schema is current. It then fills the date,
' time, next sequence, lot number and the grid of earlier letters. Sending marks a flag file
' beside the executable and transmits by one of two routes. A successful reply (Tipo 1) is stored
' in one transaction and the XML is copied to the storage folder. Every reply is logged to
' history. ListaCarta is loaded by CarregaGrid and read by the grid double-click, which reloads an
' earlier letter into the fields.
Imports System.IO
Imports ComunicaoSefaz
Imports BeltaRex
Public Class FrmCartaCorrecaoEletronica
    Dim LcMotivo As String
    Dim LcProtocolo As String
    ''' <summary>
    ''' Holds the letters shown in the grid; CarregaGrid replaces it, and the double-click handler
    ''' searches it by sequence, so it must be reloaded after each save to stay in step with the
    ''' grid.
    ''' </summary>
    Dim ListaCarta As New List(Of CartaCorrecao)
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property Nome_do_Projeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Valor As String)
            ' A blank or null value leaves the global name unchanged. The field then copies the
            ' global, so the getter returns the global as it was at the last set.
            If Not String.IsNullOrWhiteSpace(Valor) Then
                UtilNFe.Gl_NomeProjeto = Valor
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(ByVal Valor As String)
            If Not String.IsNullOrWhiteSpace(Valor) Then
                ' Stored upper-cased, so "abc" becomes "ABC"; blank input keeps the previous
                ' global value, which the field then mirrors.
                UtilNFe.Gl_SistemaImplementado = Valor.ToUpper()
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    ''' <summary>
    ''' Removes the same NFeRodando.txt flag that CmdEnviar creates, so the flag never outlives the
    ''' form.
    ''' </summary>
    Private Sub FrmCartaCorrecaoEletronica_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Dim VC_Situacao_Aplicacao_folder As String
        VC_Situacao_Aplicacao_folder = Application.ExecutablePath
        ' Cutting after the last backslash keeps the folder with its trailing separator, e.g.
        ' "Base\Prog.exe" gives "Base\".
        VC_Situacao_Aplicacao_folder = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\") + 1)
        VC_Situacao_Aplicacao_folder = VC_Situacao_Aplicacao_folder & "NFeRodando.txt"
        If File.Exists(VC_Situacao_Aplicacao_folder) Then
            File.Delete(VC_Situacao_Aplicacao_folder)
        End If

    End Sub
    ''' <summary>
    ''' Opens the shared connection if needed and reloads the letters for NumeroNota.Text. With
    ''' AutoGenerateColumns off, only the designer columns show, including txtSequencia, which the
    ''' double-click handler reads.
    ''' </summary>
    Public Sub CarregaGrid()

        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
        End If
        BeltaRex.Variaveis.ClAcesso.AbreConexao(False, True)
        Dim DAONota As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        ListaCarta = DAONota.BuscaCarta(NumeroNota.Text)
        GridCarta.AutoGenerateColumns = False

        ' Clearing the source first makes the grid drop its old binding before the new list is
        ' attached.
        GridCarta.DataSource = Nothing
        GridCarta.DataSource = ListaCarta
        GridCarta.Refresh()
    End Sub

    Private Sub FrmCartaCorrecaoEletronica_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LeiauteTela.Aplicar(Me, LeiauteCartaCorrecaoEletronica.Mapa)

        Dim controlesComMotivo = New String() {"Label2", "Label3", "Label4"}
        For Each nome As String In controlesComMotivo
            Controls.Find(nome, True)(0).ForeColor = Color.FromArgb(&HC0, &H39, &H2B)
        Next nome

        ' Exceptions in this block are discarded without a message, so a failed step leaves the
        ' later fields unfilled.
        Try

            If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
                BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
            End If
            ' When the update check returns False, the form closes before any field is filled.
            If AtualizacaoBanco.GarantirAtualizado(BeltaRex.Variaveis.ClAcesso, Me) = False Then
                Me.Close()
                Return
            End If

            BeltaRex.Variaveis.ClAcesso.AbreConexao(False, True)

            Dim DAONota As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
            Data.Text = Format(Date.Now, "dd/MM/yy")
            Hora.Text = Format(Date.Now, "HH:mm:ss")
            ' The sequence is fetched only when empty, so a value set before the form is shown is
            ' kept.
            If Sequencia.Text.Length = 0 Then
                Sequencia.Text = DAONota.BuscaSequencia(NumeroNota.Text)
            End If
            CarregaGrid()
            ' This lot number is passed to the non-direct transmit and stored by GravaProtocolo;
            ' CartaDireto reads its own.
            Nprotocolo.Text = ComunicaoSefaz.ControlaArquivoXML.RecuperaNumeroLote()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmdSair_Click(sender As Object, e As EventArgs) Handles CmdSair.Click


        Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters: the CTR flag check, then recreating the NFe flag, resolving the state code,
    ''' reading configuration, validating, transmitting, recording, logging history, and finally
    ''' deleting the flag.
    ''' </summary>
    Private Sub CmdEnviar_Click(sender As Object, e As EventArgs) Handles CmdEnviar.Click
        Dim Titulo As String = Me.Text
        Dim VC_Situacao_Aplicacao_folder As String
        Dim transmissaoDireta As Boolean = Variaveis.Transmissao_Direta()
        Dim Resposta As BeltaRex.Percistencia.respostaSefaz = New BeltaRex.Percistencia.respostaSefaz()
        Dim dataEvento As String
        Dim ok As Boolean = False
        Dim BuscaEmitente As New DAOEmitente
        Dim ListaEmitente As List(Of Emitente) = BuscaEmitente.RecuperaDadosEmitente()
        Dim CodigoEstadoEmitente As String = ""

        Dim CaminhoBase As String
        CaminhoBase = Application.ExecutablePath

        VC_Situacao_Aplicacao_folder = Application.ExecutablePath
        ' CTRrodando.txt present means the control module is busy. NFeRodando.txt marks that this
        ' form is sending.
        Dim FileContrrole As String = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\") + 1) & "CTRrodando.txt"
        VC_Situacao_Aplicacao_folder = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\") + 1) & "NFeRodando.txt"


        ' This exit comes before the Try, so no Finally runs, but no flag has been created yet.
        If File.Exists(FileContrrole) Then
            MsgBox("O Módulo CONTROLE da NF-e está processando as notas neste momento, Aguarde o temino para tentar Novamente.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        If File.Exists(VC_Situacao_Aplicacao_folder) Then
            File.Delete(VC_Situacao_Aplicacao_folder)

        End If

        ' The empty Using creates a zero-length file and closes its handle at once, so it can be
        ' deleted later.
        Using FileXML As FileStream = File.Create(VC_Situacao_Aplicacao_folder)
        End Using

        ' Only the first emitente and its first matching city are used. With none found, the state
        ' code stays "" and is passed on as is.
        If ListaEmitente.Count > 0 Then
            Dim CidadeBusca As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim ListaCidade As New List(Of BeltaRex.Percistencia.Cidade)
            ListaCidade = CidadeBusca.Busca_Cidade(0, ListaEmitente(0).Estado, ListaEmitente(0).Cidade, "")
            If ListaCidade.Count > 0 Then
                CodigoEstadoEmitente = ListaCidade(0).IBGEEstado
            End If
        End If
        UtilNFe.LeConfiguracaoSomaNFE()
        UtilNFe.LeXMLConfiguracao()
        Try

            ' IsDate and CDate parse with the current culture, which must accept the "dd/MM/yy"
            ' text set on load.
            If Not IsDate(Data.Text) Then
                MsgBox("Informe a data de ocorrência.", MsgBoxStyle.Information, "Aviso")
                Data.Focus()
                Exit Sub
            End If

            ' The 15-character minimum is checked on the text as it is sent, after line breaks
            ' become spaces and Trim runs.
            If Ocorrencia.Text.Replace(vbCr, " ").Replace(vbLf, " ").Trim.Length < 15 Then
                MsgBox("A ocorrencia deve ter no minimo 15 caracteres", MsgBoxStyle.Information, "Aviso")
                Ocorrencia.Focus()
                Exit Sub
            End If
            Dim TextoOcorrencia As String
            TextoOcorrencia = Ocorrencia.Text.Replace(vbCr, " ").Replace(vbLf, " ").Trim

            ClGeraXml = New NotaFiscalEletronica()
            ' Reformats to ISO, e.g. "05/03/24" becomes "2024-03-05" under a day-first culture.
            ' The direct path receives this string; the other path gets it back as a Date.
            dataEvento = Format(CDate(Data.Text), "yyyy-MM-dd")

            ' A non-numeric sequence, including an empty one, is replaced with 1 before use.
            If Not IsNumeric(Sequencia.Text) Then
                Sequencia.Text = 1
            End If

            If transmissaoDireta = False Then
                Resposta = ClGeraXml.ProcessaCartaCorrecaaoEletronica(Chave.Text, Protocolo.Text, TextoOcorrencia, CInt(Sequencia.Text), CodigoEstadoEmitente, CDate(dataEvento), Hora.Text, Nprotocolo.Text, Nfe.Text)
            Else
                ' The integer sequence is passed to CartaDireto's string parameter NumeroEvento
                ' and converted implicitly.
                Resposta = CartaDireto(Nfe.Text, Chave.Text, Protocolo.Text, TextoOcorrencia, CodigoEstadoEmitente, CInt(Sequencia.Text), dataEvento, Hora.Text, BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento)
            End If

            ' Only Tipo 1 sets ok and stores the letter. Case 5 and all other values show the same
            ' message and leave ok False for the history entry.
            Select Case Resposta.Tipo
                Case 1
                    ok = True
                    Me.Text = "Gravando a carta no banco de dados..."
                    ' GravaCarta, GravaProtocolo, GravaNumeroEvento and SalvaCarta share one
                    ' transaction that commits only after all of them succeed. Any exception rolls
                    ' back all of them, but a file already copied stays on disk. The confirmation
                    ' message below shows only after the commit; otherwise the error is shown.
                    Dim ConexaoContexto = Variaveis.GetConexao()
                    ' Gates the confirmation message, so the user sees either it or the rollback
                    ' error, never both.
                    Dim CartaGravada As Boolean = False
                    Try
                        Dim DaoNota As New DAONotaFiscal(ConexaoContexto.Item1, ConexaoContexto.Item2)
                        DaoNota.GravaCarta(NumeroNota.Text, Chave.Text, Resposta.Codigo, Resposta.Descricao, CInt(Sequencia.Text), CDate(Data.Text), Hora.Text, TextoOcorrencia)
                        DaoNota.GravaProtocolo(Nprotocolo.Text)
                        DaoNota.GravaNumeroEvento(0, CInt(Sequencia.Text), Chave.Text)
                        Dim Caminho_Arquivo As (Nome As String, Pasta As String)
                        Caminho_Arquivo = Nothing
                        ' Nome is the first path the helper returns; it is the source of the copy
                        ' below.
                        Caminho_Arquivo = UtilNFe.Get_Caminho_NFe_Completo(BeltaRex.Percistencia.TipoServico.CartaCorrecao, Chave.Text, Emissao.Text, Nfe.Text, CInt(Sequencia.Text), transmissaoDireta, "")
                        Dim NomeCarta_no_Destino = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

                        If Strings.Right(NomeCarta_no_Destino, 1) <> "\" Then
                            NomeCarta_no_Destino = NomeCarta_no_Destino & "\"
                        End If
                        NomeCarta_no_Destino = NomeCarta_no_Destino & "Autorizados\"
                        NomeCarta_no_Destino = NomeCarta_no_Destino & Format(CDate(Emissao.Text), "yyyyMM") & "\"
                        ' For storage "Base", emission 15/03/2024, invoice 123 and sequence 2,
                        ' this gives "Base\Autorizados\202403\123- CARTA DE CORRECAO N 2.XML".
                        NomeCarta_no_Destino = NomeCarta_no_Destino & Nfe.Text + "- CARTA DE CORRECAO N " + Sequencia.Text

                        NomeCarta_no_Destino = NomeCarta_no_Destino & ".XML"
                        If File.Exists(Caminho_Arquivo.Nome) Then
                            ' File.Copy without overwrite throws if the target exists or its month
                            ' folder is missing. That sends control to the Catch and rolls back
                            ' the database writes.
                            File.Copy(Caminho_Arquivo.Nome, NomeCarta_no_Destino)
                        End If

                        ' SalvaCarta throws when neither XML path exists, which also rolls back
                        ' everything above.
                        SalvaCarta(Sequencia.Text)
                        ' When the connection is closed or there is no transaction, no Commit is
                        ' called, yet the letter is still counted as saved.
                        If ConexaoContexto.Item1.State = ConnectionState.Open AndAlso ConexaoContexto.Item2 IsNot Nothing Then ConexaoContexto.Item2.Commit()
                        CartaGravada = True
                    Catch ex As Exception
                        If ConexaoContexto.Item1.State = ConnectionState.Open AndAlso ConexaoContexto.Item2 IsNot Nothing Then ConexaoContexto.Item2.Rollback()
                        Me.Cursor = Cursors.Default
                        MsgBox(Resposta.Descricao & ", mas a carta não foi gravada no banco de dados: " & ex.Message, MsgBoxStyle.Critical, "Aviso")
                    End Try
                    ' The grid reloads whether or not the save succeeded.
                    CarregaGrid()
                    Me.Cursor = Cursors.Default
                    If CartaGravada Then
                        MsgBox(Resposta.Descricao & " e lançamentos Confirmados.", MsgBoxStyle.Information, "Aviso")
                    End If
                Case 5
                    MsgBox("Resposta:" + Resposta.Codigo + " - " + Resposta.Descricao, MsgBoxStyle.Information, "Aviso")
                Case Else
                    MsgBox("Resposta:" + Resposta.Codigo + " - " + Resposta.Descricao, MsgBoxStyle.Information, "Aviso")
            End Select

            ' History is written in its own transaction for every reply type. A failure here is
            ' rolled back and shown to no one.
            Dim contexto = Variaveis.GetConexao()
            Try
                Dim DaoNota As New DAONotaFiscal(contexto.Item1, contexto.Item2)
                DaoNota.GravaHistorico(0, Nfe.Text, Chave.Text, "Gerando carta de Correção Resposta Sefaz:" + Resposta.Codigo + " - " + Resposta.Descricao, ok, "")
                If contexto.Item1.State = ConnectionState.Open AndAlso contexto.Item2 IsNot Nothing Then contexto.Item2.Commit()
            Catch ex As Exception
                If contexto.Item1.State = ConnectionState.Open AndAlso contexto.Item2 IsNot Nothing Then contexto.Item2.Rollback()
            End Try

            Me.Cursor = Cursors.Default


            Me.Text = Titulo
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Me.Text = Titulo
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")
        Finally
            ' Runs on every exit from the Try, including the validation exits, so the NFe flag is
            ' always removed once sending has begun.
            If File.Exists(VC_Situacao_Aplicacao_folder) Then
                File.Delete(VC_Situacao_Aplicacao_folder)

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Builds the event XML and transmits it directly. The lot number is read fresh here;
    ''' Nprotocolo is not used. Any transmission exception is passed on to the caller.
    ''' </summary>
    Public Function CartaDireto(ByVal NumeroNota As String, Chave As String, Protocolo As String, Motivo As String, CodigoEstado As String, NumeroEvento As String, data As String, Hora As String, CaminhoGeral As String) As BeltaRex.Percistencia.respostaSefaz
        Dim utilitario As New Util()
        Dim resposta As BeltaRex.Percistencia.respostaSefaz = New BeltaRex.Percistencia.respostaSefaz()
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = UtilNFe.IniciaBase(BeltaRex.Variaveis.ClAcesso)
        End If

        BeltaRex.Variaveis.ClAcesso.AbreConexao(False, True)
        Dim arquivoXml As New Gera_Arquivo_NFe_XML(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        Dim arqCartaCorrecao As String = ""
        UtilNFe.LeConfiguracaoSomaNFE()

        Dim NumeroLote As Integer
        NumeroLote = ComunicaoSefaz.ControlaArquivoXML.RecuperaNumeroLote()


        arquivoXml.ProcessaCartaCorrecao(Chave, Protocolo, Motivo, NumeroEvento, CodigoEstado, data, Hora, NumeroLote, True, arqCartaCorrecao)

        Try
            Dim transmissao As TransmissaoNFe = New TransmissaoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            ' The test flag selects environment 2; otherwise 1.
            If BeltaRex.Variaveis.ConfigSoma.AmientedeTeste = True Then
                transmissao.AmbienteNFe = 2
            Else
                transmissao.AmbienteNFe = 1
            End If
            transmissao.Local_Armazenamento = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
            ' The emission date comes from the form's Emissao field, not from a parameter.
            resposta = transmissao.CartaCorrecao(NumeroNota, arqCartaCorrecao, NumeroEvento, CaminhoGeral, Emissao.Text, Chave)
        Catch ex As Exception
            Throw
        End Try
        Return resposta
    End Function

    Private WithEvents ClGeraXml As NotaFiscalEletronica

    ''' <summary>
    ''' Registers the letter's XML once per invoice and sequence, using code 2 for both the lookup
    ''' and the save; if a record exists, it does nothing.
    ''' </summary>
    Public Sub SalvaCarta(Arquivo_NomeCompleto As String)
        Dim transmissaoDireta As Boolean = Variaveis.Transmissao_Direta()
        Dim AdoGravaArquivo As New AdoGravaArquivo
        If AdoGravaArquivo.Lista(Nfe.Text, 2, CInt(Sequencia.Text), "", "").Count = 0 Then
            Dim Caminho_Arquivo = UtilNFe.Get_Caminho_NFe_Completo(BeltaRex.Percistencia.TipoServico.CartaCorrecao, Chave.Text, Emissao.Text, Nfe.Text, CInt(Sequencia.Text), transmissaoDireta, "")
            Dim Arquivo_NFe As String = Caminho_Arquivo.Item1

            ' Tries the first path, then falls back to the second. The exception names the second
            ' path when both are missing.
            If Not File.Exists(Arquivo_NFe) Then
                Arquivo_NFe = Caminho_Arquivo.Item2
            End If

            If Not File.Exists(Arquivo_NFe) Then
                Throw New Exception(String.Format("O arquivo XML {0} não foi encontrado para emitir a carta de correção.", Arquivo_NFe))
            End If

            ' The date is stored as the current date's short-date string in the current culture.
            AdoGravaArquivo.Salva_Registro(Nfe.Text, 2, Format(Now, "d"), Arquivo_NFe, CInt(Sequencia.Text))
        End If
    End Sub

    ''' <summary>
    ''' Any copy error, such as an existing target or a missing folder, is ignored and the caller
    ''' continues.
    ''' </summary>
    Private Sub Copia(Origem As String, Destino As String)
        Try
            File.Copy(Origem, Destino)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Fills the email form with the first matching client's address and the letter XML as the
    ''' attachment.
    ''' </summary>
    Private Sub CmdEmail_Click(sender As Object, e As EventArgs) Handles CmdEmail.Click
        Dim BuscaCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim transmissaoDireta As Boolean = Variaveis.Transmissao_Direta()
        Dim ListaCliente As New List(Of BeltaRex.Percistencia.Cliente)
        ListaCliente = BuscaCliente.PesquisaCliente_Codigo(CodCliente.Text)
        Dim EnviaEmail As New FRMEnviarEmail
        EnviaEmail.Para.Text = ListaCliente(0).Email
        UtilNFe.LeConfiguracaoSomaNFE()
        UtilNFe.LeXMLConfiguracao()
        UtilNFe.LeConfiguracaoSomaNFE()

        Dim CartaEmail As String = ""

        Dim Caminho_Arquivo = UtilNFe.Get_Caminho_NFe_Completo(BeltaRex.Percistencia.TipoServico.CartaCorrecao, Chave.Text, Emissao.Text, Nfe.Text, CInt(Sequencia.Text), transmissaoDireta, "")
        ' In the non-direct mode, a copy is filed as CC_<key>_<sequence>.xml under the current
        ' month's folder, not the emission month. The original path is still the one attached.
        If Variaveis.Transmissao_Direta() = False Then
            Dim NFe_Email As String = Caminho_Arquivo.Item1
            ' An empty first path leaves CartaEmail empty, so no file is attached.
            If NFe_Email.Length > 0 Then
                Dim NomeCarta_no_Destino = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
                If Strings.Right(NomeCarta_no_Destino, 1) <> "\" Then
                    NomeCarta_no_Destino = NomeCarta_no_Destino & "\"
                End If
                NomeCarta_no_Destino = NomeCarta_no_Destino & "Autorizados\"
                NomeCarta_no_Destino = NomeCarta_no_Destino & Format(Date.Now, "yyyyMM") & "\"
                NomeCarta_no_Destino = NomeCarta_no_Destino & "CC_" & Chave.Text & "_" & Sequencia.Text & ".xml"

                Copia(NFe_Email, NomeCarta_no_Destino)
                CartaEmail = NFe_Email

            End If
        Else
            CartaEmail = Caminho_Arquivo.Item1
        End If

        ' The attachment is set only when the file exists; otherwise the field is cleared and the
        ' form opens without it.
        If File.Exists(CartaEmail) Then
            EnviaEmail.Arquivo.Text = CartaEmail
        Else
            EnviaEmail.Arquivo.Text = ""
        End If


        EnviaEmail.Assunto.Text = "Carta de Correção da NF-e nº:" & Nfe.Text
        EnviaEmail.ShowDialog()
    End Sub

    ''' <summary>
    ''' SalvaCarta runs first and throws if the XML is missing, so nothing is printed for a letter
    ''' with no file.
    ''' </summary>
    Private Sub CmdImprimir_Click(sender As Object, e As EventArgs) Handles CmdImprimir.Click
        Dim DanfeCarta As New ImpressaoDANFE
        Dim transmissaoDireta As Boolean = Variaveis.Transmissao_Direta()
        Dim Caminho_Arquivo = UtilNFe.Get_Caminho_NFe_Completo(BeltaRex.Percistencia.TipoServico.CartaCorrecao, Chave.Text, Emissao.Text, Nfe.Text, CInt(Sequencia.Text), transmissaoDireta, "")
        SalvaCarta(Sequencia.Text)
        caminho.Text = Caminho_Arquivo.Item1
        ImpressaoDANFE.ImprimeCartaCorrecao(Caminho_Arquivo.Item1)
    End Sub
    Private Sub CmdImprimir_Click_1()

    End Sub

    ''' <summary>
    ''' Loads the clicked letter into the fields by matching the txtSequencia cell against
    ''' ListaCarta. Send stays enabled unless the stored description equals the registered-event
    ''' text, so letters in any other state can be sent again.
    ''' </summary>
    Private Sub GridCarta_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridCarta.CellDoubleClick
        Dim LinhaSeleionada As Short
        Dim tx As Integer
        LinhaSeleionada = GridCarta.CurrentCell.RowIndex
        If LinhaSeleionada >= 0 Then
            tx = CInt(GridCarta.Rows(CInt(LinhaSeleionada)).Cells.Item("txtSequencia").Value)
            Dim ListaCarta_Selecao As List(Of CartaCorrecao)
            ListaCarta_Selecao = ListaCarta.FindAll(Function(p) p.Sequencia = tx)
            If ListaCarta_Selecao.Count > 0 Then
                Sequencia.Text = ListaCarta_Selecao.Item(0).Sequencia
                Ocorrencia.Text = ListaCarta_Selecao.Item(0).Ocorrencia
                ' The date is shown here as "dd/MM/yyyy", while load and new use "dd/MM/yy"; both
                ' pass IsDate.
                Data.Text = Format(ListaCarta_Selecao.Item(0).Data, "dd/MM/yyyy")
                Hora.Text = ListaCarta_Selecao.Item(0).Hora
                CmdEnviar.Enabled = (ListaCarta_Selecao.Item(0).DescAutorizacao <> "Evento registrado e vinculado a NF-e.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses ClAcesso.ConexaoBase directly, so it relies on Load having opened the shared
    ''' connection.
    ''' </summary>
    Private Sub CmdNovo_Click(sender As Object, e As EventArgs) Handles CmdNovo.Click
        Dim DAONota As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        Sequencia.Text = DAONota.BuscaSequencia(NumeroNota.Text)
        Ocorrencia.Text = ""
        Data.Text = Format(Date.Now, "dd/MM/yy")
        Hora.Text = Format(Date.Now, "HH:mm:ss")
        CmdEnviar.Enabled = True
        ' The lot number is cleared here and is refilled only when Load runs again.
        Nprotocolo.Text = ""
        Ocorrencia.Focus()
    End Sub

End Class
