''' <summary>
''' Consulta do imposto cadastrado para um produto, usada na validação fiscal da nota
''' (implementação no desktop: ConsultaImpostoBanco).
''' </summary>
Public Interface IConsultaImposto
    Function Buscar(codigoImposto As Long, produtoId As Long, uf As String, cfop As String) As ImpostoCadastrado
    Function CadastradosDoProduto(produtoId As Long) As List(Of String)
End Interface
