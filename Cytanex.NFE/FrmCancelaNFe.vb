' A Windows Forms screen for cancelling issued electronic invoices (NF-e). The user filters stored
' notes into the Item grid, picks one, and sends the cancellation to SEFAZ. The request goes
' either through NotaFiscalEletronica.ProcessaCancelamento or through CancelamentoDireto, chosen
' by Variaveis.Transmissao_Direta. On an accepted reply, CmdCancelar_Click marks the note
' cancelled in one transaction, reverses stock, deletes receivables and commissions, raises
' Nota_Fiscal_Selecionada and prints. Button c records a cancellation already done at SEFAZ
' without transmitting, and GeraConsulta applies the same local reversal when a status query
' reports a cancellation. A NFeRodando.txt marker in the executable's folder exists while a
' cancellation runs, and a CTRrodando.txt marker there blocks one from starting.
Imports AcessoDados
Imports ComunicaoSefaz
Imports BeltaRex
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia

''' <summary>
''' Shared state is small: the two cancellation fields filled by the ClGeraXml event, the two event
''' sources, the owning FrmSaida form, and the Evento text box, which carries the event sequence
''' number across Filtro, Item_Click and the cancel paths.
''' </summary>
Public Class FrmCancelaNFe
    ''' <summary>
    ''' Set only by ClGeraXml_DadosCancelamento; CmdCancelar_Click declares locals with the same
    ''' name, so inside that method these fields are hidden.
    ''' </summary>
    Private LcMotivo As String
    Private LcProtocolo As String
    ''' <summary>
    ''' Created in the Load handler, so CmdCancelar_Click depends on Load having run; GeraConsulta
    ''' creates its own local instance instead of using this one.
    ''' </summary>
    Private WithEvents ClGeraXml As NotaFiscalEletronica
    ''' <summary>
    ''' Replaced by a new instance on every CancelamentoDireto call.
    ''' </summary>
    Private WithEvents ClTransmite As ComunicaoSefaz.TransmissaoNFe
    ''' <summary>
    ''' Raised after a successful SEFAZ cancellation with the note's internal code, not its printed
    ''' number, and False for the second argument.
    ''' </summary>
    Public Event Nota_Fiscal_Selecionada(NumeroNota As String, ParaDuplicar As Boolean)
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Public Property FrmSaida As FrmNotaFiscalSaida
    ''' <summary>
    ''' The setter ignores a blank value but still copies the shared UtilNFe value into the field,
    ''' so setting "" when the global already holds a name leaves the property equal to that name.
    ''' </summary>
    Public Property Nome_do_Projeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Nome_do_Projeto, but the stored value is uppercased: "autopecas" becomes
    ''' "AUTOPECAS", which is the form the later string comparisons expect.
    ''' </summary>
    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value.ToUpper
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    ''' <summary>
    ''' Removes the running marker when the form goes away, so an interrupted session does not leave
    ''' it behind. The folder is the executable path cut after its last backslash, so
    ''' folder\prog.exe becomes folder\NFeRodando.txt.
    ''' </summary>
    Private Sub FrmCancelaNFe_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Dim LcArquivoNFE As String = Application.ExecutablePath
        Dim Ind As Integer = Application.ExecutablePath.LastIndexOf("\")
        LcArquivoNFE = LcArquivoNFE.Substring(0, Ind + 1)
        LcArquivoNFE = LcArquivoNFE & "NFeRodando.txt"
        If System.IO.File.Exists(LcArquivoNFE) Then
            System.IO.File.Delete(LcArquivoNFE)
        End If
    End Sub
    ''' <summary>
    ''' Enter is turned into Tab so the user can move through the fields with the Enter key.
    ''' </summary>
    Private Sub FrmCancelaNFe_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{tab}")
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The layout and system initialisation come first, the installation check
    ''' runs only when transmission is not direct, and the system name falls back to the shared
    ''' global before it is uppercased. For AUTOPECAS the local-only cancel button c is disabled.
    ''' </summary>
    Private Sub FrmCancelaNFe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LeiauteTela.Aplicar(Me, LeiauteCancelaNFe.Mapa)
        iniciaSistema()
        If Variaveis.Transmissao_Direta() = False Then
            VerificaInstalacao()
        End If
        If String.IsNullOrWhiteSpace(SistemaImplementado) Then
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End If
        If SistemaImplementado.ToUpper = "AUTOPECAS" Then
            c.Enabled = False
        End If
        ' CmdCancelar_Click sets flags on and calls this instance, so it must exist before the
        ' user can cancel.
        ClGeraXml = New NotaFiscalEletronica
    End Sub

    ''' <summary>
    ''' Runs a general note search from the number, key and date fields. A date field that IsDate
    ''' rejects is sent as an empty string, so an invalid start date leaves that bound open. The
    ''' search runs inside its own transaction, which is committed on success. On error it is rolled
    ''' back and the exception is rethrown, leaving the caption and wait cursor as they were.
    ''' </summary>
    Public Sub Filtro()
        Dim LcNumeroNota As String = NumeroNota.Text
        Dim LcChave As String = Chave.Text
        Dim LcData1 As String = ""
        Dim LcData2 As String = ""
        Dim ListaNotas As List(Of NotaFiscal) = New List(Of NotaFiscal)
        Dim Conex = GetConexao()

        Dim DaoNotaFiscal As New DAONotaFiscal(Conex.conexao, Conex.Trans)

        Dim LcCaption = Me.Text
        Try
            If IsDate(DataI.Text) Then
                LcData1 = DataI.Text
            End If
            If IsDate(DataF.Text) Then
                LcData2 = DataF.Text
            End If

            Cursor = Cursors.WaitCursor
            Me.Text = "Filtrando Dados..."
            ' Only the designer's columns are shown. Later code reads cells by column name
            ' ("codigo", "Nf", "ChaveAcesso", "Protocolo", "CodigoCliente", "NomeCliente",
            ' "Emissao"), so renaming a column breaks those reads.
            Item.AutoGenerateColumns = False
            ' The grid is bound to an empty list first, so old rows disappear while the search
            ' runs.
            Item.DataSource = ListaNotas

            ListaNotas = DaoNotaFiscal.Pesquisa_Nota_Geral(LcNumeroNota, "", LcData1, LcData2, True, LcChave, True, False, False, False, False, False)
            Item.DataSource = ListaNotas
            ' Only an exact single hit fills the key and protocol boxes; with zero or several hits
            ' the user must click a row instead.
            If ListaNotas.Count = 1 Then
                TxtProtocolo.Text = ListaNotas(0).Protocolo
                TxtChave.Text = ListaNotas(0).ChaveAcesso
                Dim ListaNotasChave As List(Of NotaFiscal) = DaoNotaFiscal.Pesquisa_ChaveAcesso(TxtChave.Text)
                If ListaNotasChave.Count > 0 Then
                    If IsNumeric(Evento.Text) = False Then
                        ' Suggests the next event number: a stored NumeroEvento of 1 puts 2 in
                        ' Evento. A number already typed in Evento is left alone.
                        Evento.Text = ListaNotasChave(0).NumeroEvento + 1
                    End If
                End If
            End If
            DaoNotaFiscal.Commit()
            Me.Text = LcCaption
            Cursor = Cursors.Default
        Catch ex As Exception
            DaoNotaFiscal.Rollback()
            Throw
        End Try
    End Sub
    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles CmdFiltrar.Click
        Filtro()
    End Sub

    Private Sub NumeroNota_LostFocus(sender As Object, e As EventArgs) Handles NumeroNota.LostFocus

    End Sub

    Private Sub Chave_LostFocus(sender As Object, e As EventArgs) Handles Chave.LostFocus

    End Sub

    Private Sub DataF_LostFocus(sender As Object, e As EventArgs) Handles DataF.LostFocus

    End Sub

    Private Sub DataI_LostFocus(sender As Object, e As EventArgs) Handles DataI.LostFocus

    End Sub

    Private Sub Cliente_LostFocus(sender As Object, e As EventArgs) Handles Cliente.LostFocus

    End Sub

    Private Sub Item_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Item.CellContentClick

    End Sub
    ''' <summary>
    ''' Clicking the grid enables the cancel button and copies the current row's protocol and key
    ''' into the text boxes. It then suggests the next event number from a lookup by key on the base
    ''' connection without a transaction. Any exception here is swallowed, so a failed lookup just
    ''' leaves Evento unchanged.
    ''' </summary>
    Private Sub Item_Click(sender As Object, e As EventArgs) Handles Item.Click
        CmdCancelar.Enabled = True
        Try
            Dim Ind As Short
            If Item IsNot Nothing Then
                If Item.CurrentCell IsNot Nothing Then
                    Ind = Item.CurrentCell.RowIndex
                    TxtProtocolo.Text = Item.Rows.Item(Ind).Cells("protocolo").Value
                    TxtChave.Text = Item.Rows.Item(Ind).Cells("ChaveAcesso").Value
                    Dim TmpDao As DAONotaFiscal
                    TmpDao = New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
                    Dim TmpLista As List(Of NotaFiscal) = TmpDao.Pesquisa_ChaveAcesso(TxtChave.Text)
                    If TmpLista.Count > 0 Then
                        If IsNumeric(Evento.Text) = False Then
                            Evento.Text = TmpLista(0).NumeroEvento + 1
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Main cancellation flow. It checks preconditions, creates the running marker, resolves the
    ''' note from the grid row or the typed key, and transmits. On SEFAZ reply type 1 it applies the
    ''' database changes in one transaction, then notifies, saves the file record and prints. The
    ''' outer Try catches failures before the inner Try, such as reading the emitter or TEF
    ''' configuration.
    ''' </summary>
    Private Sub CmdCancelar_Click(sender As Object, e As EventArgs) Handles CmdCancelar.Click
        Try
            ' Disabling the button first blocks a second click during the long run; DoEvents
            ' repaints it at once.
            CmdCancelar.Enabled = False
            Application.DoEvents()
            ' Read once, so the same mode chooses both the transmission route and whether
            ' SalvaArquivoCancelamento runs later.
            Dim TransmissaoDireta As Boolean = Variaveis.Transmissao_Direta()
            Dim Ind As Short = 0
            If Item.CurrentCell IsNot Nothing Then
                Ind = Item.CurrentCell.RowIndex
            End If
            Dim Codigo As String = ""
            Dim NumeroNotaNFE As String = ""
            Dim Chave As String = ""
            Dim LcProtocolo As String = ""
            Dim LcCliente As String = ""
            Dim LcEmissao As Date
            Dim LcMotivo As String = ""
            Dim DaoEmitente As New DAOEmitente
            Dim ListaProdutos As New List(Of NotaFiscalDados)
            Dim LcCaption = Me.Text
            Dim Resposta As New respostaSefaz()
            Dim LcCancelamentoSucesso As Boolean = False
            Dim ListaEmitente As List(Of Emitente) = DaoEmitente.RecuperaDadosEmitente()
            Dim LcArquivo As String = Application.ExecutablePath
            ' Only the first entry's Baixa_Estoque_Aplicacao is used later, to decide whether
            ' stock is returned when the note is cancelled.
            Dim Dao As New AdoTEFConfig(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim ListaDados As New List(Of TEFConfig)
            ListaDados = Dao.Pesquisar(0)
            Dim IndArquivo As Integer
            ' SELVINIX and AUTOPECAS append an entry, but only ListaDados(0) is read later. The
            ' appended entry therefore matters only when Pesquisar returned none.
            If UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then
                Dim CCT As New TEFConfig
                CCT.Baixa_Estoque_Aplicacao = True
                ListaDados.Add(CCT)
            End If

            If UtilNFe.Gl_SistemaImplementado.ToUpper = "AUTOPECAS" Then
                Dim CCT As New TEFConfig
                CCT.Baixa_Estoque_Aplicacao = False
                ListaDados.Add(CCT)
            End If

            ' Each guard exits with the button disabled. The user re-enables it by clicking a grid
            ' row or by editing the key or protocol boxes, whose TextChanged handlers turn it back
            ' on.
            If ListaEmitente.Count = 0 Then
                MsgBox("O Emitente da NFe não esta configurado.", MsgBoxStyle.Information, "Aviso")
                Justificativa.Focus()
                CmdCancelar.Enabled = False
                Application.DoEvents()
                Exit Sub
            End If
            ' The justification must have at least 15 characters, so a 14-character text is
            ' rejected before anything is sent.
            If Justificativa.Text.Length < 15 Then
                MsgBox("A Justificativa para o Cancelamento deve ter no minimo 15 Caracteres.", MsgBoxStyle.Information, "Aviso")
                Justificativa.Focus()
                CmdCancelar.Enabled = False
                Application.DoEvents()
                Exit Sub
            End If
            If ListaDados Is Nothing Then
                Dim CCT As New TEFConfig
                CCT.Baixa_Estoque_Aplicacao = True
                ListaDados.Add(CCT)
            End If

            ' These guards run before the marker is created, so an early exit here leaves no
            ' NFeRodando.txt behind.
            Dim LcArquivo2 As String = Application.ExecutablePath
            IndArquivo = Application.ExecutablePath.LastIndexOf("\")
            LcArquivo = LcArquivo.Substring(0, IndArquivo + 1)
            ' Both marker names are built in the executable's folder, the same folder the Disposed
            ' handler cleans.
            Dim LcArquivoCTR As String = LcArquivo2.Substring(0, IndArquivo + 1) & "CTRrodando.txt"
            LcArquivo = LcArquivo & "NFeRodando.txt"
            ' The mere existence of CTRrodando.txt blocks cancellation; its content is not read.
            If System.IO.File.Exists(LcArquivoCTR) Then
                MsgBox("O Módulo CONTROLE da NF-e está processando as notas neste momento, Aguarde o termino para tentar Novamente.", MsgBoxStyle.Information, "Aviso")
                CmdCancelar.Enabled = False
                Application.DoEvents()
                Exit Sub
            End If

            ' Any old marker is removed and a fresh empty one is created, so the file stands for
            ' this run only; the Finally block deletes it again.
            If System.IO.File.Exists(LcArquivo) Then
                System.IO.File.Delete(LcArquivo)
            End If
            ' For AUTOPECAS the first configuration entry is forced to skip stock reversal,
            ' whatever Pesquisar returned.
            If UtilNFe.Gl_SistemaImplementado.ToUpper = "AUTOPECAS" Then
                ListaDados.Item(0).Baixa_Estoque_Aplicacao = False
            End If
            ' File.Create returns an open stream, and the Using closes it at once, leaving an
            ' empty marker file that other modules can test for.
            Using sw = System.IO.File.Create(LcArquivo)
                sw.Close()
            End Using
            Try
                Dim TransacaoAdo = GetConexao()
                ' A selected row supplies every value. Without one, the note is looked up by the
                ' typed key, taking the key from TxtChave and the protocol from TxtProtocolo.
                If Item.CurrentCell IsNot Nothing Then
                    Codigo = Item.Rows.Item(Ind).Cells("codigo").Value
                    NumeroNotaNFE = Item.Rows.Item(Ind).Cells("Nf").Value
                    Chave = Item.Rows.Item(Ind).Cells("ChaveAcesso").Value
                    LcProtocolo = Item.Rows.Item(Ind).Cells("Protocolo").Value
                    LcCliente = Item.Rows.Item(Ind).Cells("CodigoCliente").Value
                    LcMotivo = Item.Rows.Item(Ind).Cells("NomeCliente").Value
                    LcEmissao = Item.Rows.Item(Ind).Cells("Emissao").Value
                Else
                    ' Leaving this Using disposes TransacaoAdo.Conexao, which is why later blocks
                    ' check the connection state and fetch a new one.
                    Using con As IDbConnection = TransacaoAdo.Conexao
                        Using DaoNota As New DAONotaFiscalDapper(con, TransacaoAdo.Trans)
                            Dim ListaNota As List(Of NotaFiscal) = DaoNota.Pesquisa_ChaveAcesso(TxtChave.Text)
                            If ListaNota.Count > 0 Then
                                Codigo = ListaNota(0).Codigo
                                NumeroNotaNFE = ListaNota(0).NumeroNota
                                Chave = TxtChave.Text
                                LcProtocolo = TxtProtocolo.Text
                                LcCliente = ListaNota(0).Cliente
                                LcMotivo = ListaNota(0).NomeCliente
                                LcEmissao = ListaNota(0).Emissao
                            End If
                        End Using
                    End Using
                End If
                If Chave Is Nothing OrElse Chave.Length = 0 Then
                    Chave = TxtChave.Text
                End If
                If Chave.Length = 0 Then
                    Chave = TxtChave.Text
                End If
                ' An empty protocol cell falls back to the protocol text box.
                If String.IsNullOrEmpty(LcProtocolo) Then
                    LcProtocolo = TxtProtocolo.Text
                End If

                ' A second lookup by key runs only when Codigo ended up Nothing, for example from
                ' an empty grid cell, and a key is known. It also fills Evento with the next event
                ' number when Evento is not numeric.
                If Codigo Is Nothing AndAlso Chave.Length > 0 Then
                    Using Con As IDbConnection = TransacaoAdo.Conexao
                        Using DaoNota As New DAONotaFiscalDapper(Con, TransacaoAdo.Trans)
                            Dim ListaNota As List(Of NotaFiscal) = DaoNota.Pesquisa_ChaveAcesso(Chave)
                            If ListaNota.Count > 0 Then
                                Codigo = ListaNota(0).Codigo
                                NumeroNotaNFE = ListaNota(0).NumeroNota
                                LcCliente = ListaNota(0).Cliente
                                LcEmissao = ListaNota(0).Emissao
                                LcMotivo = ListaNota(0).NomeCliente
                                If IsNumeric(Evento.Text) = False Then
                                    Evento.Text = ListaNota(0).NumeroEvento + 1
                                End If
                            End If
                        End Using
                    End Using
                End If
                If Chave.Length = 0 And TxtChave.Text.Length > 0 Then
                    Chave = TxtChave.Text
                End If
                If LcProtocolo Is Nothing OrElse LcProtocolo.Length = 0 Then
                    If TxtProtocolo.Text.Length > 0 Then
                        LcProtocolo = TxtProtocolo.Text
                    End If
                End If
                ' Exit Try jumps to the Finally block, so the marker file is still deleted on
                ' these three exits.
                If Codigo Is Nothing Then
                    MsgBox("Selecione a Nota para o cancelamento.", MsgBoxStyle.Information, "Aviso")
                    NumeroNota.Focus()
                    CmdCancelar.Enabled = False
                    Application.DoEvents()
                    Exit Try
                End If
                If Chave.Length = 0 Then
                    MsgBox("Nota eletrônica sem chave de acesso.", MsgBoxStyle.Information, "Aviso")
                    Justificativa.Focus()
                    CmdCancelar.Enabled = False
                    Application.DoEvents()
                    Exit Try
                End If
                If LcProtocolo.Length = 0 Then
                    MsgBox("Nota eletrônica sem Protocolo de Autorização", MsgBoxStyle.Information, "Aviso")
                    Justificativa.Focus()
                    CmdCancelar.Enabled = False
                    Application.DoEvents()
                    Exit Try
                End If
                Me.Text = "Aguardando Resposta da SEFAZ"
                Cursor = Cursors.WaitCursor
                Application.DoEvents()
                ' The NF-e configuration is reloaded just before transmission, so settings changed
                ' since the form opened are used.
                UtilNFe.LeConfiguracaoSomaNFE()
                Dim eFornecedor = False
                ' Items and the supplier flag are loaded only for a positive numeric code. The
                ' flag passed to ClGeraXml is the supplier flag that EVenda sets.
                If IsNumeric(Codigo) AndAlso CInt(Codigo) > 0 Then
                    ' Earlier Using blocks may have disposed this connection, so a closed or
                    ' missing one is replaced before reading items.
                    If TransacaoAdo.conexao Is Nothing OrElse TransacaoAdo.conexao.State = ConnectionState.Closed Then
                        TransacaoAdo = Variaveis.GetConexao()
                    End If
                    Using Con = TransacaoAdo.Conexao
                        Using DaoNota = New DAONotaFiscalDapper(Con, TransacaoAdo.Trans)
                            ListaProdutos = DaoNota.Busca_Dados_Nota(Codigo, "")
                        End Using
                        ' EVenda runs inside the same Using as the item read and receives
                        ' eFornecedor, which it sets for the XML generator below.
                        EVenda(Codigo, eFornecedor, TransacaoAdo)
                    End Using

                End If
                ' With no numeric event number, the first cancellation event "1" is used.
                If IsNumeric(Evento.Text) = False Then
                    Evento.Text = "1"
                End If

                ClGeraXml.eFornecedor = eFornecedor
                If NumeroNotaNFE.Length = 0 Then
                    ' Takes nine characters from offset 25 of the access key, which in the
                    ' standard 44-digit NF-e key is the note number. This runs only when no stored
                    ' note supplied a number.
                    NumeroNotaNFE = Chave.Substring(25, 9)
                End If
                If TransmissaoDireta = False Then
                    Resposta = ClGeraXml.ProcessaCancelamento(NumeroNotaNFE, Chave, LcProtocolo, Justificativa.Text, Evento.Text)
                Else
                    ' CNPJ and IBGE stay empty when no city matches; CancelamentoDireto is still
                    ' called with the empty values.
                    Dim CNPJ As String = ""
                    Dim IBGE As String = ""
                    If TransacaoAdo.conexao Is Nothing OrElse TransacaoAdo.conexao.State = ConnectionState.Closed Then
                        TransacaoAdo = Variaveis.GetConexao()
                    End If
                    Using Con = TransacaoAdo.Conexao

                        Dim DaoCliente As DAOClienteDapper
                        ' SELVINIX reads cities from the Access base through its own connection and
                        ' transaction.
                        If UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then
                            Dim LcNovoLocalBase As String = BeltaRex.Variaveis.RecuperaLocalBaseAccess
                            Dim ClAcesso As AcessoDadosST = AcessoDadosST.CriaInstancia("Acess97", AcessoDadosST.TipodoBanco.Access, "", LcNovoLocalBase, "", "", "")
                            utilitarios.tipoBanco = ClAcesso.TipoBanco
                            ClAcesso.AbreConexao(False, True)
                            Dim LcConexao = ClAcesso.ConexaoBase
                            Dim LcTransacao = LcConexao.BeginTransaction
                            DaoCliente = New DAOClienteDapper(LcConexao, LcTransacao)
                        Else
                            DaoCliente = New DAOClienteDapper(Con, TransacaoAdo.Trans)
                        End If
                        Dim Lista As New List(Of Cidade)
                        ' The city is found from the emitter's state and city, and IBGE takes the
                        ' state code from the first match.
                        Lista = DaoCliente.Busca_Cidade(0, ListaEmitente(0).Estado, ListaEmitente(0).Cidade, "")
                        If Lista.Count > 0 Then
                            IBGE = Lista(0).IBGEEstado
                            ' Punctuation is stripped from the CNPJ, so "11.111.111/1111-11"
                            ' becomes "11111111111111".
                            CNPJ = ListaEmitente(0).CNPJ.Replace("-", "").Replace(".", "").Replace("\", "").Replace("/", "")
                        End If
                    End Using

                    Resposta = CancelamentoDireto(NumeroNotaNFE, Chave, LcProtocolo, Justificativa.Text, IBGE, CNPJ, Evento.Text)
                End If

                ' Only reply type 1 leads to database changes, printing and the success message;
                ' any other type shows SEFAZ's code and text and changes nothing locally.
                Select Case Resposta.Tipo
                    Case 1
                        Me.Text = "Marcando nota como cancelada..."
                        If FrmSaida IsNot Nothing Then
                            ' Updates the calling invoice form's status box when one was attached
                            ' through FrmSaida.
                            FrmSaida.TxtStatus.text = "CANCELADA"
                        End If
                        Application.DoEvents()

                        Dim ListaCanc As New List(Of NotaFiscal)
                        Dim NfItem As New List(Of NotaFiscalDados)
                        ' Local changes run only for a positive numeric internal code. The loop
                        ' body ends with Exit While after success, and an exception leaves it
                        ' through Throw, so the body runs once.
                        If IsNumeric(Codigo) AndAlso CInt(Codigo) > 0 Then
                            Dim TentaAbrir As Integer = 0
                            Dim TentaAbrirMax = 3
                            Dim abriu As Boolean = False
                            While abriu = False AndAlso TentaAbrir < TentaAbrirMax
                                If TransacaoAdo.conexao Is Nothing OrElse TransacaoAdo.conexao.State = ConnectionState.Closed Then
                                    TransacaoAdo = Variaveis.GetConexao()
                                End If
                                ' The connection is disposed at the end of this block, after the
                                ' commit or rollback.
                                Using (TransacaoAdo.conexao)
                                    Dim DaoNota As New DAONotaFiscalDapper(TransacaoAdo.conexao, TransacaoAdo.Trans)
                                    Dim DaoProduto As New DAOProdutoDapper(TransacaoAdo.conexao, TransacaoAdo.Trans)
                                    Dim DaoContasR As New DAOContasReceberDapper(TransacaoAdo.conexao, TransacaoAdo.Trans)
                                    Dim DaoComissao As New DAOComissaoDapper(TransacaoAdo.conexao, TransacaoAdo.Trans)
                                    Try
                                        'Cancela a Nota Fiscal 
                                        DaoNota.Cancela_Nota(Codigo, Justificativa.Text, LcProtocolo)
                                        ListaProdutos = DaoNota.Busca_Dados_Nota(Codigo, NumeroNotaNFE)
                                        ListaCanc = DaoNota.Pesquisa_Codigo(Codigo)
                                        NfItem = DaoNota.Busca_Dados_Nota(ListaCanc(0).Codigo, "")
                                        If ListaCanc.Count > 0 Then
                                            LcMotivo = ListaCanc(0).MotivoCancelamento
                                            LcProtocolo = ListaCanc(0).ProtocoloCancelamento
                                            NumeroNotaNFE = ListaCanc(0).NumeroNota
                                            LcCliente = ListaCanc(0).Cliente
                                            LcMotivo = ListaCanc(0).NomeCliente
                                        End If
                                        If ListaCanc.Count > 0 Then
                                            'devolve o estoque de Entrada
                                            If CInt(Microsoft.VisualBasic.Left(ListaCanc(0).TipoOperacao, 1)) = 0 Then   ' Entrada

                                                Me.Text = "Estornando o estoque"
                                                Application.DoEvents()

                                                ' Stock for an entry note is returned only when the
                                                ' configuration allows it; receivables and
                                                ' commissions are left untouched on this path.
                                                If ListaDados.Count > 0 AndAlso ListaDados(0).Baixa_Estoque_Aplicacao Then
                                                    DaoProduto.Estorna_Entrada(ListaCanc(0), ListaProdutos)
                                                End If
                                            Else 'Devolve o estoque de Saídas - Só voltando para Base, pois não deve reestorrnar o Banco Remoto.
                                                Me.Text = "Estornando o estoque"
                                                Application.DoEvents()
                                                Try
                                                    If Not ListaDados Is Nothing AndAlso ListaDados.Count > 0 AndAlso ListaDados(0).Baixa_Estoque_Aplicacao Then
                                                        DaoProduto.Estorna_Venda(ListaCanc(0), ListaProdutos)
                                                    End If
                                                Catch
                                                    Throw
                                                End Try

                                                'Exclui  o contas a Receber
                                                Me.Text = "Excluindo Contas a Receber"
                                                Application.DoEvents()
                                                ' Receivables and commissions are deleted by note
                                                ' number and client code, which is why NumeroNotaNFE
                                                ' and LcCliente are refreshed from the stored note
                                                ' above.
                                                DaoContasR.Exclui_Contas(NumeroNotaNFE, LcCliente)
                                                'Exclui a Comissão
                                                Me.Text = "Excluindo Comissões"
                                                Application.DoEvents()
                                                DaoComissao.Exlui_Comissao(NumeroNotaNFE, LcCliente)
                                            End If
                                        End If


                                        ' The history line with SEFAZ's code and description is
                                        ' written in the same transaction, so it is committed or
                                        ' rolled back together with the cancellation.
                                        DaoNota.GravaHistorico(0, NumeroNotaNFE, Chave, "Gerando Cancelamento da NFe Resposta Sefaz:" & Resposta.Codigo & " - " & Resposta.Descricao, True, "")
                                        TransacaoAdo.Trans.Commit()

                                    Catch ex As Exception
                                        ' Rollback is attempted only while the connection is open
                                        ' and a transaction exists. The rethrow reaches the inner
                                        ' Catch, which shows the error and re-enables the button
                                        ' so the user can retry.
                                        If TransacaoAdo.conexao.State = ConnectionState.Open AndAlso TransacaoAdo.Trans IsNot Nothing Then
                                            TransacaoAdo.Trans.Rollback()
                                        End If
                                        Throw
                                    End Try
                                    ' The DAOs are disposed before the connection's Using ends.
                                    If DaoNota IsNot Nothing Then DaoNota.Dispose()
                                    DaoNota = Nothing
                                    If DaoProduto IsNot Nothing Then DaoProduto.Dispose()
                                    DaoProduto = Nothing
                                    DaoContasR?.Dispose()
                                    DaoContasR = Nothing
                                    DaoComissao?.Dispose()
                                    DaoComissao = Nothing
                                    Exit While
                                End Using
                            End While
                        End If
                        If Resposta.Tipo = 1 Then
                            If Codigo IsNot Nothing Then
                                RaiseEvent Nota_Fiscal_Selecionada(Codigo, False)
                            End If
                        End If
                        ' The event file record is saved only in the non-direct mode, and only
                        ' when the database step loaded the note.
                        If ListaCanc.Count > 0 Then
                            If TransmissaoDireta = False Then
                                SalvaArquivoCancelamento(ListaCanc(0).NumeroNota, Chave)
                            End If
                        End If
                        Cursor = Cursors.Default
                        MsgBox(Resposta.Codigo & " - " & Resposta.Descricao & vbNewLine & vbNewLine & " Lançamentos Efetuados com Sucesso.", MsgBoxStyle.Information, "Aviso")
                        Dim LcNomeDoArquivoXml As String
                        If Resposta.NomeArquivoXml Is Nothing Then
                            Resposta.NomeArquivoXml = ""
                        End If
                        If Resposta.NomeArquivoXml IsNot Nothing AndAlso
                           Resposta.NomeArquivoXml.Length > 0 Then
                            LcNomeDoArquivoXml = Resposta.NomeArquivoXml
                        End If
                        'Imprime o DANFE de Cancelamento
                        If ListaCanc.Count > 0 Then
                            ImprimeCancelamento(ListaCanc)
                        End If
                        LcCancelamentoSucesso = True
                    Case Else
                        MsgBox(Resposta.Codigo & " - " & Resposta.Descricao & vbNewLine & vbNewLine & " Os lançamentos não foram processados.", MsgBoxStyle.Information, "Aviso")
                End Select
                Cursor = Cursors.Default
                Me.Text = LcCaption
                ' The button stays disabled after a finished attempt, accepted or not, until a new
                ' selection or edit enables it.
                CmdCancelar.Enabled = False
            Catch ex As Exception
                ' A failure in the inner block re-enables the button, unlike the guard exits
                ' above.
                MsgBox(String.Format("Ocorreu um erro: {0}{1}Caminho:{2}", ex.Message, Chr(13), ex.StackTrace))
                CmdCancelar.Enabled = True
            Finally
                ' Runs after success, after errors and after the Exit Try guards, so the running
                ' marker never outlives the attempt.
                If System.IO.File.Exists(LcArquivo) Then
                    System.IO.File.Delete(LcArquivo)
                End If
                Application.DoEvents()
            End Try
        Catch ex As Exception
            MsgBox(String.Format("Ocorreu um erro: {0}{1}Caminho:{2}", ex.Message, Chr(13), ex.StackTrace))
        End Try

    End Sub
    ''' <summary>
    ''' Prints the cancelled note. In direct mode it tries up to three XML paths in order: the
    ''' saved-XML folder for the emission date, then Caminhoenviados\Autorizados\&lt;emission
    ''' yyyyMM&gt;\&lt;key&gt;-procNFe.xml, then the storage folder's "Canc-&lt;number&gt;" file.
    ''' The last path is used even if it does not exist. Otherwise ImprimeDAnfe is called with the
    ''' cancelled flag set and an empty item list.
    ''' </summary>
    Public Sub ImprimeCancelamento(List_Nota As List(Of NotaFiscal))
        Dim LcNomeDoArquivoXml As String

        If Variaveis.Transmissao_Direta Then
            LcNomeDoArquivoXml = RecuperaCaminhoXmlGravado(List_Nota(0).Emissao) & List_Nota(0).ChaveAcesso & "-proc-NFe.xml"
            If Not IO.File.Exists(LcNomeDoArquivoXml) Then
                LcNomeDoArquivoXml = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados
                If Microsoft.VisualBasic.Right(LcNomeDoArquivoXml, 1) <> "\" Then
                    LcNomeDoArquivoXml = LcNomeDoArquivoXml & "\"
                End If
                ' The month folder comes from the note's emission date, not the current date.
                LcNomeDoArquivoXml = IO.Path.Combine(LcNomeDoArquivoXml, "Autorizados", Format(List_Nota(0).Emissao, "yyyyMM"), List_Nota(0).ChaveAcesso & "-procNFe.xml")

            End If
            If Not IO.File.Exists(LcNomeDoArquivoXml) Then
                LcNomeDoArquivoXml = IO.Path.Combine(BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento, "Autorizados", Format(List_Nota(0).Emissao, "yyyyMM"), "Canc-" & List_Nota(0).NumeroNota & "-procNFe.xml")
            End If
            ImpressaoDANFE.GeraPeloUnidanfe(LcNomeDoArquivoXml, List_Nota(0))

        Else
            Dim Cancelado As Boolean = False
            Cancelado = True
            Dim ListaItem As New List(Of NotaFiscalDados)
            ImprimeDAnfe("", Cancelado, List_Nota(0), ListaItem, True)
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Transmits a cancellation event straight to SEFAZ. It opens the base when needed and stops
    ''' with a blank respostaSefaz if the database update check fails. It then builds the event
    ''' through Gera_Arquivo_NFe_XML into lcvalor and sends lcvalor with a contingency flag. The
    ''' environment follows AmientedeTeste: homologation when set, production otherwise.
    ''' </summary>
    Public Function CancelamentoDireto(ByVal NumeroNota As String, ByVal Chave As String, ByVal Protocolo As String, ByVal Motivo As String, ByVal CodigoEstado As String, ByVal CNPJ As String, ByVal NumeroEvento As String) As respostaSefaz
        Dim Resposta = New respostaSefaz
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
        End If
        If Not AtualizacaoBanco.GarantirAtualizado(BeltaRex.Variaveis.ClAcesso, Me) Then
            Return Resposta
        End If
        Dim ClXml = New Gera_Arquivo_NFe_XML(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        Dim lcvalor As String = ""

        UtilNFe.LeConfiguracaoSomaNFE()
        ClXml.CancelaNFe(NumeroNota, Chave, Protocolo, Motivo, CodigoEstado, CNPJ, NumeroEvento, True, lcvalor)
        Dim tipoEmissao As Boolean = False
        ' Both sides are uppercased, so any casing of "Contingencia" in the emission type text
        ' sets the contingency flag.
        tipoEmissao = BeltaRex.UtilNFe.TipoEmissao(Chave).ToUpper.Contains("Contingencia".ToUpper)

        Try
            ClTransmite = New ComunicaoSefaz.TransmissaoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            If BeltaRex.Variaveis.ConfigSoma.AmientedeTeste Then
                ClTransmite.AmbienteNFe = BeltaRex.TipoAmbiente.Homologacao
            Else
                ClTransmite.AmbienteNFe = BeltaRex.TipoAmbiente.Producao
            End If
            ClTransmite.Local_Armazenamento = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
            ' An exception during transmission returns the response created at the start, with the
            ' error message as its description.
            Resposta = ClTransmite.Cancelar(NumeroNota, lcvalor, tipoEmissao)
        Catch ex As Exception
            Resposta.Descricao = ex.Message
        End Try

        Return Resposta
    End Function
    Public Sub SalvaArquivoCancelamento(Nfe As String, LcChave As String)
        Dim Dao As New AdoGravaArquivo

        ' A record is saved only when none exists for this number. Cancelling the same note again
        ' therefore adds no duplicate. The date goes in the current culture's short form.
        If Dao.Lista(Nfe, 1, 1, "", "").Count = 0 Then
            ' BuscaCaminhoCompleto also copies the event file into the storage folder; the path
            ' saved in the record is the source path it returns.
            Dim LcCaminho As String = BuscaCaminhoCompleto(LcChave, Nfe)
            Dao.Salva_Registro(Nfe, 1, Format(Date.Now, "d"), LcCaminho, 1)
        End If
    End Sub
    ''' <summary>
    ''' Finds the cancellation event file under Caminhoenviados by key and copies it to
    ''' LocalArmazenamento\Autorizados\&lt;current yyyyMM&gt;\&lt;number&gt;-Cancelamento.xml. It
    ''' returns the source path. CmdEnviaEmail_Click builds the same destination name to find the
    ''' attachment.
    ''' </summary>
    Public Function BuscaCaminhoCompleto(Chave As String, LcNf As String) As String
        Dim LCArquivo = LocalizaArquivo(BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados, Chave & "_110111_01-procEventoNFe.xml")
        Dim LcDestino As String = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
        If Microsoft.VisualBasic.Right(LcDestino, 1) <> "\" Then
            LcDestino = LcDestino & "\"
        End If
        LcDestino = LcDestino & "Autorizados\"
        ' The folder uses the current month, so a note emitted in one month and cancelled in the
        ' next is stored under the later month.
        LcDestino = LcDestino & Format(Date.Now, "yyyyMM") & "\"
        LcDestino = LcDestino & LcNf & "-Cancelamento.xml"
        Copia(LCArquivo, LcDestino)
        Return LCArquivo
    End Function
    ''' <summary>
    ''' File.Copy is called without overwrite. Any failure, including an existing destination or a
    ''' missing month folder, is ignored and the caller continues.
    ''' </summary>
    Private Sub Copia(Origem As String, Destino As String)
        Try
            System.IO.File.Copy(Origem, Destino)
        Catch ex As Exception

        End Try

    End Sub
    Private Function Imprime_DAnfe(ByVal Chave As String, ByVal NomeArquivo As String) As Boolean
        Dim DAnfe As New ImpressaoDANFE
        Dim LcNomeDoArquivoXml As String
        LcNomeDoArquivoXml = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados
        If Microsoft.VisualBasic.Right(LcNomeDoArquivoXml, 1) <> "\" Then
            LcNomeDoArquivoXml = LcNomeDoArquivoXml & "\"
        End If
        LcNomeDoArquivoXml = LcNomeDoArquivoXml & "Autorizados\"
        LcNomeDoArquivoXml = LcNomeDoArquivoXml & Format(Date.Now, "yyyyMM") & "\"
        Dim Diretorio As String = LcNomeDoArquivoXml
        LcNomeDoArquivoXml = LcNomeDoArquivoXml & Chave & "-procNFe.xml"
        Dim Nota As New NotaFiscal
        Dim lista2 As List(Of NotaFiscal) = New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing).Pesquisa_ChaveAcesso(Chave)
        If lista2.Count > 0 Then
            Nota = lista2(0)
        End If
        Try
            If System.IO.File.Exists(LcNomeDoArquivoXml) Then
                LcNomeDoArquivoXml = LcNomeDoArquivoXml & " cancelada=1"
                DAnfe.GeraDocAuxiliar(Nota.DataSaida, Nota.HoraSaida, Nota.ChaveAcesso, Diretorio)
                ImpressaoDANFE.GeraPeloUnidanfe(LcNomeDoArquivoXml, Nota)

            End If
        Catch ex As Exception
            MsgBox(ex.Message & " Local:" & LcNomeDoArquivoXml)
        End Try
    End Function

    ''' <summary>
    ''' Keeps the protocol and reason reported by the XML generator in the form's fields.
    ''' </summary>
    Private Sub ClGeraXml_DadosCancelamento(Protocolo As String, Motivo As String) Handles ClGeraXml.DadosCancelamento
        LcMotivo = Motivo
        LcProtocolo = Protocolo
    End Sub

    ''' <summary>
    ''' Records a cancellation in the database only, after the user confirms that SEFAZ has already
    ''' cancelled the note. Values come from the selected row. EVenda then decides between the sale
    ''' path and the return path, and all writes share one transaction. Stock loops run per item
    ''' unless NaoBaixaEstoque or NaoBaixaEstoqueFiscal is set.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles c.Click
        Dim Ind As Short
        If Item.CurrentCell Is Nothing Then
            MsgBox("Selecione a Nota para o cancelamento.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        Ind = Item.CurrentCell.RowIndex
        Dim Codigo As String = ""
        Dim NumeroNotaNFE As String = ""
        Dim Chave As String = ""
        Dim LcProtocolo As String = ""
        Dim LcCliente As String = ""
        Dim LcEmissao As Date
        Dim ListaProdutos As New List(Of NotaFiscalDados)
        Dim DaoComissao As New DAOComissao
        Dim DaoCR As New DAOContasReceber
        Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim DaoProduto As New DAOProduto
        Dim Resposta = New respostaSefaz
        Dim LcCaption = Me.Text
        If MsgBox("Esta operação irá somente efetuar a baixa no sistema, tenha certeza que a nota JÁ FOI CANCELADA NA SEFAZ." & Chr(13) & "Continua a operação?", MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.No Then
            Exit Sub
        End If
        Codigo = Item.Rows.Item(Ind).Cells("codigo").Value
        NumeroNotaNFE = Item.Rows.Item(Ind).Cells("Nf").Value
        Chave = Item.Rows.Item(Ind).Cells("ChaveAcesso").Value
        LcProtocolo = Item.Rows.Item(Ind).Cells("Protocolo").Value
        LcCliente = Item.Rows.Item(Ind).Cells("CodigoCliente").Value
        LcEmissao = Item.Rows.Item(Ind).Cells("Emissao").Value
        If Chave.Length = 0 Then
            MsgBox("Nota eletronica sem chave de acesso.", MsgBoxStyle.Information, "Aviso")
            Justificativa.Focus()
            Exit Sub
        End If
        If LcProtocolo.Length = 0 Then
            MsgBox("Nota eletronica sem Protocolo de Autorização", MsgBoxStyle.Information, "Aviso")
            Justificativa.Focus()
            Exit Sub
        End If
        Me.Text = "Cancelando a Nota Fiscal"
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim TransacaoAdo = GetConexao()
        Try
            Dim DaoNota = New DAONotaFiscal(TransacaoAdo.conexao, TransacaoAdo.Trans)
            ListaProdutos = DaoNota.Busca_Dados_Nota(Codigo, "")
            ' EVenda reads through this transaction, before the writes below.
            Dim eFornecedor = False
            ' EVenda also sets eFornecedor; on the sale path a supplier note keeps its receivables
            ' and commissions and only has its stock reversed.
            Dim EhVenda As Boolean = EVenda(Codigo, eFornecedor, TransacaoAdo)
            Me.Text = "Marcando nota como cancelada..."
            Application.DoEvents()
            'Cancela a Nota Fiscal 
            DaoNota.Cancela_Nota(Codigo, Justificativa.Text, LcProtocolo)
            If EhVenda Then
                'Exclui  o contas a Receber
                If eFornecedor = False Then
                    Me.Text = "Excluindo o contas a Receber"
                    Application.DoEvents()
                    DaoCR.Exclui_Contas(NumeroNotaNFE, LcCliente)
                    'Exclui a Comissão
                    Me.Text = "Excluindo a Comissão..."
                    Application.DoEvents()
                    DaoComissao.Exlui_Comissao(NumeroNotaNFE, LcCliente)
                End If
                If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
                    For X = 0 To ListaProdutos.Count - 1
                        Me.Text = "Estornando o estoque do item:" & ListaProdutos(X).NomeProduto
                        Application.DoEvents()
                        Dim ListaNomeCliente As List(Of Cliente)
                        ' The client's name is looked up inside the loop, giving the same name for
                        ' every item of the note.
                        ListaNomeCliente = New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).PesquisaCliente_Codigo(LcCliente)
                        Dim LcNomeCliente As String = ""
                        If ListaNomeCliente.Count > 0 Then
                            LcNomeCliente = ListaNomeCliente(0).Nome
                        End If
                        DaoProduto.Estorna_Item(ListaProdutos(X).CodProduto, NumeroNotaNFE, LcEmissao, ListaProdutos(X).Quantidade, LcNomeCliente, ListaProdutos(X).ValorUnitario, ListaProdutos(X).Item)
                    Next
                End If
                If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
                    For X = 0 To ListaProdutos.Count - 1
                        Me.Text = "Estornando o estoque Fiscal do item:" & ListaProdutos(X).NomeProduto
                        Application.DoEvents()
                        DaoProduto.Estorna_ItemFiscal(ListaProdutos(X).CodProduto, NumeroNotaNFE, LcEmissao, ListaProdutos(X).Quantidade, "", 0)
                    Next
                End If
            Else
                If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
                    For X = 0 To ListaProdutos.Count - 1
                        Me.Text = "Estornando o estoque do item:" & ListaProdutos(X).NomeProduto
                        Application.DoEvents()
                        DaoProduto.Estorna_Item_Devolucao(ListaProdutos(X).CodProduto, NumeroNotaNFE, LcEmissao, ListaProdutos(X).Quantidade, ListaProdutos(X).Item, 0, 0)
                    Next
                End If
                If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
                    For X = 0 To ListaProdutos.Count - 1
                        Me.Text = "Estornando o estoque Fiscal do item:" & ListaProdutos(X).NomeProduto
                        Application.DoEvents()
                        DaoProduto.Estorna_ItemFiscal_Devolucao(ListaProdutos(X).CodProduto, NumeroNotaNFE, LcEmissao, ListaProdutos(X).Quantidade, "", 0)
                    Next
                End If
            End If
            If TransacaoAdo.conexao.State = ConnectionState.Open AndAlso TransacaoAdo.Trans IsNot Nothing Then
                TransacaoAdo.Trans.Commit()
            End If
        Catch ex As Exception
            ' On error the transaction is rolled back, the caption and cursor restored, and the
            ' method returns before the success message.
            If TransacaoAdo.conexao.State = ConnectionState.Open AndAlso TransacaoAdo.Trans IsNot Nothing Then
                TransacaoAdo.Trans.Rollback()
            End If
            Cursor = Cursors.Default
            Me.Text = LcCaption
            MsgBox(String.Format("Ocorreu um erro: {0}{1}Caminho:{2}", ex.Message, Chr(13), ex.StackTrace))
            Exit Sub
        End Try

        Cursor = Cursors.Default
        MsgBox("Nota Fiscal cancelada com sucesso e lançamentos Confirmados.", MsgBoxStyle.Information, "Aviso")
        Cursor = Cursors.Default
        Me.Text = LcCaption
    End Sub

    ''' <summary>
    ''' The cancel button is enabled once both key and protocol have text; this handler never
    ''' disables it. The contingency box shows only in direct mode when the key character at offset
    ''' 34, the emission-type position of the key, is "6". The length test avoids Substring failing
    ''' on a key of 34 characters or fewer.
    ''' </summary>
    Private Sub TxtChave_TextChanged(sender As Object, e As EventArgs) Handles TxtChave.TextChanged
        If TxtChave.Text.Length > 0 And TxtProtocolo.Text.Length > 0 Then
            CmdCancelar.Enabled = True
        End If
        If Variaveis.Transmissao_Direta Then
            If TxtChave.Text.Length > 34 AndAlso TxtChave.Text.Substring(34, 1) = "6" Then
                CHContigencia.Visible = True
                CHContigencia.Checked = True
            Else
                CHContigencia.Visible = False
                CHContigencia.Checked = False
            End If
        Else
            CHContigencia.Visible = False
            CHContigencia.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the enabling rule of TxtChave_TextChanged, so typing either field last turns the
    ''' button on.
    ''' </summary>
    Private Sub TxtProtocolo_TextChanged(sender As Object, e As EventArgs) Handles TxtProtocolo.TextChanged
        If TxtChave.Text.Length > 0 And TxtProtocolo.Text.Length > 0 Then
            CmdCancelar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the e-mail form for the cancellation. The note comes from the selected row or, failing
    ''' that, from the typed key. EVenda decides whether the address comes from the supplier or the
    ''' client table. The attachment is the copy made by BuscaCaminhoCompleto in the current month's
    ''' folder, or blank when that file is missing.
    ''' </summary>
    Private Sub CmdEnviaEmail_Click(sender As Object, e As EventArgs) Handles CmdEnviaEmail.Click
        Dim Ind As Short
        Dim LcCliente As String = ""
        Dim LcNumero As String = ""
        Dim LcCodigo As String = ""
        If Item.CurrentCell IsNot Nothing Then

            Ind = Item.CurrentCell.RowIndex
            LcCliente = Item.Rows.Item(Ind).Cells("CodigoCliente").Value
            LcNumero = Item.Rows.Item(Ind).Cells("Nf").Value
            LcCodigo = Item.Rows.Item(Ind).Cells("codigo").Value
        ElseIf TxtChave.Text.Length > 0 Then
            Dim TmpDao = New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
            Dim LcLista = TmpDao.Pesquisa_ChaveAcesso(TxtChave.Text)
            If LcLista.Count > 0 Then
                LcCliente = LcLista(0).Cliente
                LcNumero = LcLista(0).NumeroNota
                LcCodigo = LcLista(0).Codigo
            End If
        End If
        ' Without an internal code from either source, nothing is sent.
        If LcCodigo.Length = 0 Then
            MsgBox("Selecione a Nota para o envio do e-mail.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If

        Dim Dao As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim ListaCliente As New List(Of Cliente)
        Dim eFornecedor As Boolean = False
        Dim Conex = GetConexao()
        EVenda(LcCodigo, eFornecedor, Conex)
        ' The connection is only needed for EVenda and is disposed right after.
        Conex.conexao.Dispose()
        If eFornecedor Then
            ListaCliente = New DAOFornecedor().PesquisaFornecedor_Para_Emissao_Nota(LcCliente, "")
        Else
            ListaCliente = Dao.PesquisaCliente_Codigo(LcCliente)
        End If

        Dim Arquivo As String
        Dim Tela As New FRMEnviarEmail
        If ListaCliente.Count > 0 Then Tela.Para.Text = ListaCliente(0).Email
        UtilNFe.LeConfiguracaoSomaNFE()
        Arquivo = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
        If Microsoft.VisualBasic.Right(Arquivo, 1) <> "\" Then
            Arquivo = Arquivo & "\"
        End If
        Arquivo = Arquivo & "Autorizados\"
        Arquivo = Arquivo & Format(Date.Now, "yyyyMM") & "\"
        Arquivo = Arquivo & LcNumero & "-Cancelamento.xml"
        If IO.File.Exists(Arquivo) Then
            Tela.Arquivo.Text = Arquivo
        Else
            Tela.Arquivo.Text = ""
        End If
        Tela.Assunto.Text = "Cancelamento da NF-e nº:" & LcNumero
        Tela.ShowDialog()
    End Sub

    ''' <summary>
    ''' Asks SEFAZ for the note's status and, when the reply shows a cancellation, applies the local
    ''' cancellation in one transaction. That means event number, status "CANCELADA", Cancela_Nota,
    ''' receivables, commissions and stock, followed by printing. It needs both key and protocol
    ''' filled. FormaEmissao defaults to "1" and is replaced by the first character of the stored
    ''' value when the note is found.
    ''' </summary>
    Public Sub GeraConsulta()
        If TxtChave.Text.Length = 0 Then
            MsgBox("Nota eletronica sem chave de acesso.", MsgBoxStyle.Information, "Aviso")
            TxtChave.Focus()
            Exit Sub
        End If
        If TxtProtocolo.Text.Length = 0 Then
            MsgBox("Nota eletronica sem Protocolo de Autorização", MsgBoxStyle.Information, "Aviso")
            TxtProtocolo.Focus()
            Exit Sub
        End If

        Application.DoEvents()
        Cursor = Cursors.WaitCursor
        ' A local instance, separate from the ClGeraXml field, so its DadosCancelamento event is
        ' not handled here.
        Dim ClGeraXml As New NotaFiscalEletronica()
        Dim FormaEmissao As String = "1"
        Dim Protocolo As String = TxtProtocolo.Text
        Dim Codigo As String = ""
        Dim NumeroNotaNFE = ""
        Dim Cliente As String = ""
        Dim LcEmissao As String = ""
        Dim ListaProdutos As New List(Of NotaFiscalDados)
        Dim DaoComissao As New DAOComissao
        Dim DaoCR As New DAOContasReceber
        Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim DaoProduto As New DAOProduto
        Try
            Dim Dao As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
            Dim ListaNota As List(Of NotaFiscal) = Dao.Pesquisa_ChaveAcesso(TxtChave.Text)
            If ListaNota.Count > 0 Then
                FormaEmissao = Microsoft.VisualBasic.Left(ListaNota(0).FomaEmissao, 1)
            End If
            Dim Resposta As NotaFiscalEletronica.RespostaProcessamento = ClGeraXml.EfetuaConsultaNFE(TxtChave.Text, FormaEmissao)
            If Resposta.Cstart.Length > 0 Then
                ' Each code is matched by searching inside Cstart, not by equality, so a status
                ' text that merely contains one of them is accepted.
                If Resposta.Cstart.LastIndexOf("135") >= 0 OrElse Resposta.Cstart.LastIndexOf("101") >= 0 OrElse Resposta.Cstart.LastIndexOf("155") >= 0 Then 'Cancelamento de NFe homologado 

                    Dim CON = GetConexao()
                    Try
                        Dao = New DAONotaFiscal(CON.conexao, CON.Trans)
                        If TxtChave.Text.Length > 0 Then
                            Dim ListaNota1 As List(Of NotaFiscal) = Dao.Pesquisa_ChaveAcesso(TxtChave.Text)
                            If ListaNota1.Count > 0 Then
                                Codigo = ListaNota1(0).Codigo
                                NumeroNotaNFE = ListaNota1(0).NumeroNota
                                Cliente = ListaNota1(0).Cliente
                                LcEmissao = ListaNota1(0).Emissao
                                ListaProdutos = Dao.Busca_Dados_Nota(Codigo, "")
                            End If
                        End If
                        ' EVenda reads through this transaction, before the writes below.
                        Dim eFornecedor As Boolean = False
                        Dim EhVenda As Boolean = EVenda(Codigo, eFornecedor, CON)
                        ' The event number and status are written by key before Cancela_Nota,
                        ' within the same transaction.
                        Dao.GravaNumeroEvento(0, Evento.Text, TxtChave.Text)
                        Dao.GravaStatus(0, "CANCELADA", TxtChave.Text)
                        Me.Text = "Marcando nota como cancelada..."
                        Application.DoEvents()
                        'Cancela a Nota Fiscal 
                        Dao.Cancela_Nota(Codigo, Justificativa.Text, Protocolo)
                        If EhVenda Then
                            'Exclui  o contas a Receber
                            Me.Text = "Excluindo o contas a Receber"
                            Application.DoEvents()
                            ' Here receivables are deleted for every sale, and only the commission
                            ' depends on the supplier flag, unlike button c, where both depend on
                            ' it.
                            DaoCR.Exclui_Contas(NumeroNotaNFE, Cliente)
                            'Exclui a Comissão
                            Me.Text = "Excluindo a Comissão..."
                            Application.DoEvents()
                            If eFornecedor = False Then
                                DaoComissao.Exlui_Comissao(NumeroNotaNFE, Cliente)
                            End If
                            If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
                                For X = 0 To ListaProdutos.Count - 1
                                    Me.Text = "Estornando o estoque do item:" & ListaProdutos(X).NomeProduto
                                    Application.DoEvents()

                                    DaoProduto.Estorna_Item(ListaProdutos(X).CodProduto, NumeroNotaNFE, LcEmissao, ListaProdutos(X).Quantidade, ListaProdutos(X).Item, 0, 0)
                                Next
                            End If
                            If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
                                For X = 0 To ListaProdutos.Count - 1
                                    Me.Text = "Estornando o estoque Fiscal do item:" & ListaProdutos(X).NomeProduto
                                    Application.DoEvents()
                                    DaoProduto.Estorna_ItemFiscal(ListaProdutos(X).CodProduto, NumeroNotaNFE, LcEmissao, ListaProdutos(X).Quantidade, "", 0)
                                Next
                            End If
                        Else
                            If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
                                For X = 0 To ListaProdutos.Count - 1
                                    Me.Text = "Estornando o estoque do item:" & ListaProdutos(X).NomeProduto
                                    Application.DoEvents()
                                    DaoProduto.Estorna_Item_Devolucao(ListaProdutos(X).CodProduto, NumeroNotaNFE, LcEmissao, ListaProdutos(X).Quantidade, ListaProdutos(X).Item, 0, 0)
                                Next
                            End If
                            If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
                                For X = 0 To ListaProdutos.Count - 1
                                    Me.Text = "Estornando o estoque Fiscal do item:" & ListaProdutos(X).NomeProduto
                                    Application.DoEvents()
                                    DaoProduto.Estorna_ItemFiscal_Devolucao(ListaProdutos(X).CodProduto, NumeroNotaNFE, LcEmissao, ListaProdutos(X).Quantidade, "", 0)
                                Next
                            End If
                        End If
                        If CON.conexao.State = ConnectionState.Open AndAlso CON.Trans IsNot Nothing Then
                            CON.Trans.Commit()
                        End If
                    Catch ex As Exception
                        If CON.conexao.State = ConnectionState.Open AndAlso CON.Trans IsNot Nothing Then
                            CON.Trans.Rollback()
                        End If
                        ' After rollback the exception is rethrown, and the outer Catch ends it
                        ' with an error message.
                        Throw
                    End Try
                    Cursor = Cursors.Default
                    ' SEFAZ's message is shown with its pipe separators turned into spaces.
                    MsgBox(Resposta.RespostaSEFAZ.Replace("|", " ") & " e lançamentos Confirmados.", MsgBoxStyle.Information, "Aviso")
                    ' Printing is requested by key alone, with the cancelled flag False and no
                    ' note or item list.
                    ImprimeDAnfe(TxtChave.Text, False, Nothing, Nothing, False)
                End If
            Else
                MsgBox(Resposta.Cstart & " - " & Resposta.RespostaSEFAZ, MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            ' Any error in the query or the local changes ends here, after the inner rollback,
            ' with the cursor restored.
            Cursor = Cursors.Default
            MsgBox(String.Format("Ocorreu um erro: {0}{1}Caminho:{2}", ex.Message, Chr(13), ex.StackTrace))


        End Try


    End Sub

    ''' <summary>
    ''' The query button runs GeraConsulta with the key and protocol currently in the text boxes.
    ''' </summary>
    Private Sub CmdConsultar_Click(sender As Object, e As EventArgs) Handles CmdConsultar.Click
        GeraConsulta()
    End Sub
End Class
