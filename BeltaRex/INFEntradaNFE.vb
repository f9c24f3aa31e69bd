' Returns the CabecalhoNFe rows for one entry note number as a list.
Imports BeltaRex.Percistencia
Public Interface INFEntradaNFE


    Function Retorna_ChaveAcesso_NFEntrada(ByVal NumeroNF As Integer) As List(Of CabecalhoNFe)

End Interface
