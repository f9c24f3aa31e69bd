''' <summary>
''' One line of HistoricoNFE: what the tax authority answered for an invoice.
''' </summary>
Public Class HistoricoNota
    Public Property Codigo As Long
    Public Property ChaveAcesso As String
    Public Property Data As Date
    Public Property Libera As Boolean
    Public Property nf As String
    Public Property Cliente As String
    Public Property Retorno As String
End Class
