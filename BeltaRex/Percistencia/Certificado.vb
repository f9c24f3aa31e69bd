' Carries a set of related values as a simple property bag, where each property maps one-to-one
' onto a private field. Nothing is computed, checked or loaded here. Every value comes from
' whoever creates or fills the object. An unset String stays Nothing and ID stays zero.
Namespace Percistencia
    Public Class Certificado
        Private _ID As Integer
        Private _CNPJ As String
        Private _Nome As String
        Private _Serie As String
        Private _CSC As String
        Private _Token As String
        ''' <summary>
        ''' This is the only value typed as Date. An unassigned instance holds the Date type's
        ''' default rather than a missing value, so a check for "not set" has to compare against
        ''' that default.
        ''' </summary>
        Private _Vencimento As Date
        ''' <summary>
        ''' Kept apart from Vencimento as text. Neither setter combines or synchronizes the two, so
        ''' callers that need a full moment have to join them themselves.
        ''' </summary>
        Private _Hora As String
        ''' <summary>
        ''' Held as an ordinary String; the getter returns exactly what the setter received.
        ''' </summary>
        Private _Senha_Certificado As String
        ''' <summary>
        ''' The property does no encoding or decoding. Whatever text is assigned is returned as-is,
        ''' and nothing checks that it is valid Base64.
        ''' </summary>
        Private _Base64 As String
        ''' <summary>
        ''' Stored without trimming or case change, so two strings that differ only in case or
        ''' spaces remain different values.
        ''' </summary>
        Private _Thumbprint As String

        Public Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set(ByVal value As Integer)
                Me._ID = value
            End Set
        End Property
        Public Property CNPJ() As String
            Get
                Return Me._CNPJ
            End Get
            Set(ByVal value As String)
                Me._CNPJ = value
            End Set
        End Property
        Public Property Nome() As String
            Get
                Return Me._Nome
            End Get
            Set(ByVal value As String)
                Me._Nome = value
            End Set
        End Property
        Public Property Serie() As String
            Get
                Return Me._Serie
            End Get
            Set(ByVal value As String)
                Me._Serie = value
            End Set
        End Property
        Public Property CSC() As String
            Get
                Return Me._CSC
            End Get
            Set(ByVal value As String)
                Me._CSC = value
            End Set
        End Property
        Public Property Token() As String
            Get
                Return Me._Token
            End Get
            Set(ByVal value As String)
                Me._Token = value
            End Set
        End Property
        Public Property Vencimento() As Date
            Get
                Return Me._Vencimento
            End Get
            Set(ByVal value As Date)
                Me._Vencimento = value
            End Set
        End Property
        Public Property Hora() As String
            Get
                Return Me._Hora
            End Get
            Set(ByVal value As String)
                Me._Hora = value
            End Set
        End Property
        Public Property Senha_Certificado() As String
            Get
                Return Me._Senha_Certificado
            End Get
            Set(ByVal value As String)
                Me._Senha_Certificado = value
            End Set
        End Property
        Public Property Base64() As String
            Get
                Return Me._Base64
            End Get
            Set(ByVal value As String)
                Me._Base64 = value
            End Set
        End Property
        Public Property Thumbprint() As String
            Get
                Return Me._Thumbprint
            End Get
            Set(ByVal value As String)
                Me._Thumbprint = value
            End Set
        End Property
    End Class
End Namespace
