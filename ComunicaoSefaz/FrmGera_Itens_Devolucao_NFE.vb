' Loads a previously issued NF-e by its access key and lists its items in GridN. Items ticked
' there are copied into Lista_Itens_Devolucao, which feeds GridD and is filled in with a linked
' product and tax options. Editing the unit value in GridD recalculates the row's totals and tax
' values. Confirming saves the taxes and, if needed, the supplier, then raises
' Event_Lista_Itens_Devolucao with the note header and the chosen items and closes the form. A
' search must run first, because every later step reads Lista(0), and several handlers assume that
' GridD row indexes match list indexes.
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class FrmGera_Itens_Devolucao_NFE
    ''' <summary>
    ''' Raised only from CmdConfirmar_Click, after every save step succeeds. It carries the searched
    ''' note header, whose Itens has been replaced by the selected items.
    ''' </summary>
    Public Event Event_Lista_Itens_Devolucao(_Lista_Cabecalho As BeltaRex.Percistencia.PDevolucaoNFe)
    ''' <summary>
    ''' Filled by the access-key search; only element 0 is ever read.
    ''' </summary>
    Dim Lista As New List(Of PDevolucaoNFe)
    ''' <summary>
    ''' Bound to GridD and kept sorted by NumeroItem. Handlers index it by GridD row index, so its
    ''' order must match the grid rows.
    ''' </summary>
    Dim Lista_Itens_Devolucao As New List(Of DevolucaoItemNFe)
    ''' <summary>
    ''' Options for the IdImposto combo column: generic return taxes for the note's UF, plus a blank
    ''' entry with Id 0.
    ''' </summary>
    Dim Lista_CFOP As New List(Of PProduto_Imposto)
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String
    ''' <summary>
    ''' Non-blank arguments overwrite the shared UtilNFe settings, and blank ones keep the values
    ''' already there. The read-only fields copy whatever UtilNFe holds afterwards, while the other
    ''' methods read UtilNFe directly.
    ''' </summary>
    Sub New(_NomeProjeto As String, _SistemaImplementado As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not String.IsNullOrWhiteSpace(_NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = _NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(_SistemaImplementado) Then
            UtilNFe.Gl_SistemaImplementado = _SistemaImplementado
        End If
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    Private Sub CmdBuscaXML_Click(sender As Object, e As EventArgs) Handles CmdBuscaXML.Click
        Try

            ' Only a numeric key starts a search; any other text leaves the form unchanged.
            If IsNumeric(ChaveAcesso.Text) Then
                LbVincular.Visible = False
                GridD.AutoGenerateColumns = False
                GridD.DataSource = Nothing
                GridD.Refresh()


                GridN.AutoGenerateColumns = False
                GridN.DataSource = Nothing
                GridN.Refresh()

                ' Clears earlier selections so that items from a previously searched note cannot
                ' reach GridD or the confirm step.
                Lista = New List(Of PDevolucaoNFe)
                Lista_Itens_Devolucao = New List(Of DevolucaoItemNFe)
                Dim Devolucao As New DevolucaoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
                Lista = Devolucao.Gera_Dados_Completo_Devolucao_NFe(ChaveAcesso.Text)
                If Lista.Count > 0 Then
                    NumeroNF.Text = Lista(0).NumeroNota
                    ' The key box is overwritten with the key returned by the lookup.
                    ChaveAcesso.Text = Lista(0).ChaveAcesso
                    Razao.Text = Lista(0).Nome
                    Fantasia.Text = Lista(0).Fantasia
                    ' The CNPJ box holds the masked text, and that masked text is what the link
                    ' and supplier lookups later receive.
                    CNPJ.Text = Util.Mascara_CNPJ(Lista(0).CNPJ)
                    IE.Text = Lista(0).IE
                    Rua.Text = Lista(0).Logradouro
                    Numero.Text = Lista(0).Numero
                    Complemento.Text = Lista(0).Complemento
                    Bairro.Text = Lista(0).Bairro
                    Cidade.Text = Lista(0).Municipio
                    UF.Text = Lista(0).UF
                    CEP.Text = Lista(0).CEP
                    Fone.Text = Lista(0).Fone


                    GridN.AutoGenerateColumns = False
                    GridN.DataSource = Lista(0).Itens
                    GridN.Refresh()
                    ' Runs after UF.Text is set, because the combo options depend on the note's
                    ' UF.
                    CarregaComboGrid()
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the generic return taxes for the UF (product 0) into Lista_CFOP and binds them to the
    ''' IdImposto combo column, showing CFOP and storing Id.
    ''' </summary>
    Private Sub CarregaComboGrid()
        Try
            Dim dc As New ADO.DAOProdutoBase(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Lista_CFOP = New List(Of PProduto_Imposto)
            Lista_CFOP = Busca_Impostos_Cadastros_E_CFOPs_De_Devolucao(0, UF.Text, True)
            Dim nProdutoImposto As New PProduto_Imposto
            nProdutoImposto.CFOP = ""
            nProdutoImposto.Id = 0
            ' Without this Id 0 entry, a row whose IdImposto is 0 would have no matching combo
            ' value.
            Lista_CFOP.Add(nProdutoImposto)
            IdImposto.DataSource = Lista_CFOP
            IdImposto.ValueMember = "Id"
            IdImposto.DisplayMember = "CFOP"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmGera_Itens_Devolucao_NFE_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Private Sub GridN_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridN.CellContentClick
        Try
            If GridN.Rows.Count = 0 Then Exit Sub
            ' Reacts only to the checkbox column and ignores the header row, whose index is -1.
            If e.ColumnIndex = GridN.Columns("OptSelecao").Index AndAlso e.RowIndex >= 0 Then
                ' Commits the pending checkbox edit so that Value reads the new check state rather
                ' than the previous one.
                GridN.CommitEdit(DataGridViewDataErrorContexts.Commit)
                Dim Lancar_Item As Boolean = Convert.ToBoolean(GridN.Rows(e.RowIndex).Cells("OptSelecao").Value)
                Verifica_Lancamento_De_Item(e.RowIndex, Lancar_Item)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Linha indexes both GridN and Lista(0).Itens, which relies on GridN being bound to that list
    ''' in the same order. Ticking adds the completed item; unticking removes it; GridD is then
    ''' rebound either way.
    ''' </summary>
    Private Sub Verifica_Lancamento_De_Item(Linha As Integer, Lancar As Boolean)
        Try
            If Lancar Then
                Dim ItemDevolucao As New DevolucaoItemNFe
                ItemDevolucao = Lista(0).Itens(Linha)
                ' Fills in the linked product, the note quantity and IPI, and the item's own CFOP
                ' list.
                ItemDevolucao = Completa_Lista_Com_Vinculacao_E_Impostos(ItemDevolucao)


                If ItemDevolucao.Lista_CFOP.Count > 0 Then
                    ' Starts empty so that an item with no default (Padrao) entry ends with a
                    ' blank CST_ICMS.
                    ItemDevolucao.CST_ICMS = ""
                    ' If several entries are marked Padrao, the last one wins for the copied tax
                    ' fields.
                    For Each Esp As PProduto_Imposto In ItemDevolucao.Lista_CFOP.FindAll(Function(p) p.Padrao)
                        ItemDevolucao.CST_ICMS = Esp.CST
                        ItemDevolucao.CST_PisCofins = Esp.CSTPisCofins
                        ItemDevolucao.Pis = Esp.AliquotaPis
                        ItemDevolucao.Cofins = Esp.AliquotaConfins
                        ItemDevolucao.IdImposto_Cadastrado = Esp.Id
                        ' Maps the default CFOP text to the matching Id in the combo list; the
                        ' first match is used, and IdImposto is left unchanged when nothing
                        ' matches.
                        For Each It In Lista_CFOP
                            If It.CFOP = Esp.CFOP Then
                                ItemDevolucao.IdImposto = It.Id
                                Exit For
                            End If

                        Next

                    Next
                End If

                Lista_Itens_Devolucao.Add(ItemDevolucao)
                ' Keeps GridD in note order whatever the click order; ticking item 3 and then item
                ' 1 gives the order 1, 3.
                Lista_Itens_Devolucao.Sort(Function(p1, p2) p1.NumeroItem.CompareTo(p2.NumeroItem))
            Else
                ' Removes an entry only when both NumeroItem and CodigoProduto match the GridN
                ' row.
                Lista_Itens_Devolucao.RemoveAll(Function(P) P.NumeroItem = Lista(0).Itens(Linha).NumeroItem And P.CodigoProduto = Lista(0).Itens(Linha).CodigoProduto)
            End If
            ' Clearing the source first forces a rebind, because assigning the same list instance
            ' again would not be seen as a change.
            GridD.DataSource = Nothing
            GridD.Refresh()
            GridD.AutoGenerateColumns = False
            GridD.DataSource = Lista_Itens_Devolucao
            ' The label is shown when any selected item has CodMercadoria 0, that is, no linked
            ' product was found.
            LbVincular.Visible = False
            For Each It In Lista_Itens_Devolucao
                If It.CodMercadoria = 0 Then
                    LbVincular.Visible = True
                    Exit For
                End If
            Next


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds a separate combo cell for each GridD row from that item's own Lista_CFOP and
    ''' preselects the first Padrao entry. It relies on row index equal to list index.
    ''' </summary>
    Private Sub Carrega_Impostos_Cadastrados()
        Try
            Dim ListaFinal As New List(Of PProduto_Imposto)

            ' Iterar por cada linha do grid para carregar as opções de CFOP
            For Each row As DataGridViewRow In GridD.Rows
                If Not row.IsNewRow Then
                    ListaFinal = New List(Of PProduto_Imposto)
                    ListaFinal.AddRange(Lista_Itens_Devolucao(row.Index).Lista_CFOP)
                    Dim cfopComboBox As New DataGridViewComboBoxCell()

                    cfopComboBox.DataSource = ListaFinal
                    cfopComboBox.DisplayMember = "CFOP"
                    cfopComboBox.ValueMember = "Id"
                    For Each It In ListaFinal
                        If It.Padrao Then
                            cfopComboBox.Value = It.Id
                            Exit For
                        End If
                    Next
                    row.Cells("CFOPImpostos") = cfopComboBox
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Looks up the product link by the note's product code and the CNPJ text. With a link, it
    ''' takes the first link's code and description and that product's taxes. With no link, it uses
    ''' 0, a blank description and the generic taxes. If an exception occurs, the partly filled item
    ''' is returned.
    ''' </summary>
    Private Function Completa_Lista_Com_Vinculacao_E_Impostos(List As DevolucaoItemNFe) As DevolucaoItemNFe
        Try
            Dim DAO As New ADO.DAOProdutoBase(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Dim lProdutoVinculado As New List(Of PProdutoVinculado)
            lProdutoVinculado = DAO.Lista_Vinculo(List.CodigoProduto, CNPJ.Text)
            List.Lista_CFOP = New List(Of PProduto_Imposto)
            ' Keeps the note's quantity and IPI so the IPI can be recomputed after the user edits
            ' values in GridD.
            List.QuantidadeNF = List.Quantidade
            List.ValorIPINF = List.ValorIPI
            List.Estado = UF.Text
            If lProdutoVinculado.Count > 0 Then
                List.CodMercadoria = lProdutoVinculado(0).CodMercadoria
                List.DescricaoMercadoria = lProdutoVinculado(0).Descricao
                List.Lista_CFOP = Busca_Impostos_Cadastros_E_CFOPs_De_Devolucao(List.CodMercadoria, UF.Text, True)
            Else
                List.CodMercadoria = 0
                List.DescricaoMercadoria = ""
                List.Lista_CFOP = Busca_Impostos_Cadastros_E_CFOPs_De_Devolucao(0, UF.Text, True)
            End If

        Catch ex As Exception

        End Try
        Return List
    End Function
    ''' <summary>
    ''' Product 0 queries the generic return taxes, and any other id queries that product's default
    ''' taxes. On failure an empty list is returned. The local Lista hides the form's Lista field.
    ''' </summary>
    Private Function Busca_Impostos_Cadastros_E_CFOPs_De_Devolucao(IdProduto As Integer, UF As String, Devolucao As Boolean) As List(Of PProduto_Imposto)
        Dim Lista As New List(Of PProduto_Imposto)
        Try
            Dim DAO As New ADO.AdoImpostos(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            If IdProduto = 0 Then
                Lista = DAO.Pesquisa_Imposto_Produto_NFe(IdProduto, UF, Devolucao)
            Else
                Lista = DAO.Pesquisa_Imposto_Padrao_Produto_NFe(IdProduto, UF, Devolucao)
            End If
        Catch ex As Exception

        End Try
        Return Lista
    End Function
    Private Sub GridD_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridD.CellContentClick

    End Sub

    ''' <summary>
    ''' After each rebind, pushes each item's IdImposto into the combo column. Rows whose IdImposto
    ''' is 0 keep the bound value, and row index must match list index.
    ''' </summary>
    Private Sub GridD_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles GridD.DataBindingComplete

        Try


            ' Iterar por cada linha do grid para carregar as opções de CFOP
            For Each row As DataGridViewRow In GridD.Rows
                If Not row.IsNewRow Then

                    Dim ListaFinal As New List(Of PProduto_Imposto)

                    If Lista_Itens_Devolucao(row.Index).IdImposto > 0 Then
                        row.Cells("IdImposto").Value = Lista_Itens_Devolucao(row.Index).IdImposto
                    End If
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Erro ao carregar CFOP: " & ex.Message)
        End Try
    End Sub

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        ' The caption shows a wait message during the save and is restored afterwards, whether or
        ' not the save steps succeed.
        Dim nCaption As String = Me.Text
        Me.Text = "Gerando Dados Nota Fiscal Eletrônica. Aguarde..."
        Try
            ' Each step runs only if the one before returned True. Any False stops the process and
            ' leaves the form open with its data intact.
            If Verifica_Integridade() Then
                If Salvar_Impostos() Then
                    If Salva_Fornecedor_Devolucao() Then
                        Dim xLista As New PDevolucaoNFe
                        xLista = Lista(0)
                        ' The header's original items are replaced by the selected items only.
                        xLista.Itens = New List(Of DevolucaoItemNFe)
                        For Each I In Lista_Itens_Devolucao
                            ' IdImposto becomes the record Id returned when the tax was saved, so
                            ' the receiver sees saved tax ids rather than combo ids.
                            I.IdImposto = I.IdImposto_Cadastrado
                        Next

                        xLista.Itens.AddRange(Lista_Itens_Devolucao)
                        RaiseEvent Event_Lista_Itens_Devolucao(xLista)
                        Close()
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
        Me.Text = nCaption
    End Sub
    ''' <summary>
    ''' For each selected item, takes the CFOP from its GridD row and saves the tax, storing the
    ''' returned Id in IdImposto_Cadastrado. The first exception shows a message and returns False,
    ''' and items saved before it stay saved.
    ''' </summary>
    Private Function Salvar_Impostos() As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim DAO As New ADO.AdoImpostos(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            For Each I In Lista_Itens_Devolucao
                For K = 0 To GridD.Rows.Count - 1
                    If GridD.Rows(K).Cells(0).Value = I.NumeroItem Then
                        ' CFOP gets the code column 11 shows, not the combo Id. Mono's combo cell
                        ' formats the Id itself, so the Id is looked up in the combo's list. Rows
                        ' are matched by NumeroItem in column 0.
                        Dim Escolhido = Lista_CFOP.Find(Function(p) CStr(p.Id) = CStr(GridD.Rows(K).Cells(11).Value))
                        I.CFOP = If(Escolhido IsNot Nothing, Escolhido.CFOP, GridD.Rows(K).Cells(11).FormattedValue.ToString)

                        Exit For
                    End If
                Next
                ' Runs even when no row matched; in that case the item keeps its previous CFOP.
                I.IdImposto_Cadastrado = DAO.Grava_Imposto_Produto_NFe(I)
            Next
            Retorno = True
        Catch ex As Exception
            MessageBox.Show("Erro ao gravar impostos: " & ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns True for an empty selection. The first item with an empty CST_PisCofins shows a
    ''' message and returns False.
    ''' </summary>
    Private Function Verifica_Integridade() As Boolean
        Dim Retorno As Boolean = True
        Try
            For Each I In Lista_Itens_Devolucao
                If I.CST_PisCofins.Length = 0 Then
                    MsgBox("Verifique o CST de PIS/Cofins dos Itens.", MsgBoxStyle.Information, "Atenção")
                    Retorno = False
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Looks up the supplier by the CNPJ text, where 0 means not found. When none exists, a new
    ''' supplier is created from the form fields and the note's CodMunicipio. The result is True
    ''' only when the final Id is above 0.
    ''' </summary>
    Private Function Salva_Fornecedor_Devolucao() As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim Dao As New ADO.DAOFornecedorNFE(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Lista(0).IdFornecedor = Dao.Pesquisa_Fornecedor_CNPJ(CNPJ.Text)
            If Lista(0).IdFornecedor = 0 Then
                Dim NFornecedor As New Cliente
                NFornecedor.Nome = Razao.Text.Trim
                NFornecedor.Fantasia = Fantasia.Text
                NFornecedor.CNPJ = CNPJ.Text
                NFornecedor.InscricaoEstadual = IE.Text
                NFornecedor.Endereco = Rua.Text
                NFornecedor.Numero = Numero.Text
                NFornecedor.Complemento = Complemento.Text
                NFornecedor.Bairro = Bairro.Text
                NFornecedor.Cidade = Cidade.Text
                NFornecedor.Estado = UF.Text

                NFornecedor.CEP = CEP.Text
                NFornecedor.Fone1 = Fone.Text
                NFornecedor.CodCidade = Lista(0).CodMunicipio
                Lista(0).IdFornecedor = Dao.Incluir_Fornecedor_NFe(NFornecedor)
            End If
            If Lista(0).IdFornecedor > 0 Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Column 6 (unit value) recalculates the row, column 3 (product code) reloads the product
    ''' description and tax options, and column 11 stores the chosen tax id.
    ''' </summary>
    Private Sub GridD_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GridD.CellEndEdit
        Try

            Dim Linha As Integer = e.RowIndex
            Dim Coluna As Integer = e.ColumnIndex
            If Coluna = 6 Then
                Dim Valor_Unitario As Decimal = GridD.Rows(Linha).Cells(Coluna).Value
                Dim Quant As Decimal = GridD.Rows(Linha).Cells(7).Value
                ' Example: unit 10 and quantity 3 give a total of 30. With a column 14 reduction
                ' of 20, the base is 24. With a column 16 rate of 18, the ICMS is 4.32.
                Dim Valor_Toal As Decimal = Math.Round(Valor_Unitario * Quant, 2)
                GridD.Rows(Linha).Cells(8).Value = Valor_Toal

                Dim pRedBC As Decimal = GridD.Rows(Linha).Cells(14).Value

                Dim ValorBaseIcms As Decimal = 0
                If pRedBC > 0 Then
                    ValorBaseIcms = Math.Round(Valor_Toal - (Valor_Toal * pRedBC / 100), 2)
                Else
                    ValorBaseIcms = Valor_Toal

                End If

                GridD.Rows(Linha).Cells(15).Value = ValorBaseIcms
                Dim AliquotaIcms As Decimal = GridD.Rows(Linha).Cells(16).Value
                Dim ValorIcms As Decimal = 0
                ' With a zero rate, column 17 keeps its previous value, and 0 is used in the ST
                ' calculation.
                If AliquotaIcms > 0 Then
                    ValorIcms = Math.Round(ValorBaseIcms * AliquotaIcms / 100, 2)
                    GridD.Rows(Linha).Cells(17).Value = ValorIcms
                End If

                Dim ValorIPINF As Decimal = Lista_Itens_Devolucao(Linha).ValorIPINF
                If ValorIPINF > 0 Then
                    ValorIPINF = Math.Round((Lista_Itens_Devolucao(Linha).ValorIPINF / Lista_Itens_Devolucao(Linha).QuantidadeNF) * Valor_Unitario, 2)
                    GridD.Rows(Linha).Cells(23).Value = ValorIPINF
                End If

                Dim Aliquota_ICMS_St As Decimal = GridD.Rows(Linha).Cells(21).Value
                ' Continuing the example: MVA 40 raises the base to 24 + 9.60 = 33.60. An ST rate
                ' of 18 gives 6.048 - 4.32 = 1.728, which rounds to 1.73.
                If Aliquota_ICMS_St > 0 Then
                    Dim ValorBase_Icms_st As Decimal = ValorBaseIcms
                    Dim pMVA As Decimal = GridD.Rows(Linha).Cells(20).Value
                    ValorBase_Icms_st += Math.Round(ValorBase_Icms_st * (pMVA / 100), 2)
                    GridD.Rows(Linha).Cells(19).Value = Math.Round(ValorBase_Icms_st, 2)
                    Dim Valor_Icms_st As Decimal = Math.Round(ValorBase_Icms_st * (Aliquota_ICMS_St / 100) - ValorIcms, 2)

                    GridD.Rows(Linha).Cells(22).Value = Valor_Icms_st

                End If
            End If

            If Coluna = 3 Then
                Dim ID_PRODUTO As Integer = GridD.Rows(Linha).Cells(Coluna).Value
                Dim DAO As New ADO.DAOProdutoBase(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
                Dim lProdutoVinculado As New List(Of PProdutoVinculado)
                ' An unknown code resets the cell to 0 and clears the description; both known and
                ' unknown codes replace the item's CFOP list.
                lProdutoVinculado = DAO.Lista_Produto_Nfe(ID_PRODUTO)
                Lista_Itens_Devolucao(Linha).Lista_CFOP = New List(Of PProduto_Imposto)
                If lProdutoVinculado.Count > 0 Then

                    Lista_Itens_Devolucao(Linha).Lista_CFOP = Busca_Impostos_Cadastros_E_CFOPs_De_Devolucao(ID_PRODUTO, UF.Text, True)
                    GridD.Rows(Linha).Cells(Coluna + 1).Value = lProdutoVinculado(0).Descricao
                Else
                    MsgBox("Código não encontrado.", MsgBoxStyle.Information, "Atenção")
                    GridD.Rows(Linha).Cells(Coluna).Value = 0
                    GridD.Rows(Linha).Cells(Coluna + 1).Value = ""
                    Lista_Itens_Devolucao(Linha).Lista_CFOP = Busca_Impostos_Cadastros_E_CFOPs_De_Devolucao(0, UF.Text, True)
                End If
            End If
            If Coluna = 11 Then

                ' Copies the combo choice into the item so that DataBindingComplete restores it
                ' after the next rebind.
                Lista_Itens_Devolucao(Linha).IdImposto = GridD.Rows(Linha).Cells("IdImposto").Value

            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets every GridN checkbox to the state of OptTodos. Only rows whose state changes are added
    ''' or removed, so no item is added twice. The caption shows a wait text during the loop and is
    ''' restored in Finally.
    ''' </summary>
    Private Sub OptTodos_CheckedChanged(sender As Object, e As EventArgs) Handles OptTodos.CheckedChanged
        Dim TextoOriginal As String = OptTodos.Text
        Try
            OptTodos.Text = "Aguarde..."
            OptTodos.Refresh()
            For Each myrow As DataGridViewRow In GridN.Rows
                If Not myrow.IsNewRow AndAlso Convert.ToBoolean(myrow.Cells("OptSelecao").Value) <> OptTodos.Checked Then
                    myrow.Cells("OptSelecao").Value = OptTodos.Checked
                    Verifica_Lancamento_De_Item(myrow.Index, OptTodos.Checked)

                End If
            Next
        Catch ex As Exception

        Finally
            OptTodos.Text = TextoOriginal
        End Try
    End Sub

    Private Sub GridD_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GridD.CellValueChanged


    End Sub
End Class
