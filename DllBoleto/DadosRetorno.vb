''' <summary>
''' Holds one record as plain auto-implemented properties with no logic, and the Serializable
''' attribute lets .NET serializers persist or transfer instances.
''' </summary>
<Serializable>
Public Class DadosRetorno
    Public Property Documento As String
    Public Property IDConta As String
    Public Property NossoNumero As String
    Public Property CodOcorrencia As String
    Public Property DecricaoOcorrencia As String
    Public Property DataOcorrencia As String
    ''' <summary>
    ''' Vencimento is a typed Date, while DataOcorrencia and DataCredito stay as unparsed strings.
    ''' </summary>
    Public Property Vencimento As Date
    ''' <summary>
    ''' Amounts are Double, so they carry binary floating-point rounding.
    ''' </summary>
    Public Property Valor As Double
    Public Property TarifaCobranca As Double
    Public Property ValorIOF As Double
    Public Property ValorAbatimento As Double
    Public Property ValorDecontos As Double
    Public Property ValorPrincipal As Double
    Public Property ValorJurosMora As Double
    Public Property ValorOutrosCreditos As Double
    Public Property DataCredito As String
    Public Property NomeCliente As String

End Class
