' Holds one record's values as plain properties, and each property reads and writes its own
' private field with no validation, conversion or side effects. No constructor sets anything, so
' the String properties start as Nothing and the Integer ones start at zero until a caller fills
' them in.
Namespace Percistencia
    Public Class ArquivoXML
        Private _ID As Integer
        Private _Arquivo As String
        ''' <summary>
        ''' Kept as text rather than Date, so whatever format the caller stores comes back
        ''' unchanged; sorting or comparing it as a date means parsing it first.
        ''' </summary>
        Private _Data As String
        Private _NumeroNF As String
        Private _Operacao As TipoServico
        ''' <summary>
        ''' This is an Integer, so it reads as zero when never assigned, and nothing here tells an
        ''' unset value from a real zero.
        ''' </summary>
        Private _NumeroEvento As Integer

        ''' <summary>
        ''' Stored exactly as given, including any spaces or punctuation; no length or digit check
        ''' is made.
        ''' </summary>
        Private _ChaveAcesso As String
        Private _TipoNota As String

        Public Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set(ByVal value As Integer)
                Me._ID = value
            End Set
        End Property
        Public Property Arquivo() As String
            Get
                Return Me._Arquivo
            End Get
            Set(ByVal value As String)
                Me._Arquivo = value
            End Set
        End Property
        Public Property Data() As String
            Get
                Return Me._Data
            End Get
            Set(ByVal value As String)
                Me._Data = value
            End Set
        End Property
        Public Property NumeroNF() As String
            Get
                Return Me._NumeroNF
            End Get
            Set(ByVal value As String)
                Me._NumeroNF = value
            End Set
        End Property
        Public Property Operacao() As TipoServico
            Get
                Return Me._Operacao
            End Get
            Set(ByVal value As TipoServico)
                Me._Operacao = value
            End Set
        End Property
        Public Property NumeroEvento() As Integer
            Get
                Return Me._NumeroEvento
            End Get
            Set(ByVal value As Integer)
                Me._NumeroEvento = value
            End Set
        End Property
        Public Property ChaveAcesso() As String
            Get
                Return Me._ChaveAcesso
            End Get
            Set(ByVal value As String)
                Me._ChaveAcesso = value
            End Set
        End Property
        Public Property TipoNota() As String
            Get
                Return Me._TipoNota
            End Get
            Set(ByVal value As String)
                Me._TipoNota = value
            End Set
        End Property
    End Class
End Namespace
