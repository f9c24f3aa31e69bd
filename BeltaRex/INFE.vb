' Searches NFe records by number, by a date range given as strings, and by customer.
Imports BeltaRex.Percistencia

Public Interface INFe


    Function Pesquisa_NFe(ByVal NumeroNF As Integer, ByVal DataI As String, ByVal DataF As String, ByVal Cliente As String) As List(Of NFe)


End Interface
