''' <summary>
''' Holds a table version's validity window and row count, and reports it expired when unusable.
''' </summary>
Public Class VigenciaTabelaNcm
    Public Property Versao As String = ""
    Public Property Inicio As DateTime?
    Public Property Fim As DateTime?
    Public Property Linhas As Integer
    Public ReadOnly Property Vencida As Boolean
        Get
            ' A table with no rows or no end date also counts as expired; an end date of today
            ' still counts as valid.
            Return Linhas = 0 OrElse Not Fim.HasValue OrElse Fim.Value.Date < Date.Today
        End Get
    End Property
End Class
