Imports System.Collections.Generic

''' <summary>
''' Every member hands CSTNovoRegime items to FabricaNovoCST.CriaNovoCST and returns its result.
''' This class keeps no state.
''' </summary>
Public Class AdoNovoCFOP

    Public Event ErroOcorrido(ByVal Descricao As String)

    ''' <summary>
    ''' Exceptions thrown by the factory object are not caught here, so they reach the caller;
    ''' DAOConfiguracoes.BuscaConfiguracoesEmail logs them instead.
    ''' </summary>
    Public Function ObterTodos() As IEnumerable(Of CSTNovoRegime)
        Return FabricaNovoCST.CriaNovoCST.ObterTodos()
    End Function

    Public Function ObterPorId(ByVal id As Integer) As CSTNovoRegime
        Return FabricaNovoCST.CriaNovoCST.ObterPorId(id)
    End Function

    ''' <summary>
    ''' Looks up by the CST code as text, whereas ObterPorId takes the integer id; the string goes
    ''' on unchanged, with no trimming or null check.
    ''' </summary>
    Public Function ObterPorCST(ByVal CST As String) As CSTNovoRegime
        Return FabricaNovoCST.CriaNovoCST.ObterPorCST(CST)
    End Function

    Public Function Inserir(ByVal item As CSTNovoRegime) As Integer
        Return FabricaNovoCST.CriaNovoCST.Inserir(item)
    End Function

    Public Function Atualizar(ByVal item As CSTNovoRegime) As Boolean
        Return FabricaNovoCST.CriaNovoCST.Atualizar(item)
    End Function

    ''' <summary>
    ''' Excluir takes only the id, as ObterPorId does, rather than a whole item as Atualizar does.
    ''' </summary>
    Public Function Excluir(ByVal id As Integer) As Boolean
        Return FabricaNovoCST.CriaNovoCST.Excluir(id)
    End Function
End Class
