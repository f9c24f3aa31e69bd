Partial Public Class NotaEntradaIndustrial

    ''' <summary>
    ''' This edition names no table of incoming notes, so there is nothing to list.
    ''' </summary>
    Public Function Lista(Optional CodNFE As Integer = 0, Optional CodFornec As Integer = 0, Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional NumNF As String = "", Optional Chave As String = "", Optional Protocolo As String = "") As List(Of NFEntrada) Implements INotaEntrada.Lista
        Return New List(Of NFEntrada)
    End Function

    Public Function ListaDados(Optional CodNFE As Long = 0, Optional Parametros As String = "") As List(Of NFEntradaDados) Implements INotaEntrada.ListaDados
        Return New List(Of NFEntradaDados)
    End Function

End Class
