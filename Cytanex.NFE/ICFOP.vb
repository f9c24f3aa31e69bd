''' <summary>
''' CFOP lookup of each edition (CFOPAutoPecas, CFOPFenravan, ... and their Dapper twins).
''' </summary>
Public Interface ICFOP

    Function PesquisaCFOP(ByVal LcCFOP As String) As List(Of CFOP)

End Interface
