''' <summary>
''' Invalidated NF-e number ranges of each edition (Inutilizados*, InutilizacaoAutoPecas,
''' NumerosInutilizadosFenravanDapper).
''' </summary>
Public Interface Inumerosinutilizados

    Property NomeProjeto As String

    Sub InciciaAcessoBase()

    Function Grava_Inutilizacao(ByVal DadosInutilizacao As numerosinutilizados) As Boolean

    Function Pesquisa_Inutilizacao(Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of numerosinutilizados)

End Interface
