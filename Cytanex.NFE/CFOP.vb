''' <summary>
''' Holds a CFOP string and its Descricao as read/write properties over private fields; neither is
''' validated, and both start as Nothing.
''' </summary>
Public Class CFOP
    Private _CFOP As String
    Private _Descricao As String

    Public Property CFOP As String
        Get
            Return _CFOP
        End Get
        Set(value As String)
            _CFOP = value
        End Set
    End Property

    Public Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property
End Class
