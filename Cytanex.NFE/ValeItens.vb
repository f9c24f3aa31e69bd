''' <summary>
''' Holds one item row; the four Decimal amounts are public fields rather than properties.
''' </summary>
Public Class ValeItens
    Public Property Numero As String
    Public Property CodProduto As Integer
    Public Property Nomeproduto As String
    Public Quantidade, Com, Unitario, Total As Decimal



End Class
