''' <summary>
''' O GET do cliente IBPT (implementação: <see cref="TransporteIbptHttp"/>).
''' status recebe o código HTTP, ou 0 sem resposta.
''' </summary>
Public Interface ITransporteIbpt
    Function Obter(url As String, ByRef status As Integer) As String
End Interface
