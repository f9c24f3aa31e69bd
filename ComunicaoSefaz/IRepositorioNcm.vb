Imports BeltaRex

''' <summary>
''' Onde o atualizador do IBPT lê os NCM dos produtos e grava as alíquotas
''' (implementação: <see cref="RepositorioNcmBanco"/>).
''' </summary>
Public Interface IRepositorioNcm
    Function NcmsDosProdutos() As List(Of String)
    Function GravarLote(linhas As List(Of LinhaNcm), ByRef erro As String) As Integer
End Interface
