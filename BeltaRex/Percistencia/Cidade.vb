' Describes a city as a handful of independent properties over private fields, with no logic
' beyond get and set.
Namespace Percistencia
    Public Class Cidade
        ''' <summary>
        ''' This is the only numeric identifier here and it is a Long, while the other codes below
        ''' are Strings; callers handle any conversion between them.
        ''' </summary>
        Private _Codigo As Long
        Private _Nome As String
        Private _Estado As String
        ''' <summary>
        ''' Text rather than a number, so leading zeros and the exact digits given are kept; no
        ''' format or length is enforced.
        ''' </summary>
        Private _IBGECidade As String
        Private _IBGEEstado As String
        Private _CodigoUsuario As String

        ''' <summary>
        ''' The properties appear in a different order from their fields, which has no effect on
        ''' behavior.
        ''' </summary>
        Public Property CodigoUsuario() As String
            Get
                Return Me._CodigoUsuario
            End Get
            Set(ByVal value As String)
                Me._CodigoUsuario = value
            End Set
        End Property
        Public Property IBGEEstado() As String
            Get
                Return Me._IBGEEstado
            End Get
            Set(ByVal value As String)
                Me._IBGEEstado = value
            End Set
        End Property
        Public Property IBGECidade() As String
            Get
                Return Me._IBGECidade
            End Get
            Set(ByVal value As String)
                Me._IBGECidade = value
            End Set
        End Property
        Public Property Codigo() As Long
            Get
                Return Me._Codigo
            End Get
            Set(ByVal value As Long)
                Me._Codigo = value
            End Set
        End Property
        Public Property Estado() As String
            Get
                Return Me._Estado
            End Get
            Set(ByVal value As String)
                Me._Estado = value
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

    End Class
End Namespace
