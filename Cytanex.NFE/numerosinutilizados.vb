''' <summary>
''' Holds one record of a numbering range, from Inicio to Final, along with its justification, date,
''' protocol and response text. Every property simply stores and returns its backing field. None of
''' them checks that the range strings are numeric or in order.
''' </summary>
Public Class numerosinutilizados
    Private _Codigo As Long
    Private _Inicio As String
    Private _Final As String
    Private _Justificativa As String
    ''' <summary>
    ''' This field is a Date, so data reads back as the default Date value until it is assigned.
    ''' </summary>
    Private _data As Date
    Private _Protocolo As String
    Private _RespostaSefaz As String

    ''' <summary>
    ''' Declared without an access modifier, but a VB class property defaults to Public. Its getter
    ''' returns the field by assigning it to the property's own name.
    ''' </summary>
    Property RespostaSefaz() As String
    Get
        RespostaSefaz = _RespostaSefaz
    End Get
    Set(ByVal value As String)
        _RespostaSefaz = value
    End Set

End Property

    Public Property Codigo As Long
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As Long)
            _Codigo = Value
        End Set
    End Property

    Public Property Inicio As String
        Get
            Return _Inicio
        End Get
        Set(ByVal Value As String)
            _Inicio = Value
        End Set

    End Property

    Public Property Final As String
        Get
            Return _Final
        End Get
        Set(ByVal Value As String)
            _Final = Value
        End Set

    End Property

    Public Property Justificativa As String
        Get
            Return _Justificativa
        End Get
        Set(ByVal Value As String)
            _Justificativa = Value
        End Set

    End Property

    Public Property data As Date
        Get
            Return _data
        End Get
        Set(ByVal Value As Date)
            _data = Value
        End Set

    End Property

    Public Property Protocolo As String
        Get
            Return _Protocolo
        End Get
        Set(ByVal Value As String)
            _Protocolo = Value
        End Set

    End Property

End Class
