' Reads, inserts and deletes rows of the NotaReferencia table with Dapper, mapping each row to and
' from BeltaRex.NotaReferencia. The connection and transaction given to the constructor are the
' defaults for all three operations, and incluir and Excluir can take another connection and
' transaction per call. Each data method catches its own exceptions and signals failure with an
' empty list or False instead of throwing. Only incluir may begin, commit and dispose a
' transaction of its own; PesquisaNota and Excluir run in whichever transaction they are given, or
' in none.
Imports BeltaRex
Imports Dapper

Public Class NotaRefIndustrialDapper
    Implements INotaRef

    ''' <summary>
    ''' Default connection for every method that gets no connection of its own; this class never
    ''' opens, closes or disposes it.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    ''' <summary>
    ''' May be Nothing, in which case PesquisaNota and Excluir run outside any transaction and
    ''' incluir begins its own.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Public Function PesquisaNota(CodigoNF As Integer) As List(Of BeltaRex.NotaReferencia) Implements INotaRef.PesquisaNota
        Try
            ' WHERE 1=1 lets the optional filter be appended with a plain AND, without checking
            ' whether a WHERE clause already exists.
            Dim strSQL As String = "SELECT Tipo, Numero, ChaveAcesso, Modelo, Serie, UF, MesAno, TipoCliente, CNPJ, CPF, Isento, IE, CodNota FROM NotaReferencia WHERE 1=1 "

            ' Parâmetros dinâmicos
            Dim parameters As New DynamicParameters()
            ' A CodigoNF of zero or less adds no filter, so, for example, 0 returns every row of
            ' the table, ordered by Tipo and then Numero.
            If CodigoNF > 0 Then
                strSQL &= "AND CodNota = @CodNota "
                parameters.Add("@CodNota", CodigoNF)
            End If

            strSQL &= "ORDER BY Tipo, Numero"

            ' Executa a consulta e retorna a lista de notas
            Dim results = _conn.Query(Of Object)(strSQL, parameters, _trans).ToList()

            Dim notas As New List(Of BeltaRex.NotaReferencia)
            ' Rows come back as dynamic objects, so each column is read late-bound, and a NULL
            ' column becomes an empty string, False or 0 instead of Nothing.
            For Each row In results
                Dim nota As New BeltaRex.NotaReferencia With {
                    .Tipo = If(IsNothing(row.Tipo), "", row.Tipo.ToString()),
                    .Numero = If(IsNothing(row.Numero), "", row.Numero.ToString()),
                    .ChaveAcesso = If(IsNothing(row.ChaveAcesso), "", row.ChaveAcesso.ToString()),
                    .Modelo = If(IsNothing(row.Modelo), "", row.Modelo.ToString()),
                    .Serie = If(IsNothing(row.Serie), "", row.Serie.ToString()),
                    .UF = If(IsNothing(row.UF), "", row.UF.ToString()),
                    .MesAno = If(IsNothing(row.MesAno), "", row.MesAno.ToString()),
                    .TipoCliente = If(IsNothing(row.TipoCliente), "", row.TipoCliente.ToString()),
                    .CNPJ = If(IsNothing(row.CNPJ), "", row.CNPJ.ToString()),
                    .CPF = If(IsNothing(row.CPF), "", row.CPF.ToString()),
                    .Isento = Not IsNothing(row.Isento) AndAlso CBool(row.Isento),
                    .IE = If(IsNothing(row.IE), "", row.IE.ToString()),
                    .CodNota = If(IsNothing(row.CodNota), 0, CInt(row.CodNota))
                }
                notas.Add(nota)
            Next

            Return notas
        Catch ex As Exception
            ' Any error yields an empty list, so callers cannot tell a failed query from a note
            ' with no references.
            Return New List(Of BeltaRex.NotaReferencia)
        End Try
    End Function

    Public Function incluir(Dados As List(Of BeltaRex.NotaReferencia), Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.incluir
        Dim tr As IDbTransaction = Nothing
        Dim ownsTr As Boolean = False
        Try
            ' Uses the caller's transaction when one is passed, or the constructor's _trans
            ' when conn is also missing. Otherwise it begins a RepeatableRead transaction on
            ' conn, or on _conn when conn is missing.
            Dim connection As IDbConnection = If(conn, _conn)
            ' For example, passing conn without trans gives Nothing here, so a new transaction is
            ' begun on conn even when _trans is set.
            tr = If(trans, If(conn Is Nothing, _trans, Nothing))
            If tr Is Nothing Then
                tr = connection.BeginTransaction(IsolationLevel.RepeatableRead)
                ownsTr = True
            End If

            ' Rows are inserted one by one in list order; a failure partway rolls back the earlier
            ' rows only when this method owns tr, and otherwise the caller decides. A Dados of
            ' Nothing fails here and returns False.
            For Each nota In Dados
                Dim strSQL As String = "INSERT INTO NotaReferencia " &
                                   "(Tipo, Numero, ChaveAcesso, Modelo, Serie, UF, MesAno, TipoCliente, CNPJ, CPF, Isento, IE, CodNota) " &
                                   "VALUES (@Tipo, @Numero, @ChaveAcesso, @Modelo, @Serie, @UF, @MesAno, @TipoCliente, @CNPJ, @CPF, @Isento, @IE, @CodNota)"

                Dim parameters As New DynamicParameters()
                ' Nothing and empty strings are both stored as an empty string, which PesquisaNota
                ' reads back unchanged.
                parameters.Add("@Tipo", If(String.IsNullOrEmpty(nota.Tipo), "", nota.Tipo))
                parameters.Add("@Numero", If(String.IsNullOrEmpty(nota.Numero), "", nota.Numero))
                parameters.Add("@ChaveAcesso", If(String.IsNullOrEmpty(nota.ChaveAcesso), "", nota.ChaveAcesso))
                parameters.Add("@Modelo", If(String.IsNullOrEmpty(nota.Modelo), "", nota.Modelo))
                parameters.Add("@Serie", If(String.IsNullOrEmpty(nota.Serie), "", nota.Serie))
                parameters.Add("@UF", If(String.IsNullOrEmpty(nota.UF), "", nota.UF))
                parameters.Add("@MesAno", If(String.IsNullOrEmpty(nota.MesAno), "", nota.MesAno))
                parameters.Add("@TipoCliente", If(String.IsNullOrEmpty(nota.TipoCliente), "", nota.TipoCliente))
                parameters.Add("@CNPJ", If(String.IsNullOrEmpty(nota.CNPJ), "", nota.CNPJ))
                parameters.Add("@CPF", If(String.IsNullOrEmpty(nota.CPF), "", nota.CPF))
                ' True is stored as -1, the integer value of True in Visual Basic, and False as 0;
                ' PesquisaNota's CBool turns any nonzero value back into True.
                parameters.Add("@Isento", If(nota.Isento, -1, 0))
                parameters.Add("@IE", If(String.IsNullOrEmpty(nota.IE), "", nota.IE))
                parameters.Add("@CodNota", nota.CodNota)

                connection.Execute(strSQL, parameters, tr)
            Next

            ' Commits only when this method began the transaction. In every other case, committing
            ' is left to the caller.
            If ownsTr Then tr.Commit()
            Return True
        Catch ex As Exception
            ' Rollback errors are swallowed so the method still returns False, and the Finally
            ' block then disposes the owned transaction.
            If ownsTr Then
                Try
                    tr.Rollback()
                Catch
                End Try
            End If
            Return False
        Finally
            If ownsTr Then tr.Dispose()
        End Try
    End Function

    Public Function Excluir(CodNota As Integer, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.Excluir
        Try
            Dim strSQL As String = "DELETE FROM NotaReferencia WHERE CodNota = @CodNota"

            Dim parameters As New DynamicParameters()
            parameters.Add("@CodNota", CodNota)

            ' Usa a conexão ou transação passada ou a conexão principal
            Dim connection As IDbConnection = If(conn, _conn)
            ' When trans and _trans are both Nothing the DELETE runs with no transaction; unlike
            ' incluir, nothing is begun or committed here.
            Dim tran As IDbTransaction = If(trans, _trans)

            ' Executa o DELETE com Dapper
            connection.Execute(strSQL, parameters, tran)

            ' True only means no exception was raised; a CodNota that matches no row also returns
            ' True.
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
            ' Errors from starting the base go to TratamentoErro with the full exception text and
            ' this method's name, and are not rethrown.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NotaRefIndustrialDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
