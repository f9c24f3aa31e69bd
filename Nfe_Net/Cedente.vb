''' <summary>
''' Serializable holder for one record of values named for a bank, agency, account, Carteira, a
''' convenio code, NossoNumero, a remessa number and file, five instruction lines, mora and multa
''' amounts, and a pointer. Every private field sits behind a read/write property that stores and
''' returns the value exactly as given, with no validation, conversion or cross-field checks, so
''' consistency between fields is up to the callers. Because of the Serializable attribute,
''' field-based serializers write these private fields by name, so renaming or retyping a field
''' changes the serialized form.
''' </summary>
<Serializable()> _
Public Class Cedente
    ''' <summary>
    ''' Integer fields start at 0 when never assigned, so a caller cannot tell an unset Codigo or
    ''' CodConvenio from an explicit 0.
    ''' </summary>
    Private _Codigo As Integer
    Private _CodConvenio As Integer
    ''' <summary>
    ''' Carteira through DigitoConta are kept as strings rather than numbers, so leading zeros
    ''' survive as typed (for example an agency entered as "0123" stays four characters), and any
    ''' padding to a fixed width is left to the consumer.
    ''' </summary>
    Private _Carteira As String
    Private _CodigoCarteira As String
    Private _CodigoBanco As String
    Private _Banco As String
    Private _EspecieDoc As String
    Private _Agencia As String
    Private _DVAgencia As String
    Private _Conta As String
    Private _DigitoConta As String
    ''' <summary>
    ''' Int64 here and Long on the property are the same type in VB, so no conversion happens
    ''' between field and property; an unset value reads 0.
    ''' </summary>
    Private _NossoNumero As Int64
    Private _NumRemessa As Integer
    ''' <summary>
    ''' Dias1 and Dias2 are strings while the amounts paired with them are Decimal, so any
    ''' arithmetic with them needs a parse by the caller, and that parse fails on Nothing or
    ''' non-numeric text.
    ''' </summary>
    Private _Dias1 As String
    ''' <summary>
    ''' Decimal keeps base-10 amounts exact: 0.1 plus 0.2 gives exactly 0.3 here.
    ''' </summary>
    Private _PercMora1 As Decimal
    Private _Mora As Decimal
    Private _Dias2 As String
    Private _PercMora2 As Decimal
    Private _Mora2 As Decimal
    Private _NomeSacado As String
    Private _Instrucao1 As String
    ''' <summary>
    ''' Lowercase unlike its siblings; VB names are case-insensitive, so code may still write
    ''' _Instrucao2, but serializers that record field names store it as _instrucao2.
    ''' </summary>
    Private _instrucao2 As String
    Private _Instrucao3 As String
    Private _Instrucao4 As String
    Private _Instrucao5 As String
    ''' <summary>
    ''' Multa is Double while the other amounts are Decimal; mixing them needs an explicit
    ''' conversion under Option Strict, and Double carries binary rounding, where 0.1 plus 0.2 gives
    ''' 0.30000000000000004.
    ''' </summary>
    Private _Multa As Double
    Private _CPF_CNPJ As String
    Private _Endereco As String
    Private _ArquivoRemessa As String
    ''' <summary>
    ''' Boolean defaults to False when never set.
    ''' </summary>
    Private _PadraoBoleto As Boolean
    ''' <summary>
    ''' Defaults to 0; nothing in this class moves or bounds it.
    ''' </summary>
    Private _Ponteiro As Integer

    Public Property Codigo As Integer
        Get
            Return _Codigo
        End Get
        Set(value As Integer)
            _Codigo = value
        End Set
    End Property
    Public Property CodConvenio As Integer
        Get
            Return _CodConvenio
        End Get
        Set(value As Integer)
            _CodConvenio = value
        End Set
    End Property
    Public Property Carteira As String
        Get
            Return _Carteira
        End Get
        Set(value As String)
            _Carteira = value
        End Set
    End Property
    Public Property CodigoCarteira As String
        Get
            Return _CodigoCarteira
        End Get
        Set(value As String)
            _CodigoCarteira = value
        End Set
    End Property
    Public Property CodigoBanco As String
        Get
            Return _CodigoBanco
        End Get
        Set(value As String)
            _CodigoBanco = value
        End Set
    End Property
    Public Property Banco As String
        Get
            Return _Banco
        End Get
        Set(value As String)
            _Banco = value
        End Set
    End Property
    Public Property EspecieDoc As String
        Get
            Return _EspecieDoc
        End Get
        Set(value As String)
            _EspecieDoc = value
        End Set
    End Property
    Public Property Agencia As String
        Get
            Return _Agencia
        End Get
        Set(value As String)
            _Agencia = value
        End Set
    End Property
    Public Property DVAgencia As String
        Get
            Return _DVAgencia
        End Get
        Set(value As String)
            _DVAgencia = value
        End Set
    End Property
    Public Property Conta As String
        Get
            Return _Conta
        End Get
        Set(value As String)
            _Conta = value
        End Set
    End Property
    Public Property DigitoConta As String
        Get
            Return _DigitoConta
        End Get
        Set(value As String)
            _DigitoConta = value
        End Set
    End Property
    ''' <summary>
    ''' Long holds up to 9,223,372,036,854,775,807, far beyond the 2,147,483,647 ceiling of the
    ''' Integer counters such as NumRemessa.
    ''' </summary>
    Public Property NossoNumero As Long
        Get
            Return _NossoNumero
        End Get
        Set(value As Long)
            _NossoNumero = value
        End Set
    End Property
    Public Property NumRemessa As Integer
        Get
            Return _NumRemessa
        End Get
        Set(value As Integer)
            _NumRemessa = value
        End Set
    End Property
    Public Property Dias1 As String
        Get
            Return _Dias1
        End Get
        Set(value As String)
            _Dias1 = value
        End Set
    End Property
    Public Property PercMora1 As Decimal
        Get
            Return _PercMora1
        End Get
        Set(value As Decimal)
            _PercMora1 = value
        End Set
    End Property
    Public Property Mora As Decimal
        Get
            Return _Mora
        End Get
        Set(value As Decimal)
            _Mora = value
        End Set
    End Property
    Public Property Dias2 As String
        Get
            Return _Dias2
        End Get
        Set(value As String)
            _Dias2 = value
        End Set
    End Property
    Public Property PercMora2 As Decimal
        Get
            Return _PercMora2
        End Get
        Set(value As Decimal)
            _PercMora2 = value
        End Set
    End Property
    Public Property Mora2 As Decimal
        Get
            Return _Mora2
        End Get
        Set(value As Decimal)
            _Mora2 = value
        End Set
    End Property
    Public Property NomeSacado As String
        Get
            Return _NomeSacado
        End Get
        Set(value As String)
            _NomeSacado = value
        End Set
    End Property
    Public Property Instrucao1 As String
        Get
            Return _Instrucao1
        End Get
        Set(value As String)
            _Instrucao1 = value
        End Set
    End Property
    ''' <summary>
    ''' The property name is also lowercase; reflection lookups by name are case-sensitive by
    ''' default, so binding or mapping code must ask for instrucao2, not Instrucao2.
    ''' </summary>
    Public Property instrucao2 As String
        Get
            Return _instrucao2
        End Get
        Set(value As String)
            _instrucao2 = value
        End Set
    End Property
    Public Property Instrucao3 As String
        Get
            Return _Instrucao3
        End Get
        Set(value As String)
            _Instrucao3 = value
        End Set
    End Property
    Public Property Instrucao4 As String
        Get
            Return _Instrucao4
        End Get
        Set(value As String)
            _Instrucao4 = value
        End Set
    End Property
    Public Property Instrucao5 As String
        Get
            Return _Instrucao5
        End Get
        Set(value As String)
            _Instrucao5 = value
        End Set
    End Property
    Public Property Multa As Double
        Get
            Return _Multa
        End Get
        Set(value As Double)
            _Multa = value
        End Set
    End Property
    Public Property CPF_CNPJ As String
        Get
            Return _CPF_CNPJ
        End Get
        Set(value As String)
            _CPF_CNPJ = value
        End Set
    End Property
    Public Property Endereco As String
        Get
            Return _Endereco
        End Get
        Set(value As String)
            _Endereco = value
        End Set
    End Property
    ''' <summary>
    ''' Only the text is held; nothing here opens, creates or checks a file at that path.
    ''' </summary>
    Public Property ArquivoRemessa As String
        Get
            Return _ArquivoRemessa
        End Get
        Set(value As String)
            _ArquivoRemessa = value
        End Set
    End Property
    Public Property PadraoBoleto As Boolean
        Get
            Return _PadraoBoleto
        End Get
        Set(value As Boolean)
            _PadraoBoleto = value
        End Set
    End Property
    Public Property Ponteiro As Integer
        Get
            Return _Ponteiro
        End Get
        Set(value As Integer)
            _Ponteiro = value
        End Set
    End Property
End Class
