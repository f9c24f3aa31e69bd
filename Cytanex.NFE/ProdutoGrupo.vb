''' <summary>
''' Plain holder that pairs an Integer Contagem with a RazaoSocial string. Both properties pass
''' straight through to their fields, so Contagem starts at 0 and RazaoSocial starts as Nothing.
''' </summary>
Public Class ProdutoGrupo

    Private _Contagem As Integer
    Private _RazaoSocial As String

    Public Property Contagem() As Integer
        Get
            Return Me._Contagem
        End Get
        Set(ByVal value As Integer)
            Me._Contagem = value
        End Set
    End Property


    Public Property RazaoSocial() As String
        Get
            Return Me._RazaoSocial
        End Get
        Set(ByVal value As String)
            Me._RazaoSocial = value
        End Set
    End Property

End Class
