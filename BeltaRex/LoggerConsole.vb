''' <summary>
''' Implements ILogger with empty bodies, so info, warning and error messages passed here are
''' discarded.
''' </summary>
Public Class LoggerConsole
    Implements ILogger

    Public Sub LogInfo(mensagem As String) Implements ILogger.LogInfo
    End Sub

    Public Sub LogWarning(mensagem As String) Implements ILogger.LogWarning
    End Sub

    Public Sub LogError(mensagem As String, ex As Exception) Implements ILogger.LogError
    End Sub
End Class
