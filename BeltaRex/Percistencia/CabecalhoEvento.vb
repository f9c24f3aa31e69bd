' Carries the header of one event: the numeric status, the access key, the response text, the
' emission and protocol text, NSU, file, and the event code with its description. Every property
' is a direct get/set over its private field. The class only moves values between whoever fills it
' and whoever reads it, with no validation or derived values.
Namespace Percistencia
    Public Class CabecalhoEvento
        Private _ID As Integer
        ''' <summary>
        ''' An unset status stays 0, the Integer default, so a reader can't tell an unassigned cStat
        ''' from one explicitly set to 0.
        ''' </summary>
        Private _cStat As Integer
        Private _ChaveAcesso As String
        Private _RespostaSefaz As String
        ''' <summary>
        ''' Emissao, Protocolo and NSU are held as plain strings; no date or number parsing happens
        ''' here, so their format is whatever the caller assigned.
        ''' </summary>
        Private _Emissao As String
        Private _Protocolo As String
        Private _NSU As String
        Private _Arquivo As String
        ''' <summary>
        ''' CodEvento is text rather than a number, so codes keep any leading zeros, and
        ''' DescricaoEvento is not looked up from it; both are set independently.
        ''' </summary>
        Private _CodEvento As String
        Private _DescricaoEvento As String

        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal value As Integer)
                _ID = value
            End Set
        End Property
        Public Property cStat() As Integer
            Get
                Return _cStat
            End Get
            Set(ByVal value As Integer)
                _cStat = value
            End Set
        End Property
        Public Property ChaveAcesso() As String
            Get
                Return _ChaveAcesso
            End Get
            Set(ByVal value As String)
                _ChaveAcesso = value
            End Set
        End Property
        Public Property RespostaSefaz() As String
            Get
                Return _RespostaSefaz
            End Get
            Set(ByVal value As String)
                _RespostaSefaz = value
            End Set
        End Property

        Public Property Emissao() As String
            Get
                Return _Emissao
            End Get
            Set(ByVal value As String)
                _Emissao = value
            End Set
        End Property
        Public Property Protocolo() As String
            Get
                Return _Protocolo
            End Get
            Set(ByVal value As String)
                _Protocolo = value
            End Set
        End Property
        Public Property NSU() As String
            Get
                Return _NSU
            End Get
            Set(ByVal value As String)
                _NSU = value
            End Set
        End Property
        Public Property Arquivo() As String
            Get
                Return _Arquivo
            End Get
            Set(ByVal value As String)
                _Arquivo = value
            End Set
        End Property
        Public Property CodEvento() As String
            Get
                Return _CodEvento
            End Get
            Set(ByVal value As String)
                _CodEvento = value
            End Set
        End Property
        Public Property DescricaoEvento() As String
            Get
                Return _DescricaoEvento
            End Get
            Set(ByVal value As String)
                _DescricaoEvento = value
            End Set
        End Property

    End Class
End Namespace
