' Reads, inserts and deletes reference-note rows in the NotaReferencia table through Dapper, keyed
' by CodNota. The connection and transaction given to the constructor are shared by all calls, and
' incluir and Excluir can take their own connection and transaction per call. Each public method
' catches its own exceptions instead of rethrowing them. PesquisaNota, incluir and Excluir report
' failure as an empty list or False, and InciciaAcessoBase reports it through TratamentoErro.
Imports Dapper
Imports BeltaRex

''' <summary>
''' Responsavel pela persistência dos objetos Nota Referencia com Dapper
''' </summary>
Public Class NotaRefFenravanDapper
    Implements INotaRef
    ''' <summary>
    ''' Connection and transaction used whenever a method is not given its own; the transaction may
    ''' be Nothing, in which case Dapper runs the command without one.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub
    ''' <summary>
    ''' Pesquisa as notas referenciadas por um CodigoNF
    ''' <paramref name="CodigoNF">Codigo da nota a ser pesquisada</paramref>
    ''' </summary>
    ''' <returns>Lista com as notas referencias</returns>
    Public Function PesquisaNota(CodigoNF As Integer) As List(Of NotaReferencia) Implements INotaRef.PesquisaNota
        Try
            Dim sql As String = "SELECT Tipo, Numero, ChaveAcesso, Modelo, Serie, UF, MesAno, TipoCliente, CNPJ, CPF, Isento, IE, CodNota " &
                       "FROM NotaReferencia " &
                       "WHERE 1=1 "
            Dim mp As New DynamicParameters
            ' A CodigoNF of zero or less adds no filter, so every reference row in the table is
            ' returned.
            If CodigoNF > 0 Then
                sql += "AND CodNota = @CodNota "
                mp.Add("@CodNota", CodigoNF)
            End If
            sql += "ORDER BY Tipo, Numero"
            ' Rows come back as dynamic objects, so each column below is read late-bound.
            Dim notas = _conn.Query(Of Object)(sql, mp, _trans).ToList
            Dim notref As New List(Of NotaReferencia)
            For Each row In notas
                ' A null column becomes an empty string, or 0 for CodNota; Isento is True only for
                ' a non-null value that converts to True, which the -1 written by incluir does, as
                ' does any nonzero number in VB.
                Dim nota As New NotaReferencia With {
                    .Tipo = If(IsNothing(row.Tipo), "", row.Tipo.ToString),
                    .Numero = If(IsNothing(row.Numero), "", row.Numero.ToString),
                    .ChaveAcesso = If(IsNothing(row.ChaveAcesso), "", row.ChaveAcesso.ToString),
                    .Modelo = If(IsNothing(row.Modelo), "", row.Modelo.ToString),
                    .Serie = If(IsNothing(row.Serie), "", row.Serie.ToString),
                    .UF = If(IsNothing(row.UF), "", row.UF.ToString),
                    .MesAno = If(IsNothing(row.MesAno), "", row.MesAno.ToString),
                    .TipoCliente = If(IsNothing(row.TipoCliente), "", row.TipoCliente.ToString),
                    .CNPJ = If(IsNothing(row.CNPJ), "", row.CNPJ.ToString),
                    .CPF = If(IsNothing(row.CPF), "", row.CPF.ToString),
                    .Isento = Not IsNothing(row.Isento) AndAlso row.Isento,
                    .IE = If(IsNothing(row.IE), "", row.IE.ToString),
                    .CodNota = If(IsNothing(row.CodNota), 0, row.CodNota)
                }
                notref.Add(nota)
            Next
            PesquisaNota = notref
        Catch ex As Exception
            ' Any failure yields an empty list, which looks the same to the caller as finding no
            ' matches.
            PesquisaNota = New List(Of NotaReferencia)
        End Try
    End Function
    ''' <summary>
    ''' Inclui uma NotaReferencia
    ''' </summary>
    ''' <param name="Dados">Notas referencia para incluir</param>
    ''' <returns>true - sucesso, false - erro</returns>
    Public Function incluir(Dados As List(Of NotaReferencia), Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.incluir
        ' transc is declared outside Try so Finally can reach it; propria records whether this
        ' method created the transaction and so owns its commit and disposal.
        Dim transc As IDbTransaction = Nothing
        Dim propria As Boolean = False
        Try
            ' Without trans (or the constructor's one when conn is also missing), a RepeatableRead
            ' transaction is opened on the active connection and committed only after every row is
            ' inserted. A passed trans is left for the caller to commit.
            transc = If(trans, If(conn Is Nothing, _trans, Nothing))
            If transc Is Nothing Then
                ' Example: conn passed and trans omitted, so the constructor's transaction is
                ' skipped and a new one is begun on conn, the same connection the inserts then
                ' use.
                transc = (If(conn, _conn)).BeginTransaction(IsolationLevel.RepeatableRead)
                propria = True
            End If
            Dim connAtiva = If(conn, _conn)
            ' An empty list inserts nothing; with an owned transaction it is still begun and
            ' committed, and True is returned.
            For Each nota In Dados
                Dim sql As String = "INSERT INTO NotaReferencia (Tipo, Numero, ChaveAcesso, Modelo, Serie, UF, MesAno, TipoCliente, CNPJ, CPF, Isento, IE, CodNota) " &
                     "VALUES (@Tipo, @Numero, @ChaveAcesso, @Modelo, @Serie, @UF, @MesAno, @TipoCliente, @CNPJ, @CPF, @Isento, @IE, @CodNota)"
                Dim mp As New DynamicParameters
                mp.Add("@Tipo", If(String.IsNullOrEmpty(nota.Tipo), "", nota.Tipo))
                mp.Add("@Numero", If(String.IsNullOrEmpty(nota.Numero), "", nota.Numero))
                mp.Add("@ChaveAcesso", If(String.IsNullOrEmpty(nota.ChaveAcesso), "", nota.ChaveAcesso))
                mp.Add("@Modelo", If(String.IsNullOrEmpty(nota.Modelo), "", nota.Modelo))
                mp.Add("@Serie", If(String.IsNullOrEmpty(nota.Serie), "", nota.Serie))
                mp.Add("@UF", If(String.IsNullOrEmpty(nota.UF), "", nota.UF))
                mp.Add("@MesAno", If(String.IsNullOrEmpty(nota.MesAno), "", nota.MesAno))
                mp.Add("@TipoCliente", If(String.IsNullOrEmpty(nota.TipoCliente), "", nota.TipoCliente))
                mp.Add("@CNPJ", If(String.IsNullOrEmpty(nota.CNPJ), "", nota.CNPJ))
                mp.Add("@CPF", If(String.IsNullOrEmpty(nota.CPF), "", nota.CPF))
                mp.Add("@Isento", If(nota.Isento, -1, 0))
                mp.Add("@IE", If(String.IsNullOrEmpty(nota.IE), "", nota.IE))
                mp.Add("@CodNota", nota.CodNota)

                connAtiva.Execute(sql, mp, transc)
            Next
            If propria Then
                ' Commit runs only after the last row, so with an owned transaction a failure on
                ' any row leaves none of them committed.
                transc.Commit()
            End If
            incluir = True
        Catch ex As Exception
            ' With a caller's transaction, rows inserted before the failure stay in that
            ' transaction, and the caller decides whether to commit or roll back.
            incluir = False
        Finally
            If propria Then
                ' An owned transaction is disposed here whether or not it was committed; on
                ' failure it is disposed uncommitted.
                transc.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Exclui uma nota referencia
    ''' </summary>
    ''' <param name="CodNota">Codigo da nota a ser excluida</param>
    ''' <returns>True - sucesso, False - erro</returns>
    Public Function Excluir(CodNota As Integer, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.Excluir
        Try
            Dim sql As String = "DELETE FROM NotaReferencia WHERE CodNota = @CodNota"
            Dim mp As New DynamicParameters
            mp.Add("@CodNota", CodNota)
            Dim connAtiva = If(conn, _conn)
            Dim tAtiva = If(trans, _trans)
            ' Removes every reference row for CodNota; True means the command ran, even if no row
            ' matched, because the affected count is not checked.
            connAtiva.Execute(sql, mp, tAtiva)
            Excluir = True
        Catch ex As Exception
            Excluir = False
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
            ' Failures go to TratamentoErro with the full exception text and this method's name
            ' instead of being rethrown.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NotaRefFenravanDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
