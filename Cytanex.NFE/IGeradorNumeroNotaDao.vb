''' <summary>
''' What GeradorNumeroNotaService reads to pick the next NF-e number; the same three members
''' DAONotaFiscal and the INotaFiscal editions of BeltaRex offer.
''' </summary>
Public Interface IGeradorNumeroNotaDao

    Function Busca_Numero_Atual_Nfe(ByVal Contigencia As Boolean) As String

    Function ObtemUltimoNumeroNfeLancado(ByVal modelo As String, ByVal Contigencia As Boolean, ByVal Serie As String) As Integer

    Function Pesquisa_NumeroNF(ByVal NumeroNota As Long, ByVal finalidade As String, ByVal Serie As String, ByVal Modelo As String) As List(Of BeltaRex.Percistencia.NotaFiscal)

End Interface
