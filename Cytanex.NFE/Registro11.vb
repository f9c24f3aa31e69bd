''' <summary>
''' Holds the address and contact fields of a type-11 record as unvalidated strings. New sets Tipo
''' to "11" through the setter, and every other field stays Nothing until assigned. Because Tipo has
''' a public setter, a caller can later replace that code.
''' </summary>
Public Class Registro11
    Private _Tipo As String
    Private _Logradouro As String
    ''' <summary>
    ''' Numero is text, not an integer, so values with letters or leading zeros are kept unchanged.
    ''' </summary>
    Private _Numero As String
    Private _Complemento As String
    Private _Bairro As String
    ''' <summary>
    ''' Cep is kept as a string, so punctuation or leading zeros from the caller are neither removed
    ''' nor added here.
    ''' </summary>
    Private _Cep As String
    Private _Responsavel As String
    ''' <summary>
    ''' Telefone is stored as given, with no digit extraction or length check.
    ''' </summary>
    Private _Telefone As String

    Sub New()
        Me.Tipo = "11"
    End Sub

    Public Property Tipo() As String
        Get
            Return Me._Tipo
        End Get
        Set(ByVal value As String)
            Me._Tipo = value
        End Set
    End Property

    Public Property Logradouro() As String
        Get
            Return Me._Logradouro
        End Get
        Set(ByVal value As String)
            Me._Logradouro = value
        End Set
    End Property

    Public Property Numero() As String
        Get
            Return Me._Numero
        End Get
        Set(ByVal value As String)
            Me._Numero = value
        End Set
    End Property

    Public Property Complemento() As String
        Get
            Return Me._Complemento
        End Get
        Set(ByVal value As String)
            Me._Complemento = value
        End Set
    End Property

    Public Property Bairro() As String
        Get
            Return Me._Bairro
        End Get
        Set(ByVal value As String)
            Me._Bairro = value
        End Set
    End Property

    Public Property Cep() As String
        Get
            Return Me._Cep
        End Get
        Set(ByVal value As String)
            Me._Cep = value
        End Set
    End Property

    Public Property Responsavel() As String
        Get
            Return Me._Responsavel
        End Get
        Set(ByVal value As String)
            Me._Responsavel = value
        End Set
    End Property

    Public Property Telefone() As String
        Get
            Return Me._Telefone
        End Get
        Set(ByVal value As String)
            Me._Telefone = value
        End Set
    End Property
End Class
