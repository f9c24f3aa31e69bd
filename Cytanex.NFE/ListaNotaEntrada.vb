' Lets the user pick received invoices from a filtered list, check one, review its items and hand
' the result back to the caller through the Resposta event. Suppliers are loaded once on form load
' into ListaFornecedor, which later resolves the checked invoice's supplier code to a tax ID and
' state. CmdFiltrar fills GridNota, CmdMostraItem fills GridItens and records which invoices those
' items came from in ChavesItens, and CmdConfirmar checks that record before PreenchedadosNota
' turns the checked item rows into NotaFiscalDados with tax values from the product's ICMS rules.
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class ListaNotaEntrada
    ''' <summary>
    ''' Raised by CmdConfirmar just before the form closes; codigoFornecedor receives the string
    ''' read from grid column 8, converted implicitly to Integer.
    ''' </summary>
    Event Resposta(Chave As String, Dados As List(Of NotaFiscalDados), CodigoCliente As Integer, codigoFornecedor As Integer, Estado As String)
    ''' <summary>
    ''' Filled in CarregaFornecedor and reused by CmdConfirmar and PreenchedadosNota to find a
    ''' supplier by code or by CNPJ without another query.
    ''' </summary>
    Dim ListaFornecedor As New List(Of fornecedor)
    ''' <summary>
    ''' Comma-joined column 1 values of the invoices whose items are in GridItens, set only by
    ''' CmdMostraItem; CmdConfirmar compares it with the checked invoice.
    ''' </summary>
    Dim ChavesItens As String = ""
    Private Sub CarregaFornecedor()
        Dim DaoFornecedor As New DAOFornecedor
        ListaFornecedor = DaoFornecedor.Pesquisafornecedor_Todos
        Me.Fornecedor.ValueMember = "Codigo"
        Me.Fornecedor.DisplayMember = "Nome"
        Me.Fornecedor.DataSource = ListaFornecedor
        ' Clearing the text leaves no supplier chosen, so CmdFiltrar sends code 0 unless the user
        ' picks one.
        Me.Fornecedor.Text = ""

    End Sub
    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles CmdFiltrar.Click
        Dim DaoNotaEntrada As New DaoNotaEntrada()
        Dim DataI As String = ""
        Dim DataF As String = ""
        Dim Fornecedorcodigo = 0
        Dim Lista As New List(Of NFEntrada)
        Dim ListaItem As New List(Of NFEntradaDados)
        ' Dates that fail IsDate are sent as empty strings rather than rejected.
        If IsDate(Me.DataI.Text) Then DataI = Me.DataI.Text
        If IsDate(Me.DataF.Text) Then DataF = Me.DataF.Text
        ' The supplier code stays 0 when the box is empty or its selected value is not numeric.
        If Me.Fornecedor.Text.Length > 0 Then
            If IsNumeric(Me.Fornecedor.SelectedValue) Then
                Fornecedorcodigo = Me.Fornecedor.SelectedValue
            End If
        End If


        Lista = DaoNotaEntrada.Lista(0, Fornecedorcodigo, DataI, DataF, Me.NFe.Text, "", "")

        Me.GridNota.AutoGenerateColumns = False
        Me.GridNota.DataSource = Lista
        Me.GridNota.Refresh()
        Me.GridItens.AutoGenerateColumns = False
        ' Binding an empty list clears any items shown for an earlier search.
        Me.GridItens.DataSource = ListaItem
        Me.GridItens.Refresh()
    End Sub

    Private Sub ListaNotaEntrada_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CarregaFornecedor()
    End Sub

    Private Sub CmdMostraItem_Click(sender As Object, e As EventArgs) Handles CmdMostraItem.Click
        Dim Chaves As String = ""
        Dim DaoNotaEntrada As New DaoNotaEntrada()
        Dim ListaItem As New List(Of NFEntradaDados)
        Dim Fornecedor As String = ""

        ' Column 0 holds the row's check box; every checked row adds its column 1 value to the
        ' comma-separated list used to load items.
        For l = 0 To Me.GridNota.RowCount - 1
            If CBool(Me.GridNota.Rows(l).Cells(0).Value) Then
                If Chaves.Length > 0 Then Chaves += ","
                Chaves += Me.GridNota.Rows(l).Cells(1).Value.ToString
                ' Column 5 is compared case-insensitively, so "abc" and "ABC" count as one
                ' supplier; a second, different value stops the whole action before any items
                ' load.
                If Fornecedor.Length = 0 Then
                    Fornecedor = Me.GridNota.Rows(l).Cells(5).Value.ToString
                Else
                    If Fornecedor.ToUpper <> Me.GridNota.Rows(l).Cells(5).Value.ToString.ToUpper Then
                        MsgBox("Foram selecionadas notas com fornecedores diferentes", MsgBoxStyle.Information, "Aviso")
                        Exit Sub
                    End If
                End If

            End If
        Next
        If Chaves.Length > 0 Then
            ' With nothing checked the grid is bound to an empty list.
            ListaItem = DaoNotaEntrada.ListaDados(0, Chaves)
        End If
        ' Recorded even when empty, so a later confirm can tell whether the displayed items still
        ' match.
        ChavesItens = Chaves


        Me.GridItens.AutoGenerateColumns = False
        Me.GridItens.DataSource = ListaItem
        Me.GridItens.Refresh()

    End Sub

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        Dim Chave As String = ""
        Dim vf As String = ""
        Dim CNPJ As String = ""
        Dim DadosNota As New List(Of NotaFiscalDados)
        Dim Codigo As Integer = 0
        Dim Estado_dest As String = ""
        Dim NomeNota As String = ""
        ' Column 6 values of checked rows are joined with "|", while vf and NomeNota keep only the
        ' last checked row's columns 8 and 1.
        For l = 0 To Me.GridNota.RowCount - 1
            If CBool(Me.GridNota.Rows(l).Cells(0).Value) Then
                If Chave.Length > 0 Then Chave += "|"
                Chave += Me.GridNota.Rows(l).Cells(6).Value.ToString
                vf = Me.GridNota.Rows(l).Cells(8).Value
                NomeNota = Me.GridNota.Rows(l).Cells(1).Value.ToString
            End If
        Next


        If Me.GridNota.RowCount > 0 Then
            ' Only a single 44-character value passes; two checked keys would make at least 89
            ' characters, and no checked row leaves the length at 0, so both cases show this
            ' message.
            If Chave.Length <> 44 Then
                MsgBox(String.Format("A nota selecionada {0} não possui chave de acesso válida{1}selecione uma nota com a chave de acesso para continuar.", NomeNota, vbCrLf), MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
        Else
            MsgBox("Não Foi selecionada uma NFe para a devolução", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If

        ' vf is converted to Integer to match the supplier code; when no supplier is found, CNPJ
        ' stays empty and the client lookup runs with an empty value.
        Dim Forn = Me.ListaFornecedor.FindAll(Function(p) p.Codigo = CInt(vf))
        If Forn.Count > 0 Then
            CNPJ = Forn(0).CNPJ
            Estado_dest = Forn(0).Estado
        End If
        Dim ListaC As List(Of Cliente)
        Dim DaoCliente As New DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
        ListaC = DaoCliente.PesquisaCliente_CNPJ(CNPJ)
        ' A client registered under the same CNPJ supplies the code sent in the event and
        ' overrides the supplier's state.
        If ListaC.Count > 0 Then
            Codigo = ListaC(0).Codigo
            Estado_dest = ListaC(0).Estado
        End If

        ' After showing items for the single checked invoice, ChavesItens equals that row's column
        ' 1 value; any other selection used for CmdMostraItem fails here, while an empty item grid
        ' passes.
        If Me.GridItens.RowCount > 0 AndAlso ChavesItens <> NomeNota Then
            MsgBox("Os itens exibidos não pertencem à nota selecionada. Mostre os itens novamente para continuar.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        DadosNota = PreenchedadosNota(CNPJ)
        RaiseEvent Resposta(Chave, DadosNota, Codigo, vf, Estado_dest)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds one NotaFiscalDados per checked row of GridItens, using the destination state to
    ''' choose the product's ICMS rule; unchecked rows produce nothing.
    ''' </summary>
    Public Function PreenchedadosNota(LcCNPJ As String) As List(Of NotaFiscalDados)
        Dim LcEstadoD As String = ""
        Dim resultado As New List(Of NotaFiscalDados)
        Dim DAOProduto As New DAOProduto
        ' The state comes from the supplier with this CNPJ, or else from the first client with it;
        ' if neither exists, the state stays empty and no ICMS rule is looked up.
        Dim Listaf = ListaFornecedor.FindAll(Function(p) p.CNPJ = LcCNPJ)
        If Listaf.Count > 0 Then
            LcEstadoD = Listaf(0).Estado
        Else
            Dim DaoCliente As New DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            Dim C = DaoCliente.PesquisaCliente_CNPJ(LcCNPJ)
            If C.Count > 0 Then LcEstadoD = C(0).Estado
        End If
        For l = 0 To Me.GridItens.RowCount - 1
            If CBool(Me.GridItens.Rows(l).Cells(0).Value) Then
                Dim ListaProduto = DAOProduto.PesquisaProdutos_Codigo(Me.GridItens.Rows(l).Cells(1).Value)
                Dim Classificacao As String = ""
                Dim unidade As String = ""
                Dim listaICMSp As New List(Of BeltaRex.IcmsProduto)
                ' Rules are always looked up for the outgoing movement type, since the new
                ' document sends goods out.
                Dim LcTipoMovto As String = "Saida"
                Dim LcCFOP As String = ""
                Dim LcCST As String = ""
                Dim AliquotaIcms As Decimal = 0
                Dim AliquotaPis As Decimal = 0
                Dim AliquotaConfins As Decimal = 0
                Dim CodigoImposto As Integer = 0
                Dim PercentualValorAgregado As Decimal = 0
                Dim ReducaoBase As Decimal = 0
                Dim AliquotaSt As Decimal = 0
                Dim ModalidadeBc As String = ""
                Dim sitTriIpi As String = ""
                Dim aliquotaipi As Decimal = 0
                Dim LcSituacaoTributariaConfins As String = ""
                Dim LcSituacaoTributariapis As String = ""

                If LcEstadoD.Length > 0 Then
                    listaICMSp = DAOProduto.Lista_IcmsProduto(Me.GridItens.Rows(l).Cells(1).Value, LcEstadoD, 0, LcTipoMovto, "", "")
                End If

                If ListaProduto.Count > 0 Then
                    Classificacao = ListaProduto(0).ClassificacaoFiscal
                    unidade = ListaProduto(0).Unidade
                End If
                ' Only the first matching rule is used; with none, CFOP, CST and every rate stay
                ' empty or zero.
                If listaICMSp.Count > 0 Then
                    LcCFOP = listaICMSp(0).CFOP
                    LcCST = listaICMSp(0).CST
                    AliquotaIcms = listaICMSp(0).AliquotaICMS
                    AliquotaPis = listaICMSp(0).AliquotaPis
                    AliquotaConfins = listaICMSp(0).AliquotaConfins
                    CodigoImposto = listaICMSp(0).Codigo
                    PercentualValorAgregado = listaICMSp(0).PercentualMargemvalorAgregadoIcmsSubstituicao
                    ReducaoBase = listaICMSp(0).PercentualReducaoBaseCalculo
                    AliquotaSt = listaICMSp(0).AliquotaIcmsSubstituicao
                    ModalidadeBc = listaICMSp(0).ModalidadeST
                    sitTriIpi = listaICMSp(0).SituacaoTributariaIPI
                    aliquotaipi = listaICMSp(0).AliquotaIPI
                    LcSituacaoTributariaConfins = listaICMSp(0).SituacaoTributariaConfins
                    LcSituacaoTributariapis = listaICMSp(0).SituacaoTributariaPIS
                End If
                Dim item As New NotaFiscalDados()
                ' Numbered from the grid row index, so unchecked rows above leave gaps: checking
                ' rows 0 and 2 gives items 1 and 3.
                item.Item = l + 1
                ' The configuration is read again for every item before CodigoManual decides
                ' whether column 2 supplies the user code.
                BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
                If Variaveis.ConfigSoma.CodigoManual Then
                    item.CodigoUsuario = Me.GridItens.Rows(l).Cells(2).Value
                Else
                    item.CodigoUsuario = ""
                End If

                item.CFOP = LcCFOP
                item.ClassificacaoFiscal = Classificacao
                item.CodProduto = Me.GridItens.Rows(l).Cells(1).Value
                item.Com = 1
                item.OrdemCompra = ""
                item.NumeroOrdemCompra = ""
                item.CST = LcCST
                item.Icms = AliquotaIcms
                item.Pis = AliquotaPis
                item.confins = AliquotaConfins
                item.CodigoImposto = CodigoImposto
                item.NomeProduto = Me.GridItens.Rows(l).Cells(3).Value
                item.PercentualValorAgregado = PercentualValorAgregado
                item.Quantidade = Me.GridItens.Rows(l).Cells(4).Value
                item.ReducaoBase = ReducaoBase
                item.Unidade = unidade
                item.ValorUnitario = Me.GridItens.Rows(l).Cells(5).Value
                item.ValorTotal = Me.GridItens.Rows(l).Cells(6).Value
                item.AliquotaICMSST = AliquotaSt
                item.ModalidadeBaseICMSSubst = ModalidadeBc
                ' The ST base is the total raised by the margin: a total of 100 with a 40% margin
                ' gives 140.
                If item.PercentualValorAgregado > 0 Then
                    item.BaseCalculoICMSST = item.ValorTotal * (1 + (item.PercentualValorAgregado / 100))
                End If
                'IPI
                Dim vcofins, vpis As Decimal
                If sitTriIpi.Length > 0 Then
                    ' Only the part before the first "-" is kept, with "IPI" and spaces removed:
                    ' "IPI 50 - texto" gives "50".
                    Dim Dadosipi() = sitTriIpi.Split("-")
                    Dim LcCstlp As String
                    If Dadosipi.Length > 0 Then
                        LcCstlp = Dadosipi(0).Replace("IPI", "").Replace(" ", "")
                    Else
                        LcCstlp = "99"
                    End If

                    item.CstIPI = LcCstlp
                    item.AliquotaIPI = aliquotaipi
                    ' Unlike the other taxes, the IPI base is unit price times quantity, not
                    ' ValorTotal: 10 × 3 = 30, and at 5% the value is 1.5.
                    item.BaseCalculoIPI = item.ValorUnitario * item.Quantidade
                    item.ValorIPi = item.BaseCalculoIPI * (item.AliquotaIPI / 100)
                Else
                    item.CstIPI = "99"
                    item.AliquotaIPI = 0
                    item.BaseCalculoIPI = 0
                    item.ValorIPi = item.BaseCalculoIPI * (item.AliquotaIPI / 100)
                End If

                ' These two values are summed without AcertaNumero, while ValorPis and ValorCofins
                ' below go through it.
                vcofins = item.ValorTotal * (item.confins / 100)
                vpis = item.ValorTotal * (item.Pis / 100)
                item.ImpostoGeral = vcofins + vpis
                item.Outras = 0
                item.Frete = 0

                ' The ICMS base and value are set only for a positive rate, so a zero-rate item
                ' keeps the defaults of NotaFiscalDados.
                If item.Icms > 0 Then
                    item.BaseIcms = item.ValorTotal
                End If

                item.Desconto = 0
                item.Seguro = 0
                If item.Icms > 0 Then
                    ' At 18% on a total of 200 the raw value is 36, passed through AcertaNumero
                    ' with 2 as its second argument.
                    item.ValorIcms = AcessoDados.Utilitarios.AcertaNumero(item.ValorTotal * (item.Icms / 100), 2)
                End If
                If LcSituacaoTributariaConfins.Length > 0 Then
                    ' The first two characters of the situation text become the CST, so any
                    ' non-empty text must be at least two characters long.
                    item.CstCofins = LcSituacaoTributariaConfins.Substring(0, 2)
                End If
                If LcSituacaoTributariapis.Length > 0 Then
                    item.CstPis = LcSituacaoTributariapis.Substring(0, 2)
                End If
                If item.Pis > 0 Then
                    item.BasePis = item.ValorTotal
                    item.ValorPis = AcessoDados.Utilitarios.AcertaNumero(item.BasePis * (item.Pis / 100), 2)
                End If
                If item.confins > 0 Then
                    item.BaseCofins = item.ValorTotal
                    item.ValorCofins = AcessoDados.Utilitarios.AcertaNumero(item.BaseCofins * (item.confins / 100), 2)
                End If

                'Partilha
                item.pFCPUFDest = 0
                item.pICMSInter = ""
                item.PerPartilhaInterestadual = 0
                item.VIcmsFCPDestino = 0
                item.VIcmsDestino = 0
                item.VIcmsRemetente = 0

                resultado.Add(item)
            End If
        Next

        Return resultado
    End Function

End Class
