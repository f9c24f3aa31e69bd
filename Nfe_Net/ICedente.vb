''' <summary>
''' Declares the contract for a DllBoleto.PCedente store: listing by ID and Banco, altering and
''' including records, and updating remittance number and file location by code.
''' </summary>
Public Interface ICedente
    Function Lista(ID As Long, Banco As String) As List(Of DllBoleto.PCedente)
    Function Alterar(LcCedente As DllBoleto.PCedente) As Boolean
    Function Incluir(LcCedente As DllBoleto.PCedente) As Boolean
    Function AtualizaNumeroRemessa(LcCodigo As Integer) As Boolean
    Function AtualizaLocal_ArquivoRemessa(LcCodigo As Integer, Local As String) As Boolean
End Interface
