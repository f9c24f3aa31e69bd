' Saves, lists and deletes the referenced-invoice rows of table NotaReferencia, keyed by CodNota.
' incluir and Excluir join the caller's connection and transaction when one is passed. Without
' one, they open their own through IniciaBase, begin a RepeatableRead transaction, commit it on
' success and dispose it along with the access object. Write errors are logged through
' TratamentoErro and rethrown as a new Exception. PesquisaNota reports errors in a message box and
' returns whatever it has collected so far.
Imports BeltaRex

''' <summary>
''' Same NotaReferencia rules as NotaRefSelvinix, but each operation takes its connection from the
''' access object that IniciaBase returns.
''' </summary>
Public Class NotaRefFenravan
    Implements INotaRef

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Reports an IniciaBase failure, including the parsed line number, without rethrowing.
    ''' incluir, PesquisaNota and Excluir call IniciaBase directly rather than through this method.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INotaRef.InciciaAcessoBase
        Try
            IniciaBase()
        Catch ex As Exception
            Dim ControleErro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaRefFenravan.InciciaAcessoBase" & vbCr
            ' The line number is the text after the first "LINE" in the upper-cased exception
            ' text, or 0 when there is none.
            Dim NumLinha As Integer = 0
            If LinhaErro.Length > 1 Then Integer.TryParse(Split(LinhaErro(1).Trim, vbCr)(0).Trim, NumLinha)
            ControleErro.LinhaErro = NumLinha
            ControleErro.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Every value is sent as a string: Nothing becomes "" and anything else goes through CStr. The
    ''' column types are therefore left to the database's own conversion.
    ''' </summary>
    Private Sub AdicionaParametro(cmd As IDbCommand, Nome As String, Valor As Object)
        Dim Parametro As IDbDataParameter = cmd.CreateParameter
        Parametro.ParameterName = Nome
        Parametro.Value = If(Valor Is Nothing, "", CStr(Valor))
        cmd.Parameters.Add(Parametro)
    End Sub

    ''' <summary>
    ''' Sends one INSERT per item, all on the same command object and the same transaction. When
    ''' conn is passed, trans should be the caller's transaction on that connection, because this
    ''' method then neither commits nor disposes anything.
    ''' </summary>
    Public Function incluir(Dados As List(Of BeltaRex.NotaReferencia), Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.incluir
        Dim rt As Boolean = False
        Dim clAcesso As AcessoDados.AcessoDadosST = Nothing
        Try
            Dim cont As Integer = 0
            If conn Is Nothing Then
                clAcesso = IniciaBase()
                conn = clAcesso.ConexaoBase
                ' The transaction is begun only when this method owns the connection. Whether
                ' clAcesso is set is what later decides whether to commit and dispose.
                trans = conn.BeginTransaction(IsolationLevel.RepeatableRead)
            End If
            Using cmd = conn.CreateCommand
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
                    ' Isento and CodNota are written into the SQL text rather than sent as
                    ' parameters. A True Isento is written as -1 and a False one as 0. CodNota
                    ' goes in as its number, for example "…,0,@IE,15)".
                    StrSql += IIf(Dados(cont).Isento, -1, 0) & ","
                    StrSql = StrSql & "@IE,"
                    StrSql = StrSql & Dados(cont).CodNota & ")"
                    cmd.Transaction = trans
                    cmd.CommandText = StrSql
                    ' The command is reused for every item, so the previous item's parameters must
                    ' be cleared before the new ones are added.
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
                    ' The row count converts to Boolean, so rt keeps only the last item's result:
                    ' 1 row gives True and 0 rows gives False. With an empty Dados the loop never
                    ' runs, rt stays False, and the commit still happens.
                    rt = cmd.ExecuteNonQuery
                Next
            End Using
            ' A caller's transaction is never committed here. That lets the caller group these
            ' inserts with its other statements.
            If clAcesso IsNot Nothing Then trans.Commit()
        Catch ex As Exception
            Dim ControleErro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaRefFenravan.PesquisaNota" & vbCr
            ControleErro.ProcessaErro()
            Throw New Exception(String.Format("Ocorreu o seguinte erro incluindo a nota Referenciada. {0}Mesagem: {1}{2}Caminho:{3}", vbCr, ex.Message, vbCr, ex.StackTrace))
        Finally
            ' Only objects created by this call are disposed. On the error path Commit was never
            ' reached, so the rows are not committed here.
            If clAcesso IsNot Nothing Then
                If trans IsNot Nothing Then trans.Dispose()
                clAcesso.Dispose()
            End If
        End Try
        Return rt
    End Function

    ''' <summary>
    ''' A CodigoNF of 0 or less lists every NotaReferencia row. A positive value lists only that
    ''' invoice's rows. Both are ordered by Tipo, then Numero.
    ''' </summary>
    Public Function PesquisaNota(ByVal CodigoNF As Integer) As List(Of BeltaRex.NotaReferencia) Implements INotaRef.PesquisaNota
        Dim DadosNota As New List(Of BeltaRex.NotaReferencia)
        Dim DadosRef As BeltaRex.NotaReferencia

        Try
            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            StrSql = "Select * from NotaReferencia"
            If CodigoNF > 0 Then
                StrSql &= " Where CodNota=" & CodigoNF
            End If
            StrSql &= " order by Tipo,Numero "
            Using clAcessoSt As AcessoDados.AcessoDadosST = IniciaBase()
                Using Ds As DataSet = clAcessoSt.ObtemDataset(StrSql, "")
                    For Each Linha As DataRow In Ds.Tables(0).Rows
                        DadosRef = New BeltaRex.NotaReferencia
                        DadosRef.ChaveAcesso = Linha("ChaveAcesso").ToString
                        DadosRef.CNPJ = Linha("CNPJ").ToString
                        DadosRef.CPF = Linha("CPF").ToString
                        DadosRef.IE = Linha("IE").ToString
                        ' Isento and CodNota go through CBool and CInt, so a null in either column
                        ' throws. The Catch then shows a message, and the rows already added are
                        ' still returned.
                        DadosRef.Isento = CBool(Linha("Isento"))
                        DadosRef.MesAno = Linha("MesAno").ToString
                        DadosRef.Modelo = Linha("Modelo").ToString
                        DadosRef.Numero = Linha("Numero").ToString
                        DadosRef.Serie = Linha("Serie").ToString
                        DadosRef.Tipo = Linha("Tipo").ToString
                        DadosRef.TipoCliente = Linha("TipoCliente").ToString
                        DadosRef.UF = Linha("UF").ToString
                        DadosRef.CodNota = CInt(Linha("CodNota"))
                        DadosNota.Add(DadosRef)
                    Next
                    Ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Dim ControleErro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaRefFenravan.PesquisaNota" & vbCr
            ControleErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Notas Referebciadas:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de Notas Referenciadas")
        Finally

        End Try
        Return DadosNota
    End Function

    ''' <summary>
    ''' Removes every reference row of CodNota in one statement. A thrown error reaches the caller
    ''' after logging, while deleting no rows is not an error.
    ''' </summary>
    Public Function Excluir(ByVal CodNota As Integer, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean Implements INotaRef.Excluir
        Dim rt As Boolean = False
        Dim clAcesso As AcessoDados.AcessoDadosST = Nothing
        Try
            StrSql = "Delete From NotaReferencia Where CodNota=" & CodNota
            If conn Is Nothing Then
                clAcesso = IniciaBase()
                conn = clAcesso.ConexaoBase
                trans = conn.BeginTransaction(IsolationLevel.RepeatableRead)
            End If
            Using cmd = conn.CreateCommand
                cmd.Transaction = trans
                cmd.CommandText = StrSql
                ' rt is True when at least one row was deleted, and False when CodNota had no
                ' references.
                rt = cmd.ExecuteNonQuery
            End Using
            If clAcesso IsNot Nothing Then trans.Commit()
        Catch ex As Exception
            Dim ControleErro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaRefAutoPecas.PesquisaNota" & vbCr
            ControleErro.ProcessaErro()
            Throw New Exception(String.Format("Ocorreu o seguinte erro Excluindo as notas Referencias. {0}Mesagem: {1}{2}Caminho:{3}", vbCr, ex.Message, vbCr, ex.StackTrace))
        Finally
            If clAcesso IsNot Nothing Then
                If trans IsNot Nothing Then trans.Dispose()
                clAcesso.Dispose()
            End If
        End Try
        Return rt
    End Function
End Class
