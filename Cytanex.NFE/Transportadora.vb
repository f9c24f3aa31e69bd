''' <summary>
''' A carrier (tbltransportadora), as ITransportadora reads and writes it.
''' </summary>
Public Class Transportadora
    Public Property Codigo As Long
    Public Property Nome As String
    Public Property CNPJ As String
    Public Property CPF As String
    Public Property InscricaoEstaduas As String
    Public Property Endereco As String
    Public Property Numero As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property Estado As String
    Public Property CEP As String
End Class
