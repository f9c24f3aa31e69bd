''' <summary>
''' A plain data holder of four string properties, with no logic linking them.
''' </summary>
Public Class TipoMonetario

    ''' <summary>
    ''' Codigo, Nome and CodigoUsuario start as empty strings, so reading them before they are
    ''' assigned gives "" rather than Nothing.
    ''' </summary>
    Private _Codigo As String = ""
    Public Property Codigo As String
        Get
            Return _Codigo
        End Get
        Set(value As String)
            _Codigo = value
        End Set
    End Property

    Private _Nome As String = ""
    Public Property Nome As String
        Get
            Return _Nome
        End Get
        Set(value As String)
            _Nome = value
        End Set
    End Property

    Private _CodigoUsuario As String = ""
    Public Property CodigoUsuario As String
        Get
            Return _CodigoUsuario
        End Get
        Set(value As String)
            _CodigoUsuario = value
        End Set
    End Property

    ''' <summary>
    ''' This one has no initializer, so it stays Nothing until it is set; code that concatenates or
    ''' trims it must allow for that.
    ''' </summary>
    Private _DescricaoNFE As String
    Public Property DescricaoNFE As String
        Get
            Return _DescricaoNFE
        End Get
        Set(value As String)
            _DescricaoNFE = value
        End Set
    End Property

End Class
