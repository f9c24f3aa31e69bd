' Handles editing on the per-product ICMS form: deleting the loaded rule, clearing the form for a
' new one, copying a grid row back into the inputs, and turning IPI fields on or off from the
' chosen situation code and calculation type. A double-click on the grid fills every field and
' sets TxtCodigo. The delete handler depends on TxtCodigo to know which record to remove. After a
' delete, the grid is reloaded for the product in TxtCodProduto.
Imports BeltaRex

Partial Public Class FrmCadastroIcmsProduto
    Inherits System.Windows.Forms.Form

    Private Sub CmdExcluir_Click_1(sender As Object, e As EventArgs) Handles CmdExcluir.Click
        ' An empty TxtCodigo means no row has been loaded by double-click, so nothing is deleted
        ' and the form is cleared instead.
        If TxtCodigo.Text.Length = 0 Then
            MsgBox("Selecione um registro para a exclusão", MsgBoxStyle.Information, "Aviso")
            Limpa()
            Exit Sub
        End If
        If MsgBox("Confirma a Exclusão deste Registro?", MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.No Then
            Exit Sub
        End If
        If Dao_Produto.Exclui_ICMS_Produto(TxtCodigo.Text) Then
            ' Reloads the grid filtered only by product, with blank or zero for the other filters,
            ' so the removed row disappears; Val turns a non-numeric product code into 0.
            Item.DataSource = Dao_Produto.Lista_IcmsProduto(Val(TxtCodProduto.Text), "", 0, "", "", "")
            MsgBox("Registro Excluido com sucesso!", MsgBoxStyle.Information, "Aviso")
        End If

    End Sub
    Private Sub CmdNovo_Click_1(sender As Object, e As EventArgs) Handles CmdNovo.Click
        Mantem.Checked = False
        Limpa()
    End Sub

    Private Sub Item_DoubleClick(sender As Object, e As EventArgs) Handles Item.DoubleClick
        Dim Nlinha As Short
        ' There is no current cell when the grid is empty or nothing is selected, so there is no
        ' row to read.
        If Item.CurrentCell Is Nothing Then Exit Sub
        Nlinha = Item.CurrentCell.RowIndex
        AliquotaInternaDestino.Text = Item.Rows(Nlinha).Cells("TAliquotaInternaDestino").Value
        TxtAliquotaICMS.Text = Item.Rows(Nlinha).Cells("Aliquota").Value
        TxtAliquotaIcmsST.Text = Item.Rows(Nlinha).Cells("AliquotaST").Value
        TxtCFOP.Text = Item.Rows(Nlinha).Cells("CFOP").Value
        TxtCodigo.Text = Item.Rows(Nlinha).Cells("Codigo").Value


        ' The raw stored code is the fallback shown when no combo item matches it.
        Dim cstvalues As String = Item.Rows(Nlinha).Cells("TipoTrib").Value
        Dim cstfind As String
        For Ifind As Integer = 0 To TxtCST.Items.Count - 1

            Dim Tamanho = Item.Rows(Nlinha).Cells("TipoTrib").Value.ToString.Length

            ' Each item is uppercased and stripped of "ICMS" and spaces, then cut to the stored
            ' code's length; for example, item "ICMS 00 - Tributada" becomes "00-TRIBUTADA", and
            ' with stored "00" the prefix "00" matches, so the full item text is shown.
            cstfind = Microsoft.VisualBasic.Left(TxtCST.Items(Ifind).ToString.ToUpper.Replace("ICMS", "").Replace(" ", ""), Tamanho)

            If Item.Rows(Nlinha).Cells("TipoTrib").Value = cstfind Then
                cstvalues = TxtCST.Items(Ifind).ToString
                Exit For
            End If
        Next

        TxtCST.Text = cstvalues

        TxtEstado.Text = Item.Rows(Nlinha).Cells("Estado").Value
        TxtMargemValorAgregadoST.Text = Item.Rows(Nlinha).Cells("PercentualMargemvalorAgregadoIcmsSubstituicao").Value
        TxtOrigem.Text = Item.Rows(Nlinha).Cells("Origem").Value
        TxtReducaoBaseCalculo.Text = Item.Rows(Nlinha).Cells("PercRed").Value
        TxtReducaoBaseCalculoST.Text = Item.Rows(Nlinha).Cells("PercReducaoSt").Value
        TxtInformacoes.Text = Item.Rows(Nlinha).Cells("InformacaoComplementar").Value
        TxtAliquotaConsumidor.Text = Item.Rows(Nlinha).Cells("AliquotaConsumidorFinal").Value
        AliquotaConfins.Text = Item.Rows(Nlinha).Cells("Aliquota_Confins").Value
        AliquotaConfinsST.Text = Item.Rows(Nlinha).Cells("Aliquota_Confinsst").Value
        AliquotaPIS.Text = Item.Rows(Nlinha).Cells("Aliquota_Pis").Value
        AliquotaPISST.Text = Item.Rows(Nlinha).Cells("Aliquota_PisSt").Value
        CbConfins.Text = Item.Rows(Nlinha).Cells("Situacao_Confins").Value
        CbPIS.Text = Item.Rows(Nlinha).Cells("Situacao_pis").Value
        ModalidadeST.Text = Item.Rows(Nlinha).Cells("TXTModalidadeST").Value
        TxtAliquotaIcmsST.Text = Item.Rows(Nlinha).Cells("AliquotaST").Value
        ' The cell value is converted implicitly to Boolean, so a null or non-boolean value here
        ' would raise an error.
        Padrao.Checked = Item.Rows(Nlinha).Cells("CHPadrao").Value
        AliquotaIPI.Text = Item.Rows(Nlinha).Cells("perIPI").Value
        SituacaoTributariaIPI.Text = Item.Rows(Nlinha).Cells("StIPI").Value
        ClasseEnquadramentoIPI.Text = Item.Rows(Nlinha).Cells("ClEnq").Value
        CodigoEnquadramentoIPI.Text = Item.Rows(Nlinha).Cells("CodENQ").Value
        CnpjPRodutorIPI.Text = Item.Rows(Nlinha).Cells("CNPJ_Produtor").Value
        CodigoSeloControle.Text = Item.Rows(Nlinha).Cells("CodSelo").Value
        QuantidadeSeloControle.Text = Item.Rows(Nlinha).Cells("QTDSelo").Value
        CboTipoCalculo.Text = Item.Rows(Nlinha).Cells("TCalculo").Value
        ValorPorUnidade.Text = Item.Rows(Nlinha).Cells("Vun").Value
        CboOrigem.Text = Item.Rows(Nlinha).Cells("OrigemdoProduto").Value
        ModalidadeBcST.Text = Item.Rows(Nlinha).Cells("ModadidadeIcmsSUBS").Value
        DescricaoCFOP.Text = Item.Rows(Nlinha).Cells("TDescricaoCFOP").Value
        pFCPUFDest.Text = Item.Rows(Nlinha).Cells("TpFCPUFDest").Value
        pICMSInter.Text = Item.Rows(Nlinha).Cells("TpICMSInter").Value
        MotivoDesoneracao.Text = Item.Rows(Nlinha).Cells("TxtMotivoDesoneracao").Value
        IcmsDesoneracao.Text = Item.Rows(Nlinha).Cells("TxtIcmsDesoneracao").Value

        ' Deletion becomes possible only once a record code has been loaded.
        CmdExcluir.Enabled = True

    End Sub

    Private Sub SituacaoTributariaIPI_LostFocus(sender As Object, e As EventArgs)

        Try
            ' Only the text before the first hyphen is used; for example, "IPI 50 - Saida" gives
            ' "IPI 50 ", which cleans to "50".
            Dim resultSplit As String() = SituacaoTributariaIPI.Text.Split("-")
            If resultSplit.Length > 0 Then
                Dim CodigoSituacao As String = resultSplit(0)
                CodigoSituacao = CodigoSituacao.Replace("IPI", "").Replace(" ", "")

                ' Codes 0, 49, 50 and 99 unlock the calculation type, and any other code locks it
                ' and both value fields. Text that CLng cannot parse throws, and the empty Catch
                ' leaves the enabled states unchanged. The unlocking branch does not re-enable the
                ' rate or per-unit fields; the calculation-type handlers decide those.
                If CLng(CodigoSituacao) = 0 Or CLng(CodigoSituacao) = 99 Or ' Se Entrada  tributada  Or situacao com debito
                                       CLng(CodigoSituacao) = 49 Or CLng(CodigoSituacao) = 50 Then
                    CboTipoCalculo.Enabled = True
                Else
                    CboTipoCalculo.Enabled = False
                    AliquotaIPI.Enabled = False
                    ValorPorUnidade.Enabled = False
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SituacaoTributariaIPI_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub CboTipoCalculo_LostFocus(sender As Object, e As EventArgs)

        ' Only the exact text "Percentual" enables the rate; any other text, including empty,
        ' enables the per-unit value instead.
        If CboTipoCalculo.Text = "Percentual" Then
            AliquotaIPI.Enabled = True
            ValorPorUnidade.Enabled = False
        Else
            AliquotaIPI.Enabled = False
            ValorPorUnidade.Enabled = True
        End If

    End Sub

    Private Sub CboTipoCalculo_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' Repeats the LostFocus logic so the fields switch as soon as a type is picked, not only
        ' when focus leaves.
        If CboTipoCalculo.Text = "Percentual" Then
            AliquotaIPI.Enabled = True
            ValorPorUnidade.Enabled = False
        Else
            AliquotaIPI.Enabled = False
            ValorPorUnidade.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Both clicking and changing the selection recompute which fields are enabled through
    ''' HabilitaCampos.
    ''' </summary>
    Private Sub TxtCST_Click(sender As Object, e As EventArgs)

        HabilitaCampos()

    End Sub

    Private Sub TxtCST_SelectedIndexChanged(sender As Object, e As EventArgs)

        HabilitaCampos()

    End Sub

End Class
