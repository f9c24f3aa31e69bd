' Runs create, read, update and delete operations on the cClass table of a SQL Server database
' through Dapper, mapping result columns onto cClass properties by name. The constructor fixes one
' connection and an optional transaction, and every method sends its SQL over that pair, so the
' caller decides when to open, commit or close them. Inserir sends its INSERT and an identity
' query as one batch, then writes the new key back into the item. Each method that fails raises
' ErroOcorrido with a message and then rethrows, so subscribers are told and the caller still gets
' the exception.
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Linq
Imports Dapper
Imports MySql.Data.MySqlClient
''' <summary>
''' SQL Server repository for the cClass table. Every command carries _trans, so with a caller's
''' transaction all reads and writes on one instance share it; without one, each write is
''' committed as it runs.
''' </summary>
Public Class cClassIndustrialDapper
    Implements IAdocClassRepository

    ''' <summary>
    ''' Either the caller's connection or one from AcessoDados; no method here closes or disposes
    ''' it.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    ''' <summary>
    ''' May be Nothing, in which case Dapper runs each command outside any transaction; when set, it
    ''' must belong to _conn.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction

    ''' <summary>
    ''' Handlers get only the message text, not the exception, and run before the exception moves on
    ''' to the caller.
    ''' </summary>
    Public Event ErroOcorrido(ByVal Mensagem As String)

    ' Construtor que recebe a conexão
    Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing)
        ' When a connection is passed in, it must already be open.
        _conn = If(conn, AcessoDados.AcessoDadosST.GetClasseConexao(False).AbreConexao(False, True))

        ' The DbTransaction argument is kept through its IDbTransaction interface, which is all
        ' Dapper needs.
        _trans = transaction
    End Sub

    ' Obter todos os registros
    Public Function ObterTodos() As IEnumerable(Of cClass) Implements IAdocClassRepository.ObterTodos
        Try
            ' Dapper buffers all rows by default, so the list is fully read before returning; an
            ' empty table gives an empty sequence, not Nothing.
            Return _conn.Query(Of cClass)("SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass", transaction:=_trans)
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
            Return _conn.QueryFirstOrDefault(Of cClass)("SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass WHERE [Identificacao] = @Id", New With {.ID = id}, transaction:=_trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter por ID: " & ex.Message)
            ' Repassa o erro
            Throw
        End Try
    End Function

    ' Obter por CST
    Public Function ObterPorCST(CST As String) As cClass Implements IAdocClassRepository.ObterPorCST
        Try
            ' If several rows share a CST, the first row the server returns is used; with no ORDER
            ' BY, which row that is depends on the server.
            Return _conn.QueryFirstOrDefault(Of cClass)("SELECT Identificacao, CSTIBSCBS, DescricaoCSTIBSCBS, [cClassTrib], NomecClassTrib, DescricaocClassTrib, LcRedacao, LC21425, TipodeAliquota, [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet], [indMonoDif], Creditopara, [dIniVig], [dFimVig], DataAtualizacao FROM cClass WHERE [CSTIBSCBS] = @CST", New With {.CST = CST}, transaction:=_trans)
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter por CST: " & ex.Message)
            'Repassa o erro
            Throw
        End Try


    End Function

    ' Inserir
    Public Function Inserir(item As cClass) As Integer Implements IAdocClassRepository.Inserir
        Try
            ' Identificacao is left out of the column list, and SCOPE_IDENTITY in the same batch
            ' returns the key generated by this INSERT; ExecuteScalar reads the first column of
            ' the first row.
            Dim id As Integer = _conn.ExecuteScalar(Of Integer)("INSERT INTO cClass ([CSTIBSCBS], [DescricaoCSTIBSCBS], [cClassTrib], [NomecClassTrib], [DescricaocClassTrib], [LcRedacao], [LC21425], [TipodeAliquota], [pRedIBS], [pRedCBS], [ind_RedutorBC], [ind_gTribRegular], [ind_CredPres], [indMono], [indMonoReten], [indMonoRet], [indMonoDif], [Creditopara], [dIniVig], [dFimVig], [DataAtualizacao]) VALUES (@CSTIBSCBS, @DescricaoCSTIBSCBS, @cClassTrib, @NomecClassTrib, @DescricaocClassTrib, @LcRedacao, @LC21425, @TipodeAliquota, @pRedIBS, @pRedCBS, @Ind_RedutorBC, @Ind_gTribRegular, @Ind_CredPres, @IndMono, @IndMonoReten, @IndMonoRet, @IndMonoDif, @Creditopara, @dIniVig, @dFimVig, @DataAtualizacao); SELECT CAST(SCOPE_IDENTITY() as int);", item, transaction:=_trans)
            ' Writes the key back into the caller's object so it can later go to Atualizar or
            ' Excluir, which both match on Identificacao.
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
            ' Every column is overwritten from item, so properties left unset are stored as their
            ' defaults; an Identificacao matching no row gives rows = 0.
            Dim rows = _conn.Execute("UPDATE cClass SET [CSTIBSCBS] = @CSTIBSCBS, [DescricaoCSTIBSCBS] = @DescricaoCSTIBSCBS, [cClassTrib] = @cClassTrib, [NomecClassTrib] = @NomecClassTrib, [DescricaocClassTrib] = @DescricaocClassTrib, [LcRedacao] = @LcRedacao, [LC21425] = @LC21425, [TipodeAliquota] = @TipodeAliquota, [pRedIBS] = @pRedIBS, [pRedCBS] = @pRedCBS, [ind_RedutorBC] = @Ind_RedutorBC, [ind_gTribRegular] = @Ind_gTribRegular, [ind_CredPres] = @Ind_CredPres, [indMono] = @IndMono, [indMonoReten] = @IndMonoReten, [indMonoRet] = @IndMonoRet, [indMonoDif] = @IndMonoDif, [Creditopara] = @Creditopara, [dIniVig] = @dIniVig, [dFimVig] = @dFimVig, [DataAtualizacao] = @DataAtualizacao WHERE [Identificacao] = @Identificacao", item, transaction:=_trans)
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
            ' A missing id is not an error: zero rows are affected and the method returns False.
            Dim rows = _conn.Execute("DELETE FROM cClass WHERE [Identificacao] = @Id", New With {.ID = id}, transaction:=_trans)
            Return rows > 0 ' Retorna True se pelo menos uma linha foi afetada
        Catch ex As Exception
            ' Rethrowing with a bare Throw keeps the original stack trace.
            RaiseEvent ErroOcorrido("Erro ao excluir: " & ex.Message)
            'Repassa o erro
            Throw
        End Try
    End Function

End Class
