' Provides two Dapper-backed repositories for the cClass table. Each can read all rows, read one
' row by Identificacao or by CSTIBSCBS, insert, update and delete, mapping columns to cClass
' properties by name. AdocClassRepository opens its own connection through AcessoDadosST after
' setting the project and system names, and it never uses a transaction. cClassAutoPecasDapper can
' share a caller's connection and transaction, raises ErroOcorrido before rethrowing each failure,
' and disposes only a connection it opened itself. In both classes, ObterPorCST is the last call
' an instance can serve when it owns its connection, because that method disposes it.
Imports AcessoDados.Utilitarios
Imports Dapper
Imports System.Data
Imports System.Data.Common
Imports AcessoDados
Imports DecisaoControleErros

''' <summary>
''' Repositório específico para gerenciar entidades cClass usando Dapper
''' </summary>
Public Class AdocClassRepository
    Implements IAdocClassRepository

    ''' <summary>
    ''' Raised only from the error path of InciciaAcessoBase.
    ''' </summary>
    Public Event ErroOcorrido(Mensagem As String)
    ''' <summary>
    ''' Opened once in New and reused by every method; only ObterPorCST disposes it.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    ''' <summary>
    ''' Never assigned in this class, so it stays Nothing and every command runs without a
    ''' transaction.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction
    ''' <summary>
    ''' Set by InciciaAcessoBase; New needs it to open _conn, so it must be set first.
    ''' </summary>
    Dim ClAcesso As AcessoDadosST

    ''' <summary>
    ''' The connection opens on construction; no transaction is begun, so each write is committed
    ''' as it runs. If InciciaAcessoBase fails, its error is passed on from here.
    ''' </summary>
    Sub New()
        InciciaAcessoBase()
        ' Must follow InciciaAcessoBase: before that call ClAcesso is Nothing and this line would
        ' fail.
        _conn = ClAcesso.AbreConexao(False, True)
    End Sub

    ''' <summary>
    ''' Errors are logged, raised through ErroOcorrido, then rethrown. When run from New no handler
    ''' can be attached yet, so ErroOcorrido reaches nobody.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' IIf evaluates both arguments and returns Object; the global value is used whenever
            ' it is not Nothing, and NomeProjeto otherwise.
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, NomeProjeto)
            ' Same fallback as the line above, applied to the system name.
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, SistemaImplementado)
        Catch ex As Exception
            Dim cErr As New ControleErro
            ' Logs through ControleErro with fixed module and method names before the event is
            ' raised and the error is rethrown.
            cErr.ErroOcorrido("BeltaRex", "emitenteFenravan", ex.Message, "", "InciciaAcessoBase")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro iniciando o banco de dados: " & ex.Message)
            ' A bare Throw keeps the original stack trace for the caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Obtem todos os registros
    ''' </summary>
    Public Function ObterTodos() As IEnumerable(Of cClass) Implements IAdocClassRepository.ObterTodos
        ' Every row of cClass is read with no filter and no ORDER BY, so the row order is left to
        ' the database.
        Dim sql = "SELECT 
                                Identificacao,
                                CSTIBSCBS,
                                DescricaoCSTIBSCBS,
                                [cClassTrib],
                                NomecClassTrib,
                                DescricaocClassTrib,
                                LcRedacao,
                                LC21425,
                                TipodeAliquota,
                                [pRedIBS],
                                [pRedCBS],
                                [ind_RedutorBC],
                                [ind_gTribRegular],
                                [ind_CredPres],
                                [indMono],
                                [indMonoReten],
                                [indMonoRet],
                                [indMonoDif],
                                Creditopara,
                                [dIniVig],
                                [dFimVig],
                                DataAtualizacao
                             FROM cClass"
        ' Dapper buffers by default, so all rows are read before this returns and the connection
        ' is free for the next call.
        Return _conn.Query(Of cClass)(sql, transaction:=_trans)
    End Function

    Public Function ObterPorId(id As Integer) As cClass Implements IAdocClassRepository.ObterPorId
        ' Same column list as ObterTodos; keep the lists in step, since Dapper fills only the
        ' properties whose names match the returned columns.
        Dim sql = "SELECT 
                                 Identificacao,
                                CSTIBSCBS,
                                DescricaoCSTIBSCBS,
                                [cClassTrib],
                                NomecClassTrib,
                                DescricaocClassTrib,
                                LcRedacao,
                                LC21425,
                                TipodeAliquota,
                                [pRedIBS],
                                [pRedCBS],
                                [ind_RedutorBC],
                                [ind_gTribRegular],
                                [ind_CredPres],
                                [indMono],
                                [indMonoReten],
                                [indMonoRet],
                                [indMonoDif],
                                Creditopara,
                                [dIniVig],
                                [dFimVig],
                                DataAtualizacao
                             FROM cClass
                             WHERE [Identificacao] = @Id"
        ' QueryFirstOrDefault gives Nothing when no row has this Identificacao, so callers must
        ' check for it.
        Return _conn.QueryFirstOrDefault(Of cClass)(sql, New With {.Id = id}, transaction:=_trans)
    End Function

    Public Function ObterPorCST(CST As String) As cClass Implements IAdocClassRepository.ObterPorCST
        ' This call ends the instance: Finally disposes the connection on success or failure, so
        ' no other method may run after it. If several rows share the CST, only the first is
        ' returned, in no defined order.
        Try
            Dim sql = "SELECT 
                                Identificacao,
                                CSTIBSCBS,
                                DescricaoCSTIBSCBS,
                                [cClassTrib],
                                NomecClassTrib,
                                DescricaocClassTrib,
                                LcRedacao,
                                LC21425,
                                TipodeAliquota,
                                [pRedIBS],
                                [pRedCBS],
                                [ind_RedutorBC],
                                [ind_gTribRegular],
                                [ind_CredPres],
                                [indMono],
                                [indMonoReten],
                                [indMonoRet],
                                [indMonoDif],
                                Creditopara,
                                [dIniVig],
                                [dFimVig],
                                DataAtualizacao
                             FROM cClass
                             WHERE [CSTIBSCBS] = @CST"
            ' Gives Nothing when no row matches; the CST is sent as a parameter rather than
            ' spliced into the SQL.
            Return _conn.QueryFirstOrDefault(Of cClass)(sql, New With {.CST = CST}, transaction:=_trans)
        Catch ex As Exception
            ' Only rethrows; the Finally block still disposes the connection before the exception
            ' leaves the method.
            Throw
        Finally
            _conn.Dispose()
        End Try
    End Function

    Public Function Inserir(item As cClass) As Integer Implements IAdocClassRepository.Inserir
        ' Identificacao is left out of the column list so the database assigns it; the trailing
        ' SELECT in the same batch returns that value.
        Dim sql = "INSERT INTO cClass
                            ([CSTIBSCBS], [DescricaoCSTIBSCBS], [cClassTrib], [NomecClassTrib], [DescricaocClassTrib],
                             [LcRedacao], [LC21425], [TipodeAliquota], [pRedIBS], [pRedCBS],
                             [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet],
                             [indMonoDif], [Creditopara], [dIniVig], [dFimVig], [DataAtualizacao])
                            VALUES
                            (@CSTIBSCBS, @DescricaoCSTIBSCBS, @cClassTrib, @NomecClassTrib, @DescricaocClassTrib,
                             @LcRedacao, @LC21425, @TipodeAliquota, @pRedIBS, @pRedCBS,
                             @Ind_RedutorBC, @Ind_gTribRegular, @Ind_CredPres, @IndMono, @IndMonoReten, @IndMonoRet,
                             @IndMonoDif, @Creditopara, @dIniVig, @dFimVig, @DataAtualizacao);
                            SELECT CAST(SCOPE_IDENTITY() as int);"
        ' SCOPE_IDENTITY reads the identity created in this batch only, so inserts made by
        ' triggers or other sessions do not leak in; the parameters are filled from item's
        ' properties by name.
        Dim Retorno As Integer = _conn.ExecuteScalar(Of Integer)(sql, item, transaction:=_trans)
        ' Writes the new key back into item, so the same object can then be passed to Atualizar or
        ' Excluir.
        item.Identificacao = Retorno
        Return Retorno
    End Function

    Public Function Atualizar(item As cClass) As Boolean Implements IAdocClassRepository.Atualizar
        ' Every column except the key is overwritten with item's values, so a partly filled item
        ' clears the fields it leaves at their defaults.
        Dim sql = "UPDATE cClass SET
                                [CSTIBSCBS] = @CSTIBSCBS,
                                [DescricaoCSTIBSCBS] = @DescricaoCSTIBSCBS,
                                [cClassTrib] = @cClassTrib,
                                [NomecClassTrib] = @NomecClassTrib,
                                [DescricaocClassTrib] = @DescricaocClassTrib,
                                [LcRedacao] = @LcRedacao,
                                [LC21425] = @LC21425,
                                [TipodeAliquota] = @TipodeAliquota,
                                [pRedIBS] = @pRedIBS,
                                [pRedCBS] = @pRedCBS,
                                [ind_RedutorBC] = @Ind_RedutorBC,
                                [ind_gTribRegular] = @Ind_gTribRegular,
                                [ind_CredPres] = @Ind_CredPres,
                                [indMono] = @IndMono,
                                [indMonoReten] = @IndMonoReten,
                                [indMonoRet] = @IndMonoRet,
                                [indMonoDif] = @IndMonoDif,
                                [Creditopara] = @Creditopara,
                                [dIniVig] = @dIniVig,
                                [dFimVig] = @dFimVig,
                                [DataAtualizacao] = @DataAtualizacao
                             WHERE [Identificacao] = @Identificacao"
        ' The WHERE clause uses item.Identificacao. If no row has it, the count is 0 and False is
        ' returned; for example, an item that was never inserted still has Identificacao 0.
        Return _conn.Execute(sql, item, transaction:=_trans) <> 0
    End Function

    Public Function Excluir(id As Integer) As Boolean Implements IAdocClassRepository.Excluir
        Dim sql = "DELETE FROM cClass WHERE [Identificacao] = @Id"
        ' Returns True when at least one row was removed; deleting the same id twice returns False
        ' the second time.
        Return _conn.Execute(sql, New With {.Id = id}, transaction:=_trans) <> 0
    End Function


