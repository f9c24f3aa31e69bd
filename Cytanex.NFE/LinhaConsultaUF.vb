''' <summary>
''' Plain container of ten string properties (UF, situation, code, reason, IE and its situation,
''' names, address, municipality) with no logic.
''' </summary>
Public Class LinhaConsultaUF
    Public Property UF As String
    Public Property Situacao As String
    Public Property Codigo As String
    Public Property Motivo As String
    Public Property IE As String
    Public Property SituacaoIE As String
    Public Property Nome As String
    Public Property Fantasia As String
    Public Property Endereco As String
    Public Property Municipio As String

End Class
