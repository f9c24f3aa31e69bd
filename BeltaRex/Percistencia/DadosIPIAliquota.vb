' Plain property holder for IPI charged as a rate on a base; nothing here computes ValorIPI, so
' callers set it.
Namespace Percistencia
Public Class DadosIPIAliquota
    Public Property CNPJProd As String
    Public Property CodigoSelo As String
    Public Property QuantidadeSelo As Integer
    Public Property CodigoEnquadramento As Integer

    Public Property CST As String
    Public Property BaseCalculoIPI As Decimal
    Public Property AliquotaIPI As Decimal
    Public Property ValorIPI As Decimal


End Class
End Namespace
