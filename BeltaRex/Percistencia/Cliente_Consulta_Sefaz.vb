' Holds text values for one party as a flat set of String properties, each storing and returning
' exactly what it is given. There is no constructor, parsing or validation, so every property
' starts as Nothing. Any normalization is up to the code that fills or reads the object.
Namespace Percistencia
    Public Class Cliente_Consulta_Sefaz
        Private _Nome As String
        Private _Bairro As String
        Private _CEP As String
        ''' <summary>
        ''' Named in lower case unlike Nome and CEP. Visual Basic ignores case, so callers can still
        ''' refer to it as CNPJ or Cnpj.
        ''' </summary>
        Private _cnpj As String
        Private _municipio As String
        Private _Complemento As String
        Private _Email As String
        ''' <summary>
        ''' _logradouro, _Numero and _Complemento are kept apart, and no full address string is
        ''' assembled here.
        ''' </summary>
        Private _logradouro As String
        ''' <summary>
        ''' Plain text of any length; the class does not restrict it to two letters or to upper
        ''' case.
        ''' </summary>
        Private _uf As String
        Private _Numero As String
        Private _telefone As String
        Private _fantasia As String
        ''' <summary>
        ''' Free text with no fixed set of values checked, so comparisons against it depend on the
        ''' exact wording and case stored.
        ''' </summary>
        Private _situacao As String

        Public Property Nome() As String
            Get
                Return Me._Nome
            End Get
            Set(ByVal Value As String)
                Me._Nome = Value
            End Set
        End Property
        Public Property Bairro() As String
            Get
                Return Me._Bairro
            End Get
            Set(ByVal Value As String)
                Me._Bairro = Value
            End Set
        End Property
        Public Property CEP() As String
            Get
                Return Me._CEP
            End Get
            Set(ByVal Value As String)
                Me._CEP = Value
            End Set
        End Property
        Public Property cnpj() As String
            Get
                Return Me._cnpj
            End Get
            Set(ByVal Value As String)
                Me._cnpj = Value
            End Set
        End Property
        Public Property municipio() As String
            Get
                Return Me._municipio
            End Get
            Set(ByVal Value As String)
                Me._municipio = Value
            End Set
        End Property
        Public Property Complemento() As String
            Get
                Return Me._Complemento
            End Get
            Set(ByVal Value As String)
                Me._Complemento = Value
            End Set
        End Property
        Public Property Email() As String
            Get
                Return Me._Email
            End Get
            Set(ByVal Value As String)
                Me._Email = Value
            End Set
        End Property
        Public Property logradouro() As String
            Get
                Return Me._logradouro
            End Get
            Set(ByVal Value As String)
                Me._logradouro = Value
            End Set
        End Property
        Public Property uf() As String
            Get
                Return Me._uf
            End Get
            Set(ByVal Value As String)
                Me._uf = Value
            End Set
        End Property
        Public Property Numero() As String
            Get
                Return Me._Numero
            End Get
            Set(ByVal Value As String)
                Me._Numero = Value
            End Set
        End Property
        ''' <summary>
        ''' This is a single String, so several numbers supplied together are kept as one unparsed
        ''' value.
        ''' </summary>
        Public Property telefone() As String
            Get
                Return Me._telefone
            End Get
            Set(ByVal Value As String)
                Me._telefone = Value
            End Set
        End Property
        Public Property fantasia() As String
            Get
                Return Me._fantasia
            End Get
            Set(ByVal Value As String)
                Me._fantasia = Value
            End Set
        End Property
        Public Property situacao() As String
            Get
                Return Me._situacao
            End Get
            Set(ByVal Value As String)
                Me._situacao = Value
            End Set
        End Property


    End Class
End Namespace
