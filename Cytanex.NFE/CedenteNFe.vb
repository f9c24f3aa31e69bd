''' <summary>
''' Stores a flat, mutable set of values: each property reads and writes only its own private field,
''' with no checks, trimming or conversion, so a caller gets back exactly what was assigned. There
''' is no constructor, so the String properties start as Nothing, ImprimeMora and ImprimeJuros as
''' False, and Mora and multa as 0, and readers must allow for unset text. Instrucao1 through
''' Instrucao5 are separate fields, not a list, so adding a sixth line means adding a new field and
''' property. The two Boolean flags are not tied to the Decimal amounts: setting ImprimeMora leaves
''' Mora unchanged, and the reverse also holds.
''' </summary>
Public Class CedenteNFe
    Private _Agencia As String
    Private _Conta As String
    Private _DigitoConta As String
    Private _Banco As String
    Private _CodigoBanco As String
    Private _Carteira As String
    Private _CodConvenio As String
    Private _NossoNumero As String
    Private _Instrucao1 As String
    Private _Instrucao2 As String
    Private _Instrucao3 As String
    Private _Instrucao4 As String
    Private _Instrucao5 As String
    Private _EspecieDoc As String
    Private _ImprimeMora As Boolean
    Private _ImprimeJuros As Boolean
    Private _NomeSacado As String
    Private _Mora As Decimal
    Private _multa As Decimal

    Public Property Agencia() As String
        Get
            Return _Agencia
        End Get
        Set(ByVal value As String)
            _Agencia = value
        End Set
    End Property

    Public Property Conta() As String
        Get
            Return _Conta
        End Get
        Set(ByVal value As String)
            _Conta = value
        End Set
    End Property

    Public Property DigitoConta() As String
        Get
            Return _DigitoConta
        End Get
        Set(ByVal value As String)
            _DigitoConta = value
        End Set
    End Property

    Public Property Banco() As String
        Get
            Return _Banco
        End Get
        Set(ByVal value As String)
            _Banco = value
        End Set
    End Property
    Public Property CodigoBanco() As String
        Get
            Return _CodigoBanco
        End Get
        Set(ByVal value As String)
            _CodigoBanco = value
        End Set
    End Property

    Public Property Carteira() As String
        Get
            Return _Carteira
        End Get
        Set(ByVal value As String)
            _Carteira = value
        End Set
    End Property

    Public Property CodConvenio() As String
        Get
            Return _CodConvenio
        End Get
        Set(ByVal value As String)
            _CodConvenio = value
        End Set
    End Property

    Public Property NossoNumero() As String
        Get
            Return _NossoNumero
        End Get
        Set(ByVal value As String)
            _NossoNumero = value
        End Set
    End Property

    Public Property Instrucao1() As String
        Get
            Return _Instrucao1
        End Get
        Set(ByVal value As String)
            _Instrucao1 = value
        End Set
    End Property

    Public Property Instrucao2() As String
        Get
            Return _Instrucao2
        End Get
        Set(ByVal value As String)
            _Instrucao2 = value
        End Set
    End Property

    Public Property Instrucao3() As String
        Get
            Return _Instrucao3
        End Get
        Set(ByVal value As String)
            _Instrucao3 = value
        End Set
    End Property

    Public Property Instrucao4() As String
        Get
            Return _Instrucao4
        End Get
        Set(ByVal value As String)
            _Instrucao4 = value
        End Set
    End Property

    Public Property Instrucao5() As String
        Get
            Return _Instrucao5
        End Get
        Set(ByVal value As String)
            _Instrucao5 = value
        End Set
    End Property

    Public Property EspecieDoc() As String
        Get
            Return _EspecieDoc
        End Get
        Set(ByVal value As String)
            _EspecieDoc = value
        End Set
    End Property

    Public Property ImprimeMora() As Boolean
        Get
            Return _ImprimeMora
        End Get
        Set(ByVal value As Boolean)
            _ImprimeMora = value
        End Set
    End Property

    Public Property ImprimeJuros() As Boolean
        Get
            Return _ImprimeJuros
        End Get
        Set(ByVal value As Boolean)
            _ImprimeJuros = value
        End Set
    End Property

    Public Property NomeSacado() As String
        Get
            Return _NomeSacado
        End Get
        Set(ByVal value As String)
            _NomeSacado = value
        End Set
    End Property

    Public Property Mora() As Decimal
        Get
            Return _Mora
        End Get
        Set(ByVal value As Decimal)
            _Mora = value
        End Set
    End Property

    Public Property multa() As Decimal
        Get
            Return _multa
        End Get
        Set(ByVal value As Decimal)
            _multa = value
        End Set
    End Property
End Class
