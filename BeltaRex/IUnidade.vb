' Lists every Unidade, or those matching a String code.
Imports BeltaRex.Percistencia

Public Interface IUnidade


    Function PesquisaUnidade_Todos() As List(Of Unidade)

    Function PesquisaUnidade_Codigo(ByVal Codigo As String) As List(Of Unidade)

End Interface
