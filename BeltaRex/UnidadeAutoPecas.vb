''' <summary>
''' Both methods have empty bodies, so each returns Nothing, the default for a List, whatever the
''' input.
''' </summary>
Public Class UnidadeAutoPecas
    Implements IUnidade

    ''' <summary>
    ''' Pesquisa a unidade com base em seu código
    ''' </summary>
    ''' <param name="Codigo"></param>
    ''' <returns>List(Of Unidade)</returns>
    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo

    End Function

    ''' <summary>
    ''' retona todas as Unidades do Sistema
    ''' </summary>
    ''' <returns>List(Of Unidade)</returns>
    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos

    End Function

End Class
