' Holds one TEF transaction record. The date and the time are split into a Date and a string, the
' amount is a Decimal so it keeps exact cents, and the host NSU and codes stay as strings.
Namespace Percistencia
Public Class PTef_Transacoes

    Public Property Id As String
    Public Property Data As Date
    Public Property Hora As String
    Public Property Valor As Decimal
    Public Property Terminal As String
    Public Property IDReceita As Integer
    Public Property NumeroNF As Integer
    Public Property Tipo As String
    Public Property NSUHost As String
    Public Property CodigoTransacao As String
    Public Property CodigoAutorizacao As String
    Public Property Bandeira As String
    Public Property Status As String
    Public Property Hash As String

End Class
End Namespace