End Class

' Implementação específica para Autopecas
Public Class cClassAutoPecasDapper
    Implements IAdocClassRepository ' Reutiliza a interface genérica para tipos específicos

    ''' <summary>
    ''' Raised with a short message before each failure is rethrown; handlers cannot stop the
    ''' exception.
    ''' </summary>
    Public Event ErroOcorrido(Mensagem As String)
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    ''' <summary>
    ''' True only when New opened the connection itself. In that case ObterPorCST disposes it, while
    ''' a connection supplied by the caller is left for the caller to close.
    ''' </summary>
    Private ReadOnly _conexaoPropria As Boolean

    ''' <summary>
    ''' Without conn a new connection is opened. Without a transaction, commands run on the
    ''' connection without one, so each write is committed as it runs; a supplied transaction must
    ''' belong to conn.
    ''' </summary>
    Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing)
        _conexaoPropria = conn Is Nothing
        ' If returns conn when one is given, so a connection is opened only when none is passed.
        _conn = If(conn, AcessoDadosST.GetClasseConexao(False).AbreConexao(False, True))
        _trans = transaction
    End Sub

    Public Function ObterTodos() As IEnumerable(Of cClass) Implements IAdocClassRepository.ObterTodos
        Try
            Dim sql As String = "SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass"
            ' The query is buffered, so errors raised while reading rows occur inside this Try and
            ' reach ErroOcorrido.
            Return _conn.Query(Of cClass)(sql, transaction:=_trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter todos os registros: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function ObterPorId(id As Integer) As cClass Implements IAdocClassRepository.ObterPorId
        Try
            Dim sql As String = "SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass WHERE [Identificacao] = @Id"
            ' Gives Nothing when no row matches; a missing row is not an error and raises no
            ' event.
            Return _conn.QueryFirstOrDefault(Of cClass)(sql, New With {.Id = id}, transaction:=_trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter por ID: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function ObterPorCST(CST As String) As cClass Implements IAdocClassRepository.ObterPorCST
        Try
            Dim sql As String = "SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass WHERE [CSTIBSCBS] = @CST"
            Return _conn.QueryFirstOrDefault(Of cClass)(sql, New With {.CST = CST}, transaction:=_trans)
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
            Dim sql As String = "INSERT INTO cClass ([CSTIBSCBS], [DescricaoCSTIBSCBS], [cClassTrib], [NomecClassTrib], [DescricaocClassTrib], [LcRedacao], [LC21425], [TipodeAliquota], [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet], [indMonoDif], [Creditopara], [dIniVig], [dFimVig], [DataAtualizacao]) VALUES (@CSTIBSCBS, @DescricaoCSTIBSCBS, @cClassTrib, @NomecClassTrib, @DescricaocClassTrib, @LcRedacao, @LC21425, @TipodeAliquota, @pRedIBS, @pRedCBS, @Ind_RedutorBC, @Ind_gTribRegular, @Ind_CredPres, @IndMono, @IndMonoReten, @IndMonoRet, @IndMonoDif, @Creditopara, @dIniVig, @dFimVig, @DataAtualizacao); SELECT CAST(SCOPE_IDENTITY() as int);"
            ' Uses the same SCOPE_IDENTITY pattern as AdocClassRepository.Inserir. Inside a
            ' caller's transaction, the new key disappears from the table if that transaction
            ' rolls back, but item still holds it.
            Dim newId As Integer = _conn.ExecuteScalar(Of Integer)(sql, item, transaction:=_trans)
            item.Identificacao = newId
            Return newId
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao inserir: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function Atualizar(item As cClass) As Boolean Implements IAdocClassRepository.Atualizar
        Try
            Dim sql As String = "UPDATE cClass SET [CSTIBSCBS] = @CSTIBSCBS, [DescricaoCSTIBSCBS] = @DescricaoCSTIBSCBS, [cClassTrib] = @cClassTrib, [NomecClassTrib] = @NomecClassTrib, [DescricaocClassTrib] = @DescricaocClassTrib, [LcRedacao] = @LcRedacao, [LC21425] = @LC21425, [TipodeAliquota] = @TipodeAliquota, [pRedIBS] = @pRedIBS, [pRedCBS] = @pRedCBS, [ind_RedutorBC] = @Ind_RedutorBC, [ind_gTribRegular] = @Ind_gTribRegular, [ind_CredPres] = @Ind_CredPres, [indMono] = @IndMono, [indMonoReten] = @IndMonoReten, [indMonoRet] = @IndMonoRet, [indMonoDif] = @IndMonoDif, [Creditopara] = @Creditopara, [dIniVig] = @dIniVig, [dFimVig] = @dFimVig, [DataAtualizacao] = @DataAtualizacao WHERE [Identificacao] = @Identificacao"
            ' Uses > 0 where AdocClassRepository uses <> 0; for counts of zero or more, both give
            ' the same answer.
            Return _conn.Execute(sql, item, transaction:=_trans) > 0
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao atualizar: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function Excluir(id As Integer) As Boolean Implements IAdocClassRepository.Excluir
        Try
            Dim sql As String = "DELETE FROM cClass WHERE [Identificacao] = @Id"
            ' Returns False when no row had this id, for example on a second delete of the same
            ' id.
            Return _conn.Execute(sql, New With {.Id = id}, transaction:=_trans) > 0
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao excluir: " & ex.Message)
            Throw
        End Try
    End Function
End Class
