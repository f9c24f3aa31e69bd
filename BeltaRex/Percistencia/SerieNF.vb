' Holds a series and invoice number record, with a type and a user, as a plain object whose
' properties store and return values unchanged. NumeroNF stays 0 until set, and nothing here
' increments it or checks it against Serie.
Namespace Percistencia
Public Class SerieNF
    Private _ID As Integer
    Private _Tipo As String
    Private _Serie As String
    ''' <summary>
    ''' Integer, so the number cannot hold leading zeros, and any padding is done where it is
    ''' formatted.
    ''' </summary>
    Private _NumeroNF As Integer
    Private _Usuario As String

    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(value As String)
            _Tipo = value
        End Set
    End Property
    Public Property Serie() As String
        Get
            Return _Serie
        End Get
        Set(value As String)
            _Serie = value
        End Set
    End Property
    Public Property NumeroNF() As Integer
        Get
            Return _NumeroNF
        End Get
        Set(value As Integer)
            _NumeroNF = value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(value As String)
            _Usuario = value
        End Set
    End Property

End Class
End Namespace
