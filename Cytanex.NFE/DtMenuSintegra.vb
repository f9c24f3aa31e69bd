''' <summary>
''' Typed data set behind the FrmSintegra summary grid: table Menu, one row per CFOP with its
''' total and ICMS (columns in the order FrmSintegra adds them).
''' </summary>
Public Class DtMenuSintegra
    Inherits DataSet

    Public Sub New()
        DataSetName = "DtMenuSintegra"
        Dim Menu As New DataTable("Menu")
        Menu.Columns.Add("Tipo", GetType(String))
        Menu.Columns.Add("CFOP", GetType(String))
        Menu.Columns.Add("Valor", GetType(Decimal))
        Menu.Columns.Add("ICMS", GetType(Decimal))
        Tables.Add(Menu)
    End Sub

End Class
