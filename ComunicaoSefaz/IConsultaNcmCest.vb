''' <summary>
''' Consulta das tabelas de NCM e CEST usada na validação fiscal da nota
''' (implementação: <see cref="ConsultaNcmCestBanco"/>).
''' </summary>
Public Interface IConsultaNcmCest
    Function ExisteNcm(ByVal ncm As String) As Boolean
    Function VigenciaFimNcm(ByVal ncm As String) As Date?
    Function CestsDoNcm(ByVal ncm As String) As List(Of String)
End Interface
