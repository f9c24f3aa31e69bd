Imports BeltaRex
Imports System.Data

''' <summary>
''' Wraps the IDifalPadrao object from FabricaDifalPadraDapper. It runs either on a connection
''' opened from the "ConfigBanco" settings or on one the caller supplies.
''' </summary>
Public Class DaoDifalPadroDapper

#Region " DECLARACOES "
    Protected _conn As IDbConnection
    Protected _trans As IDbTransaction
    Private _difalPadrao As IDifalPadrao
#End Region

#Region " CONSTRUTORES "

    ''' <summary>
    ''' Reads "ConfigBanco", opens a connection and keeps ConexaoBase in _conn. _trans stays Nothing
    ''' on this path.
    ''' </summary>
    Sub New()
        Using DadosBase As AcessoDados.AcessoDadosST = Variaveis.IniciaBase(Nothing, False)
            DadosBase.LerConfiguracao("ConfigBanco")
            DadosBase.AbreConexao(False, True)
            _conn = DadosBase.ConexaoBase
        End Using
        _difalPadrao = FabricaDifalPadraDapper.CriaDifalPadraDapper(_conn, _trans)
    End Sub


    ''' <summary>
    ''' The transaction is optional; when omitted, the DIFAL object is built with Nothing for it.
    ''' </summary>
    Sub New(conn As IDbConnection, Optional transaction As IDbTransaction = Nothing)
        _conn = conn
        _trans = transaction
        _difalPadrao = FabricaDifalPadraDapper.CriaDifalPadraDapper(_conn, _trans)
    End Sub
#End Region

    Protected GlNomeProjeto As String
    Public Property Nome_Projeto() As String
        Get
            Nome_Projeto = GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            If Not String.IsNullOrWhiteSpace(Value) Then BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Protected SistemaImplementado As String
    Public Property Sistema_Implementado() As String
        Get
            Sistema_Implementado = SistemaImplementado
        End Get
        Set(ByVal Value As String)
            ' Unlike Nome_Projeto, the value is stored upper-cased. The DIFAL object is created
            ' again after the shared value changes.
            If Not String.IsNullOrWhiteSpace(Value) Then BeltaRex.UtilNFe.Gl_SistemaImplementado = Value.ToUpper
            SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
            _difalPadrao = FabricaDifalPadraDapper.CriaDifalPadraDapper(_conn, _trans)
        End Set
    End Property

#Region " PROPRIEDADES "

    Public Function Lista() As DataSet
        ' With ?. a missing DIFAL object gives Nothing instead of throwing.
        Return _difalPadrao?.Lista
    End Function

    Public Function Alterar(ByVal item As DifalPadrao) As Integer
        ' The Integer from the DIFAL object is returned as it is.
        Return _difalPadrao?.Alterar(item)
    End Function

    Public Function InserirDifal(ByVal item As DifalPadrao) As Integer
        Return _difalPadrao?.InserirDifal(item)
    End Function

#End Region

End Class
