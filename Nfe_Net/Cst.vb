''' <summary>
''' Plain data holder that pairs an integer code with a name, CST text and description.
''' </summary>
Public Class Cst
    Public Property Codigo As Integer
    Public Property Nome As String
    Public Property CST As String
    Public Property Descricao As String
End Class
