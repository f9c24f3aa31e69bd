Namespace Percistencia
''' <summary>
''' Classe para Cadastro dos serviços na NFSe
''' </summary>
''' <remarks>
''' Namespace: BeltaRex.Percistencia
''' </remarks>
Public Class NFSe_Servicos
    Public Property CodServico As Integer
    Public Property Descricao As String
    ''' <summary>
    ''' Codes are kept as text, so leading zeros and separators are kept.
    ''' </summary>
    Public Property cTribNac As String
    Public Property xTribNac As String
    Public Property cNBS As String
    Public Property xNBS As String
    Public Property MunicipioIncidencia As String
    Public Property ValorServicos As Decimal
    Public Property ValorDeducoes As Decimal
    ''' <summary>
    ''' Set directly; nothing here computes it from ValorServicos and ValorDeducoes.
    ''' </summary>
    Public Property ValorLiquido As Decimal
    Public Property CST_IBS_CBS As String
    Public Property cCLASS_TRIB As String
End Class
End Namespace
