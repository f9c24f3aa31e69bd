' Plain property holder for IPI charged per unit. Its first five properties match
' DadosIPIAliquota; quantity and per-unit value replace base and rate.
Namespace Percistencia
Public Class DadosIPIQuantidade
    Public Property CNPJProd As String
    Public Property CodigoSelo As String
    Public Property QuantidadeSelo As Integer
    Public Property CodigoEnquadramento As Integer

    Public Property CST As String
    Public Property QuantidadeTotalIPI As Decimal
    Public Property ValorporUnidadeIPI As Decimal
    Public Property ValorIPI As Decimal


End Class
End Namespace
