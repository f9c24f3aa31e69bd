''' <summary>
''' Groups settings as mutable auto-implemented properties with no logic or validation, and unlike
''' the other data classes it is not marked Serializable.
''' </summary>
Public Class PCedente

    Public Property Codigo As Integer
    Public Property CodConvenio As Integer
    Public Property Carteira As String
    Public Property CodigoCarteira As String
    Public Property CodigoBanco As String
    Public Property Banco As String
    Public Property EspecieDoc As String
    Public Property Agencia As String
    Public Property DVAgencia As String
    Public Property Conta As String
    Public Property DigitoConta As String
    ''' <summary>
    ''' Held as a Long while DadosRetorno keeps NossoNumero as a String, so copying between them
    ''' needs a conversion that drops leading zeros.
    ''' </summary>
    Public Property NossoNumero As Long
    Public Property NumRemessa As Integer
    Public Property Instrucao1 As String
    Public Property CodInstrucao1 As String
    ''' <summary>
    ''' Decimal, unlike the Double amounts in DadosRetorno, so it holds exact decimal fractions.
    ''' </summary>
    Public Property ValorInstrucao1 As Decimal
    Public Property instrucao2 As String
    Public Property DiasInstrucao2 As Integer
    Public Property Instrucao3 As String
    Public Property Instrucao4 As String
    Public Property Instrucao5 As String
    Public Property Nome_Emitente As String
    Public Property CPF_CNPJ As String
    Public Property Endereco As String
    Public Property ArquivoRemessa As String
    Public Property PadraoBoleto As Boolean
    Public Property Ponteiro As Integer
End Class
