''' <summary>
''' Typed data set of the commission report (CrysRElComissaoSintetico): table RelComissao, with
''' the 15 columns in the order FrmRelComissao fills them.
''' </summary>
Public Class DsRelComissao
    Inherits DataSet

    Public Sub New()
        DataSetName = "DsRelComissao"
        Dim Rel As New DataTable("RelComissao")
        Rel.Columns.Add("NF", GetType(String))
        Rel.Columns.Add("DataVenda", GetType(Date))
        Rel.Columns.Add("NomeCliente", GetType(String))
        ' Money and quantity columns are Double, not Decimal.
        Rel.Columns.Add("ValorTotal", GetType(Double))
        Rel.Columns.Add("ValorComissao", GetType(Double))
        Rel.Columns.Add("Produto", GetType(String))
        Rel.Columns.Add("NomeProduto", GetType(String))
        ' DataBaixo is typed String, unlike DataVenda, so a date put here is kept as text.
        Rel.Columns.Add("DataBaixo", GetType(String))
        Rel.Columns.Add("Quantidade", GetType(Double))
        Rel.Columns.Add("ValorUnitario", GetType(Double))
        Rel.Columns.Add("ValorTotalItem", GetType(Double))
        ' ItemBaixo and Baixado are Boolean, so a row takes True, False or DBNull here.
        Rel.Columns.Add("ItemBaixo", GetType(Boolean))
        Rel.Columns.Add("Baixado", GetType(Boolean))
        Rel.Columns.Add("Percentual", GetType(Double))
        Rel.Columns.Add("Vendedor", GetType(String))
        ' The table joins the set only after all its columns exist, so it is complete when the
        ' constructor returns.
        Tables.Add(Rel)
    End Sub

End Class
