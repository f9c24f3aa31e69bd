' Runs the same cClass operations against an Access database through OleDb and Dapper. The
' constructor fixes one connection and an optional transaction that every method uses, so the
' caller decides when to open, commit or close them. Inserir and Atualizar write parameters as
' ?name?, which Dapper rewrites into positional ? markers in the order they appear, since OleDb
' binds by position. Inserir needs two commands: the INSERT, then SELECT @@IDENTITY on the same
' connection and transaction to read the new key. Each method that fails raises ErroOcorrido with
' a message and then rethrows.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Linq
Imports Dapper
Imports MySql.Data.MySqlClient
''' <summary>
''' Access repository for the cClass table through OleDb. Every command carries _trans, so with a
''' caller's transaction all commands share it; without one, each write is committed as it runs.
''' </summary>
Public Class cClassFenravanAccessDapper
    Implements IAdocClassRepository

    ''' <summary>
    ''' Either the caller's OleDb connection or one from AcessoDados; this class never closes it.
    ''' </summary>
    Private ReadOnly _conn As OleDbConnection
    ''' <summary>
    ''' Nothing means each command runs outside a transaction; when set, it must belong to _conn.
    ''' </summary>
    Private ReadOnly _trans As OleDbTransaction

    Public Event ErroOcorrido(ByVal Mensagem As String)

    ' Construtor que recebe a conexão
    Public Sub New(Optional conn As OleDbConnection = Nothing, Optional transaction As OleDbTransaction = Nothing)
        ' When a connection is passed in, it must already be open.
        _conn = If(conn, AcessoDados.AcessoDadosST.GetClasseConexao(False).AbreConexao(False, True))

        _trans = transaction
    End Sub

    ' Obter todos os registros
    Public Function ObterTodos() As IEnumerable(Of cClass) Implements IAdocClassRepository.ObterTodos
        Try
            ' Column names are unbracketed and must match cClass property names for Dapper to fill
            ' them; an empty table gives an empty sequence.
            Return _conn.Query(Of cClass)("SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, cClassTrib, NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, pRedIBS, pRedCBS, ind_RedutorBC, ind_gTribRegular, ind_CredPres, indMono, indMonoReten, indMonoRet, indMonoDif, Creditopara, dIniVig, dFimVig, DataAtualizacao FROM cClass", transaction:=_trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter todos os registros: " & ex.Message)
            'Repassa o erro
            Throw
        End Try
    End Function

    ' Obter por ID
    Public Function ObterPorId(id As Integer) As cClass Implements IAdocClassRepository.ObterPorId
        Try
            ' Returns Nothing when no row has this Identificacao.
            Return _conn.QueryFirstOrDefault(Of cClass)("SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, cClassTrib, NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, pRedIBS, pRedCBS, ind_RedutorBC, ind_gTribRegular, ind_CredPres, indMono, indMonoReten, indMonoRet, indMonoDif, Creditopara, dIniVig, dFimVig, DataAtualizacao FROM cClass WHERE Identificacao = @Id", New With {.ID = id}, transaction:=_trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter por ID: " & ex.Message)
            ' A bare Throw keeps the original stack trace.
            Throw
        End Try
    End Function

    ' Obter por CST
    Public Function ObterPorCST(CST As String) As cClass Implements IAdocClassRepository.ObterPorCST
        Try
            ' With several rows for one CST, the first row returned wins; no ORDER BY fixes which
            ' one.
            Return _conn.QueryFirstOrDefault(Of cClass)("SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, cClassTrib, NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, pRedIBS, pRedCBS, ind_RedutorBC, ind_gTribRegular, ind_CredPres, indMono, indMonoReten, indMonoRet, indMonoDif, Creditopara, dIniVig, dFimVig, DataAtualizacao FROM cClass WHERE CSTIBSCBS = @CST", New With {.CST = CST}, transaction:=_trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter por CST: " & ex.Message)
            'Repassa o erro
            Throw
        End Try
    End Function

    ' Inserir
    Public Function Inserir(item As cClass) As Integer Implements IAdocClassRepository.Inserir
        Try
            ' Each ?name? takes the value of the matching property of item, and the markers become
            ' positional in the order written, so a column and its value must stay at the same
            ' place in both lists.
            _conn.Execute(
                "INSERT INTO cClass (CSTIBSCBS, DescricaoCSTIBSCBS, cClassTrib, NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, pRedIBS, pRedCBS, ind_RedutorBC, ind_gTribRegular, ind_CredPres, indMono, indMonoReten, indMonoRet, indMonoDif, Creditopara, dIniVig, dFimVig, DataAtualizacao) VALUES (?CSTIBSCBS?, ?DescricaoCSTIBSCBS?, ?cClassTrib?, ?NomecClassTrib?, ?DescricaocClassTrib?, ?LcRedacao?, ?LC21425?, ?TipodeAliquota?, ?pRedIBS?, ?pRedCBS?, ?ind_RedutorBC?, ?ind_gTribRegular?, ?ind_CredPres?, ?indMono?, ?indMonoReten?, ?indMonoRet?, ?indMonoDif?, ?Creditopara?, ?dIniVig?, ?dFimVig?, ?DataAtualizacao?)", item, transaction:=_trans)
            ' @@IDENTITY returns the last autonumber generated on this connection, so it must run
            ' right after the INSERT, on the same connection, with no other insert in between.
            Dim id = _conn.ExecuteScalar(Of Integer)("SELECT @@IDENTITY", transaction:=_trans)
            ' Writes the key back so the item can go straight to Atualizar or Excluir.
            item.Identificacao = id
            Return id
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao inserir: " & ex.Message)
            'Repassa o erro
            Throw
        End Try
    End Function

    ' Atualizar
    Public Function Atualizar(item As cClass) As Boolean Implements IAdocClassRepository.Atualizar
        Try
            ' Identificacao comes last here, matching its ?Identificacao? marker's place at the
            ' end of the positional list; every other column is overwritten from item.
            Dim rows = _conn.Execute(
                "UPDATE cClass SET CSTIBSCBS = ?CSTIBSCBS?, DescricaoCSTIBSCBS = ?DescricaoCSTIBSCBS?, cClassTrib = ?cClassTrib?, NomecClassTrib = ?NomecClassTrib?, DescricaocClassTrib = ?DescricaocClassTrib?, LcRedacao = ?LcRedacao?, LC21425 = ?LC21425?, TipodeAliquota = ?TipodeAliquota?, pRedIBS = ?pRedIBS?, pRedCBS = ?pRedCBS?, ind_RedutorBC = ?ind_RedutorBC?, ind_gTribRegular = ?ind_gTribRegular?, ind_CredPres = ?ind_CredPres?, indMono = ?indMono?, indMonoReten = ?indMonoReten?, indMonoRet = ?indMonoRet?, indMonoDif = ?indMonoDif?, Creditopara = ?Creditopara?, dIniVig = ?dIniVig?, dFimVig = ?dFimVig?, DataAtualizacao = ?DataAtualizacao? WHERE Identificacao = ?Identificacao?", item, transaction:=_trans)
            Return rows > 0  ' Retorna True se uma ou mais linhas foram afetadas
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao atualizar: " & ex.Message)
            'Repassa o erro
            Throw
        End Try
    End Function

    ' Excluir
    Public Function Excluir(id As Integer) As Boolean Implements IAdocClassRepository.Excluir
        Try
            ' Zero affected rows, for an id that matches nothing, make the method return False
            ' rather than throw.
            Dim rows = _conn.Execute(
                "DELETE FROM cClass WHERE Identificacao = @Id",
                New With {.ID = id}, transaction:=_trans
            )
            Return rows > 0 ' Retorna True se pelo menos uma linha foi afetada
        Catch ex As Exception
            ' The event fires first, then the exception goes on to the caller.
            RaiseEvent ErroOcorrido("Erro ao excluir: " & ex.Message)
            'Repassa o erro
            Throw
        End Try
    End Function


End Class
