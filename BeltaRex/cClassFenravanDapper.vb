' Reads and writes cClass rows, mapping columns straight onto cClass properties through Dapper
' extension methods on the held connection. Each method runs one statement and passes _trans, so
' the work joins the caller's transaction when one was given. On failure each method raises
' ErroOcorrido with a prefix naming the operation and then rethrows, so listeners are told and
' callers still receive the exception. Inserir writes the generated key back into the item, and
' Atualizar and Excluir later match on that Identificacao.
Imports LordeRio
Imports AcessoDados
Imports System.Data
Imports System.Data.OleDb
Imports Dapper

''' <summary>
''' Repository for the cClass table through Dapper, used by the FENRAVAN variant when the connection
''' is not OLE DB. Every call shares the one connection and transaction held by the instance.
''' </summary>
Public Class cClassFenravanDapper
    Implements IAdocClassRepository

    Public Event ErroOcorrido(Mensagem As String)
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    ''' <summary>
    ''' This is true only when the constructor opened the connection itself, and only ObterPorCST
    ''' acts on it.
    ''' </summary>
    Private ReadOnly _conexaoPropria As Boolean

    ''' <summary>
    ''' Without a connection, it opens its own. Without a transaction, commands run on the
    ''' connection without one, so each write is committed as it runs.
    ''' </summary>
    Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As Common.DbTransaction = Nothing)
        _conexaoPropria = conn Is Nothing
        ' If(conn, ...) evaluates the fallback only when conn is Nothing, so a supplied connection
        ' is never replaced or reopened here.
        _conn = If(conn, AcessoDadosST.GetClasseConexao(False).AbreConexao(False, True))
        _trans = transaction
    End Sub

    ''' <summary>
    ''' Selects the same column list as the two single-row reads, so every read returns equally
    ''' filled objects.
    ''' </summary>
    Public Function ObterTodos() As IEnumerable(Of cClass) Implements IAdocClassRepository.ObterTodos
        Try
            Const sql As String = "SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, " &
                                  "DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], " &
                                  "[indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass"
            ' Dapper buffers by default, so all rows are read before returning and a query failure
            ' surfaces inside this Try.
            Return _conn.Query(Of cClass)(sql, transaction:=_trans)
        Catch ex As Exception
            ' Throw with no operand rethrows the same exception, keeping its original stack trace,
            ' after listeners have run.
            RaiseEvent ErroOcorrido("Erro ao obter todos os registros: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function ObterPorId(id As Integer) As cClass Implements IAdocClassRepository.ObterPorId
        Try
            Const sql As String = "SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, " &
                                  "DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], " &
                                  "[indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass WHERE [Identificacao] = @Id"
            ' Returns Nothing when no row has that Identificacao. The third positional argument is
            ' the transaction.
            Return _conn.QueryFirstOrDefault(Of cClass)(sql, New With {.Id = id}, _trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter por ID: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function ObterPorCST(CST As String) As cClass Implements IAdocClassRepository.ObterPorCST
        Try
            Const sql As String = "SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, " &
                                  "DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], " &
                                  "[indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass WHERE [CSTIBSCBS] = @CST"
            ' Several rows can share a CSTIBSCBS, and only the first is returned. With no ORDER
            ' BY, the database decides which row that is.
            Return _conn.QueryFirstOrDefault(Of cClass)(sql, New With {.CST = CST}, _trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter por CST: " & ex.Message)
            Throw
        Finally
            ' When the instance opened its own connection, this disposes it, so no other method
            ' of this instance can run after ObterPorCST.
            If _conexaoPropria Then _conn?.Dispose()
        End Try
    End Function

    Public Function Inserir(item As cClass) As Integer Implements IAdocClassRepository.Inserir
        Try
            Const sql As String = "INSERT INTO cClass ([CSTIBSCBS], [DescricaoCSTIBSCBS], [cClassTrib], [NomecClassTrib], " &
                                  "[DescricaocClassTrib], [LcRedacao], [LC21425], [TipodeAliquota], [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], " &
                                  "[indMonoRet], [indMonoDif], [Creditopara], [dIniVig], [dFimVig], [DataAtualizacao]) VALUES (@CSTIBSCBS, @DescricaoCSTIBSCBS, @cClassTrib, @NomecClassTrib, " &
                                  "@DescricaocClassTrib, @LcRedacao, @LC21425, @TipodeAliquota, @pRedIBS, @pRedCBS, @Ind_RedutorBC, @Ind_gTribRegular, @Ind_CredPres, @IndMono, @IndMonoReten, " &
                                  "@IndMonoRet, @IndMonoDif, @Creditopara, @dIniVig, @dFimVig, @DataAtualizacao); SELECT CAST(SCOPE_IDENTITY() as int);"
            ' The insert and SCOPE_IDENTITY run as one batch, so the identity read is the one this
            ' INSERT created in that scope, and CAST makes it fit the Integer result. Parameters
            ' are filled from item's properties.
            Dim id = _conn.ExecuteScalar(Of Integer)(sql, item, _trans)
            ' Writing the key back lets the caller pass the same object to Atualizar or Excluir.
            item.Identificacao = id
            Return id
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao inserir: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function Atualizar(item As cClass) As Boolean Implements IAdocClassRepository.Atualizar
        Try
            Const sql As String = "UPDATE cClass SET [CSTIBSCBS] = @CSTIBSCBS, [DescricaoCSTIBSCBS] = @DescricaoCSTIBSCBS, [cClassTrib] = @cClassTrib, " &
                                  "[NomecClassTrib] = @NomecClassTrib, [DescricaocClassTrib] = @DescricaocClassTrib, [LcRedacao] = @LcRedacao, [LC21425] = @LC21425, [TipodeAliquota] = @TipodeAliquota, [pRedIBS] = @pRedIBS, " &
                                  "[pRedCBS] = @pRedCBS, [ind_RedutorBC] = @Ind_RedutorBC, [ind_gTribRegular] = @Ind_gTribRegular, [ind_CredPres] = @Ind_CredPres, [indMono] = @IndMono, [indMonoReten] = @IndMonoReten, " &
                                  "[indMonoRet] = @IndMonoRet, [indMonoDif] = @IndMonoDif, [Creditopara] = @Creditopara, [dIniVig] = @dIniVig, [dFimVig] = @dFimVig, " &
                                  "[DataAtualizacao] = @DataAtualizacao WHERE [Identificacao] = @Identificacao"
            ' False means no row had that Identificacao, even though the statement itself
            ' succeeded.
            Return _conn.Execute(sql, item, _trans) > 0
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao atualizar: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function Excluir(id As Integer) As Boolean Implements IAdocClassRepository.Excluir
        Try
            Const sql As String = "DELETE FROM cClass WHERE [Identificacao] = @Id"
            ' Execute returns the affected row count, so deleting a missing id gives False, not an
            ' error.
            Return _conn.Execute(sql, New With {.Id = id}, _trans) > 0
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao excluir: " & ex.Message)
            Throw
        End Try
    End Function

End Class
