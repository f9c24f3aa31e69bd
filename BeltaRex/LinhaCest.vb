''' <summary>DTO de uma linha de CEST vigente atual.</summary>
Public Class LinhaCest
    ''' <summary>
    ''' Defaults of "" keep these fields from being Nothing.
    ''' </summary>
    Public Property CEST As String = ""
    Public Property NCM As String = ""
    Public Property Segmento As String = ""
    Public Property Descricao As String = ""
End Class
