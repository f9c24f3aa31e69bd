''' <summary>
''' Holds one user's record as five read-write properties, each backed by a private field with no
''' validation, so any value, including Nothing for the strings, is stored and returned unchanged.
''' </summary>
Public Class Usuario

    ''' <summary>
    ''' Stays 0 until codigo is assigned.
    ''' </summary>
    Private _codigo As Integer
    Private _Nome As String
    Private _Grupo As String
    Private _Senha As String
    ''' <summary>
    ''' Holds the default Date value until Expira is assigned, since a Date field cannot be Nothing.
    ''' </summary>
    Private _Expira As Date

    Public Property codigo() As Integer
        Get
            Return Me._codigo
        End Get
        Set(ByVal value As Integer)
            Me._codigo = value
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

    Public Property Grupo() As String
        Get
            Return Me._Grupo
        End Get
        Set(ByVal value As String)
            Me._Grupo = value
        End Set
    End Property

    Public Property Senha() As String
        Get
            Return Me._Senha
        End Get
        Set(ByVal value As String)
            Me._Senha = value
        End Set
    End Property

    Public Property Expira() As Date
        Get
            Return Me._Expira
        End Get
        Set(ByVal value As Date)
            Me._Expira = value
        End Set
    End Property

End Class
