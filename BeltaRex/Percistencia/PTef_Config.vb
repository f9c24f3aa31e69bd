' Holds TEF settings as plain auto-properties with no defaults of their own. Strings start as
' Nothing, Booleans as False and the timeout as zero until a caller assigns them.
Namespace Percistencia
Public Class PTef_Config

    Public Property Tef_Terminal As String
    Public Property Tef_CodLoja As String
    Public Property Tef_EmpresaCnpj As String
    Public Property Tef_Ambiente_Teste As Boolean
    ''' <summary>
    ''' This is a string, unlike the Boolean flag above it, so whatever format a caller stores is
    ''' passed through unchecked.
    ''' </summary>
    Public Property Tef_Inicio_Ambiente_Teste As String
    Public Property Tef_SoftwareHouseCnpj As String
    Public Property Tef_PinPadMensagem As String
    Public Property Tef_PinPadTipo As String
    Public Property Tef_PinPadPorta As String
    Public Property Tef_QRCodeColetarPeloPinPad As Boolean
    Public Property Tef_MantemConexaoAtiva As Boolean
    ''' <summary>
    ''' No unit or range is enforced here, so zero or a negative number is kept as set.
    ''' </summary>
    Public Property Tef_TimeOutConexao As Integer
    ''' <summary>
    ''' A single string, so any list of transactions must be joined and split by the caller.
    ''' </summary>
    Public Property Tef_TransacoesHabilitadas As String
    Public Property Tef_HabilitarCodBarra As Boolean
    Public Property Tef_DescontoSemAlterarPDV As Boolean
    Public Property Tef_Recarga_TipoConfirmacao As String
    Public Property Tef_RecargaMulticoncessionaria As Boolean
    Public Property Tef_TipoComunicacaoExterna As String
    Public Property Tef_TipoProxy As String
    Public Property Tef_EnderecoProxy As String
    Public Property Tef_Token As String
    Public Property Tef_URLTLS As String
    Public Property Tef_Porta_Impressora As String
    Public Property Tef_PathArquivos As String
    Public Property Tef_Ip As String
    Public Property Tef_Empresa As String
    Public Property Tef_PinPadVerificar As Boolean
    Public Property Tef_PinPadQrCode As String

End Class
End Namespace
