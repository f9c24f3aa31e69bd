' Holds a set of values in private fields, each exposed through a public read-write property that
' returns or replaces its field with no checks or conversion. No property reads another field, so
' they can be set in any order and never affect each other. An unset property keeps its type's
' default: Nothing for strings, 0 for numeric fields and False for the Boolean. The class applies
' no formatting, padding or range rules of its own.
Imports BeltaRex

Public Class PContaBanco
    Private _Codigo As Integer
    Private _CodConvenio As Integer
    Private _Carteira As String

    ''' <summary>
    ''' Separate from _Carteira; setting either string leaves the other unchanged.
    ''' </summary>
    Private _CodigoCarteira As String
    Private _CodigoBanco As String
    Private _Banco As String
    Private _EspecieDoc As String
    Private _Agencia As String
    ''' <summary>
    ''' Digit fields for branch and account are strings, so leading zeros or non-digit characters
    ''' are kept exactly as assigned.
    ''' </summary>
    Private _DVAgencia As String
    Private _Conta As String
    Private _DigitoConta As String
    ''' <summary>
    ''' The only Long field, so values above Integer's 2,147,483,647 fit. Being numeric, leading
    ''' zeros are not kept: assigning 00123 stores 123.
    ''' </summary>
    Private _NossoNumero As Long
    Private _NumRemessa As Integer
    Private _Instrucao1 As String
    Private _CodInstrucao1 As String
    ''' <summary>
    ''' Decimal holds the amount exactly as assigned, with no rounding; 2.5 stays 2.5.
    ''' </summary>
    Private _ValorInstrucao1 As Decimal
    Private _instrucao2 As String
    Private _DiasInstrucao2 As Integer
    Private _Instrucao3 As String
    Private _Instrucao4 As String
    Private _Instrucao5 As String
    Private _Nome_Emitente As String
    ''' <summary>
    ''' Stored verbatim, with no masking, punctuation removal or check-digit validation.
    ''' </summary>
    Private _CPF_CNPJ As String
    Private _Endereco As String
    ''' <summary>
    ''' Only a string is stored; no file is opened or checked when it is set.
    ''' </summary>
    Private _ArquivoRemessa As String
    ''' <summary>
    ''' False until assigned, since Boolean fields default to False.
    ''' </summary>
    Private _PadraoBoleto As Boolean
    ''' <summary>
    ''' A plain Integer with no increment logic here; it changes only when a caller assigns it.
    ''' </summary>
    Private _Ponteiro As Integer
    ''' <summary>
    ''' The percentage and value fields are independent: setting PercMora1 to 2 leaves ValorMora1 at
    ''' 0, because nothing derives one from the other.
    ''' </summary>
    Private _PercMora1 As Decimal
    Private _PercMora2 As Decimal
    Private _ValorMora1 As Decimal
    Private _ValorMora2 As Decimal
    ''' <summary>
    ''' Unlike the string digit fields, this is numeric, so an unset field and an explicit 0 read
    ''' back the same.
    ''' </summary>
    Private _DigitoCedente As Integer

    ''' <summary>
    ''' Returns 0 when never assigned, so callers cannot tell an unset code from a code of 0.
    ''' </summary>
    Public Property Codigo() As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal value As Integer)
            _Codigo = value
        End Set
    End Property

    Public Property CodConvenio() As Integer
        Get
            Return _CodConvenio
        End Get
        Set(ByVal value As Integer)
            _CodConvenio = value
        End Set
    End Property

    Public Property Carteira As String
        Get
            Return _Carteira
        End Get
        Set
            _Carteira = Value
        End Set
    End Property

    Public Property CodigoCarteira As String
        Get
            Return _CodigoCarteira
        End Get
        Set
            _CodigoCarteira = Value
        End Set
    End Property

    Public Property CodigoBanco As String
        Get
            Return _CodigoBanco
        End Get
        Set
            _CodigoBanco = Value
        End Set
    End Property

    Public Property Banco As String
        Get
            Return _Banco
        End Get
        Set
            _Banco = Value
        End Set
    End Property

    Public Property EspecieDoc As String
        Get
            Return _EspecieDoc
        End Get
        Set
            _EspecieDoc = Value
        End Set
    End Property

    Public Property Agencia As String
        Get
            Return _Agencia
        End Get
        Set
            _Agencia = Value
        End Set
    End Property

    Public Property DVAgencia As String
        Get
            Return _DVAgencia
        End Get
        Set
            _DVAgencia = Value
        End Set
    End Property

    Public Property Conta As String
        Get
            Return _Conta
        End Get
        Set
            _Conta = Value
        End Set
    End Property

    Public Property DigitoConta As String
        Get
            Return _DigitoConta
        End Get
        Set
            _DigitoConta = Value
        End Set
    End Property

    Public Property NossoNumero As Long
        Get
            Return _NossoNumero
        End Get
        Set
            _NossoNumero = Value
        End Set
    End Property

    Public Property NumRemessa() As Integer
        Get
            Return _NumRemessa
        End Get
        Set(ByVal value As Integer)
            _NumRemessa = value
        End Set
    End Property

    Public Property Instrucao1 As String
        Get
            Return _Instrucao1
        End Get
        Set

            _Instrucao1 = Value
        End Set
    End Property

    Public Property CodInstrucao1 As String
        Get
            Return _CodInstrucao1
        End Get
        Set
            _CodInstrucao1 = Value
        End Set
    End Property

    Public Property ValorInstrucao1 As Decimal
        Get
            Return _ValorInstrucao1
        End Get
        Set
            _ValorInstrucao1 = Value
        End Set
    End Property


    ''' <summary>
    ''' Visual Basic identifiers are case-insensitive, so only the leading underscore separates this
    ''' property from its backing field _instrucao2.
    ''' </summary>
    Public Property instrucao2 As String
        Get
            Return _instrucao2
        End Get
        Set
            _instrucao2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is stored, including zero or negative day counts.
    ''' </summary>
    Public Property DiasInstrucao2 As Integer
        Get
            Return _DiasInstrucao2
        End Get
        Set
            _DiasInstrucao2 = Value
        End Set
    End Property

    Public Property Instrucao3 As String
        Get
            Return _Instrucao3
        End Get
        Set
            _Instrucao3 = Value
        End Set
    End Property

    Public Property Instrucao4 As String
        Get
            Return _Instrucao4
        End Get
        Set
            _Instrucao4 = Value
        End Set
    End Property

    Public Property Instrucao5 As String
        Get
            Return _Instrucao5
        End Get
        Set
            _Instrucao5 = Value
        End Set
    End Property

    Public Property Nome_Emitente As String
        Get
            Return _Nome_Emitente
        End Get
        Set
            _Nome_Emitente = Value
        End Set
    End Property

    Public Property CPF_CNPJ As String
        Get
            Return _CPF_CNPJ
        End Get
        Set
            _CPF_CNPJ = Value
        End Set
    End Property

    Public Property Endereco As String
        Get
            Return _Endereco
        End Get
        Set
            _Endereco = Value
        End Set
    End Property

    Public Property ArquivoRemessa As String
        Get
            Return _ArquivoRemessa
        End Get
        Set
            _ArquivoRemessa = Value
        End Set
    End Property

    Public Property PadraoBoleto As Boolean
        Get
            Return _PadraoBoleto
        End Get
        Set
            _PadraoBoleto = Value
        End Set
    End Property

    Public Property Ponteiro As Integer
        Get
            Return _Ponteiro
        End Get
        Set
            _Ponteiro = Value
        End Set
    End Property

    Public Property PercMora1 As Decimal
        Get
            Return _PercMora1
        End Get
        Set
            _PercMora1 = Value
        End Set
    End Property

    Public Property PercMora2 As Decimal
        Get
            Return _PercMora2
        End Get
        Set
            _PercMora2 = Value
        End Set
    End Property

    Public Property ValorMora1 As Decimal
        Get
            Return _ValorMora1
        End Get
        Set
            _ValorMora1 = Value
        End Set
    End Property

    Public Property ValorMora2 As Decimal
        Get
            Return _ValorMora2
        End Get
        Set
            _ValorMora2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer, including negatives or numbers above 9, because the setter performs no
    ''' range check.
    ''' </summary>
    Public Property DigitoCedente As Integer
        Get
            Return _DigitoCedente
        End Get
        Set(value As Integer)
            _DigitoCedente = value
        End Set
    End Property
End Class
