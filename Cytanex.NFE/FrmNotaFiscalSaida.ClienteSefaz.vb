' Loads the note's recipient and fills the CFOP combo, the operation destination, the consumer
' flag and the recipient name. It also checks the recipient's registration against SEFAZ, adds a
' context menu to open the client registration or query SEFAZ, validates an item before adding it,
' computes an item's ICMS base and decides whether DIFAL applies. The members share form state:
' List_Cliente, whose first row is the recipient; _listaClienteEhFornecedor, which says whether
' that row came from suppliers; the reused _consultaSefazEmissao; and TxtCfop, which preencheCFOP
' fills and LancaItem requires a selection from. The Shared helpers take everything as parameters,
' so their gating rules can be followed without the form.
Imports BeltaRex
Imports BeltaRex.Percistencia
Partial Public Class FrmNotaFiscalSaida
    Inherits Form

    ''' <summary>
    ''' Rebuilds the CFOP list for the product in CodPro and the recipient's state, then picks one
    ''' entry. The priority is the general-rule CFOP first, then the product row flagged Padrao,
    ''' then the first row. When no rule applied, CFOPPadrao overrides that choice if it matches an
    ''' entry. The state's default DIFAL CFOP is the last resort. The recipient is reloaded here,
    ''' independent of PreencheDadosCliente.
    ''' </summary>
    Public Sub preencheCFOP()
        Try
            If CodPro.Text.Length > 0 Then

                ' Automatic return-note generation also reads the recipient from suppliers. The
                ' flag set here is what the context-menu gate later uses to refuse opening a
                ' client registration.
                If PesquisarFornecedor.Text = "SIM" OrElse Lc_Gerando_NFe_Devolucao_Modo_Automatio Then
                    _listaClienteEhFornecedor = True
                    Dim DaoForncedor As New BeltaRex.DAOFornecedor
                    List_Cliente = DaoForncedor.PesquisaFornecedor_Para_Emissao_Nota(CodCliente.Text, "")
                    If List_Cliente.Count = 0 Then
                        Throw New Exception("O Fornecedor não foi encontrado.")
                    End If
                Else
                    _listaClienteEhFornecedor = False
                    List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodCliente.Text)
                    If List_Cliente.Count = 0 Then
                        Throw New Exception("O Cliente não foi encontrado.")
                    End If
                End If

                ' Only the exact combo text "0 - Entrada" selects the entry rules; any other text,
                ' including empty, queries as "Saida".
                Dim pTipoOperacao = "Saida"
                If TipoOperacao.Text = "0 - Entrada" Then
                    pTipoOperacao = "Entrada"
                End If
                ' Only the first recipient row's state drives the tax lookup. The local list from
                ' the same query is what feeds the combo below.
                List_Cfop = Dao_PRoduto.Lista_IcmsProduto(CodPro.Text, List_Cliente(0).Estado, 0, pTipoOperacao, "", "")
                Dim List_CfopLista = Dao_PRoduto.Lista_IcmsProduto(CodPro.Text, List_Cliente(0).Estado, 0, pTipoOperacao, "", "")

                ' Items are "CFOP - description" strings. The prefix match and the exact-text
                ' match further down both depend on this format.
                TxtCfop.Items.Clear()
                For Each Item As BeltaRex.IcmsProduto In List_CfopLista
                    Dim RegCfop As String = Item.CFOP & " - " & Item.DescricaoCFOP
                    TxtCfop.Items.Add(RegCfop)
                Next

                ' CFOP sugerido pela regra geral.
                Dim ImpostoRg As ComunicaoSefaz.ImpostoResolvido = Nothing
                ' Keeps the code part before the first hyphen, e.g. "5102 - Venda" gives "5102";
                ' it stays empty when there is no default CFOP.
                Dim CodProdutoProcurar As String = If(CFOPPadrao.Text.Length > 0, CFOPPadrao.Text.Split("-"c)(0).Trim, "")
                ' ImpostoRg starts as Nothing and is only read afterwards, so a suggestion exists
                ' only if this call fills it. A non-numeric CodPro makes CLng throw, which ends in
                ' the message at the Catch.
                ImpostoPelaRegraGeral(CLng(CodPro.Text), 0, List_Cliente(0).Estado, CodProdutoProcurar, ImpostoRg)
                Dim CfopSugerido As String = ""
                If ImpostoRg IsNot Nothing AndAlso ImpostoRg.Encontrado AndAlso ImpostoRg.Cfop <> "" Then
                    CfopSugerido = ImpostoRg.Cfop & " - " & ComunicaoSefaz.TabelaCfop.Descricao(ImpostoRg.Cfop)
                    Dim NaLista As Boolean = False
                    For Each ItemNaLista In TxtCfop.Items
                        ' Prefix match, first hit wins: a rule CFOP "5102" matches the item "5102
                        ' - ...". This reuses the list's wording and avoids adding a duplicate
                        ' entry.
                        If ItemNaLista.ToString().StartsWith(ImpostoRg.Cfop) Then
                            ' Usa o texto da lista quando o CFOP da regra já consta nela
                            CfopSugerido = ItemNaLista.ToString()
                            NaLista = True
                            Exit For
                        End If
                    Next
                    ' Putting a missing rule CFOP at the top makes it a real item, so LancaItem's
                    ' SelectedItem check can pass for it.
                    If Not NaLista Then TxtCfop.Items.Insert(0, CfopSugerido)
                End If

                If CfopSugerido.Length > 0 Then
                    ' Sugere o CFOP indicado pela regra geral
                    TxtCfop.Text = CfopSugerido
                ElseIf List_CfopLista.Count > 0 Then
                    'Adicioanr a lista de cfops. vee se tem alguma item com a configuração padrão
                    Dim cfop_padrao As List(Of BeltaRex.IcmsProduto) = List_CfopLista.FindAll(Function(p) p.Padrao = True)
                    If cfop_padrao.Count > 0 Then
                        TxtCfop.Text = cfop_padrao(0).CFOP & " - " & cfop_padrao(0).DescricaoCFOP
                    Else
                        TxtCfop.Text = List_CfopLista(0).CFOP & " - " & List_CfopLista(0).DescricaoCFOP
                    End If
                End If


                ' The default override compares the whole item text. Only an entry whose code and
                ' description are both identical to CFOPPadrao replaces the choice made above.
                If CfopSugerido.Length = 0 Then
                    If CFOPPadrao.Text.Length > 0 Then
                        For i As Integer = 0 To TxtCfop.Items.Count - 1
                            Dim Item As String = TxtCfop.Items(i)
                            If TxtCfop.Items(i).ToString() = CFOPPadrao.Text Then
                                TxtCfop.Text = CFOPPadrao.Text
                                Exit For
                            End If
                        Next
                    End If
                End If


                ' Produto sem regra de tributação no cadastro: cai no Difal padrão
                ' do estado (se existir) e alimenta o seletor de CFOP.
                If CfopSugerido.Length = 0 AndAlso List_CfopLista.Count = 0 Then
                    ' Reached only when neither the rule nor the product rows produced anything.
                    ' The state default is used only if its CFOP has exactly four characters.
                    Dim DifalPadrao = New BeltaRex.ADODifalPadraoRepository().ObterPorEstado(List_Cliente(0).Estado)
                    If DifalPadrao IsNot Nothing AndAlso DifalPadrao.CFOP IsNot Nothing AndAlso DifalPadrao.CFOP.Length = 4 Then
                        Dim CFOPTxt As String = DifalPadrao.CFOP & " - Padrão"
                        TxtCfop.Items.Add(CFOPTxt)
                        TxtCfop.Text = CFOPTxt
                    End If
                End If
            Else
                ' Without a product only the DataSource is cleared; the Items filled by an earlier
                ' call stay in the combo.
                TxtCfop.DataSource = Nothing
            End If


        Catch ex As Exception
            ' Any failure lands here, such as a missing recipient or a non-numeric product code.
            ' The combo may be left partly filled.
            MsgBox("Ocorreu o Seguinte erro Processando o CFOP:" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the sum configuration on every call. Observations open as a non-modal window, only
    ''' for clients and only when a code is typed.
    ''' </summary>
    Public Sub BuscaOBS()

        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        If Variaveis.ConfigSoma.ObsCliente = True Then
            If PesquisarFornecedor.Text <> "SIM" Then
                If CodCliente.Text.Length > 0 Then
                    Dim FrmObs As New FrmObsCliente
                    ' Left-pads to five characters, so "42" becomes "00042"; a longer code keeps
                    ' only its last five characters, so "123456" becomes "23456".
                    FrmObs.Codigo.Text = Strings.Right("00000" & CodCliente.Text, 5)
                    FrmObs.BuscaDados(Strings.Right("00000" & CodCliente.Text, 5))
                    FrmObs.Show()
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns True only when the SEFAZ result changed a client's data and that change was saved.
    ''' PreencheDadosCliente uses True as the signal to recalculate the note. An empty list, a
    ''' foreign client, supplier mode, a failed save and any exception all give False.
    ''' </summary>
    Private Function ConferirCadastroNaSefaz() As Boolean

        Try
            If List_Cliente Is Nothing OrElse List_Cliente.Count = 0 Then Return False

            Dim DadosCliente = List_Cliente(0)
            If ClienteDoExterior(DadosCliente) Then Return False

            If _consultaSefazEmissao Is Nothing Then
                ' Created on first use and kept in the field, so later checks reuse the same
                ' object with its own SEFAZ warning turned off.
                _consultaSefazEmissao = New ConsultaCnpjCadastro(Me) With {.MostrarAvisoSefaz = False}
            End If

            ' Fornecedor: a nota de entrada roda isso apenas pra CHECAR o
            ' cadastro, nunca pra alterá-lo.
            If PesquisarFornecedor.Text = "SIM" Then
                ' Returns the names of the fields that differ. They are only shown to the user;
                ' nothing is written.
                Dim DivergenciasFornecedor = _consultaSefazEmissao.Divergencias(
                    DadosCliente.CNPJ,
                    New ComunicaoSefaz.DestinoCadastroEntidade(DadosCliente),
                    DadosCliente.Estado)
                If DivergenciasFornecedor.Count > 0 Then
                    MsgBox("O cadastro do fornecedor está diferente da SEFAZ/Receita em: " & String.Join(", ", DivergenciasFornecedor) & "." & vbCrLf &
                           "Corrija em Cadastro de Fornecedores antes de emitir a nota.",
                           MsgBoxStyle.Information, "Conferência do cadastro")
                End If
                Return False
            End If

            ' Alterar below saves DadosCliente itself, so any corrections must reach that object
            ' through the wrapper passed here.
            Dim Resultado = _consultaSefazEmissao.Executar(
                DadosCliente.CNPJ,
                New ComunicaoSefaz.DestinoCadastroEntidade(DadosCliente),
                DadosCliente.Estado)

            If Not Resultado.Alterou Then Return False

            If Dao_Cliente.Alterar(DadosCliente) Then
                MsgBox("Cadastro do cliente atualizado: " & String.Join(", ", Resultado.Aplicados) & ".",
                       MsgBoxStyle.Information, "Conferência do cadastro")
                Return True
            End If

            MsgBox("Não foi possível gravar a correção no cadastro do cliente. Corrija-o em Cadastro de Clientes.",
                   MsgBoxStyle.Exclamation, "Conferência do cadastro")
            ' After a failed save, reloading from the database drops the unsaved corrections held
            ' in memory, so the form matches the stored record again.
            List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodCliente.Text)
            Return False
        Catch ex As Exception
            ' Errors are swallowed so a failed check never blocks loading the recipient.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' O cliente escolhido é o que será consultado na SEFAZ, se não houver
    ''' um cliente escolhido ou o código digitado ainda não foi carregado,
    ''' então não pode consultar, porque o código pode ter sido alterado.
    ''' Fornecedores e emissão automática de nota de devolução não têm seu
    ''' cadastro consultado na SEFAZ por aqui.
    ''' </summary>
    Public Shared Function ClienteParaConsultaSefaz(pesquisandoFornecedor As Boolean, cliente As BeltaRex.Percistencia.Cliente, Optional codigoDigitado As String = Nothing, Optional codigoCarregado As String = Nothing, Optional pesquisarFornecedorTexto As String = Nothing, Optional gerandoNFeDevolucaoModoAutomatico As Boolean = False) As BeltaRex.Percistencia.Cliente
        If pesquisandoFornecedor Then Return Nothing
        If pesquisarFornecedorTexto = "SIM" Then Return Nothing
        If gerandoNFeDevolucaoModoAutomatico Then Return Nothing
        If cliente Is Nothing Then Return Nothing
        ' Refuses when both codes are given and differ as strings, e.g. typed "15" while "12" is
        ' loaded, or "012" against "12".
        If codigoDigitado IsNot Nothing AndAlso codigoCarregado IsNot Nothing AndAlso codigoDigitado <> codigoCarregado Then Return Nothing
        Return cliente
    End Function

    ''' <summary>
    ''' A consulta só abre com o cliente lido do cadastro. Se a releitura do
    ''' cadastro não trouxer ninguém, significa que o código carregado não
    ''' existe no cadastro.
    ''' </summary>
    Public Shared Function ClienteParaAbrirSefaz(relido As List(Of BeltaRex.Percistencia.Cliente), emMemoria As BeltaRex.Percistencia.Cliente) As BeltaRex.Percistencia.Cliente
        If relido IsNot Nothing AndAlso relido.Count > 0 Then Return relido(0)
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one menu shared by the name and code fields. Each call creates a new menu and new
    ''' handlers.
    ''' </summary>
    Private Sub ConfiguraMenuConsultaClienteSefaz()
        Dim itemVerCadastro As New ToolStripMenuItem("Ver cadastro do cliente")
        AddHandler itemVerCadastro.Click, AddressOf VerCadastroCliente_Click
        Dim itemConsultar As New ToolStripMenuItem("Consultar cliente na SEFAZ")
        AddHandler itemConsultar.Click, AddressOf ConsultarClienteNaSefaz_Click
        Dim menu As New ContextMenuStrip()
        menu.Items.Add(itemVerCadastro)
        menu.Items.Add(itemConsultar)
        NomeCliente.ContextMenuStrip = menu
        CodCliente.ContextMenuStrip = menu
    End Sub

    ''' <summary>
    ''' Abre o cadastro do cliente pela ação 'AbrirCadastroCliente' (onde cada
    ''' sistema tem a sua tela própria). Devolve se encontrou uma implementação.
    ''' </summary>
    Public Shared Function AbrirCadastroDoCliente(cliente As BeltaRex.Percistencia.Cliente, abrir As Action(Of String)) As Boolean
        ' Returns True as soon as the action is invoked with the client's code, whatever the
        ' action itself does.
        If cliente Is Nothing OrElse abrir Is Nothing Then Return False
        abrir(cliente.Codigo)
        Return True
    End Function

    Private Shared Function AbrirCadastroCliente(cliente As BeltaRex.Percistencia.Cliente) As Boolean
        ' Concatenating with "" turns Nothing into an empty string before Trim. The match is
        ' case-insensitive. One specific system gets its own modal form; every other system goes
        ' through the configurable action below.
        If String.Equals((UtilNFe.Gl_SistemaImplementado & ""). _
                         Trim, "FENRAVAN", StringComparison.OrdinalIgnoreCase) Then
            Using frm As New FrmClienteFenravan(cliente.Codigo)
                frm.ShowDialog()
            End Using
            Return True
        End If
        If AbrirCadastroDoCliente(cliente, AcoesDoSistema.AbrirCadastroCliente) Then Return True
        MsgBox("O cadastro do cliente ainda não está disponível por aqui para este sistema.",
               MsgBoxStyle.Exclamation, "Ver cadastro do cliente")
        Return False
    End Function

    Private Sub VerCadastroCliente_Click(sender As Object, e As EventArgs)
        If List_Cliente Is Nothing OrElse List_Cliente.Count = 0 Then
            MsgBox("Escolha o cliente antes de abrir o cadastro.", MsgBoxStyle.Information, "Ver cadastro do cliente")
            Return
        End If

        ' Every refusal of the shared gate ends in this message: supplier mode, automatic
        ' return-note generation, or a typed code that differs from the loaded one.
        Dim Cliente = ClienteParaConsultaSefaz(_listaClienteEhFornecedor, List_Cliente(0), CodCliente.Text, List_Cliente(0).Codigo, PesquisarFornecedor.Text, Lc_Gerando_NFe_Devolucao_Modo_Automatio)
        If Cliente Is Nothing Then
            MsgBox("O registro carregado é um fornecedor. O cadastro de cliente só abre para cliente.",
                   MsgBoxStyle.Information, "Ver cadastro do cliente")
            Return
        End If

        If AbrirCadastroCliente(Cliente) Then
            ' Reloads the recipient after the modal form closes, so edits made there show on the
            ' note.
            PreencheDadosCliente()
        End If
    End Sub

    Private Sub ConsultarClienteNaSefaz_Click(sender As Object, e As EventArgs)
        Dim uCodigoCliente As String = ""
        If List_Cliente Is Nothing OrElse List_Cliente.Count = 0 Then
            MsgBox("Escolha o cliente antes de consultar.", MsgBoxStyle.Information, "Consultar cliente na SEFAZ")
            Exit Sub
        End If

        ' Passes the gate first. A refused recipient leaves DadosCliente as Nothing, and the query
        ' then still runs by List_Cliente(0).CNPJ with no client to update.
        Dim DadosCliente = ClienteParaConsultaSefaz(_listaClienteEhFornecedor, List_Cliente(0), CodCliente.Text, List_Cliente(0).Codigo, PesquisarFornecedor.Text, Lc_Gerando_NFe_Devolucao_Modo_Automatio)
        If DadosCliente IsNot Nothing Then
            Dim ClClientes As List(Of BeltaRex.Percistencia.Cliente) = Nothing
            Dim CodEmMemoria As Long
            ' Re-reads the client by its numeric code so the dialog gets stored data rather than
            ' the copy in memory. A non-numeric code leaves ClClientes as Nothing, which ends in
            ' the "not found" message.
            If Long.TryParse(DadosCliente.Codigo, CodEmMemoria) Then ClClientes = Dao_Cliente.PesquisaCliente_Codigo(CodEmMemoria)
            DadosCliente = ClienteParaAbrirSefaz(ClClientes, DadosCliente)
            If DadosCliente Is Nothing Then
                MsgBox("O cliente " & List_Cliente(0).Codigo & " não foi encontrado no cadastro. Pesquise o cliente novamente.",
                       MsgBoxStyle.Exclamation, "Consultar cliente na SEFAZ")
                Exit Sub
            End If
        End If

        ' Pessoa física não tem CNPJ para a SEFAZ consultar.
        If DadosCliente IsNot Nothing AndAlso String.IsNullOrWhiteSpace(DadosCliente.CNPJ) Then
            MsgBox("Cliente pessoa física: a consulta na SEFAZ é feita por CNPJ, este cliente não tem.",
                   MsgBoxStyle.Information, "Consultar cliente na SEFAZ")
            Exit Sub
        End If

        ' Captured before the dialog opens because the callback uses it to reload the recipient
        ' after saving.
        uCodigoCliente = List_Cliente(0).Codigo

        Dim CnpjConsulta = If(DadosCliente IsNot Nothing, DadosCliente.CNPJ, List_Cliente(0).CNPJ)
        Using frm As New FrmConsultaCadastroSefaz(CnpjConsulta, DadosCliente,
                Sub(cliEntregue As Percistencia.Cliente, camposAplicados As IEnumerable(Of String))
                    ' Called by the dialog with the corrected client. The list is reloaded and the
                    ' screen refreshed only when the save succeeds.
                    If Dao_Cliente.Alterar(cliEntregue) Then
                        If Not String.IsNullOrEmpty(uCodigoCliente) Then List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CLng(uCodigoCliente))
                        PreencheDadosCliente()
                    End If
                End Sub)
            frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' True when the applied field names include "TipoContribuinte" or "InscricaoEstadual", using
    ''' exact matches. For example {"Nome","InscricaoEstadual"} gives True, and Nothing gives False.
    ''' </summary>
    Public Shared Function CamposAfetamCalculoDaNota(camposAplicados As IEnumerable(Of String)) As Boolean
        If camposAplicados Is Nothing Then Return False
        Return camposAplicados.Contains("TipoContribuinte") OrElse camposAplicados.Contains("InscricaoEstadual")
    End Function


    ''' <summary>
    ''' Acerta o cadastro do cliente com as regras de AcertoCadastroCliente e
    ''' grava o tipo e a inscrição quando houver acerto.
    ''' </summary>
    Private Sub AcertaCadastroDoCliente()
        ' Writes only the type and state-registration columns, and only when Acertar reports a
        ' change. An empty List_Cliente or any other error just skips the adjustment.
        Try
            Dim Cliente = List_Cliente(0)
            If AcertoCadastroCliente.Acertar(Cliente) Then
                Dao_Cliente.AlterarTipoEInscricao(Cliente.Codigo, Cliente.TipoCliente, Cliente.InscricaoEstaduas)
            End If
        Catch ex As Exception
            ' não há problema, apenas não faz o acerto
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The tax cache is cleared first, then the recipient is reloaded, then the
    ''' client registration is adjusted before the optional SEFAZ check so the check sees the
    ''' adjusted data. Destination and consumer are set from the final data. The SEFAZ check runs
    ''' only when conferirSefaz is True.
    ''' </summary>
    Public Sub PreencheDadosCliente(Optional conferirSefaz As Boolean = False)
        LimpaCacheImposto()
        If CodCliente.Text.Length > 0 Then
            _listaClienteEhFornecedor = (PesquisarFornecedor.Text = "SIM") Or Lc_Gerando_NFe_Devolucao_Modo_Automatio
            If _listaClienteEhFornecedor Then
                Dim FornecedorDAO As New DAOFornecedor
                List_Cliente = FornecedorDAO.PesquisaFornecedor_Para_Emissao_Nota(CodCliente.Text, "")
            Else
                List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodCliente.Text)
            End If
            ' With no match only the name is cleared; the other fields keep their previous values.
            If List_Cliente.Count > 0 Then
                If Not _listaClienteEhFornecedor Then AcertaCadastroDoCliente()
                ' Conferência automática do Cadastro do cliente por meio do retorno da SEFAZ
                Dim CorrigiuCadastro As Boolean = conferirSefaz AndAlso ConferirCadastroNaSefaz()
                Dim Dao_Emit As New DAOEmitente
                Dao_Emit.Nome_Projeto = UtilNFe.Gl_NomeProjeto
                Dao_Emit.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado
                List_Emitente = Dao_Emit.RecuperaDadosEmitente()
                If List_Emitente.Count > 0 Then
                    ' The foreign case is tested first. States are compared case-insensitively, so
                    ' "sp" against "SP" gives an internal operation.
                    If ClienteDoExterior(List_Cliente(0)) Then
                        DestinoOperacao.Text = "3 - Operação com Exterior"
                    ElseIf List_Emitente(0).Estado.ToUpper = List_Cliente(0).Estado.ToUpper Then
                        DestinoOperacao.Text = "1 - Operação Interna"
                    Else
                        DestinoOperacao.Text = "2 - Operação Interestadual"
                    End If
                    ' Sugere as naturezas compatíveis com o destino/consumidor
                    AtualizaNaturezasCompativeis(True)
                End If
                If List_Cliente(0).TipoContribuinte IsNot Nothing Then
                    If List_Cliente(0).TipoContribuinte.Length > 0 Then
                        ' Only the first character counts: "9" sets consumer to yes and "1" sets
                        ' it to no. Other digits, e.g. "2", leave Consumidor unchanged, while a
                        ' Nothing type sets no.
                        If CInt(Strings.Left(List_Cliente(0).TipoContribuinte, 1)) = 9 Then
                            Consumidor.Text = "1 - Sim"
                        End If
                        If CInt(Strings.Left(List_Cliente(0).TipoContribuinte, 1)) = 1 Then
                            Consumidor.Text = "0 - Não"
                        End If
                    End If
                    NomeCliente.Text = List_Cliente(0).Nome
                Else
                    Consumidor.Text = "0 - Não"
                    NomeCliente.Text = List_Cliente(0).Nome
                End If

                HabiltaDifaldetro()
                ' Recalculates only when SEFAZ corrections were saved and the note already has
                ' items, because the corrected type can change DIFAL.
                If CorrigiuCadastro AndAlso List_NotaDados IsNot Nothing AndAlso List_NotaDados.Count > 0 Then
                    CalculaValoresNota()
                    MsgBox("Os valores da nota foram recalculados com o cadastro corrigido (tipo de contribuinte e DIFAL).",
                           MsgBoxStyle.Information, "Conferência do cadastro")
                End If
            Else
                NomeCliente.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the item fields in order and puts focus on the first field that fails. It then
    ''' adds the item only when a CFOP is selected from the list.
    ''' </summary>
    Public Sub LancaItem(Optional ByVal CalculaNota As Boolean = True, Optional ByVal SemMSG As Boolean = False)
        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        UtilNFe.LeXMLConfiguracao()
        ' With SemMSG True and no product code the method does nothing. With a product code it
        ' validates and still shows messages.
        If (SemMSG = False) Or (CodProduto.Text.Length <> 0) Then
            If CodProduto.Text.Length = 0 Then
                MsgBox("Escolha o Produto para Lançamento.", MsgBoxStyle.Information, "Aviso")
                CodProduto.Focus()
                Exit Sub
            End If

            If Unidade.Text.Length = 0 Then
                MsgBox("Escolha a Unidade do Produto para Lançamento.", MsgBoxStyle.Information, "Aviso")
                Unidade.Focus()
                Exit Sub
            End If

            If TxtCom.Text.Length = 0 Then
                MsgBox("Entre com a quantidade da Unidade para Lançamento.", MsgBoxStyle.Information, "Aviso")
                TxtCom.Focus()
                Exit Sub
            End If

            If IsNumeric(TxtCom.Text) = False Then
                MsgBox("A quantidade da Unidade para Lançamento deve ser Numérica.", MsgBoxStyle.Information, "Aviso")
                TxtCom.Focus()
                Exit Sub
            End If


            ' Exact text match, note "2-" without a space. In these modes a non-numeric unit value
            ' becomes 0 and a non-numeric quantity becomes 1, so zero values are accepted.
            If FinalidadeEmissao.Text = "2- NF-e complementar" Or FinalidadeEmissao.Text = "3- NF-e de ajuste" Or Variaveis.ConfigSoma.PermiteValorZero Then
                If IsNumeric(TxtValorUnitario.Text) = False Then
                    TxtValorUnitario.Text = 0
                End If

                If IsNumeric(TxtQuantidade.Text) = False Then
                    TxtQuantidade.Text = 1
                End If
            Else


                If TxtQuantidade.Text.Length = 0 Then
                    MsgBox("Entre com a quantidade para Lançamento.", MsgBoxStyle.Information, "Aviso")
                    TxtQuantidade.Focus()
                    Exit Sub
                End If

                If IsNumeric(TxtQuantidade.Text) = False Then
                    MsgBox("A quantidade deve ser Numérica.", MsgBoxStyle.Information, "Aviso")
                    TxtQuantidade.Focus()
                    Exit Sub
                End If

                ' The check rejects only zero; any other numeric value continues.
                If CSng(TxtQuantidade.Text) = 0 Then
                    MsgBox("A quantidade deve ser maior que 0 (Zero).", MsgBoxStyle.Information, "Aviso")
                    TxtQuantidade.Focus()
                    Exit Sub
                End If


                If TxtValorUnitario.Text.Length = 0 Then
                    MsgBox("Entre com o valor unitário para Lançamento.", MsgBoxStyle.Information, "Aviso")
                    TxtValorUnitario.Focus()
                    Exit Sub
                End If

                If IsNumeric(TxtValorUnitario.Text) = False Then
                    MsgBox("o valor unitário deve ser Numérico.", MsgBoxStyle.Information, "Aviso")
                    TxtValorUnitario.Focus()
                    Exit Sub
                End If

                If CSng(TxtValorUnitario.Text) = 0 Then
                    MsgBox("o valor unitário deve ser maior que 0 (Zero).", MsgBoxStyle.Information, "Aviso")
                    TxtValorUnitario.Focus()
                    Exit Sub
                End If

            End If

            ' Testa se o CFOP foi escolhido
            If TxtCfop.SelectedItem Is Nothing Then
                MsgBox("Escolha um CFOP na lista ou cadastre o CFOP para este produto.", MsgBoxStyle.Information, "Aviso")
                TxtCfop.Focus()

            Else

                ' A CFOP typed without choosing a list item leaves SelectedItem as Nothing, so
                ' nothing is added.
                CarregaList_Nota()
                ' With CalculaNota False the item is added without recalculating the note totals.
                If CalculaNota Then
                    CalculaValoresNota()
                    CalculaValoresNota()
                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears one item's DIFAL and FCP split values. pICMSInter is text, so it is blanked instead
    ''' of zeroed. A Posicao outside the list throws.
    ''' </summary>
    Public Sub ZeraDifal(ByRef List_NotaDados As List(Of BeltaRex.NotaFiscalDados), Posicao As Integer)
        List_NotaDados(Posicao).BaseFCP = 0
        List_NotaDados(Posicao).pFCPUFDest = 0
        List_NotaDados(Posicao).pICMSInter = ""
        List_NotaDados(Posicao).PerPartilhaInterestadual = 0
        List_NotaDados(Posicao).VIcmsFCPDestino = 0
        List_NotaDados(Posicao).VIcmsDestino = 0
        List_NotaDados(Posicao).VIcmsRemetente = 0
    End Sub

    ''' <summary>
    ''' The base starts at ValorTotal, subtracts the discount, and adds other expenses, freight,
    ''' insurance and IPI, each only if its configuration flag is set. Then ReducaoBase percent is
    ''' applied. Example: total 100, discount 10 abated and freight 5 taxed gives 95. A reduction of
    ''' 20 then gives 95 - 19 = 76.00.
    ''' </summary>
    Public Function CalculaBaseIcms(ByVal List_NotaDados As List(Of BeltaRex.NotaFiscalDados), Posicao As Integer) As Decimal
        ' verifica se tem que abater o desconto do item antes do calculo da base de calculo do icms
        Dim BaseIcms As Decimal = 0
        Try
            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            BeltaRex.UtilNFe.LeXMLConfiguracao()
            BaseIcms = List_NotaDados(Posicao).ValorTotal
            If BeltaRex.Variaveis.ConfigSoma.AbateDescontoImposto = True Then
                BaseIcms -= List_NotaDados(Posicao).Desconto
            End If
            If BeltaRex.Variaveis.ConfigSoma.TributaDespesasAcessoria = True Then
                BaseIcms += List_NotaDados(Posicao).Outras
            End If
            If BeltaRex.Variaveis.ConfigSoma.TributaFrete = True Then
                BaseIcms += List_NotaDados(Posicao).Frete
            End If
            If BeltaRex.Variaveis.ConfigSoma.TributaSeguro = True Then
                BaseIcms += List_NotaDados(Posicao).Seguro
            End If
            If BeltaRex.Variaveis.ConfigSoma.TributaIPI = True Then
                BaseIcms += List_NotaDados(Posicao).ValorIPi
            End If
            ' The same TributaIPI flag also adds the returned IPI.
            If BeltaRex.Variaveis.ConfigSoma.TributaIPI = True Then
                BaseIcms += List_NotaDados(Posicao).IPI_Devolucao
            End If
            If List_NotaDados(Posicao).ReducaoBase > 0 Then
                BaseIcms = BaseIcms - (BaseIcms * (List_NotaDados(Posicao).ReducaoBase / 100))
                ' Rounding to two decimals happens only when a reduction is applied.
                BaseIcms = Math.Round(BaseIcms, 2)
            End If
        Catch ex As Exception

        End Try
        ' After an exception the method returns whatever had been accumulated, which is 0 if the
        ' failure came before ValorTotal was read.
        Return BaseIcms
    End Function

    ''' <summary>
    ''' Verifica se o Pais do cliente é diferente do Brasil
    ''' </summary>
    Private Function ClienteDoExterior(LcCliente As BeltaRex.Percistencia.Cliente) As Boolean
        ' A non-numeric or empty country code counts as domestic.
        Return ((IsNumeric(LcCliente.CodigoIBGEPais)) AndAlso (CInt(LcCliente.CodigoIBGEPais) <> 1058))
    End Function

    ''' <summary>
    ''' Trusts the combo's selected object only while its name still matches the typed text, trimmed
    ''' and case-insensitive. This covers a user editing the text after a selection. Otherwise empty
    ''' text gives Nothing and anything else is looked up by RecuperaNaturezaOperacao.
    ''' </summary>
    Private Function NaturezaSelecionada() As NaturezaOperacao
        Dim SelecionadaNoCombo = TryCast(Natureza.SelectedItem, NaturezaOperacao)
        If SelecionadaNoCombo IsNot Nothing AndAlso SelecionadaNoCombo.Nome IsNot Nothing _
        AndAlso String.Equals(SelecionadaNoCombo.Nome.Trim(), Natureza.Text.Trim(), StringComparison.OrdinalIgnoreCase) Then
            Return SelecionadaNoCombo
        End If
        If Natureza.Text.Trim().Length = 0 Then Return Nothing
        Return RecuperaNaturezaOperacao()
    End Function

    Private Function NaturezaPermiteDifal() As Boolean
        ' An empty nature does not block DIFAL; the emitter setting alone decides.
        If Natureza.Text.Trim().Length = 0 Then Return True
        Return Natureza_CalculaDifal()
    End Function

    Private Function PermiteDifalNaNota() As Boolean
        ' DIFAL applies only when both the emitter and the nature allow it.
        Return EmitenteCalculaDifal() AndAlso NaturezaPermiteDifal()
    End Function

    ''' <summary>
    ''' A resolved nature answers through NaoCalcularDifal. Otherwise DAONatureza decides from the
    ''' selected value, 0 when there is none, and the typed text. Any exception, such as a
    ''' SelectedValue that does not convert to Integer, gives False.
    ''' </summary>
    Private Function Natureza_CalculaDifal() As Boolean
        Dim Resultado As Boolean = False
        Try
            Dim NaturezaSelecionada = Me.NaturezaSelecionada()
            If NaturezaSelecionada IsNot Nothing Then
                Return Not NaturezaSelecionada.NaoCalcularDifal
            End If
            Dim DaoNatureza As New DAONatureza
            If (Natureza.SelectedValue IsNot Nothing) OrElse (Natureza.Text.Trim.Length > 0) Then
                Dim SelectedValue As Integer = 0
                If Natureza.SelectedValue IsNot Nothing Then
                    SelectedValue = Natureza.SelectedValue
                End If
                Resultado = DaoNatureza.CalcularDifal(SelectedValue, Natureza.Text.Trim)
            End If
        Catch ex As Exception

        End Try
        Return Resultado
    End Function


End Class
