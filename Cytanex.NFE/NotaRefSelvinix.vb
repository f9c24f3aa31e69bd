' Provides the same NotaReferencia insert, list and delete operations as NotaRefFenravan through
' INotaRef. Here the MySQL client is used for commands, and the access objects come from
' BeltaRex.Variaveis.IniciaBaseAccess for writes and from IniciaBase plus the shared ClAcesso for
' reads. Writes either join the caller's connection and transaction or run in a RepeatableRead
' transaction that they begin, commit and dispose themselves. Write errors are logged and
' rethrown. Read errors are shown to the user, and the rows read so far are returned.
Imports BeltaRex
Imports MySql.Data.MySqlClient

Public Class NotaRefSelvinix
    Implements INotaRef

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Logs an IniciaBase failure and carries on without rethrowing.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INotaRef.InciciaAcessoBase
        Try
            IniciaBase()
        Catch ex As Exception
            Dim ControleErro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaRefSelvinix.InciciaAcessoBase" & vbCr
            ' Val skips leading spaces and stops at the first non-numeric character. With " 42"
            ' plus a CR after "LINE" it gives 42, and text without digits gives 0.
            If LinhaErro.Length > 1 Then ControleErro.LinhaErro = CInt(Val(LinhaErro(1)))
            ControleErro.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Converts each value with CStr and maps Nothing to "". Every parameter is therefore bound as
    ''' text.
    ''' </summary>
    Private Sub AdicionaParametro(cmd As IDbCommand, Nome As String, Valor As Object)
        Dim Parametro As IDbDataParameter = cmd.CreateParameter
        Parametro.ParameterName = Nome
        Parametro.Value = If(Valor Is Nothing, "", CStr(Valor))
        cmd.Parameters.Add(Parametro)
    End Sub

    ''' <summary>
    ''' Inserts one row per item on a single command. A given conn and trans are used as they are,
    ''' so the rows join the caller's transaction; otherwise a transaction is begun and committed
    ''' here on a connection opened for the call.
    ''' </summary>
    Public Function incluir(Dados As List(Of BeltaRex.NotaReferencia), Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.incluir
        Dim rt As Boolean = False
        Dim clAcesso As AcessoDados.AcessoDadosST = Nothing
        Try
            Dim cont As Integer = 0
            If conn Is Nothing Then
                ' A connection is opened only when the caller gave none. clAcesso being set marks
                ' this call as the owner of the connection and transaction.
                clAcesso = BeltaRex.Variaveis.IniciaBaseAccess
                conn = clAcesso.ConexaoBase
                trans = conn.BeginTransaction(IsolationLevel.RepeatableRead)
            End If
            ' The command from conn is converted to MySqlCommand. A connection from another
            ' provider fails this conversion, and the Catch then logs the error and rethrows.
            Using cmd As MySqlCommand = conn.CreateCommand
                For cont = 0 To Dados.Count - 1
                    StrSql = "Insert into NotaReferencia (Tipo,Numero,ChaveAcesso,Modelo,Serie,UF,MesAno,TipoCliente,CNPJ,CPF,Isento,IE,CodNota)"
                    StrSql = StrSql & " Values("
                    StrSql = StrSql & "@Tipo,"
                    StrSql = StrSql & "@Numero,"
                    StrSql = StrSql & "@ChaveAcesso,"
                    StrSql = StrSql & "@Modelo,"
                    StrSql = StrSql & "@Serie,"
                    StrSql = StrSql & "@UF,"
                    StrSql = StrSql & "@MesAno,"
                    StrSql = StrSql & "@TipoCliente,"
                    StrSql = StrSql & "@CNPJ,"
                    StrSql = StrSql & "@CPF,"
                    ' Isento is written into the SQL text as -1 for True or 0 for False. CodNota
                    ' is written as its number, so neither one is a parameter.
                    StrSql += IIf(Dados(cont).Isento, -1, 0) & ","
                    StrSql = StrSql & "@IE,"
                    StrSql = StrSql & Dados(cont).CodNota & ")"
                    cmd.Transaction = trans
                    cmd.CommandText = StrSql
                    cmd.Parameters.Clear()
                    AdicionaParametro(cmd, "@Tipo", Dados(cont).Tipo)
                    AdicionaParametro(cmd, "@Numero", Dados(cont).Numero)
                    AdicionaParametro(cmd, "@ChaveAcesso", Dados(cont).ChaveAcesso)
                    AdicionaParametro(cmd, "@Modelo", Dados(cont).Modelo)
                    AdicionaParametro(cmd, "@Serie", Dados(cont).Serie)
                    AdicionaParametro(cmd, "@UF", Dados(cont).UF)
                    AdicionaParametro(cmd, "@MesAno", Dados(cont).MesAno)
                    AdicionaParametro(cmd, "@TipoCliente", Dados(cont).TipoCliente)
                    AdicionaParametro(cmd, "@CNPJ", Dados(cont).CNPJ)
                    AdicionaParametro(cmd, "@CPF", Dados(cont).CPF)
                    AdicionaParametro(cmd, "@IE", Dados(cont).IE)
                    ' Only the last insert's row count survives in rt. A count of 1 gives True,
                    ' and 0 gives False.
                    rt = cmd.ExecuteNonQuery
                Next
            End Using
            If clAcesso IsNot Nothing Then trans.Commit()
        Catch ex As Exception
            Dim ControleErro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaRefSelvinix.PesquisaNota" & vbCr
            ControleErro.ProcessaErro()
            Throw New Exception(String.Format("Ocorreu o seguinte erro incluindo a nota Referenciada. {0}Mesagem: {1}{2}Caminho:{3}", vbCr, ex.Message, vbCr, ex.StackTrace))
        Finally
            ' The caller's conn and trans are left untouched. Only a transaction begun here is
            ' disposed, with or without Commit having run.
            If clAcesso IsNot Nothing Then
                If trans IsNot Nothing Then trans.Dispose()
                clAcesso.Dispose()
            End If
        End Try
        Return rt
    End Function

    ''' <summary>
    ''' Reads through the shared ClAcesso after IniciaBase. A CodigoNF of 0 or less selects all
    ''' rows.
    ''' </summary>
    Public Function PesquisaNota(ByVal CodigoNF As Integer) As List(Of BeltaRex.NotaReferencia) Implements INotaRef.PesquisaNota
        Dim DadosNota As New List(Of BeltaRex.NotaReferencia)
        Dim DadosRef As BeltaRex.NotaReferencia
        Dim Ds As DataSet = Nothing

        Try

            IniciaBase()
            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()

            StrSql = "Select * from NotaReferencia"
            If CodigoNF > 0 Then
                StrSql &= " Where CodNota=" & CodigoNF
            End If
            StrSql &= " order by Tipo,Numero "
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            For Each Linha As DataRow In Ds.Tables(0).Rows
                DadosRef = New BeltaRex.NotaReferencia
                DadosRef.ChaveAcesso = Linha("ChaveAcesso").ToString
                DadosRef.CNPJ = Linha("CNPJ").ToString
                DadosRef.CPF = Linha("CPF").ToString
                DadosRef.IE = Linha("IE").ToString
                DadosRef.Isento = CBool(Linha("Isento"))
                DadosRef.MesAno = Linha("MesAno").ToString
                DadosRef.Modelo = Linha("Modelo").ToString
                DadosRef.Numero = Linha("Numero").ToString
                DadosRef.Serie = Linha("Serie").ToString
                DadosRef.Tipo = Linha("Tipo").ToString
                DadosRef.TipoCliente = Linha("TipoCliente").ToString
                DadosRef.UF = Linha("UF").ToString
                ' A null Isento or CodNota makes CBool or CInt throw. The rows mapped before it
                ' stay in DadosNota, which is what gets returned.
                DadosRef.CodNota = CInt(Linha("CodNota"))
                DadosNota.Add(DadosRef)
            Next
            Ds.Dispose()
        Catch ex As Exception
            Dim ControleErro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaRefSelvinix.PesquisaNota" & vbCr
            ControleErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Notas Referebciadas:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de Notas Referenciadas")
        Finally
            ' Ds is disposed again here in case the loop threw. The empty Catch covers the case
            ' where ObtemDataset failed and Ds is still Nothing.
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return DadosNota
    End Function

    ''' <summary>
    ''' Deletes all references of CodNota. Without a caller's connection, this runs in its own
    ''' transaction, which is committed only after ExecuteNonQuery returns.
    ''' </summary>
    Public Function Excluir(ByVal CodNota As Integer, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.Excluir
        Dim rt As Boolean = False
        Dim clAcesso As AcessoDados.AcessoDadosST = Nothing
        Try
            StrSql = "Delete From NotaReferencia Where CodNota=" & CodNota
            If conn Is Nothing Then
                clAcesso = BeltaRex.Variaveis.IniciaBaseAccess
                conn = clAcesso.ConexaoBase
                trans = conn.BeginTransaction(IsolationLevel.RepeatableRead)
            End If
            Using cmd As MySqlCommand = conn.CreateCommand
                cmd.Transaction = trans
                cmd.CommandText = StrSql
                ' True when at least one row was removed, and False when none matched.
                rt = cmd.ExecuteNonQuery
            End Using
            If clAcesso IsNot Nothing Then trans.Commit()
        Catch ex As Exception
            Dim ControleErro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaRefAutoPecas.PesquisaNota" & vbCr
            ControleErro.ProcessaErro()
            Throw New Exception(String.Format("Ocorreu o seguinte erro excluindo a nota Referenciada. {0}Mesagem: {1}{2}Caminho:{3}", vbCr, ex.Message, vbCr, ex.StackTrace))
        Finally
            If clAcesso IsNot Nothing Then
                If trans IsNot Nothing Then trans.Dispose()
                clAcesso.Dispose()
            End If
        End Try
        Return rt
    End Function
End Class
