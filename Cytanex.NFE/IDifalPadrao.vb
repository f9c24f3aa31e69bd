Imports BeltaRex

''' <summary>
''' DIFAL defaults per UF as Cytanex.NFE reads and writes them (DifalPadraoFenravanAccess,
''' DifalPadraoFenravanAccessDapper). BeltaRex.IDifalPadrao is the repository interface of 008.
''' </summary>
Public Interface IDifalPadrao

    Property Erro As String

    Function Lista() As DataSet

    Function InserirDifal(ByVal item As DifalPadrao) As Integer

    Function Alterar(ByVal item As DifalPadrao) As Integer

End Interface
