''' <summary>
''' Holds the fields of a type-10 record as raw strings. The constructor stamps Tipo with "10"
''' through the property setter, and all other fields start as Nothing. No padding, trimming or
''' length checks happen here, so the caller must supply each value already in its final text form.
''' </summary>
Public Class Registro10
    Private _Tipo As String
    Private _CNPJ As String
    Private _InscricaoEstadual As String
    Private _Nome As String
    Private _Municipio As String
    Private _Estado As String
    Private _Fax As String
    ''' <summary>
    ''' Dates are strings, not Date values, so their format is whatever the caller writes. Nothing
    ''' parses them or checks that DataInicio comes before DataFinal.
    ''' </summary>
    Private _DataInicio As String
    Private _DataFinal As String
    Private _CodigoIdentificacaoConvenio As String
    Private _CodNaturezaOperacaoInformada As String
    ''' <summary>
    ''' These three code fields are opaque strings, and the class gives none of them a default.
    ''' </summary>
    Private _CodFinaliddadeArquivo As String

    ''' <summary>
    ''' This runs the Tipo setter rather than writing _Tipo directly. The effect is the same,
    ''' because the setter only stores the value.
    ''' </summary>
    Sub New()
        Me.Tipo = "10"
    End Sub

    ''' <summary>
    ''' Tipo has a public setter, so the "10" set in New is only a default, not a guarantee.
    ''' </summary>
    Public Property Tipo() As String
        Get
            Return Me._Tipo
        End Get
        Set(ByVal value As String)
            Me._Tipo = value
        End Set
    End Property

    Public Property CNPJ() As String
        Get
            Return Me._CNPJ
        End Get
        Set(ByVal value As String)
            Me._CNPJ = value
        End Set
    End Property

    Public Property InscricaoEstadual() As String
        Get
            Return Me._InscricaoEstadual
        End Get
        Set(ByVal value As String)
            Me._InscricaoEstadual = value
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

    Public Property Municipio() As String
        Get
            Return Me._Municipio
        End Get
        Set(ByVal value As String)
            Me._Municipio = value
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

    Public Property Fax() As String
        Get
            Return Me._Fax
        End Get
        Set(ByVal value As String)
            Me._Fax = value
        End Set
    End Property

    Public Property DataInicio() As String
        Get
            Return Me._DataInicio
        End Get
        Set(ByVal value As String)
            Me._DataInicio = value
        End Set
    End Property

    Public Property DataFinal() As String
        Get
            Return Me._DataFinal
        End Get
        Set(ByVal value As String)
            Me._DataFinal = value
        End Set
    End Property

    Public Property CodigoIdentificacaoConvenio() As String
        Get
            Return Me._CodigoIdentificacaoConvenio
        End Get
        Set(ByVal value As String)
            Me._CodigoIdentificacaoConvenio = value
        End Set
    End Property


    Public Property CodNaturezaOperacaoInformada() As String
        Get
            Return Me._CodNaturezaOperacaoInformada
        End Get
        Set(ByVal value As String)
            Me._CodNaturezaOperacaoInformada = value
        End Set
    End Property

    Public Property CodFinaliddadeArquivo() As String
        Get
            Return Me._CodFinaliddadeArquivo
        End Get
        Set(ByVal value As String)
            Me._CodFinaliddadeArquivo = value
        End Set
    End Property
End Class
