' Runs an administrative TEF operation through a Class_SITEF instance and reports the outcome in a
' modal message form. Sistema_Implementado and NomeProjeto write through to shared UtilNFe
' globals. The other properties only hold values for the caller to set. Callers set _Numero_NF
' before calling TefAdministrativo, which builds an "Adm" coupon with zero total linked to that
' number and hands it to the SITEF object. After every call, success or error, the coupon's
' transactions are cleared and both references to it are dropped.
Imports System.Windows.Forms

Imports BeltaRex
Imports BeltaRex.Percistencia
Imports AcessoDados.AcessoDados

Public Class Class_Tef_Administrativo

#Region "varivaeis e constantes"

    Const VK_ESCAPE = &H1B
    Private mStatusTefInicio As Integer = 0

    ''' <summary>
    ''' Created once per instance and reused across calls; only the coupon attached to it is
    ''' replaced on each call.
    ''' </summary>
    Private mTefSoftwareExpress As New Class_SITEF
    Private mCupomVenda As Class_Tef_Cupom
#End Region


#Region "Propridedades"

    Private SistemaImplementado As String = ""
    Private GlNomeProjeto As String = ""
    Private Lista_Tef_Config As New PTef_Config
    Private Tipo_Monetario As String = ""

    Private Numero_NF As String = ""
    Private Valor As Decimal = 0
    Private Operador As String = ""

#End Region

#Region "métodos"
#Region "Propridedades"

    ''' <summary>
    ''' The getter reads the shared global, so every instance sees the same value. A null or empty
    ''' value leaves the global unchanged, and the private field only keeps a copy.
    ''' </summary>
    Public Property Sistema_Implementado() As String
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then UtilNFe.Gl_SistemaImplementado = value
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
        Get
            Return UtilNFe.Gl_SistemaImplementado
        End Get
    End Property

    ''' <summary>
    ''' Same write-through rule as Sistema_Implementado: empty input keeps the current global.
    ''' </summary>
    Public Property NomeProjeto() As String
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
        Get
            Return UtilNFe.Gl_NomeProjeto
        End Get
    End Property

    Public Property _Lista_Tef_Config() As PTef_Config
        Get
            Return Lista_Tef_Config
        End Get
        Set(ByVal _Val As PTef_Config)
            Lista_Tef_Config = _Val
        End Set
    End Property

    Public Property _Tipo_Monetario() As String
        Get
            Return Tipo_Monetario
        End Get
        Set(ByVal _Val As String)
            Tipo_Monetario = _Val
        End Set
    End Property
    Public Property _Numero_NF() As String
        Get
            Return Numero_NF
        End Get
        Set(ByVal _Val As String)
            Numero_NF = _Val
        End Set
    End Property

    Public Property _Valor() As Decimal
        Get
            Return Valor
        End Get
        Set(ByVal _Val As Decimal)
            Valor = _Val
        End Set
    End Property

    Public Property _Operador() As String
        Get
            Return Operador
        End Get
        Set(ByVal _Val As String)
            Operador = _Val
        End Set
    End Property


#End Region

#Region "métodos"


    ''' <summary>
    ''' Returns True only when Administrativo returns 0. Any other code is turned into text by
    ''' MensagemTef and shown to the user.
    ''' </summary>
    Public Function TefAdministrativo() As Boolean

        Dim _financeiro As Boolean = False
        Try

            ' The coupon is cleared at the end of every call, success or error, so
            ' each call builds a fresh one from the current Numero_NF.
            If mCupomVenda Is Nothing Then
                mCupomVenda = New Class_Tef_Cupom With {.TipoOperacao = "Adm",
                                                    .DocumentoVinculado = Numero_NF,
                                                    .ValorTotal = 0}
            End If
            mTefSoftwareExpress.gCupomVenda = mCupomVenda
            ' CInt throws on an empty or non-numeric Numero_NF. The Catch shows the error, clears
            ' the coupon and the call returns False.
            Dim _RetornoTefOperacao As Integer = mTefSoftwareExpress.Administrativo(CInt(Numero_NF), "")

            If _RetornoTefOperacao = 0 Then
                ' Because Numero_NF is cleared on success, a second call fails in CInt unless the
                ' caller sets _Numero_NF again.
                Numero_NF = ""
                _financeiro = True
            Else
                _financeiro = False
                Call ExibirMensagem(mTefSoftwareExpress.MensagemTef(_RetornoTefOperacao))
            End If
            'limpa as transacoes'
            Call LimparRetornoTef()

        Catch ex As Exception
            Call ExibirMensagem(ex.Message)
            Call LimparRetornoTef()
        End Try

        Return _financeiro
    End Function

    ''' <summary>
    ''' Swallowing errors from the form matters because this is also called inside the Catch of
    ''' TefAdministrativo; that lets LimparRetornoTef still run.
    ''' </summary>
    Private Sub ExibirMensagem(ByVal _msg As String, Optional ByVal _tempoMilisegundos As Integer = 2000)
        Try
            Dim _form As New FrmTefAguarde(_msg, _tempoMilisegundos)
            _form.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Both fields point to the coupon assigned in TefAdministrativo, so its transactions are
    ''' cleared once before both references are set to Nothing.
    ''' </summary>
    Private Sub LimparRetornoTef()
        If Not mTefSoftwareExpress.gCupomVenda Is Nothing Then
            mTefSoftwareExpress.gCupomVenda.Transacoes.Clear()
        End If
        mTefSoftwareExpress.gCupomVenda = Nothing
        mCupomVenda = Nothing
    End Sub

#End Region
#End Region

End Class
