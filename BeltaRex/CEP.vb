''' <summary>
''' One address found for a CEP (ComunicaoSefaz.ConsultarCEP).
''' </summary>
Public Class CEP
    Public Property Rua As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property Estado As String
End Class
