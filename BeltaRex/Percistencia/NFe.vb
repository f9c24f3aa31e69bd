Namespace Percistencia
''' <summary>
''' Classe representando uma Nota Fiscal Eletrônica (NFe)
''' </summary>
''' <remarks>
''' Armazena informações da NFe incluindo identificadores, data de emissão,
''' chave de acesso, valores monetários, dados do cliente e localização.
''' </remarks>
Public Class NFe
    Public Property Id As Integer
    Public Property NumeroNF As Integer
    Public Property Emissao As DateTime
    Public Property ChaveAcesso As String
    Public Property CodCliente As Integer
    ''' <summary>
    ''' Decimal keeps currency amounts exact in base ten.
    ''' </summary>
    Public Property ValorTotal As Decimal
    Public Property NomeCliente As String
    Public Property Cidade As String
    Public Property UF As String
    ''' <summary>
    ''' IBGE codes are held as strings, so any leading zeros are kept.
    ''' </summary>
    Public Property IBGE_Cidade As String
    Public Property IBGE_Estado As String
End Class
End Namespace
