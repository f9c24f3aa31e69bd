' Stores, reads and deletes referenced-invoice rows in the NotaReferencia table through the
' INotaRef contract. incluir and Excluir run their SQL on an ADO.NET connection and transaction
' the caller may pass in, so they can join a larger unit of work; without a connection they open
' one from Variaveis.IniciaBase. PesquisaNota instead goes through IniciaBase and ClAcesso and
' turns each result row into a NotaReferencia. Each statement is built as text in StrSql. Write
' failures are logged through TratamentoErro and rethrown as a new exception, while read failures
' are logged and shown in a message box.
Imports Cytanex.BeltaRex
Imports System.Data.SqlClient
Imports AcessoDados

Public Class NotaRefAutoPecas
    Implements INotaRef

    ''' <summary>
    ''' Exceptions from IniciaBase are logged but not rethrown, so callers continue even when setup
    ''' failed.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INotaRef.InciciaAcessoBase
        Try

            IniciaBase(Nothing, False)

        Catch ex As Exception

            Dim ctr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim vet As String()

            vet = Split(ex.ToString.ToUpper(), "LINE")
            ctr.DescricaoErro = ex.ToString & vbCr & vbCr
            ctr.Metodo = "NotaRefAutoPecas.InciciaAcessoBase" & vbCr
            If vet.Length > 1 Then ctr.LinhaErro = CInt(Val(vet(1)))
            ctr.ProcessaErro()


        End Try

    End Sub

    ''' <summary>
    ''' Doubles every single quote so a value stays inside its quoted SQL literal, for example
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function TextoSql(Valor As Object) As String
        Return Replace(CStr(Valor), "'", "''")
    End Function

    ''' <summary>
    ''' Issues one INSERT per list item. An empty list runs nothing and returns False.
    ''' </summary>
    Public Function incluir(Dados As List(Of NotaReferencia), Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.incluir
        Dim Retorno As Boolean = False
        Try

            Dim i As Integer = 0
            If conn Is Nothing Then
                conn = Variaveis.IniciaBase(Nothing, False).ConexaoBase
                conn.Open()
            End If
            ' The implicit cast to SqlCommand means conn must be a SqlConnection; any other
            ' provider's command throws InvalidCastException here.
            Using ctr As SqlCommand = conn.CreateCommand
                Try

                    For i = 0 To Dados.Count - 1


                        StrSql = "Insert into NotaReferencia (Tipo,Numero,ChaveAcesso,Modelo,Serie,UF,MesAno,TipoCliente,CNPJ,CPF,Isento,IE,CodNota)"
                        StrSql += " Values("
                        StrSql += "'" & TextoSql(Dados(i).Tipo) & "',"
                        StrSql += "'" & TextoSql(Dados(i).Numero) & "',"
                        StrSql += "'" & TextoSql(Dados(i).ChaveAcesso) & "',"
                        StrSql += "'" & TextoSql(Dados(i).Modelo) & "',"
                        StrSql += "'" & TextoSql(Dados(i).Serie) & "',"
                        StrSql += "'" & TextoSql(Dados(i).UF) & "',"
                        StrSql += "'" & TextoSql(Dados(i).MesAno) & "',"
                        StrSql += "'" & TextoSql(Dados(i).TipoCliente) & "',"
                        StrSql += "'" & TextoSql(Dados(i).CNPJ) & "',"
                        StrSql += "'" & TextoSql(Dados(i).CPF) & "',"
                        ' Isento is stored as -1 for true and 0 for false, which PesquisaNota
                        ' reads back with CBool.
                        StrSql += IIf(Dados(i).Isento, -1, 0) & ","
                        StrSql += "'" & TextoSql(Dados(i).IE) & "',"
                        ' CodNota is appended unquoted as a number and closes the VALUES list.
                        StrSql += Dados(i).CodNota & ")"

                        ' With trans Nothing, each insert runs outside any transaction.
                        ctr.Transaction = trans
                        ctr.CommandText = StrSql

                        ' Overwritten on every pass, so the result reflects only the last item's
                        ' row count. An exception ends the loop at the failing item.
                        Retorno = (ctr.ExecuteNonQuery > 0)

                    Next
                Catch ex As Exception
                    Throw
                End Try
            End Using

        Catch ex As Exception


            Dim ctr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim vet As String()
            vet = Split(ex.ToString.ToUpper(), "LINE")
            ctr.DescricaoErro = ex.ToString & vbCr & vbCr
            ctr.Metodo = "NotaRefAutoPecas.PesquisaNota" & vbCr
            ctr.ProcessaErro()

            ' The new exception carries the original message and stack trace as text only; the
            ' original is not attached as InnerException.
            Throw New Exception($"Ocorreu o seguinte erro incluindo as Notas Referebciadas:{Chr(13)} {ex.Message}{Chr(13)}Message{ex.StackTrace}")

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' A CodigoNF of zero or less skips the WHERE clause and returns every row, ordered by Tipo
    ''' then Numero. On error it returns the notes collected so far, possibly none.
    ''' </summary>
    Public Function PesquisaNota(CodigoNF As Integer) As List(Of NotaReferencia) Implements INotaRef.PesquisaNota
        Dim Ds As DataSet
        Dim Retorno = New List(Of NotaReferencia)
        Try
            IniciaBase(Nothing, False)
            UtilNFe.LeConfiguracaoSomaNFE()
            StrSql = "Select * from NotaReferencia"
            If CodigoNF > 0 Then
                StrSql += " Where CodNota=" & CodigoNF
            End If
            StrSql += " order by Tipo,Numero "
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            For Linha As Integer = 0 To Ds.Tables(0).Rows.Count - 1

                Dim Nota = New NotaReferencia()

                ' DBNull.ToString gives an empty string, so null text columns arrive as "".
                Nota.ChaveAcesso = Ds.Tables(0).Rows(Linha)("ChaveAcesso").ToString()
                Nota.CNPJ = Ds.Tables(0).Rows(Linha)("CNPJ").ToString()
                Nota.CPF = Ds.Tables(0).Rows(Linha)("CPF").ToString()
                Nota.IE = Ds.Tables(0).Rows(Linha)("IE").ToString()
                ' Any nonzero value, such as the -1 written by incluir, becomes True.
                Nota.Isento = CBool(Ds.Tables(0).Rows(Linha)("Isento"))
                Nota.MesAno = Ds.Tables(0).Rows(Linha)("MesAno").ToString()
                Nota.Modelo = Ds.Tables(0).Rows(Linha)("Modelo").ToString()
                Nota.Numero = Ds.Tables(0).Rows(Linha)("Numero").ToString()
                Nota.Serie = Ds.Tables(0).Rows(Linha)("Serie").ToString()
                Nota.Tipo = Ds.Tables(0).Rows(Linha)("Tipo").ToString()
                Nota.TipoCliente = Ds.Tables(0).Rows(Linha)("TipoCliente").ToString()
                Nota.UF = Ds.Tables(0).Rows(Linha)("UF").ToString()
                Nota.CodNota = CInt(Ds.Tables(0).Rows(Linha)("CodNota"))
                Retorno.Add(Nota)
            Next
            Ds.Dispose()


        Catch ex As Exception

            Dim ctr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim vet As String()

            vet = Split(ex.ToString.ToUpper(), "LINE")
            ctr.DescricaoErro = ex.ToString & vbCr & vbCr
            ctr.Metodo = "NotaRefAutoPecas.PesquisaNota" & vbCr
            ctr.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Criando lista de Notas Referenciadas:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de Notas Referenciadas")
        Finally
            ' Disposes again in every case. If ObtemDataset failed, Ds is Nothing and the
            ' resulting exception is swallowed by this inner Try.
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return Retorno

    End Function


    ''' <summary>
    ''' Deletes every row for the given CodNota. It returns True when at least one row went away and
    ''' False, with no error, when none matched.
    ''' </summary>
    Public Function Excluir(CodNota As Integer, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.Excluir
        Dim Retorno As Boolean = False
        Try

            If conn Is Nothing Then
                conn = Variaveis.IniciaBase(Nothing, False).ConexaoBase
                conn.Open()
            End If


            StrSql = "Delete From NotaReferencia Where CodNota=" & CodNota

            Using ctr As SqlCommand = conn.CreateCommand
                ctr.Transaction = trans
                ctr.CommandText = StrSql
                Retorno = (ctr.ExecuteNonQuery > 0)
            End Using


        Catch ex As Exception


            Dim ctr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim vet As String()
            vet = Split(ex.ToString.ToUpper(), "LINE")
            ctr.DescricaoErro = ex.ToString & vbCr & vbCr
            ctr.Metodo = "NotaRefAutoPecas.PesquisaNota" & vbCr
            ctr.ProcessaErro()

            Throw New Exception($"Ocorreu o seguinte erro incluindo as Notas Referebciadas:{Chr(13)}{ex.Message}{Chr(13)}Caminho:{ex.StackTrace}")

        End Try

        Return Retorno

    End Function
End Class
