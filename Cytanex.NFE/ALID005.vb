''' <summary>
''' Holds a place record of five free-text values: a code, a name, a state, and the IBGE
''' municipality and state codes. Each property just reads or writes its own backing field with no
''' validation or conversion. Every field starts as Nothing, so a caller that reads a property it
''' never set gets Nothing rather than an empty string.
''' </summary>
Public Class ALID005
    Private _COD As String
    Private _Nome As String
    Private _Estado As String
    Private _CodigoIBGEMunicipio As String
    Private _CodigoIBGEEstado As String

    Public Property COD() As String
        Get
            Return _COD
        End Get
        Set(ByVal Value As String)
            _COD = Value
        End Set
    End Property

    Public Property Nome() As String
        Get
            Return _Nome
        End Get
        Set(ByVal Value As String)
            _Nome = Value
        End Set
    End Property

    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property

    Public Property CodigoIBGEMunicipio() As String
        Get
            Return _CodigoIBGEMunicipio
        End Get
        Set(ByVal Value As String)
            _CodigoIBGEMunicipio = Value
        End Set
    End Property

    Public Property CodigoIBGEEstado() As String
        Get
            Return _CodigoIBGEEstado
        End Get
        Set(ByVal Value As String)
            _CodigoIBGEEstado = Value
        End Set
    End Property
End Class
