''' <summary>
''' Looks up cities by Id, with state and city name filters defaulting to empty strings.
''' </summary>
Public Interface ICidades
    Function Pesquisa_Cidades(ByVal Id As Integer, Optional ByVal Estado As String = "", Optional ByVal Cidade As String = "") As List(Of Percistencia.Cidade)

End Interface
