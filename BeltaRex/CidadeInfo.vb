''' <summary>
''' Data holder with three auto-properties: ddd as Integer, ibge and nome as text.
''' </summary>
Public Class CidadeInfo
    Public Property ddd As Integer
    Public Property ibge As String
    Public Property nome As String
End Class
