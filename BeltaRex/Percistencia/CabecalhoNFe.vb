' Data holder for one NFe header with no logic. It carries the number, cStat, access key, CNPJ or
' CPF, RazaoSocial, IE, total, protocol, situation code and text, NSU, file, day count and two
' Boolean flags.
Namespace Percistencia
Public Class CabecalhoNFe
    Public Property ID As Integer
    Public Property NumeroNF As Integer
    Public Property cStat As Integer
    Public Property ChaveAcesso As String
    Public Property CNPJ As String
    Public Property CPF As String
    Public Property RazaoSocial As String
    Public Property IE As String
    ''' <summary>
    ''' Emissao and DataAutorizacao are String, not Date, so this class does no date parsing or
    ''' checking.
    ''' </summary>
    Public Property Emissao As String
    Public Property ValorTotal As Decimal
    Public Property DataAutorizacao As String
    Public Property Protocolo As String
    Public Property Situacao As Integer
    Public Property NSU As String
    Public Property Tipo_Manifesto As String
    Public Property Arquivo As String
    Public Property DescricaoSituacao As String
    Public Property Dias As Integer
    Public Property Baixado As Boolean
    Public Property Lancado As Boolean
    Public Property Status As String

End Class
End Namespace
