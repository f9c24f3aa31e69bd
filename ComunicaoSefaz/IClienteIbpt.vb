''' <summary>
''' Consulta de um NCM no IBPT (implementação: <see cref="ClienteIbpt"/>).
''' </summary>
Public Interface IClienteIbpt
    Function Consultar(ncm As String, uf As String) As RespostaIbpt
End Interface
