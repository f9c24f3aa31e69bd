Public Class Marca

    Private _CodMarcaFab As Integer
    Private _DscMarcaFab As String

    Public Property CodMarcaFab() As Integer
        Get
            Return Me._CodMarcaFab
        End Get
        Set(ByVal value As Integer)
            Me._CodMarcaFab = value
        End Set
    End Property

    Public Property DscMarcaFab() As String
        Get
            Return Me._DscMarcaFab
        End Get
        Set(ByVal value As String)
            Me._DscMarcaFab = value
        End Set
    End Property

End Class
