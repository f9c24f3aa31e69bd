''' <summary>
''' Holds one product's data as read-write properties, each backed by a private field with no
''' validation or conversion, so any value is stored as given, Nothing included for the strings.
''' Because the class is Serializable, the runtime serializer writes the private fields themselves,
''' so renaming or retyping a field changes the serialized form.
''' </summary>
<Serializable()> _
Public Class NotaFiscalDadosProdutoNaoCadastrado
#Region "Propriedades"

    Private _CodProduto As String
    Public Property CodProduto() As String
        Get
            Return _CodProduto
        End Get
        Set(ByVal value As String)
            _CodProduto = value
        End Set
    End Property


    Private _NomeProduto As String
    Public Property NomeProduto() As String
        Get
            Return _NomeProduto
        End Get
        Set(ByVal value As String)
            _NomeProduto = value
        End Set
    End Property

    Private _Unidade As String
    Public Property Unidade() As String
        Get
            Return _Unidade
        End Get
        Set(ByVal value As String)
            _Unidade = value
        End Set
    End Property

    ''' <summary>
    ''' As an Integer this reads as 0 when never set, not Nothing; the name's spelling is fixed in
    ''' both the public property and the serialized field.
    ''' </summary>
    Private _ID_Fornededor_Cliente As Integer
    Public Property ID_Fornededor_Cliente() As Integer
        Get
            Return _ID_Fornededor_Cliente
        End Get
        Set(ByVal value As Integer)
            _ID_Fornededor_Cliente = value
        End Set
    End Property

    Private _Valor As Decimal
    Public Property Valor() As Decimal
        Get
            Return _Valor
        End Get
        Set(ByVal value As Decimal)
            _Valor = value
        End Set
    End Property

    Private _NCM As String
    Public Property NCM() As String
        Get
            Return _NCM
        End Get
        Set(ByVal value As String)
            _NCM = value
        End Set
    End Property

#End Region

End Class
