''' <summary>
''' Plain data holder for a description with an integer count and a Long Grupo value.
''' </summary>
Public Class SubGrupo
    Public Property Contagem As Integer
    Public Property Descricao As String
    Public Property Grupo As Long
End Class
