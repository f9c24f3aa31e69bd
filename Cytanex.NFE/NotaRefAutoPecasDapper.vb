' Reads, inserts and deletes rows of the NotaReferencia table through Dapper and maps them to and
' from NotaReferencia objects. The connection and transaction given to the constructor are kept
' and used whenever a method receives none of its own. Reads turn database nulls into empty
' strings, False or zero. Inserts turn null or empty strings into empty strings and store the
' boolean flag as -1 or 0. The query and write methods report failure through their return value,
' an empty list or False, instead of throwing.
Imports Dapper
Imports BeltaRex

Public Class NotaRefAutoPecasDapper : Implements INotaRef

    ''' <summary>
    ''' Default connection for every method that is not handed one; it is set only in the
    ''' constructor.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    ''' <summary>
    ''' Stored transaction, which may be Nothing. PesquisaNota and Excluir always pass it to their
    ''' command, while incluir uses it only when called with neither a connection nor a transaction.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction

    Public Function PesquisaNota(CodigoNF As Integer) As List(Of NotaReferencia) Implements INotaRef.PesquisaNota
        Try
            ' WHERE 1=1 lets optional filters be appended, each one starting with AND.
            Dim sql As String = "SELECT " &
                            "Tipo, " &
                            "Numero, " &
                            "ChaveAcesso, " &
                            "Modelo, " &
                            "Serie, " &
                            "UF, " &
                            "MesAno, " &
                            "TipoCliente, " &
                            "CNPJ, " &
                            "CPF, " &
                            "Isento, " &
                            "IE, " &
                            "CodNota " &
                                "FROM NotaReferencia " &
                                "WHERE 1=1 "


            Dim p As New DynamicParameters()

            ' A code of zero or less adds no filter, so every row in the table is returned.
            If (CodigoNF > 0) Then
                sql += "AND CodNota = @CodNota "
                p.Add("@CodNota", CodigoNF)
            End If


            sql += "ORDER BY Tipo, Numero"

            ' The untyped query yields dynamic rows, so each column is read by name below, and
            ' buffered loads all rows before the loop runs.
            Dim dados = _conn.Query(sql, p, transaction:=_trans, buffered:=True).ToList()

            Dim Lista = New List(Of NotaReferencia)
            For Each item In dados

                ' Null columns become an empty string, False or 0, so callers never see Nothing in
                ' these fields; CBool and CInt throw on values that do not convert, which lands in
                ' Catch.
                Dim prd = New NotaReferencia With
                {
                    .Tipo = If(IsNothing(item.Tipo), "", item.Tipo.ToString()),
                    .Numero = If(IsNothing(item.Numero), "", item.Numero.ToString()),
                    .ChaveAcesso = If(IsNothing(item.ChaveAcesso), "", item.ChaveAcesso.ToString()),
                    .Modelo = If(IsNothing(item.Modelo), "", item.Modelo.ToString()),
                    .Serie = If(IsNothing(item.Serie), "", item.Serie.ToString()),
                    .UF = If(IsNothing(item.UF), "", item.UF.ToString()),
                    .MesAno = If(IsNothing(item.MesAno), "", item.MesAno.ToString()),
                    .TipoCliente = If(IsNothing(item.TipoCliente), "", item.TipoCliente.ToString()),
                    .CNPJ = If(IsNothing(item.CNPJ), "", item.CNPJ.ToString()),
                    .CPF = If(IsNothing(item.CPF), "", item.CPF.ToString()),
                    .Isento = If(IsNothing(item.Isento), False, CBool(item.Isento)),
                    .IE = If(IsNothing(item.IE), "", item.IE.ToString()),
                    .CodNota = If(IsNothing(item.CodNota), 0, CInt(item.CodNota))
                }

                Lista.Add(prd)

            Next

            Return Lista
        Catch ex As Exception
            ' Any failure, whether in the connection, the SQL or a conversion, gives an empty
            ' list, the same result as finding no rows.
            Return New List(Of NotaReferencia)
        End Try
    End Function


    Public Function incluir(Dados As List(Of NotaReferencia), Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.incluir
        Dim t As IDbTransaction = Nothing
        Dim ownsTrans As Boolean = False
        Try

            ' Trace: with trans given, it is used as is; with only conn given, t is Nothing and a
            ' new transaction is opened on conn; with neither, _trans is used, and if that is
            ' Nothing a new one is opened on _conn.
            t = If(trans, If(conn Is Nothing, _trans, Nothing))
            If (t Is Nothing) Then
                ' With no transaction passed in, one is opened at RepeatableRead on the given
                ' connection, or else the stored one. The stored _trans is used when neither
                ' a connection nor a transaction is passed in.
                t = If(conn, _conn).BeginTransaction(IsolationLevel.RepeatableRead)
                ownsTrans = True
            End If

            ' If a transaction is passed without a connection, commands run on _conn with that
            ' transaction.
            Dim myConn = If(conn, _conn)

            For Each item In Dados

                Dim sql As String = "INSERT INTO NotaReferencia (" &
                            "Tipo, " &
                            "Numero, " &
                            "ChaveAcesso, " &
                            "Modelo, " &
                            "Serie, " &
                            "UF, " &
                            "MesAno, " &
                            "TipoCliente, " &
                            "CNPJ, " &
                            "CPF, " &
                            "Isento, " &
                            "IE, " &
                            "CodNota) " &
                                "VALUES (" &
                                        "@Tipo, " &
                                        "@Numero, " &
                                        "@ChaveAcesso, " &
                                        "@Modelo, " &
                                        "@Serie, " &
                                        "@UF, " &
                                        "@MesAno, " &
                                        "@TipoCliente, " &
                                        "@CNPJ, " &
                                        "@CPF, " &
                                        "@Isento, " &
                                        "@IE, " &
                                        "@CodNota)"

                Dim p As New DynamicParameters()
                ' Nothing and empty both store an empty string, so these columns never receive
                ' NULL from here.
                p.Add("@Tipo", If(String.IsNullOrEmpty(item.Tipo), "", item.Tipo))
                p.Add("@Numero", If(String.IsNullOrEmpty(item.Numero), "", item.Numero))
                p.Add("@ChaveAcesso", If(String.IsNullOrEmpty(item.ChaveAcesso), "", item.ChaveAcesso))
                p.Add("@Modelo", If(String.IsNullOrEmpty(item.Modelo), "", item.Modelo))
                p.Add("@Serie", If(String.IsNullOrEmpty(item.Serie), "", item.Serie))
                p.Add("@UF", If(String.IsNullOrEmpty(item.UF), "", item.UF))
                p.Add("@MesAno", If(String.IsNullOrEmpty(item.MesAno), "", item.MesAno))
                p.Add("@TipoCliente", If(String.IsNullOrEmpty(item.TipoCliente), "", item.TipoCliente))
                p.Add("@CNPJ", If(String.IsNullOrEmpty(item.CNPJ), "", item.CNPJ))
                p.Add("@CPF", If(String.IsNullOrEmpty(item.CPF), "", item.CPF))
                ' True is written as -1 and False as 0; on reading, CBool turns any nonzero value
                ' back into True.
                p.Add("@Isento", If(item.Isento, -1, 0))
                p.Add("@IE", If(String.IsNullOrEmpty(item.IE), "", item.IE))
                p.Add("@CodNota", item.CodNota)

                ' Rows are inserted one at a time, and an error on any row jumps to Catch, so with
                ' an owned transaction none of the list is kept. An empty list inserts nothing and
                ' returns True.
                myConn.Execute(sql, p, transaction:=t)

            Next

            ' This commits only when the transaction was opened by this method.
            ' Otherwise the supplied transaction's owner decides when to commit.
            If (ownsTrans) Then
                t.Commit()
            End If

            Return True
        Catch ex As Exception
            If (ownsTrans) Then
                Try
                    ' Rollback errors are swallowed so the method still returns False.
                    t.Rollback()
                Catch
                End Try
            End If
            ' With a supplied transaction nothing is rolled back here, and rows already inserted
            ' stay pending in it for its owner to handle.
            Return False
        Finally
            If (ownsTrans) Then
                ' Only a transaction this method opened is disposed; a supplied one stays usable
                ' by its owner.
                t.Dispose()
            End If
        End Try

    End Function

    Public Function Excluir(CodNota As Integer, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.Excluir
        Try
            ' One statement removes every reference row of the note; a code with no rows still
            ' returns True.
            Dim sql As String = "DELETE FROM NotaReferencia WHERE CodNota = @CodNota"

            Dim p As New DynamicParameters()
            p.Add("@CodNota", CodNota)

            Dim myConn = If(conn, _conn)
            ' A missing transaction falls back to the one given to the
            ' constructor.
            Dim myTrans = If(trans, _trans)

            myConn.Execute(sql, p, transaction:=myTrans)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The transaction may be Nothing; incluir then opens its own when called without arguments.
    ''' </summary>
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INotaRef.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            ' Errors are not rethrown; the exception text and method name are handed to the shared
            ' error handler.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NotaRefAutoPecasDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
