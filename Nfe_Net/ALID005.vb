''' <summary>
''' Plain holder for five strings: a code, a name, a state and two code fields named
''' CodigoIBGEMunicipio and CodigoIBGEEstado. Each value sits in its own private field behind a
''' read/write property that stores and returns it unchanged. There is no validation, trimming or
''' conversion, so an unset value reads as Nothing, and any format rules for these codes are left to
''' the code that fills or reads the object.
''' </summary>
Public Class ALID005
    Private _COD As String
    Private _Nome As String
    Private _Estado As String
    Private _CodigoIBGEMunicipio As String
    Private _CodigoIBGEEstado As String

    Public Property COD As String
        Get
            Return _COD
        End Get
        Set(value As String)
            _COD = value
        End Set
    End Property

    Public Property Nome As String
        Get
            Return _Nome
        End Get
        Set(value As String)
            _Nome = value
        End Set
    End Property

    Public Property Estado As String
        Get
            Return _Estado
        End Get
        Set(value As String)
            _Estado = value
        End Set
    End Property

    Public Property CodigoIBGEMunicipio As String
        Get
            Return _CodigoIBGEMunicipio
        End Get
        Set(value As String)
            _CodigoIBGEMunicipio = value
        End Set
    End Property

    Public Property CodigoIBGEEstado As String
        Get
            Return _CodigoIBGEEstado
        End Get
        Set(value As String)
            _CodigoIBGEEstado = value
        End Set
    End Property
End Class
