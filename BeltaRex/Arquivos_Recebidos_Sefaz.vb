''' <summary>
''' Serializable data holder with no logic: integer ID and cStat plus text fields Arquivo, Motivo,
''' Emissao, UltNSU and maxNSU.
''' </summary>
<Serializable>
Public Class Arquivos_Recebidos_Sefaz

    Public Property ID As Integer
    Public Property Arquivo As String
    Public Property cStat As Integer
    Public Property Motivo As String
    Public Property Emissao As String
    Public Property UltNSU As String
    Public Property maxNSU As String
End Class
