Namespace Percistencia
''' <summary>
''' Carrier, vehicle and volumes of an NF-e as the XML writers read them (group X).
''' </summary>
Public Class DadosTransporte
    Public Property Modalidade As String
    Public Property Nome As String
    Public Property CNPJ As String
    Public Property IE As String
    Public Property Endereco As String
    Public Property Cidade As String
    Public Property Estado As String
    Public Property Veiculo As DadosVeiculo
    Public Property Volume As DadosVolume
End Class
End Namespace
