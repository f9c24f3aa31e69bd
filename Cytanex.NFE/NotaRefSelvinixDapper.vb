' Reads, inserts and deletes rows of the NotaReferencia table through Dapper, using a MySQL
' connection and transaction handed to the constructor. Each write method also accepts its own
' connection and transaction, falling back to the constructor's pair, so it can join a caller's
' unit of work. Reads turn database nulls into empty strings, False or 0. The data methods swallow
' exceptions and report failure only as an empty list or False. InciciaAcessoBase is separate from
' the Dapper path and only starts the shared base through Variaveis.
Imports MySql.Data.MySqlClient
Imports Dapper
Imports BeltaRex

Public Class NotaRefSelvinixDapper
    Implements INotaRef

    ''' <summary>
    ''' Default connection for every query; the optional conn argument of incluir and Excluir
    ''' overrides it per call.
    ''' </summary>
    Private ReadOnly _conn As MySqlConnection
    ''' <summary>
    ''' Default transaction; if it is Nothing, PesquisaNota runs outside any transaction.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction

    ''' <summary>
    ''' Stores the pair as given; nothing is opened or begun here, and this class never disposes
    ''' either object.
    ''' </summary>
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Public Function PesquisaNota(CodigoNF As Integer) As List(Of NotaReferencia) Implements INotaRef.PesquisaNota
        Try
            Dim sql As String = "SELECT Tipo, Numero, ChaveAcesso, Modelo, Serie, UF, MesAno, TipoCliente, CNPJ, CPF, Isento, IE, CodNota FROM NotaReferencia WHERE 1=1 "
            Dim Param As New DynamicParameters()

            ' A CodigoNF of 0 or less drops the filter: PesquisaNota(0) lists every row in the
            ' table, while PesquisaNota(15) lists only rows with CodNota 15.
            If CodigoNF > 0 Then
                sql &= "AND CodNota = @CodNota "
                Param.Add("@CodNota", CodigoNF)
            End If

            sql &= "ORDER BY Tipo, Numero"
            ' Untyped Query returns dynamic rows, so columns are read by name below, and a wrong
            ' name fails only at run time, inside the Try.
            Dim dados = _conn.Query(sql, Param, _trans).ToList
            Dim Lista As New List(Of NotaReferencia)

            For Each Paramterio In dados
                ' Null columns become "" for text, False for Isento and 0 for CodNota, so these
                ' properties never hold Nothing.
                Dim TMP As New NotaReferencia With {
                    .Tipo = If(IsNothing(Paramterio.Tipo), "", Paramterio.Tipo.ToString),
                    .Numero = If(IsNothing(Paramterio.Numero), "", Paramterio.Numero.ToString),
                    .ChaveAcesso = If(IsNothing(Paramterio.ChaveAcesso), "", Paramterio.ChaveAcesso.ToString),
                    .Modelo = If(IsNothing(Paramterio.Modelo), "", Paramterio.Modelo.ToString),
                    .Serie = If(IsNothing(Paramterio.Serie), "", Paramterio.Serie.ToString),
                    .UF = If(IsNothing(Paramterio.UF), "", Paramterio.UF.ToString),
                    .MesAno = If(IsNothing(Paramterio.MesAno), "", Paramterio.MesAno.ToString),
                    .TipoCliente = If(IsNothing(Paramterio.TipoCliente), "", Paramterio.TipoCliente.ToString),
                    .CNPJ = If(IsNothing(Paramterio.CNPJ), "", Paramterio.CNPJ.ToString),
                    .CPF = If(IsNothing(Paramterio.CPF), "", Paramterio.CPF.ToString),
                    .Isento = If(IsNothing(Paramterio.Isento), False, Paramterio.Isento),
                    .IE = If(IsNothing(Paramterio.IE), "", Paramterio.IE.ToString),
                    .CodNota = If(IsNothing(Paramterio.CodNota), 0, Paramterio.CodNota)
                }
                Lista.Add(TMP)
            Next

            Return Lista
        Catch ex As Exception
            ' Any failure yields an empty list, which callers cannot tell apart from a note that
            ' has no references.
            Return New List(Of NotaReferencia)
        End Try
    End Function

    Public Function incluir(Dados As List(Of NotaReferencia), Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.incluir
        Dim transaction As IDbTransaction = Nothing
        Dim propria As Boolean = False
        Try
            ' If trans is given, it wins. With neither trans nor conn, the constructor's
            ' transaction is used. A conn without trans gets Nothing here, so a new transaction is
            ' begun on that conn instead of reusing the constructor's.
            transaction = If(trans, If(conn Is Nothing, _trans, Nothing))
            If transaction Is Nothing Then
                ' Without a caller transaction (or the constructor's one when conn is also
                ' missing), one is opened at RepeatableRead so the whole batch commits together.
                transaction = (If(conn, _conn)).BeginTransaction(IsolationLevel.RepeatableRead)
                propria = True
            End If

            ' The same connection that began any transaction of its own, so commands and
            ' transaction match.
            Dim activeConn = If(conn, _conn)

            ' An empty list inserts nothing; the method still commits any transaction it began and
            ' returns True.
            For Each NotaRef In Dados
                Dim sql = "INSERT INTO NotaReferencia (Tipo, Numero, ChaveAcesso, Modelo, Serie, UF, MesAno, TipoCliente, CNPJ, CPF, Isento, IE, CodNota) VALUES (@Tipo, @Numero, @ChaveAcesso, @Modelo, @Serie, @UF, @MesAno, @TipoCliente, @CNPJ, @CPF, @Isento, @IE, @CodNota)"

                Dim Param As New DynamicParameters()
                Param.Add("@Tipo", If(String.IsNullOrEmpty(NotaRef.Tipo), "", NotaRef.Tipo))
                Param.Add("@Numero", If(String.IsNullOrEmpty(NotaRef.Numero), "", NotaRef.Numero))
                Param.Add("@ChaveAcesso", If(String.IsNullOrEmpty(NotaRef.ChaveAcesso), "", NotaRef.ChaveAcesso))
                Param.Add("@Modelo", If(String.IsNullOrEmpty(NotaRef.Modelo), "", NotaRef.Modelo))
                Param.Add("@Serie", If(String.IsNullOrEmpty(NotaRef.Serie), "", NotaRef.Serie))
                Param.Add("@UF", If(String.IsNullOrEmpty(NotaRef.UF), "", NotaRef.UF))
                Param.Add("@MesAno", If(String.IsNullOrEmpty(NotaRef.MesAno), "", NotaRef.MesAno))
                Param.Add("@TipoCliente", If(String.IsNullOrEmpty(NotaRef.TipoCliente), "", NotaRef.TipoCliente))
                Param.Add("@CNPJ", If(String.IsNullOrEmpty(NotaRef.CNPJ), "", NotaRef.CNPJ))
                Param.Add("@CPF", If(String.IsNullOrEmpty(NotaRef.CPF), "", NotaRef.CPF))
                ' Isento is stored as -1 for True and 0 for False, so an exempt reference writes
                ' -1.
                Param.Add("@Isento", If(NotaRef.Isento = True, -1, 0))
                Param.Add("@IE", If(String.IsNullOrEmpty(NotaRef.IE), "", NotaRef.IE))
                Param.Add("@CodNota", NotaRef.CodNota)

                activeConn.Execute(sql, Param, transaction)
            Next

            ' Only a transaction opened here is committed. A caller's or the constructor's
            ' transaction is left for its owner to commit.
            If propria Then
                transaction.Commit()
            End If

            Return True
        Catch ex As Exception
            ' If an insert throws, Commit is skipped, so a transaction begun here is only disposed
            ' and the earlier rows are not committed; under a borrowed transaction those rows stay
            ' pending for its owner.
            Return False
        Finally
            If propria Then
                transaction.Dispose()
            End If
        End Try
    End Function

    Public Function Excluir(CodNota As Integer, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.Excluir
        Try
            ' Removes every reference of the note in one statement; a note with no references
            ' still returns True.
            Dim sql = "DELETE FROM NotaReferencia WHERE CodNota = @CodNota"
            Dim Param As New DynamicParameters()
            Param.Add("@CodNota", CodNota)

            ' Unlike incluir, a conn passed without trans is still paired with the constructor's
            ' transaction rather than getting a new one.
            Dim activeConn As IDbConnection = If(conn, _conn)
            ' This falls back to the constructor's transaction when none is passed.
            Dim activeTrans As IDbTransaction = If(trans, _trans)

            activeConn.Execute(sql, Param, activeTrans)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INotaRef.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            ' The error is not rethrown: the full exception text and this method's name go to
            ' TratamentoErro, and the caller carries on.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NotaRefSelvinixDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
