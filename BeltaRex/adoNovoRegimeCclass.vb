' Provides read, insert, update and delete operations for cClass records. Each one forwards its
' arguments to FabricacClass.CriaNovocClass and returns that result unchanged, and no state is
' kept between calls.
Imports System.Collections.Generic

Public Class AdoNovoRegimeCclass

    Public Function ObterTodos() As IEnumerable(Of cClass)
        Return FabricacClass.CriaNovocClass.ObterTodos()
    End Function

    Public Function ObterPorId(ByVal id As Integer) As cClass
        Return FabricacClass.CriaNovocClass.ObterPorId(id)
    End Function

    Public Function ObterPorCST(ByVal CST As String) As cClass
        Return FabricacClass.CriaNovocClass.ObterPorCST(CST)
    End Function

    ''' <summary>
    ''' The Integer returned comes straight from the factory's Inserir.
    ''' </summary>
    Public Function Inserir(ByVal item As cClass) As Integer
        Return FabricacClass.CriaNovocClass.Inserir(item)
    End Function

    Public Function Atualizar(ByVal item As cClass) As Boolean
        Return FabricacClass.CriaNovocClass.Atualizar(item)
    End Function

    Public Function Excluir(ByVal id As Integer) As Boolean
        Return FabricacClass.CriaNovocClass.Excluir(id)
    End Function
End Class
