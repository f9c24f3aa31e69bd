' Carries four bank-related string values with no logic; each stays Nothing until assigned.
Namespace Percistencia
Public Class infBanco
    Public Property codBanco As String
    Public Property codAgencia As String
    Public Property CNPJIPEF As String
    Public Property PIX As String

End Class


End Namespace
