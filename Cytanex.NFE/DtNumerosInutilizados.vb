''' <summary>
''' Typed data set of the invalidated-numbers report (CrysNumerosInutilizados): table
''' Inutilizados, with the 7 columns in the order FrmRelNumerosInutilizados fills them.
''' </summary>
Public Class DtNumerosInutilizados
    Inherits DataSet

    Public Sub New()
        DataSetName = "DtNumerosInutilizados"
        Dim Tab As New DataTable("Inutilizados")
        Tab.Columns.Add("Codigo", GetType(Long))
        Tab.Columns.Add("Inicio", GetType(String))
        Tab.Columns.Add("Final", GetType(String))
        Tab.Columns.Add("Data", GetType(Date))
        Tab.Columns.Add("Protocolo", GetType(String))
        Tab.Columns.Add("Justificativa", GetType(String))
        Tab.Columns.Add("RespostaSefaz", GetType(String))
        Tables.Add(Tab)
    End Sub

End Class
