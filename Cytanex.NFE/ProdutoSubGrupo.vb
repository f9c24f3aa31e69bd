''' <summary>
''' Plain holder for a subgroup row, where Contagem, Grupo and Descricao each pass straight through
''' to a backing field with no validation. Grupo is a bare Integer with no link to a ProdutoGrupo
''' object.
''' </summary>
Public Class ProdutoSubGrupo

    Private _Contagem As Integer
    Private _Grupo As Integer
    Private _Descricao As String

    Public Property Contagem() As Integer
        Get
            Return Me._Contagem
        End Get
        Set(ByVal value As Integer)
            Me._Contagem = value
        End Set
    End Property

    Public Property Grupo() As Integer
        Get
            Return Me._Grupo
        End Get
        Set(ByVal value As Integer)
            Me._Grupo = value
        End Set
    End Property


    Public Property Descricao() As String
        Get
            Return Me._Descricao
        End Get
        Set(ByVal value As String)
            Me._Descricao = value
        End Set
    End Property

End Class
