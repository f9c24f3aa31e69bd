''' <summary>
''' Carries five values in one mutable record with no validation. Codigo, tipo and Evento are
''' Integers that default to 0, NF is an unchecked String, and Data is kept as text rather than a
''' date, so the class does no parsing.
''' </summary>
Public Class Grava_Arquivo
    Private _Codigo As Integer
    Private _NF As String
    Private _tipo As Integer
    Private _Data As String
    Private _Evento As Integer

    Public Property Codigo As Integer
        Get
            Return _Codigo
        End Get
        Set(value As Integer)
            _Codigo = value
        End Set
    End Property


    Public Property NF As String
        Get
            Return _NF
        End Get
        Set(value As String)
            _NF = value
        End Set
    End Property

    Public Property tipo As Integer
        Get
            Return _tipo
        End Get
        Set(value As Integer)
            _tipo = value
        End Set
    End Property

    Public Property Data As String
        Get
            Return _Data
        End Get
        Set(value As String)
            _Data = value
        End Set
    End Property

    Public Property Evento As Integer
        Get
            Return _Evento
        End Get
        Set(value As Integer)
            _Evento = value
        End Set
    End Property
End Class
