' Runs the entry screen for a purchase note (NotaFiscalEntrada) and its items. On load, it reads
' suppliers, products, CST codes and document types once through the Ado* objects into the list
' fields, binds them to the combo boxes and reuses them for code lookups. SalvarNota inserts the
' header when CodNFE is 0 and updates it otherwise, then reloads it into the controls through
' CarregaNota so the form holds the stored key. CmdLancar adds items one at a time and SalvarGrid
' writes the grid rows back. CarregaProdutos refills the grid, and then SomaProdutos and SomaNota
' recompute the totals.
Imports Cytanex.NFE

Public Class FrmNotaEntrada
    ''' <summary>
    ''' Lookup caches filled by CarregaListas and bound by CarregaCombos; ListaProd also resolves
    ''' product data and descriptions by code.
    ''' </summary>
    Private ListaForn As New List(Of Fornecedor)
    Private ListaProd As New List(Of Produto)
    Private ListaCst As New List(Of Cst)
    Private ListaTipoDoc As New List(Of TipoDoc)
    ''' <summary>
    ''' Holds the result of the last note query; only its first element is ever read.
    ''' </summary>
    Private ListaNFE As New List(Of NotaFiscalEntrada)
    ''' <summary>
    ''' Items of the current note, bound to gridprodutosnota by CarregaProdutos.
    ''' </summary>
    Private ListaProdutoNFE As New List(Of NFEProduto)
    Private DaoProdutoNFE As New AdoNFEProduto
    Private DaoNFE As New AdoNotaFiscalEntrada
    Private DaoForn As New AdoFornecedor
    Private DaoProd As New AdoProduto
    Private DaoCst As New AdoCst
    Private DaoTipoDoc As New AdoTipoDoc

    ''' <summary>
    ''' Walks the control tree recursively. Select Case True takes the first matching case, so only
    ''' controls that match no earlier type are descended into. The buttons re-enabled below are the
    ''' ones CarregaNota disables for a finalized note, and this re-enabling runs at every level of
    ''' the recursion.
    ''' </summary>
    Public Sub LimpaCampos(ByVal controlPai As Control)
        For Each Controle As Control In controlPai.Controls
            Select Case True
                Case TypeOf Controle Is TextBox : CType(Controle, TextBox).Text = String.Empty
                Case TypeOf Controle Is MaskedTextBox : CType(Controle, MaskedTextBox).Text = String.Empty
                Case TypeOf Controle Is CheckBox : CType(Controle, CheckBox).Checked = False
                Case TypeOf Controle Is ComboBox : CType(Controle, ComboBox).SelectedValue = ""
                ' DataSource is cleared first because Rows.Clear throws on a data-bound
                ' DataGridView.
                Case TypeOf Controle Is DataGridView : CType(Controle, DataGridView).DataSource = Nothing : CType(Controle, DataGridView).Rows.Clear()
                ' Containers such as panels or group boxes are cleared through recursion.
                Case Controle.Controls.Count > 0 : LimpaCampos(Controle)
            End Select
        Next

        CmdFinalizar.Enabled = True
        CmdSalvar.Enabled = True
        CmdLancar.Enabled = True
        CmdExcluiItem.Enabled = True
        gridprodutosnota.DataSource = Nothing
        gridprodutosnota.Refresh()
    End Sub

    ''' <summary>
    ''' Must run before CarregaCombos, because the combos bind to the list instances that exist at
    ''' that moment.
    ''' </summary>
    Sub CarregaListas()
        ListaForn = DaoForn.Lista(0, "", AdoFornecedor.Classificacao.Nome, False, "")
        ListaProd = DaoProd.Lista(0, "", AdoProduto.Classificacao.Nome, False, True, 0, "")
        ListaCst = DaoCst.Lista(0, "", "", False)
        ListaTipoDoc = DaoTipoDoc.Lista(0, "", False, True, "", False)
    End Sub

    ''' <summary>
    ''' ValueMember and DisplayMember name properties of the entity classes. Blanking SelectedValue
    ''' and Text right after binding leaves each combo empty instead of showing the first row.
    ''' </summary>
    Public Sub CarregaCombos()
        CboFornecedor.DataSource = ListaForn
        CboFornecedor.ValueMember = "CodFornecedor"
        CboFornecedor.DisplayMember = "RazaoSocial"
        CboFornecedor.SelectedValue() = ""
        CboFornecedor.Text = ""
        CboFornecedor.Refresh()

        CboProduto.DataSource = ListaProd
        CboProduto.ValueMember = "CodMercadoria"
        CboProduto.DisplayMember = "Descricao"
        CboProduto.SelectedValue = ""
        CboProduto.Text = ""
        CboProduto.Refresh()

        CboCST.DataSource = ListaCst
        CboCST.ValueMember = "Codigo"
        CboCST.DisplayMember = "Nome"
        CboCST.SelectedValue = ""
        CboCST.Text = ""
        CboCST.Refresh()

        CboEspecie.DataSource = ListaTipoDoc
        CboEspecie.ValueMember = "CodTipoDoc"
        CboEspecie.DisplayMember = "DscTipoDoc"
        CboEspecie.SelectedValue() = ""
        CboEspecie.Text = ""
        CboEspecie.Refresh()
    End Sub

    ''' <summary>
    ''' Searches ListaProd from start to end and stops at the first match. With the default
    ''' TipoBusca 0 no case matches, so the fields are simply cleared. Any exception is swallowed.
    ''' </summary>
    Private Sub CarregaDadosProduto(Optional TipoBusca As Integer = 0)
        Try
            ' TipoBusca 1 matches on the product code and TipoBusca 2 on the manufacturer code. When nothing
            ' matches, the loop ends and all product fields are cleared.
            For I = 0 To ListaProd.Count - 1
                Select Case TipoBusca
                    Case 1
                        ' A non-numeric code leaves every field as it was instead of clearing it.
                        If Not IsNumeric(CodProduto.Text) Then Exit Sub
                        If CodProduto.Text = ListaProd(I).CodMercadoria Then
                            CodFabricante.Text = ListaProd(I).CodFabricante
                            CboProduto.Text = ListaProd(I).Descricao
                            Estoque.Text = ListaProd(I).Quantidade
                            PrCompra.Text = ListaProd(I).PrecoCusto
                            PrVenda.Text = ListaProd(I).PrecoVenda
                            NCM.Text = ListaProd(I).ClassificacaoFiscal
                            Quantidade.Focus()
                            Exit Sub
                        End If
                    Case 2
                        If CodFabricante.Text = ListaProd(I).CodFabricante Then
                            CodProduto.Text = ListaProd(I).CodMercadoria
                            CboProduto.Text = ListaProd(I).Descricao
                            Estoque.Text = ListaProd(I).Quantidade
                            PrCompra.Text = ListaProd(I).PrecoCusto
                            PrVenda.Text = ListaProd(I).PrecoVenda
                            NCM.Text = ListaProd(I).ClassificacaoFiscal
                            Quantidade.Focus()
                            Exit Sub
                        End If
                End Select
            Next
            ' If clearing CboProduto.SelectedValue changes the selection,
            ' CboProduto_SelectedValueChanged runs and calls this method again with TipoBusca 1.
            CodProduto.Text = ""
            CodFabricante.Text = ""
            CboProduto.Text = ""
            CboProduto.SelectedValue = ""
            Estoque.Text = ""
            PrCompra.Text = ""
            PrVenda.Text = ""
            NCM.Text = ""
            Quantidade.Focus()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns empty or non-numeric input into 0 before multiplying. For example, with comma-decimal
    ''' culture settings, Quantidade "3" and PrCompra "2,50" give PrCompTotal 7,5. The values are
    ''' Single, so large amounts lose precision.
    ''' </summary>
    Public Sub CalculaValorCompra()
        Dim LcValorCompra As Single = 0

        If Not IsNumeric(Quantidade.Text) Then Quantidade.Text = 0
        If Quantidade.TextLength = 0 Then Quantidade.Text = 0

        If Not IsNumeric(PrCompra.Text) Then PrCompra.Text = 0
        ' A typed zero such as "0,00" is rewritten as "0".
        If CDbl(PrCompra.Text) = 0 Then PrCompra.Text = 0

        LcValorCompra = CSng(Quantidade.Text) * CSng(PrCompra.Text)
        PrCompTotal.Text = LcValorCompra
    End Sub

    ''' <summary>
    ''' Returns the result of Incluir or Alterar, or False if anything throws. The reload at the end
    ''' is what puts the stored key into CodNFE, and CmdLancar and SalvarGrid depend on that key.
    ''' Control text is assigned to the typed properties through implicit conversion.
    ''' </summary>
    Public Function SalvarNota(ByVal LcFinalizar As Boolean) As Boolean
        Try
            Dim Nota As New NotaFiscalEntrada

            ' An empty or non-numeric key becomes 0, which selects the insert path below.
            Nota.CodNFE = IIf(IsNumeric(CodNFE.Text) = False, 0, CodNFE.Text)
            Nota.NumNFE = numeronota.Text
            Nota.Emissao = DtEmissao.Text
            Nota.Entrada = DtEntrada.Text
            Nota.Especie = CboEspecie.Text
            Nota.ChaveAcesso = ChaveAcesso.Text
            Nota.ProtocoloAutorizacao = ProtocoloAutorizacao.Text
            Nota.Serie = Serie.Text
            Nota.MODELO = Modelo.Text
            Nota.CodFornec = CodFornecedor.Text
            Nota.Finalizado = LcFinalizar

            'totalizadores
            Nota.TotalMerc = IIf(Not IsNumeric(VlrProdutos.Text), 0, VlrProdutos.Text)
            Nota.BaseCalcIcms = IIf(Not IsNumeric(BaseCalcICMS.Text), 0, BaseCalcICMS.Text)
            Nota.Icms = IIf(Not IsNumeric(VlrIcms.Text), 0, VlrIcms.Text)
            Nota.ValorIpi = IIf(Not IsNumeric(VlrIPI.Text), 0, VlrIPI.Text)
            Nota.BaseCalcSIcms = IIf(Not IsNumeric(BaseCalcICMSSub.Text), 0, BaseCalcICMSSub.Text)
            Nota.SubIcms = IIf(Not IsNumeric(ValorIcmsSub.Text), 0, ValorIcmsSub.Text)
            Nota.DiferencialCMS = IIf(Not IsNumeric(Diferenca.Text), 0, Diferenca.Text)
            ' Only frete, OutrasDesp and Seguro have their commas swapped for periods; the other
            ' totals keep the text exactly as typed.
            Nota.Frete = IIf(Not IsNumeric(frete.Text), 0, frete.Text.Replace(",", "."))
            Nota.OutrasDesp = IIf(Not IsNumeric(OutrasDesp.Text), 0, OutrasDesp.Text.Replace(",", "."))
            Nota.Seguro = IIf(Not IsNumeric(Seguro.Text), 0, Seguro.Text.Replace(",", "."))
            Nota.TotalNFE = IIf(Not IsNumeric(TotalNota.Text), 0, TotalNota.Text)

            ' CheckState is stored as its enum value: Unchecked 0, Checked 1, Indeterminate 2.
            Nota.Sintegra = Sintegra.CheckState

            If Nota.CodNFE = 0 Then
                SalvarNota = DaoNFE.Incluir(Nota)
            Else
                SalvarNota = DaoNFE.Alterar(Nota)
            End If

            ' The saved note is reloaded by its key; a new note (key 0) is the first of the list,
            ' the newest. If the list comes back empty, indexing throws and the function returns
            ' False even though Incluir or Alterar already ran.
            ListaNFE = DaoNFE.Lista(Nota.CodNFE, "", "", "", 0, True)

            ' The header in the controls is replaced by the stored version, including any values
            ' the data layer set.
            Nota = ListaNFE(0)
            CarregaNota(Nota)

        Catch ex As Exception
            SalvarNota = False
        End Try
    End Function

    ''' <summary>
    ''' On Error Resume Next lets each assignment fail alone, so for example a non-numeric
    ''' CodFornecedor in CDbl does not stop the totals from loading.
    ''' </summary>
    Public Sub CarregaNota(ByVal Nota As NotaFiscalEntrada)
        On Error Resume Next
        CodNFE.Text = Nota.CodNFE
        numeronota.Text = Nota.NumNFE
        ' Dates are shown with two-digit years, the same format FrmNotaEntrada_Load uses.
        DtEmissao.Text = Format(Nota.Emissao, "dd/MM/yy")
        DtEntrada.Text = Format(Nota.Entrada, "dd/MM/yy")
        CboEspecie.Text = Nota.Especie
        ChaveAcesso.Text = Nota.ChaveAcesso
        ProtocoloAutorizacao.Text = Nota.ProtocoloAutorizacao
        Serie.Text = Nota.Serie
        Modelo.Text = Nota.MODELO
        CodFornecedor.Text = Nota.CodFornec
        LbFinalizado.Visible = Nota.Finalizado
        ' In VB, True converts to -1 and False to 0. So a finalized note gives -1 + 1 = 0, which
        ' disables the button, and an open note gives 1, which enables it.
        CmdSalvar.Enabled = Nota.Finalizado + 1
        CmdFinalizar.Enabled = Nota.Finalizado + 1
        CmdLancar.Enabled = Nota.Finalizado + 1
        CmdExcluiItem.Enabled = Nota.Finalizado + 1

        ' Selecting the supplier raises CboFornecedor_SelectedValueChanged, which writes the code
        ' back into CodFornecedor. An unknown code leaves the combo unchanged.
        For I = 0 To ListaForn.Count - 1
            If ListaForn(I).CodFornecedor = CDbl(CodFornecedor.Text) Then
                CboFornecedor.SelectedValue = ListaForn(I).CodFornecedor
                Exit For
            End If
        Next

        'carrega totalizadores
        VlrProdutos.Text = Nota.TotalMerc
        BaseCalcICMS.Text = Nota.BaseCalcIcms
        VlrIcms.Text = Nota.Icms
        VlrIPI.Text = Nota.ValorIpi
        BaseCalcICMSSub.Text = Nota.BaseCalcSIcms
        ValorIcmsSub.Text = Nota.SubIcms
        Diferenca.Text = Nota.DiferencialCMS
        frete.Text = Nota.Frete
        OutrasDesp.Text = Nota.OutrasDesp
        Seguro.Text = Nota.Seguro
        TotalNota.Text = Nota.TotalNFE
        Sintegra.Checked = Nota.Sintegra
    End Sub

    'carrega produtos da nota
    Public Sub CarregaProdutos(ByVal LcCodNota As Long)
        ' The items are fetched by the key in CodNFE.Text, so CInt throws when CodNFE is empty or
        ' not numeric.
        ListaProdutoNFE = DaoProdutoNFE.Lista(0, CInt(CodNFE.Text), False, AdoNFEProduto.Classificacao.Item)

        ' Fills in each item's description from the cached product list. An item whose product is
        ' not in ListaProd keeps whatever description it came with.
        For i = 0 To ListaProdutoNFE.Count - 1
            For p = 0 To ListaProd.Count - 1
                If ListaProd(p).CodMercadoria = ListaProdutoNFE(i).CodMercadoria Then
                    ListaProdutoNFE(i).DescMercadoria = ListaProd(p).Descricao
                    Exit For
                End If
            Next
        Next

        If ListaProdutoNFE.Count > 0 Then
            ' With AutoGenerateColumns off, only the designer columns appear. Their names ("Item",
            ' "CompraTotal", "CodCompra" and so on) are the ones read by SalvarGrid, SomaProdutos
            ' and CmdExcluiItem.
            gridprodutosnota.AutoGenerateColumns = False
            gridprodutosnota.DataSource = ListaProdutoNFE
            gridprodutosnota.Refresh()
        Else
            gridprodutosnota.DataSource = Nothing
            gridprodutosnota.Refresh()
        End If

        ' The totals are recomputed from the rows just bound.
        SomaProdutos()
    End Sub

    ''' <summary>
    ''' Rewrites the Item cells as 1..n in grid order, so there are no gaps after a deletion.
    ''' SalvarGrid then saves these numbers.
    ''' </summary>
    Public Sub NumeraItem()
        Try
            For I = 0 To gridprodutosnota.RowCount - 1
                gridprodutosnota.Rows(I).Cells("Item").Value = I + 1
            Next
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds each row as an NFEProduto and saves it with Alterar, never Incluir, so each row
    ''' must already exist in storage. The first exception stops the loop, and rows saved before it
    ''' stay saved. On success the grid and totals are reloaded.
    ''' </summary>
    Public Sub SalvarGrid()
        Try
            For I = 0 To gridprodutosnota.RowCount - 1
                Dim ItemNota As New NFEProduto
                ItemNota.Item = gridprodutosnota.Rows(I).Cells("Item").Value
                ItemNota.CodMercadoria = gridprodutosnota.Rows(I).Cells("Codigo").Value
                ItemNota.Quantidade = gridprodutosnota.Rows(I).Cells("Quant_grid").Value
                ItemNota.ValorUnitario = gridprodutosnota.Rows(I).Cells("Compra").Value
                ItemNota.ValorTotal = gridprodutosnota.Rows(I).Cells("CompraTotal").Value
                ItemNota.Icms = gridprodutosnota.Rows(I).Cells("Icms_grid").Value
                ItemNota.Ipi = gridprodutosnota.Rows(I).Cells("Ipi_grid").Value
                ItemNota.CFOP = gridprodutosnota.Rows(I).Cells("CFOP_grid").Value
                ItemNota.Cst = gridprodutosnota.Rows(I).Cells("Cst_grid").Value
                ItemNota.NCM = gridprodutosnota.Rows(I).Cells("NCM_grid").Value
                ItemNota.PrecoParaVenda = gridprodutosnota.Rows(I).Cells("PrecoVenda").Value
                ItemNota.CodCompra = gridprodutosnota.Rows(I).Cells("CodCompra").Value
                ItemNota.CodNFE = CodNFE.Text

                DaoProdutoNFE.Alterar(ItemNota)

            Next

            CarregaProdutos(CodNFE.Text)

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' An empty grid gives 0. A non-numeric CompraTotal cell throws, and VlrProdutos is then left
    ''' unchanged.
    ''' </summary>
    Public Sub SomaProdutos()
        Try
            Dim LcTotal As Single = 0
            For I = 0 To gridprodutosnota.RowCount - 1
                LcTotal = LcTotal + CSng(gridprodutosnota.Rows(I).Cells("CompraTotal").Value)
            Next

            VlrProdutos.Text = Geral.ClUtil.AcertaNumero(LcTotal, 2)
            SomaNota()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Adds products, freight, other expenses, insurance, IPI, ICMS ST and the difference; the ICMS
    ''' and base-of-calculation fields are not part of the sum. For example, 100 + 10 freight + 5
    ''' IPI with the rest 0 gives 115. Any empty field makes CSng throw, and TotalNota then keeps
    ''' its old value.
    ''' </summary>
    Public Sub SomaNota()
        Try
            Dim LcTotal As Double = 0

            LcTotal = CSng(VlrProdutos.Text) + CSng(frete.Text) + CSng(OutrasDesp.Text) + CSng(Seguro.Text) + CSng(VlrIPI.Text) + CSng(ValorIcmsSub.Text) + CSng(Diferenca.Text)
            TotalNota.Text = Geral.ClUtil.AcertaNumero(LcTotal, 2)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub CmdNova_Click(sender As Object, e As EventArgs) Handles CmdNova.Click
        LimpaCampos(Me)
    End Sub

    ''' <summary>
    ''' A form-level KeyDown only sees keys typed into child controls when KeyPreview is on. Enter
    ''' then moves focus the way Tab does.
    ''' </summary>
    Private Sub FrmNotaEntrada_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' The order matters: lists are loaded before they are bound, and fields are cleared before the
    ''' two dates are set to today.
    ''' </summary>
    Private Sub FrmNotaEntrada_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CarregaListas()
        CarregaCombos()
        LimpaCampos(Me)
        DtEntrada.Text = Format(Today, "dd/MM/yy")
        DtEmissao.Text = Format(Today, "dd/MM/yy")
    End Sub

    ''' <summary>
    ''' Syncs the supplier combo from a typed numeric code. An unknown code leaves the combo as it
    ''' was.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus
        Try
            If CodFornecedor.TextLength = 0 Then Exit Sub
            If Not IsNumeric(CodFornecedor.Text) Then Exit Sub

            For I = 0 To ListaForn.Count - 1
                If CDbl(CodFornecedor.Text) = ListaForn(I).CodFornecedor Then
                    CboFornecedor.SelectedValue = ListaForn(I).CodFornecedor
                    Exit For
                End If
            Next
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' This is the reverse direction of CodFornecedor_LostFocus. While the combo is binding,
    ''' SelectedValue may not be a plain code, and the resulting exceptions are swallowed.
    ''' </summary>
    Private Sub CboFornecedor_SelectedValueChanged(sender As Object, e As EventArgs) Handles CboFornecedor.SelectedValueChanged
        Try
            CodFornecedor.Text = CboFornecedor.SelectedValue
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Picking a product from the combo copies its code and then fills the rest of the product
    ''' fields through a lookup by product code.
    ''' </summary>
    Private Sub CboProduto_SelectedValueChanged(sender As Object, e As EventArgs) Handles CboProduto.SelectedValueChanged
        Try
            CodProduto.Text = CboProduto.SelectedValue
            CarregaDadosProduto(1)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub CodProduto_LostFocus(sender As Object, e As EventArgs) Handles CodProduto.LostFocus
        If CodProduto.TextLength = 0 Then Exit Sub
        If Not IsNumeric(CodProduto.Text) Then Exit Sub
        CarregaDadosProduto(1)
    End Sub

    ''' <summary>
    ''' Lookup by manufacturer code only happens for numeric input.
    ''' </summary>
    Private Sub CodFabricante_LostFocus(sender As Object, e As EventArgs) Handles CodFabricante.LostFocus
        If CodFabricante.TextLength = 0 Then Exit Sub
        If Not IsNumeric(CodFabricante.Text) Then Exit Sub
        CarregaDadosProduto(2)
    End Sub

    ''' <summary>
    ''' Leaving either the quantity or the price field recomputes the line total.
    ''' </summary>
    Private Sub Quantidade_LostFocus(sender As Object, e As EventArgs) Handles Quantidade.LostFocus
        CalculaValorCompra()
    End Sub

    Private Sub PrCompra_LostFocus(sender As Object, e As EventArgs) Handles PrCompra.LostFocus
        CalculaValorCompra()
    End Sub

    ''' <summary>
    ''' After the dates are validated, the header is saved as not finalized and then the grid edits
    ''' are saved. SalvarGrid still runs when SalvarNota returns False.
    ''' </summary>
    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        If Not IsDate(DtEmissao.Text) Then
            MsgBox("Digite uma data de emissão válida.", vbInformation, "Aviso")
            Exit Sub
        End If
        If Not IsDate(DtEntrada.Text) Then
            MsgBox("Digite uma data de entrada válida.", vbInformation, "Aviso")
            Exit Sub
        End If
        SalvarNota(False)
        SalvarGrid()
    End Sub

    Private Sub CmdLancar_Click(sender As Object, e As EventArgs) Handles CmdLancar.Click
        Try

            ' An empty or non-numeric quantity blocks the launch and returns focus to the quantity
            ' field.
            If Not IsNumeric(Quantidade.Text) Or Quantidade.TextLength = 0 Then
                MsgBox("Digite uma quantidade para poder lançar.", vbInformation, "Atenção")
                Quantidade.Focus()
                Exit Sub
            End If

            If Not IsNumeric(Quantidade.Text) Or Quantidade.TextLength = 0 Then
                MsgBox("Digite uma quantidade para poder lançar.", vbInformation, "Atenção")
                Quantidade.Focus()
                Exit Sub
            End If

            'salva nota antes de lancar o item
            If Not IsNumeric(CodNFE.Text) Then SalvarNota(False)

            ' The new item gets the next number after the grid rows; for example, 3 rows give item
            ' 4. CodNFE holds the header key here because the header was saved just above when no
            ' key existed.
            Dim ItemNota As New NFEProduto
            ItemNota.Item = gridprodutosnota.RowCount + 1
            ItemNota.CodMercadoria = CodProduto.Text
            ItemNota.Quantidade = Quantidade.Text
            ItemNota.ValorUnitario = PrCompra.Text
            ItemNota.ValorTotal = PrCompTotal.Text
            ' An empty ICMS or IPI field is stored as 0, but any other non-empty text is passed
            ' through unchanged.
            ItemNota.Icms = IIf(ICMS.TextLength = 0, 0, ICMS.Text)
            ItemNota.Ipi = IIf(IPI.TextLength = 0, 0, IPI.Text)
            ItemNota.CFOP = CFOP.Text
            ItemNota.Cst = CboCST.Text
            ItemNota.NCM = NCM.Text
            ItemNota.PrecoParaVenda = IIf(Not IsNumeric(PrVenda.Text), 0, PrVenda.Text)
            ItemNota.CodNFE = CodNFE.Text
            ' The item is inserted, and then the grid and totals are reloaded from storage.
            DaoProdutoNFE.Incluir(ItemNota)

            CarregaProdutos(CodNFE.Text)

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The search dialog passes the chosen note key through Geral.LcNumNota. If the query returns
    ''' no note, ListaNFE(0) throws, and this handler has no Try.
    ''' </summary>
    Private Sub CmdPesquisa_Click(sender As Object, e As EventArgs) Handles CmdPesquisa.Click
        Dim frmPesquisa As New frmPesquisaNFES
        frmPesquisa.ShowDialog(Me)
        LimpaCampos(Me)
        ListaNFE = DaoNFE.Lista(Geral.LcNumNota, "", "", "", 0, False)
        CarregaNota(ListaNFE(0))
        CarregaProdutos(CodNFE.Text)
    End Sub

    ''' <summary>
    ''' Deletion only happens when the form holds a numeric key. The form's contents stay on screen
    ''' afterwards.
    ''' </summary>
    Private Sub CmdExcluiNota_Click(sender As Object, e As EventArgs) Handles CmdExcluiNota.Click
        If IsNumeric(CodNFE.Text) Then
            If DaoNFE.Excluir(CodNFE.Text) = True Then
                MsgBox("Nota excluída com sucesso.", vbInformation, "Aviso")
            Else
                MsgBox("Erro ao excluir nota.", vbCritical, "Atenção")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the header with Finalizado True. The reload in SalvarNota then shows LbFinalizado and
    ''' disables the edit buttons; the grid itself is not saved here.
    ''' </summary>
    Private Sub CmdFinalizar_Click(sender As Object, e As EventArgs) Handles CmdFinalizar.Click
        SalvarNota(True)
    End Sub

    ''' <summary>
    ''' Finds the row whose Item matches the typed number and deletes it by its CodCompra. The grid
    ''' is then reloaded, renumbered and saved. For example, deleting item 2 of items 1, 2, 3 leaves
    ''' 1, 3, which are renumbered 1, 2 and stored. If no row matches, nothing is deleted, but the
    ''' reload, renumbering and save still run.
    ''' </summary>
    Private Sub CmdExcluiItem_Click(sender As Object, e As EventArgs) Handles CmdExcluiItem.Click
        Try

            If gridprodutosnota.RowCount = 0 Then Exit Sub
            Dim LcNum As String = InputBox("Digite o número do item a ser excluido.", "Exclusão")
            If IsNumeric(LcNum) = False Then Exit Sub
            ' The string is compared with 0 through implicit numeric conversion, so "0" and "00"
            ' both cancel.
            If LcNum = 0 Then Exit Sub

            For I = 0 To gridprodutosnota.RowCount - 1
                If CInt(LcNum) = gridprodutosnota.Rows(I).Cells("Item").Value Then
                    Dim Codigo As Integer = gridprodutosnota.Rows(I).Cells("CodCompra").Value
                    DaoProdutoNFE.Excluir(Codigo, CodNFE.Text)
                    Exit For
                End If
            Next

            CarregaProdutos(CodNFE.Text)
            NumeraItem()
            SalvarGrid()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub CmdSair_Click(sender As Object, e As EventArgs) Handles CmdSair.Click
        Me.Close()
    End Sub
End Class
