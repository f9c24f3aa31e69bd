' Reads the official operation-nature table once through an ADO connection, caches the rows as
' NaturezaOficial objects, and answers CFOP lookups from that cache. The parameterless constructor
' opens its own connection through AcessoDadosST and owns it. The other constructor borrows the
' caller's connection. PorCfop calls ListarTodos, so the first lookup fills the cache. Dispose
' releases the connection and access object only when this instance owns them.
Imports System.Collections.Generic
Imports System.Data

Public Class ADONaturezaOficialRepository
    Implements INaturezaOficial, IDisposable

    Private ReadOnly _conn As IDbConnection
    ''' <summary>
    ''' Set by the first successful ListarTodos and returned as the same list afterwards; nothing
    ''' here clears it, so later database changes are not seen by this instance.
    ''' </summary>
    Private _cache As List(Of NaturezaOficial)
    Private ClAcesso As AcessoDados.AcessoDadosST
    Private ReadOnly _donoDaConexao As Boolean
    Private _descartado As Boolean

    Public Sub New()
        ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
        ' When the UtilNFe globals are Nothing, the names fall back to the AcessoDados.Utilitarios
        ' values.
        ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
        ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))
        Dim conn As IDbConnection = Nothing
        Try
            conn = ClAcesso.AbreConexao(False, True)
        Catch
            ' If opening fails, the partial connection and the access object are disposed, with
            ' their own errors swallowed, and then the original exception is rethrown.
            Try
                If conn IsNot Nothing Then conn.Dispose()
            Catch
            End Try
            Try
                ClAcesso?.Dispose()
            Catch
            End Try
            Throw
        End Try
        _conn = conn
        ' Marks the connection as owned, so Dispose will close it.
        _donoDaConexao = True
    End Sub

    Public Sub New(conexao As IDbConnection)
        _conn = conexao
        ' A borrowed connection is never disposed here; the caller keeps responsibility for it.
        _donoDaConexao = False
    End Sub

    Public Function ListarTodos() As List(Of NaturezaOficial) Implements INaturezaOficial.ListarTodos
        If _cache IsNot Nothing Then Return _cache
        Dim lista As New List(Of NaturezaOficial)()
        ' Opens the connection only when needed and leaves it open after the read.
        If _conn.State <> ConnectionState.Open Then _conn.Open()
        Using cmd = _conn.CreateCommand()
            cmd.CommandText = "SELECT Id, Tipo, NomeNfe, DescricaoOficial, Grupo, CfopDentro, CfopFora, CfopExterior, Devolucao, CstIcmsNormal, CsosnSimples, CstPisCofins, CstIpi, OrigemSugestao FROM NaturezaOficial ORDER BY Tipo, CfopDentro, CfopFora"
            Using r = cmd.ExecuteReader()
                While r.Read()
                    ' Text columns pass through Texto, so a NULL becomes "" and values are
                    ' trimmed; a NULL Devolucao becomes False.
                    lista.Add(New NaturezaOficial() With {
                        .Id = CInt(r("Id")),
                        .Tipo = Texto(r("Tipo")),
                        .NomeNfe = Texto(r("NomeNfe")),
                        .DescricaoOficial = Texto(r("DescricaoOficial")),
                        .Grupo = Texto(r("Grupo")),
                        .CfopDentro = Texto(r("CfopDentro")),
                        .CfopFora = Texto(r("CfopFora")),
                        .CfopExterior = Texto(r("CfopExterior")),
                        .Devolucao = Not IsDBNull(r("Devolucao")) AndAlso CBool(r("Devolucao")),
                        .CstIcmsNormal = Texto(r("CstIcmsNormal")),
                        .CsosnSimples = Texto(r("CsosnSimples")),
                        .CstPisCofins = Texto(r("CstPisCofins")),
                        .CstIpi = Texto(r("CstIpi")),
                        .OrigemSugestao = Texto(r("OrigemSugestao"))})
                End While
            End Using
        End Using
        _cache = lista
        Return lista
    End Function

    Public Function PorCfop(cfop As String) As NaturezaOficial Implements INaturezaOficial.PorCfop
        ' Normalizes the input, so " 5.102" becomes "5102"; a null input becomes "", fails the
        ' length check and returns Nothing.
        Dim c = (If(cfop, "")).Trim().Replace(".", "")
        If c.Length <> 4 Then Return Nothing
        ' Returns the first row in Tipo, CfopDentro, CfopFora order whose in-state, out-of-state
        ' or foreign CFOP matches.
        Return ListarTodos().FirstOrDefault(Function(n) n.CfopDentro = c OrElse n.CfopFora = c OrElse n.CfopExterior = c)
    End Function

    Private Shared Function Texto(v As Object) As String
        Return If(v Is Nothing OrElse IsDBNull(v), "", v.ToString().Trim())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Repeated calls return at once.
        If _descartado Then Return
        _descartado = True
        If _donoDaConexao Then
            Try
                If _conn IsNot Nothing Then _conn.Dispose()
            Catch
            End Try
            Try
                ClAcesso?.Dispose()
            Catch
            End Try
        End If
    End Sub
End Class
