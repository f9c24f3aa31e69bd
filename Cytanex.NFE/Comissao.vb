''' <summary>
''' One commission line of a sold item, as the IComissao editions list it.
''' </summary>
Public Class Comissao
    Public Property Codigo As Long
    Public Property Cliente As Long
    Public Property NomeCliente As String = ""
    Public Property DataVenda As Date
    Public Property NF As String = ""
    Public Property Produto As Long
    Public Property NomeProduto As String = ""
    Public Property Quantidade As Single
    Public Property ValorUnitario As Single
    Public Property ValorTotal As Single
    Public Property Percentual As Single
    Public Property ValorComissao As Double
    Public Property VENDEDOR As String = ""
    Public Property ItemBaixo As Boolean
    Public Property Pago As Boolean
End Class
