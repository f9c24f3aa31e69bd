' Declares a plain data holder for one CFOP row: numeric id and bqm, a text code, a description,
' two CST list strings and seven Boolean flags.
Namespace Percistencia
Public Class CFOP
    Public Property id As Integer
    ''' <summary>
    ''' Kept as String, unlike id and bqm, so it is never parsed as a number.
    ''' </summary>
    Public Property CFOP As String
    Public Property bqm As Integer
    Public Property ListaCST As String
    Public Property Descricao As String
    Public Property Comunicacao As Boolean
    Public Property Transporte As Boolean
    Public Property Devolucao As Boolean
    Public Property Padrao As Boolean
    Public Property Entrada As Boolean
    Public Property Saida As Boolean
    Public Property ListaCSTSimples As String
    Public Property Consumidor As Boolean
End Class
End Namespace
