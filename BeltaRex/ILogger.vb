' Three-level logging contract, and only the error level also receives the Exception.
Imports System.Data.Common

Public Interface ILogger
    Sub LogInfo(ByVal mensagem As String)
    Sub LogWarning(ByVal mensagem As String)
    Sub LogError(ByVal mensagem As String, ByVal ex As Exception)
End Interface
