''' <summary>
''' Holds one record with customer, issue date as text and a Decimal value; Baixado and Codvendedor
''' are public fields, not properties.
''' </summary>
Public Class Vales
    Public Property Codigo() As Integer
    Public Property Numero() As String
    Public Property CodCliente() As String
    Public Property NomeCliente() As String
    Public Property Emissao() As String
    Public Property Valor() As Decimal
    Public Baixado As Boolean
    Public Codvendedor As String ' vendedor desta venda.
End Class
