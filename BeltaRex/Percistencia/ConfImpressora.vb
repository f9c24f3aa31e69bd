' Stores one printer setup: a numeric code, the printer name, its configuration and port strings,
' whether it is the default, and a column count. Each value is exposed through a property that
' simply reads or writes its backing field.
Namespace Percistencia
    Public Class ConfImpressora
        Private _Codigo As Integer
        Private _Impressora As String
        Private _ImpressoraConfig As String
        Private _ImpressoraPorta As String
        ''' <summary>
        ''' Each instance carries its own default flag; nothing in this class stops several
        ''' configurations from being marked as the default at once.
        ''' </summary>
        Private _ImpressoraPadrao As Boolean
        ''' <summary>
        ''' Colunas accepts any Integer, including zero or negative values, since the setter
        ''' performs no range check.
        ''' </summary>
        Private _Colunas As Integer



        Public Property Codigo() As Integer
            Get
                Return _Codigo
            End Get
            Set(ByVal value As Integer)
                _Codigo = Value
            End Set
        End Property
        Public Property Impressora() As String
            Get
                Return _Impressora
            End Get
            Set(ByVal value As String)
                _Impressora = value
            End Set
        End Property
        Public Property ImpressoraConfig() As String
            Get
                Return _ImpressoraConfig
            End Get
            Set(ByVal value As String)
                _ImpressoraConfig = value
            End Set
        End Property
        Public Property ImpressoraPorta() As String
            Get
                Return _ImpressoraPorta
            End Get
            Set(ByVal value As String)
                _ImpressoraPorta = value
            End Set
        End Property
        Public Property ImpressoraPadrao() As Boolean
            Get
                Return _ImpressoraPadrao
            End Get
            Set(ByVal value As Boolean)
                _ImpressoraPadrao = value
            End Set
        End Property
        Public Property Colunas() As Integer
            Get
                Return _Colunas
            End Get
            Set(ByVal value As Integer)
                _Colunas = value
            End Set
        End Property
    End Class
End Namespace
