' Drives the item grid of the outbound invoice form: a bulk launch of stocked products, the
' recalculation of the note total, and the grid's layout, validation and context menu. Grid rows
' are mapped back to List_NotaDados through the item number in the "Item" column. Each edit,
' whether typed in a cell or confirmed in the item dialog, goes through AtualizaDepoisDoItem. That
' method recalculates one item unless it is marked ManualNoCalculado, refills the grid, recomputes
' the note values and DIFAL, and puts the cursor back on the same cell.
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports ComunicaoSefaz
Imports BeltaRex
Imports BeltaRex.Percistencia

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form


#Region "Modo Lançamento automatico"

    Private Sub LançarItensComEstoqueAutomáticoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LançarItensComEstoqueAutomáticoToolStripMenuItem.Click
        Dim Msg = Me.Text
        Try
            ' The bulk launch runs only while NumeroNota holds no numeric value.
            If IsNumeric(NumeroNota.Text) Then Exit Sub

            Dim Lista_Produto As New List(Of BeltaRex.Produto)
            Dim DAO_Produto As New BeltaRex.DAOProduto


            Dim CFOP_DEFAULT As String = ""

            Dim op As Integer = MsgBox("Considerar Estoque Fiscal ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Atenção")

            ' A Yes answer passes True and any other answer passes False.
            Lista_Produto = DAO_Produto.Lista_Produto_Contabil(IIf(op = vbYes, True, False))


            ' Products with zero or negative stock are dropped, so every launched quantity is
            ' positive.
            Lista_Produto.RemoveAll(Function(P) P.Estoque <= 0)

            Dim ExisteCffop As Boolean = False
            Dim Obj_Inicial As String
            Obj_Inicial = InputBox("Entre com o Numero de Order Inicial", "Inicial", "1")
            Dim obj_Final As String
            obj_Final = InputBox("Entre com o Numero de Order Final", "Final", "200")
            CFOP_DEFAULT = InputBox("Entre com o CFOP Padrao", "CFOP")

            For I As Integer = CInt(Obj_Inicial) To CInt(obj_Final)

                If Lista_Produto.Count <= I Then
                    Exit For
                End If

                ' The title shows progress. For example, I = 4 with 150 products reads "5/149".
                Me.Text = Msg & "   " & I + 1 & "/" & Lista_Produto.Count - 1

                Application.DoEvents()
                ' The flag is read right after Lanca_Item. Clearing it here stops an error on an
                ' earlier product from ending the loop on this one.
                ErroLancandoModoAutomatico = False

                CodProduto.Text = Lista_Produto.Item(I).Codigo
                CodPro.Text = Lista_Produto.Item(I).Codigo

                PreencheDadosProduto()
                preencheCFOP()
                ' Quantity, cost price and unit are written after PreencheDadosProduto and
                ' preencheCFOP. These are the values in the fields when the subtotal is computed
                ' and the item is launched.
                TxtQuantidade.Text = CDec(Lista_Produto.Item(I).Estoque)
                TxtValorUnitario.Text = CDec(Lista_Produto.Item(I).PrecoCusto)
                Unidade.Text = Lista_Produto.Item(I).Unidade
                TxtCfop.Text = CFOP_DEFAULT & " - "

                CalculasubTotal()

                ' An entry equal to the typed CFOP is selected, and the last match wins. If none
                ' matches and the list has entries, the first entry is selected.
                ExisteCffop = False
                For xx As Integer = 0 To TxtCfop.Items.Count - 1
                    If TxtCfop.Items.Item(xx) = CFOP_DEFAULT Then
                        ExisteCffop = True
                        TxtCfop.SelectedIndex = xx
                    End If
                Next

                If TxtCfop.Items.Count > 0 And Not ExisteCffop Then
                    TxtCfop.SelectedIndex = 0
                End If

                Lanca_Item(False)

                ' The first failed product is reported, the item fields are cleared and no further
                ' products are launched.
                If ErroLancandoModoAutomatico = True Then
                    MsgBox("Erro: " & Lista_Produto.Item(I).Codigo & "-" & Lista_Produto.Item(I).Nome, MsgBoxStyle.Information, "Aviso")
                    LimpaFormuario()
                    Exit For
                End If

            Next
            ' Note values are recomputed once the loop ends and also in the Catch, so a partial
            ' launch still updates the totals.
            CalculaValoresNota()

            CalculaValoresNota()
            Me.Text = Msg

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erros Encontrados.")
            CalculaValoresNota()
            Me.Text = Msg
        End Try

    End Sub

    Private Sub TxtValorIcmsSubst_TextChanged(sender As Object, e As EventArgs) Handles TxtValorIcmsSubst.TextChanged

    End Sub

    Private Sub TxtValorIcmsSubst_LostFocus(sender As Object, e As EventArgs) Handles TxtValorIcmsSubst.LostFocus
        CalculaTotais()
    End Sub

    ''' <summary>
    ''' Sums the note total from the header fields, and every non-numeric field counts as zero.
    ''' Example: products 1000, discount 50, ST 30, FCPST 2, freight 20, IPI 10 and the rest 0 give
    ''' 1012, shown with two decimals.
    ''' </summary>
    Public Sub CalculaTotais()

        Dim Total As Decimal = 0.0

        ' Writing 0 back to FCPST, totalipi or TotalIPDevolucao raises their TextChanged handlers.
        ' These call this method again, and the nested call finds the field numeric, so the
        ' recursion stops there.
        If Not IsNumeric(TxtTotalProdutos.Text) Then TxtTotalProdutos.Text = 0
        If Not IsNumeric(TxtDescontos.Text) Then TxtDescontos.Text = 0
        If Not IsNumeric(TxtValorIcmsSubst.Text) Then TxtValorIcmsSubst.Text = 0

        If Not IsNumeric(FCPST.Text) Then FCPST.Text = 0

        If Not IsNumeric(Frete.Text) Then Frete.Text = 0
        If Not IsNumeric(Seguro.Text) Then Seguro.Text = 0
        If Not IsNumeric(OutrasDespesas.Text) Then OutrasDespesas.Text = 0
        If Not IsNumeric(totalipi.Text) Then totalipi.Text = 0
        If Not IsNumeric(TotalIPDevolucao.Text) Then TotalIPDevolucao.Text = 0


        Total = CDec(TxtTotalProdutos.Text) - CDec(TxtDescontos.Text) + CDec(TxtValorIcmsSubst.Text) + CDec(FCPST.Text) + CDec(Frete.Text) + CDec(Seguro.Text) + CDec(OutrasDespesas.Text) + CDec(totalipi.Text) + CDec(TotalIPDevolucao.Text)
        TxtTotalNota.Text = FormatNumber(Total, 2)
    End Sub

    Private Sub FCPST_TextChanged(sender As Object, e As EventArgs) Handles FCPST.TextChanged
        CalculaTotais()
    End Sub

    Private Sub totalipi_TextChanged(sender As Object, e As EventArgs) Handles totalipi.TextChanged
        CalculaTotais()

    End Sub

    Private Sub TotalIPDevolucao_TextChanged(sender As Object, e As EventArgs) Handles TotalIPDevolucao.TextChanged
        CalculaTotais()
    End Sub

#End Region

#Region "Menu de contexto da grade"

    ''' <summary>
    ''' These are declared WithEvents, so the Handles clauses below take effect once MontaMenuItens
    ''' creates the objects.
    ''' </summary>
    Private WithEvents MnuItens As ContextMenuStrip
    Private WithEvents MnuItemExcluir As ToolStripMenuItem
    Private WithEvents MnuItemVer As ToolStripMenuItem

    ''' <summary>
    ''' Reordena os cabeçalhos da grade de itens da nota fiscal de saída
    ''' para corresponder à ordem em que são populados no código. Assim
    ''' por designer e por código a ordem fica consistente.
    ''' </summary>
    Private Sub OrganizaColunasItens()

        UtilNFe.LeConfiguracaoSomaNFE()

        Dim Lista_ordem As String() = {"Item", "CodigoProduto", "CodUsuario", "Descricao", "Un", "Com", "Quantidade", "ValorUnitario", "Txt_ValorTotal", "Txt_Desconto",
        "txt_frete", "Txt_Seguro", "Txt_outras", "CFOP", "CST", "Clasificacaofiscal", "TxT_BaseCalculoIcms", "Txt_ICMS", "Txt_ValIcms", "TxtCstPis", "TxtPis",
        "TxtValorPis",   "txtCSTCofins", "TxtCofins", "TxtValorCofins", "Txt_PercentualValorAgregado", "Txt_AliquotaICMSST", "Txt_BaseIcmsST", "Txt_IcmsST",
        "CST_IPI", "Aliquota_IPI", "Base_Calculo_IPI", "Txt_Valor_IPI", "Txt_ValorDifal", "Txt_ValorFcp", "Txt_TotalItem", "TxOrdemCompra", "TxItemOC",
        "Txt_IBS", "Txt_CBS", "Txt_IS", "Txt_ValorIBS", "Txt_ValorCBS", "Txt_ValorIS",
        "Erro", "Txt_ReducaoBase", "TxtBasePis", "TXTBaseCofins", "Txt_IPI_Devolucao", "TCodigoImposto", "Txt_Codigo"}

        ' Each listed column that the grid has gets its list position as DisplayIndex, and names
        ' the grid lacks are skipped.
        For I As Integer = 0 To Lista_ordem.Length - 1
            If Itens.Columns.Contains(Lista_ordem(I)) Then
                Itens.Columns(Lista_ordem(I)).DisplayIndex = I
            End If
        Next

        ' These columns, and the reform columns below, are indexed without a Contains check, so
        ' the grid must define them.
        Dim ListaFixa As String() = {"Item", "CodigoProduto", "CodUsuario", "Descricao"}

        For Each coluna In ListaFixa
            Itens.Columns(coluna).Frozen = True
        Next
        Dim usarReforma As Boolean = BeltaRex.Variaveis.ConfigSoma.UsarReformaTributaria

        Dim nomesColunasRT As String() = {
            "Txt_IBS", "Txt_CBS", "Txt_IS",
            "Txt_ValorIBS", "Txt_ValorCBS", "Txt_ValorIS"
        }
        ' The IBS, CBS and IS rate and value columns appear only when UsarReformaTributaria is on.
        For Each aux In nomesColunasRT
            Itens.Columns(aux).Visible = usarReforma
        Next

        For Each coluna As DataGridViewColumn In Itens.Columns
            ' Any name outside the text list in ColunaNumerica, including a newly added column, is
            ' centred and formatted N2.
            If ColunaNumerica(coluna.Name) Then
                coluna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                coluna.DefaultCellStyle.Format = "N2"
            End If
        Next

        Itens.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Itens.AllowUserToAddRows = False
        Itens.AllowUserToDeleteRows = False

        MontaMenuItens()
    End Sub

    ''' <summary>
    ''' Returns True for every name not in this fixed list of text columns.
    ''' </summary>
    Private Function ColunaNumerica(nome As String) As Boolean
        Return Not (nome = "Item" OrElse nome = "CodigoProduto" OrElse nome = "CodUsuario" OrElse nome = "Descricao" OrElse nome = "Un" OrElse nome = "CFOP" OrElse nome = "CST" OrElse nome = "Clasificacaofiscal" OrElse nome = "TxtCstPis" OrElse nome = "txtCSTCofins" OrElse nome = "CST_IPI" OrElse nome = "TxOrdemCompra" OrElse nome = "TxItemOC" OrElse nome = "Erro" OrElse nome = "TCodigoImposto" OrElse nome = "Txt_Codigo")
    End Function

    Private Sub MontaMenuItens()
        ' The menu is built once, so repeated layout calls do not stack new menus on the grid.
        If MnuItens IsNot Nothing Then Exit Sub
        MnuItens = New ContextMenuStrip()
        MnuItemExcluir = New ToolStripMenuItem("Excluir item")
        MnuItemVer = New ToolStripMenuItem("Ver valores lançados…")
        MnuItens.Items.AddRange(New ToolStripItem() {MnuItemVer, New ToolStripSeparator(), MnuItemExcluir})
        Itens.ContextMenuStrip = MnuItens
    End Sub

    ''' <summary>
    ''' A coluna Item da grade traz o numero de item da nota (Nota_Item),
    ''' não é o indice da lista List_NotaDados. Achamos pelo Item.
    ''' </summary>
    Private Function IndiceDoItemNaLinha(linhaGrid As Integer) As Integer
        ' Returns -1 for a row out of range, an empty or non-numeric Item cell, or an item number
        ' not found. Otherwise it returns the first list position whose Item matches.
        If List_NotaDados Is Nothing OrElse linhaGrid < 0 OrElse linhaGrid >= Itens.Rows.Count Then Return -1
        Dim celula = Itens.Rows(linhaGrid).Cells("Item").Value
        If celula Is Nothing OrElse Not IsNumeric(celula) Then Return -1
        Dim numeroItem As Short = CShort(celula)
        For i As Integer = 0 To List_NotaDados.Count - 1
            If List_NotaDados(i).Item = numeroItem Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Builds a new settings object on every call, copied from ConfigSoma after both configuration
    ''' reads.
    ''' </summary>
    Private Function ConfiguracaoCalculoDaEmpresa() As ConfiguracaoCalculoItem
        UtilNFe.LeConfiguracaoSomaNFE()
        UtilNFe.LeXMLConfiguracao()
        Return New ConfiguracaoCalculoItem() With {
                .AbateDescontoImposto = Variaveis.ConfigSoma.AbateDescontoImposto,
                .TributaDespesasAcessoria = Variaveis.ConfigSoma.TributaDespesasAcessoria,
                .TributaFrete = Variaveis.ConfigSoma.TributaFrete,
                .TributaSeguro = Variaveis.ConfigSoma.TributaSeguro,
                .TributaIPI = Variaveis.ConfigSoma.TributaIPI,
                .AbateDescontoPisConfins = Variaveis.ConfigSoma.AbateDescontoPisConfins,
                .TributaDespesasAcessoriasPisConfins = Variaveis.ConfigSoma.TributaDespesasAcessoriasPisConfins,
                .TributaFretePisConfins = Variaveis.ConfigSoma.TributaFretePisConfins,
                .TributaSeguoPisConfins = Variaveis.ConfigSoma.TributaSeguoPisConfins,
                .AbaterIcmsPISCofins = Variaveis.ConfigSoma.AbaterIcmsPISCofins
            }
    End Function

    ''' <summary>
    ''' Recalcula imposto de UM item apos mudanca de quantidade/valor/campos.
    ''' <para>Item editado pelo proprio usuario nao e sobrescrito.</para>
    ''' </summary>
    ''' <param name="indice">Posicao do item na lista List_NotaDados.</param>
    Public Sub RecalculaItem(indice As Integer)
        If List_NotaDados Is Nothing OrElse indice < 0 OrElse
                indice >= List_NotaDados.Count Then Exit Sub
        ' Items in ManualNoCalculado mode are never recalculated here; every other item is switched to
        ' CalculadoPeloItem first.
        If List_NotaDados(indice).ModoCalculo = ModoCalculoItem.ManualNoCalculado Then Exit Sub ' o usuario ja ajustou: nao sobrescreve
        ' Any mode other than ManualNoCalculado, including Padrao, becomes CalculadoPeloItem
        ' before the item is recalculated with the company settings.
        List_NotaDados(indice).ModoCalculo = ModoCalculoItem.CalculadoPeloItem
        CalculoItemNota.Recalcular(List_NotaDados(indice), ConfiguracaoCalculoDaEmpresa())

        ' The destination state comes from the first client, or an empty string when no client is
        ' loaded. DIFAL is then computed for this one index.
        Dim UF_DESTINARARIO = If(List_Cliente IsNot Nothing AndAlso List_Cliente.Count > 0, List_Cliente(0).Estado, "")
        CalculaDIFAL(Nota_Fiscal, List_NotaDados, UF_DESTINARARIO, indice)

        If Variaveis.ConfigSoma.UsarReformaTributaria Then
            Dim ItemRT As NotaFiscalDados = List_NotaDados(indice)
            ItemRT.BaseIbsCbs = CalculaBaseIBS_CBS(ItemRT)
            ' Each reform tax is its rate percent applied to the shared base and rounded to cents.
            ' Example: base 1000 with CBS 0.9 gives 9.00, and IBS 0.1 gives 1.00.
            ItemRT.ValorCBS = Math.Round(ItemRT.CBS / 100 * ItemRT.BaseIbsCbs, 2)
            ItemRT.ValorIBS = Math.Round(ItemRT.IBS / 100 * ItemRT.BaseIbsCbs, 2)
            ItemRT.ValorIS = Math.Round(ItemRT.I_S / 100 * ItemRT.BaseIbsCbs, 2)
        End If
    End Sub

    Private Function ItemCalculadoPeloItem(it As NotaFiscalDados) As Boolean
        ' This is also true for ManualNoCalculado items, not only CalculadoPeloItem.
        Return it IsNot Nothing AndAlso it.ModoCalculo <> ModoCalculoItem.Padrao
    End Function

    ''' <summary>
    '''  Marca o item como nao calculado.
    ''' </summary>
    Private Sub EsqueceCalculoDoItem(it As NotaFiscalDados)
        If it IsNot Nothing Then it.ModoCalculo = ModoCalculoItem.Padrao
    End Sub

    ''' <summary>
    ''' Depois de mudar um item: recalcula (se nao editado pelo usuario),
    ''' atualiza a grade e os totais, e mantem a linha selecionada para
    ''' nao "voltar para o inicio".
    ''' </summary>
    Private Sub AtualizaDepoisDoItem(indice As Integer)
        ' The current cell is captured before Preenchegrid refills the grid. Without a current
        ' cell, row -1 skips the restore and column 0 is only a fallback.
        Dim linhaGrid As Integer = If(Itens.CurrentCell IsNot Nothing, Itens.CurrentCell.RowIndex, -1)
        Dim colunaGrid As Integer = If(Itens.CurrentCell IsNot Nothing, Itens.CurrentCell.ColumnIndex, 0)
        RecalculaItem(indice)
        Preenchegrid()
        CalculaValoresNota()
        MostraDifal(Nota_Fiscal, List_NotaDados)
        ' The restore is skipped when the refilled grid has fewer rows than the saved row index.
        If linhaGrid >= 0 AndAlso linhaGrid < Itens.Rows.Count Then
            ' Para devolver o foco a grade apos preencher a grade
            Itens.CurrentCell = Itens.Rows(linhaGrid).Cells(colunaGrid)
        End If
    End Sub

    Private Sub Itens_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles Itens.CellValidating
        ' Only dirty cells in columns listed in ColunasEditaveisNumericas are checked.
        If e.RowIndex < 0 OrElse Not Itens.IsCurrentCellDirty Then Exit Sub
        Dim nomeColuna = Itens.Columns(e.ColumnIndex).Name
        If Array.IndexOf(ColunasEditaveisNumericas, nomeColuna) < 0 Then Exit Sub
        Dim digitado As String = If(e.FormattedValue, "").ToString.Trim
        Dim numerico As Decimal
        ' Empty text, text Decimal.TryParse rejects under the current culture, and negative
        ' numbers are refused. "abc" and "-1" fail, while "0" passes. e.Cancel keeps the user in
        ' the cell until the value is valid.
        If digitado = "" OrElse Not Decimal.TryParse(digitado, numerico) OrElse numerico < 0 Then
            Itens.Rows(e.RowIndex).ErrorText = "Informe um número (sem letras, sem vazio)"
            e.Cancel = True
            Exit Sub
        End If
        Itens.Rows(e.RowIndex).ErrorText = ""
    End Sub


    Private Sub Itens_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Itens.CellMouseDown
        ' A right-click moves the current cell to the clicked row, so the context menu acts on
        ' that row. Math.Max maps the row header's column -1 to column 0.
        If e.Button = MouseButtons.Right AndAlso
       e.RowIndex >= 0 Then
            Itens.ClearSelection()
            Itens.CurrentCell = Itens.Rows(e.RowIndex).Cells(Math.Max(0, e.ColumnIndex))
        End If
    End Sub

    Private Sub MnuItemExcluir_Click(sender As Object, e As EventArgs) Handles MnuItemExcluir.Click
        If Itens.CurrentCell Is Nothing Then Exit Sub
        ' An unmapped row returns -1 and nothing happens.
        Dim indice As Integer = IndiceDoItemNaLinha(Itens.CurrentCell.RowIndex)
        If indice < 0 Then Exit Sub
        Dim it = List_NotaDados(indice)
        If MsgBox("Excluir o item " & it.Item & " — " & it.NomeProduto & "?",
              MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Excluir item") <> MsgBoxResult.Yes Then Exit Sub
        ' ExcluiItem receives the item number, not the list index.
        ExcluiItem(it.Item)
    End Sub

    Private Sub MnuItemVer_Click(sender As Object, e As EventArgs) Handles MnuItemVer.Click
        If Itens.CurrentCell Is Nothing Then Exit Sub
        ' IndiceDoItemNaLinha may return -1, and AbreItem exits on it.
        AbreItem(IndiceDoItemNaLinha(Itens.CurrentCell.RowIndex))
    End Sub

    ''' <summary>
    ''' Abre uma tela para ver os valores lançados no item e permitir editar
    ''' </summary>
    Private Sub AbreItem(indice As Integer)
        ' Ignores indexes outside List_NotaDados, including the -1 returned for unmapped rows.
        If indice < 0 OrElse List_NotaDados Is Nothing OrElse indice >= List_NotaDados.Count Then Exit Sub

        Dim ConversaoimpostoStr As String = ""
        ' A failure while resolving the tax rule is swallowed. The dialog then opens with an empty
        ' origin text.
        Try
            Dim ConversaoimpostoObject As ImpostoResolvido = Nothing
            Dim UF_DESTINARARIO = If(List_Cliente IsNot Nothing AndAlso List_Cliente.Count > 0, List_Cliente(0).Estado, "")
            ImpostoPelaRegraGeral(List_NotaDados(indice).CodProduto, List_NotaDados(indice).CodigoImposto, UF_DESTINARARIO, List_NotaDados(indice).CFOP, ConversaoimpostoObject)
            ConversaoimpostoStr = ConversaoImposto.TextoDaOrigem(ConversaoimpostoObject, UF_DESTINARARIO)
        Catch ex As Exception

        End Try


        UtilNFe.LeConfiguracaoSomaNFE()
        Using frm As New FrmItemNota(List_NotaDados(indice),
                                ConfiguracaoCalculoDaEmpresa(),
                                Variaveis.ConfigSoma.UsarReformaTributaria, ConversaoimpostoStr)
            ' On Cancel nothing changes and no recalculation runs.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            ' The previous object is reset to Padrao before it is replaced by the dialog's result.
            EsqueceCalculoDoItem(List_NotaDados(indice))
            List_NotaDados(indice) = frm.Resultado

            ' Only when the dialog reports edited computed fields does the item stay ManualNoCalculado and
            ' survive recalculation; otherwise Padrao lets RecalculaItem recompute it
            ' below.
            frm.Resultado.ModoCalculo = If(frm.CalculadosEditados,
                                        ModoCalculoItem.ManualNoCalculado,
                                        ModoCalculoItem.Padrao)
        End Using
        ' Runs only after OK. RecalculaItem then skips items left as ManualNoCalculado and
        ' recalculates the rest.
        AtualizaDepoisDoItem(indice)
    End Sub

    Private Sub Itens_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellEndEdit
        If e.RowIndex < 0 Then Exit Sub
        ' Clears any error left by CellValidating, since a committed value passed that check.
        Itens.Rows(e.RowIndex).ErrorText = ""
        Dim indice = IndiceDoItemNaLinha(e.RowIndex)
        If indice < 0 Then Exit Sub
        ' Commits the edit before the item is recalculated and the grid is refilled.
        Itens.EndEdit()
        ' A direct grid edit drops the ManualNoCalculado mark, so the new cell values are recalculated
        ' instead of kept as typed.
        If List_NotaDados(indice).ModoCalculo = ModoCalculoItem.ManualNoCalculado Then
            List_NotaDados(indice).ModoCalculo = ModoCalculoItem.Padrao
        End If
        AtualizaDepoisDoItem(indice)

    End Sub

    Private Sub Itens_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles Itens.DataBindingComplete

    End Sub

    Private Sub Itens_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellValueChanged

    End Sub

    Private Sub Itens_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellLeave

    End Sub



    ''' <summary>
    ''' Shows the importer's progress text in the title bar. DoEvents repaints it while the import
    ''' keeps running.
    ''' </summary>
    Private Sub Cl_Importa_NCM_CEST_Processando(Descricao As String) Handles Cl_Importa_NCM_CEST.Processando
        Me.Text = Descricao
        Application.DoEvents()
    End Sub

#End Region

#Region "Funções Tela Orçamento/Pedido"
    Private Sub FRM_Pesquia_Pedido_RightToLeftLayoutChanged(sender As Object, e As EventArgs) Handles FRM_Pesquia_Pedido.RightToLeftLayoutChanged

    End Sub

    Private Sub ConfiguraçãoDeEmailToolStripMenuItem_Click()
        ' The command line points to FenravanNet.exe in the same folder as the running executable,
        ' followed by fixed arguments and the system and project names.
        Dim path As String = Application.ExecutablePath
        path = path.Substring(0, path.LastIndexOf("\"))
        path += "\FenravanNet.exe 68 Decisao " + UtilNFe.Gl_SistemaImplementado + " " + UtilNFe.Gl_NomeProjeto
        Dim retorno As Double
        ' Shell returns the started process id, and the method stores it without using it.
        retorno = Shell(path, AppWinStyle.NormalFocus)
    End Sub

#End Region

    Private Sub FrmDev_Event_Lista_Itens_Devolucao(_Lista_Cabecalho As PDevolucaoNFe) Handles FrmDev.Event_Lista_Itens_Devolucao

        With _Lista_Cabecalho
            ' Automatic return items are launched only for a non-empty header with a non-empty
            ' access key and at least one item. Both conditions are evaluated because the test
            ' uses And.
            If Not IsNothing(_Lista_Cabecalho) Then
                If .ChaveAcesso.Length > 0 And .Itens.Count > 0 Then
                    Lanca_Itens_Devolucao_Automatico(_Lista_Cabecalho)
                End If
            End If

        End With
    End Sub
End Class
