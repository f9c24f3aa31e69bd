''' <summary>
''' One card operator (tables OperadoraCartao and Operadora).
''' </summary>
Public Class POperadora
    ''' <summary>
    ''' Codigo is the only numeric field. Every other property, CNPJ, CEP and IE included, is a
    ''' String, so leading zeros and punctuation stay as given.
    ''' </summary>
    Public Property Codigo As Integer
    Public Property Nome As String
    Public Property CNPJ As String
    Public Property CEP As String
    Public Property Cidade As String
    Public Property Estado As String
    Public Property Endereco As String
    Public Property Numero As String
    Public Property Complemento As String
    Public Property Bairro As String
    Public Property Fone As String
    Public Property IE As String
End Class
