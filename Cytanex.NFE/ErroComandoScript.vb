''' <summary>
''' Exception that carries the text of the script command that failed, with the driver's original
''' error kept as the inner exception.
''' </summary>
Friend Class ErroComandoScript
    Inherits Exception

    Private _Comando As String

    Public ReadOnly Property Comando As String
        Get
            Return _Comando
        End Get
    End Property

    Public Sub New(ByVal mensagem As String, ByVal comando As String, ByVal innerException As Exception)
        MyBase.New(mensagem, innerException)
        _Comando = comando
    End Sub
End Class
