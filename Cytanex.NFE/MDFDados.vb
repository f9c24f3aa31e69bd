''' <summary>
''' Holds one row linked to a CodigoMDF as a mutable record with no validation. CodigoMDF is a plain
''' Integer, and nothing here checks it against any MDF's Codigo. Valor is a Decimal that defaults
''' to 0, unlike the String Valor in DadosResumido, so copying between the two needs an explicit
''' conversion.
''' </summary>
Public Class MDFDados
    Private _Codigo As Integer
    Private _CodigoMDF As Integer
    Private _NumeroNfe As String
    Private _ChaveAcesso As String
    Private _Cliente As String
    Private _Valor As Decimal


    Public Property Codigo As Integer
        Get
            Return _Codigo
        End Get
        Set(value As Integer)
            _Codigo = value
        End Set
    End Property

    Public Property CodigoMDF As Integer
        Get
            Return _CodigoMDF
        End Get
        Set(value As Integer)
            _CodigoMDF = value
        End Set
    End Property

    Public Property NumeroNfe As String
        Get
            Return _NumeroNfe
        End Get
        Set(value As String)
            _NumeroNfe = value
        End Set
    End Property

    Public Property ChaveAcesso As String
        Get
            Return _ChaveAcesso
        End Get
        Set(value As String)
            _ChaveAcesso = value
        End Set
    End Property

    Public Property Cliente As String
        Get
            Return _Cliente
        End Get
        Set(value As String)
            _Cliente = value
        End Set
    End Property

    Public Property Valor As Decimal
        Get
            Return _Valor
        End Get
        Set(value As Decimal)
            _Valor = value
        End Set
    End Property
End Class
