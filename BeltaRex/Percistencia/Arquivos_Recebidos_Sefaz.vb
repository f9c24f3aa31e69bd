' Holds one record of a received file together with its status code, message, emission text and
' the two NSU-named values. It is a plain property bag with no behavior of its own. Each public
' property reads and writes one private backing field with no checks, so the object holds exactly
' what was last assigned.
Namespace Percistencia
    Public Class Arquivos_Recebidos_Sefaz
        Private _ID As Integer
        Private _Arquivo As String
        Private _cStat As Integer
        Private _Motivo As String
        Private _Emissao As String
        ''' <summary>
        ''' UltNSU and maxNSU are kept as text, so any leading zeros or formatting are kept exactly
        ''' as assigned, and nothing here compares or orders them.
        ''' </summary>
        Private _UltNSU As String
        Private _maxNSU As String
        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal value As Integer)
                _ID = Value
            End Set
        End Property
        Public Property Arquivo() As String
            Get
                Return _Arquivo
            End Get
            Set(ByVal value As String)
                _Arquivo = Value
            End Set
        End Property
        Public Property cStat() As Integer
            Get
                Return _cStat
            End Get
            Set(ByVal value As Integer)
                _cStat = Value
            End Set
        End Property
        Public Property Motivo() As String
            Get
                Return _Motivo
            End Get
            Set(ByVal value As String)
                _Motivo = Value
            End Set
        End Property
        Public Property Emissao() As String
            Get
                Return _Emissao
            End Get
            Set(ByVal value As String)
                _Emissao = Value
            End Set
        End Property

        Public Property UltNSU() As String
            Get
                Return _UltNSU
            End Get
            Set(ByVal value As String)
                _UltNSU = Value
            End Set
        End Property
        Public Property maxNSU() As String
            Get
                Return _maxNSU
            End Get
            Set(ByVal value As String)
                _maxNSU = Value
            End Set
        End Property


    End Class
End Namespace
