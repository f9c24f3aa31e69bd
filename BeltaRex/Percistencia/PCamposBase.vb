' Pairs a field name with its integer size, without validation.
Namespace Percistencia
Public Class PCamposBase
    Public Property Nome As String
    Public Property Tamanho As Integer
End Class
End Namespace
