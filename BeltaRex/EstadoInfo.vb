''' <summary>
''' Data holder carrying a single text property, sigla, and no behaviour.
''' </summary>
Public Class EstadoInfo
    Public Property sigla As String
End Class
