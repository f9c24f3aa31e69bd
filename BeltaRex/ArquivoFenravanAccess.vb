' Stores XML documents in an OLE DB table whose name is "ArquivoXML" followed by _Sigla, reads
' them back with optional filters, and adds rows to HistoricoNFE. Each data method first rebuilds
' ClAcesso through Variaveis.IniciaBase and sets its project and system names. It then builds SQL
' with positional "?" markers and runs it on ClAcesso.ConexaoBase. The OleDbTransaction given to
' the constructor is shared by all methods: it is put on each write command when present, and the
' methods commit or roll it back themselves. Failures do not propagate; methods return False or
' the list built so far.
Imports System.Data.OleDb
Imports AcessoDados
Imports DecisaoControleErros

Public Class ArquivoFenravanAccess
    Inherits AdoBase
    Implements IArquivoXml

    ''' <summary>
    ''' Replaced at the start of every data method by a fresh Variaveis.IniciaBase result, so
    ''' settings made in one call do not carry into the next.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoDadosST
    Public Event AdoCliente_Erro(ByVal Descricao As String)
    ''' <summary>
    ''' Suffix added to the ArquivoXML table name in every query on that table; nothing in this
    ''' class assigns it after its initializer.
    ''' </summary>
    Private _Sigla As String = ""

    Private TipoBase As AcessoDados.AcessoAdoNet.TipodoBanco
    ''' <summary>
    ''' The base class gets the same connection and transaction, but the commands below run on
    ''' ClAcesso.ConexaoBase.
    ''' </summary>
    Sub New(conn As OleDbConnection, transaction As OleDbTransaction)
        MyBase.New(conn, transaction)
        ' A ReadOnly field can only be assigned in a constructor, so this is the only place the
        ' shared transaction is set.
        Me.Transaction = transaction
        ' On a new instance ClAcesso is still Nothing, so IniciaBase runs here and TipoBanco can
        ' be read from it.
        If ClAcesso Is Nothing OrElse ClAcesso.ConexaoBase Is Nothing Then
            ClAcesso = Variaveis.IniciaBase(Nothing)
        End If
        TipoBase = ClAcesso.TipoBanco
    End Sub
    Private ReadOnly Transaction As OleDbTransaction

    Public Function Incluir(ArquivoXML As Percistencia.ArquivoXML) As Boolean Implements IArquivoXml.Incluir
        Dim Retorno As Boolean = False
        Dim SqlExec As String = ""
        Try
            ClAcesso = Variaveis.IniciaBase(Nothing)
            ' IIf evaluates both branches and returns Object; the global project name is used
            ' unless it is Nothing, in which case the Utilitarios default is used.
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            ClAcesso.AbreConexao(False, True)

            ' A non-numeric event number is reset to 0 so the Integer parameter bound further down
            ' can be converted.
            If Not IsNumeric(ArquivoXML.NumeroEvento) Then
                ArquivoXML.NumeroEvento = 0
            End If

            ' The XML text is stored as UTF-8 bytes in a binary column; Recuperar decodes with
            ' UTF-8, so text round-trips unchanged.
            Dim bArquivo() As Byte = System.Text.Encoding.UTF8.GetBytes(ArquivoXML.Arquivo)

            ' OLE DB ignores parameter names and binds "?" markers by position, so the five
            ' Parameters.Add calls must follow the column order Arquivo, Data, NF, tipo, evento.
            SqlExec = "INSERT INTO [ArquivoXML" & _Sigla & "] ([Arquivo],[Data],[NF],[tipo],[evento]) VALUES (?,?,?,?,?)"
            Dim Cont As Integer = 0
            Using Comando As New OleDbCommand(SqlExec, ClAcesso.ConexaoBase)
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.LongVarBinary, .Value = bArquivo})
                ' CDate parses with the current culture; a Data that is not a date throws here,
                ' and Incluir then returns False.
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.Date, .Value = CDate(ArquivoXML.Data)})
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.VarChar, .Value = ArquivoXML.NumeroNF})
                ' The enum is stored as its integer value, which Recuperar compares against with
                ' its Tipo filters.
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.Integer, .Value = CType(ArquivoXML.Operacao, Integer)})
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.Integer, .Value = ArquivoXML.NumeroEvento})
                If Transaction IsNot Nothing Then Comando.Transaction = Transaction

                Cont = Comando.ExecuteNonQuery()
            End Using
            ' ExecuteNonQuery returns the number of rows affected, so a one-row insert gives True.
            Retorno = Cont > 0
        Catch ex As Exception
            ' Once an OleDbTransaction is committed or rolled back its Connection becomes Nothing,
            ' so this guard and the one in Finally stop a second finish on the same transaction.
            If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then Transaction.Rollback()
        Finally
            Try
                If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then
                    Transaction.Commit()
                End If
            Catch ex As Exception
                ' A failed commit is logged and forces False even though the insert itself ran.
                Call New ControleErro().ErroOcorrido("BeltaRex", "ArquivoFenravan", ex.Message, SqlExec, "Incluir")
                Retorno = False
            End Try
        End Try
        Return Retorno
    End Function


    Public Function Recuperar(DataI As String, DataF As String, NumeroNF As String, Operacao As Percistencia.TipoServico, Chave As String, InOperacao As String) As List(Of Percistencia.ArquivoXML) Implements IArquivoXml.Recuperar
        Dim Lista As New List(Of Percistencia.ArquivoXML)
        Dim SqlExec As String = ""
        Try
            Dim Condicao As New List(Of String)
            Dim Parametros As New List(Of OleDbParameter)

            ClAcesso = Variaveis.IniciaBase(Nothing)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

            SqlExec = "SELECT * FROM [ArquivoXML" & _Sigla & "]"
            ' The date range applies only when both bounds are given; BETWEEN includes both ends.
            If DataI.Length > 0 AndAlso DataF.Length > 0 Then
                Condicao.Add("[Data] BETWEEN ? AND ?")
                Parametros.Add(New OleDbParameter With {.OleDbType = OleDbType.Date, .Value = CDate(DataI)})
                Parametros.Add(New OleDbParameter With {.OleDbType = OleDbType.Date, .Value = CDate(DataF)})
            End If

            If NumeroNF.Length > 0 Then
                Condicao.Add("[NF] LIKE ?")
                ' The wildcards make this a substring match, so NumeroNF "12" matches both "1234"
                ' and "5120".
                Parametros.Add(New OleDbParameter With {.OleDbType = OleDbType.VarWChar, .Value = "%" & NumeroNF & "%"})
            End If

            ' NaoSelecionado means no filter on Tipo.
            If Operacao <> Percistencia.TipoServico.NaoSelecionado Then
                Condicao.Add("[Tipo] = ?")
                Parametros.Add(New OleDbParameter With {.OleDbType = OleDbType.Integer, .Value = CInt(Operacao)})
            End If

            ' Builds an IN list from a comma list, skipping blank or non-numeric entries: "1, x,
            ' 3" gives [Tipo] IN (?,?) bound to 1 and 3. If no entry is numeric, no clause is
            ' added. This clause is ANDed with the single Tipo filter when both are used.
            If InOperacao.Length > 0 Then
                Dim ListaInteger As New List(Of Integer)
                Dim Codigos() As String = InOperacao.Split(","c)
                For Each it1 As String In Codigos
                    Dim texto As String = it1.Trim
                    If texto.Length > 0 AndAlso IsNumeric(texto) Then
                        ListaInteger.Add(CInt(texto))
                    End If
                Next
                If ListaInteger.Count > 0 Then
                    ' One marker per accepted value, so the marker count matches the parameters
                    ' added just below.
                    Dim placeholders As String = String.Join(",", Enumerable.Repeat("?", ListaInteger.Count).ToArray())
                    Condicao.Add("[Tipo] IN (" & placeholders & ")")
                    For Each itempid As Integer In ListaInteger
                        Parametros.Add(New OleDbParameter With {.OleDbType = OleDbType.Integer, .Value = itempid})
                    Next
                End If
            End If

            ' Conditions are joined in the same order their parameters were added, which keeps the
            ' positional markers lined up with their values.
            If Condicao.Count > 0 Then SqlExec = SqlExec & " WHERE " & String.Join(" AND ", Condicao.ToArray)

            Using Comando As New OleDbCommand(SqlExec, ClAcesso.ConexaoBase)

                For Each itparam As OleDbParameter In Parametros
                    Comando.Parameters.Add(itparam)
                Next
                Using dr As OleDbDataReader = Comando.ExecuteReader()
                    Dim Codificacao As System.Text.Encoding = System.Text.Encoding.UTF8
                    Do While dr.Read
                        Dim Arquivos As New Percistencia.ArquivoXML
                        ' The codigo column becomes ID, which Alterar later uses in its WHERE
                        ' clause.
                        Arquivos.ID = If(IsDBNull(dr("codigo")), 0, Convert.ToInt32(dr("codigo")))
                        If IsDBNull(dr("Arquivo")) = False Then
                            Dim bData() As Byte = CType(dr("Arquivo"), Byte())
                            Arquivos.Arquivo = Codificacao.GetString(bData)
                        Else
                            Arquivos.Arquivo = ""
                        End If
                        If IsDBNull(dr("Data")) = False Then
                            ' The date is returned as a dd/MM/yyyy string, which Incluir and
                            ' Alterar pass back through CDate.
                            Arquivos.Data = Format(CDate(dr("Data")), "dd/MM/yyyy")
                        Else
                            Arquivos.Data = ""
                        End If
                        ' An NF that is null or only whitespace becomes an empty string.
                        Arquivos.NumeroNF = If(IsDBNull(dr("NF")) OrElse String.IsNullOrWhiteSpace(dr("NF").ToString), "", dr("NF").ToString)
                        Arquivos.Operacao = If(IsDBNull(dr("Tipo")), 0, Convert.ToInt32(dr("Tipo")))
                        Arquivos.NumeroEvento = If(IsDBNull(dr("evento")), 0, Convert.ToInt32(dr("evento")))
                        Lista.Add(Arquivos)
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' In a single-line If, both statements after Then run only when the condition holds.
            ' After the rollback, Connection is Nothing, so the commit in Finally is skipped.
            If Transaction IsNot Nothing Then Transaction.Rollback() : Transaction.Dispose()
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoArquivoXML", ex.Message, SqlExec, "Recuperar")
        Finally
            If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then Transaction.Commit() : Transaction.Dispose()
        End Try
        ' Empty when no row matches or when the query fails before any row is read.
        Return Lista
    End Function

    Public Function Alterar(ArquivoXML As Percistencia.ArquivoXML) As Boolean Implements IArquivoXml.Alterar
        Dim Retorno As Boolean = False
        Dim SqlExec As String = ""
        Try
            ClAcesso = Variaveis.IniciaBase(Nothing)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            ClAcesso.AbreConexao(False, True)

            If Not IsNumeric(ArquivoXML.NumeroEvento) Then
                ArquivoXML.NumeroEvento = 0
            End If

            Dim bArquivo() As Byte = System.Text.Encoding.UTF8.GetBytes(ArquivoXML.Arquivo)

            ' The record is found by codigo, so ArquivoXML.ID must hold the value read by
            ' Recuperar.
            SqlExec = "UPDATE [ArquivoXML" & _Sigla & "] SET  [Arquivo]=?, [Data]=?, [NF]=?, [tipo]=?, [evento]=?  WHERE [codigo]=?"
            Dim Cont As Integer = 0
            Using Comando As New OleDbCommand(SqlExec, ClAcesso.ConexaoBase)
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.LongVarBinary, .Value = bArquivo})
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.Date, .Value = CDate(ArquivoXML.Data)})
                ' Here NumeroNF is bound as VarChar, the same way as in Incluir.
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.VarChar, .Value = ArquivoXML.NumeroNF})
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.Integer, .Value = CType(ArquivoXML.Operacao, Integer)})
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.Integer, .Value = ArquivoXML.NumeroEvento})
                ' The ID is bound last to match the final marker in the WHERE clause.
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.Integer, .Value = ArquivoXML.ID})
                If Transaction IsNot Nothing Then Comando.Transaction = Transaction

                Cont = Comando.ExecuteNonQuery()
                ' This commits the transaction right after the update. Connection then becomes
                ' Nothing, so the commit in Finally is skipped.
                If Transaction IsNot Nothing Then Transaction.Commit()

            End Using
            ' Zero rows affected, which happens when no record has that codigo, gives False.
            Retorno = Cont > 0
        Catch ex As Exception
            Retorno = False
            If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then Transaction.Rollback()
        Finally
            Try
                If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then Transaction.Commit()
            Catch ex As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "ArquivoFenravan", ex.Message, SqlExec, "Alterar")
                Retorno = False
            End Try
        End Try
        Return Retorno
    End Function


    Public Function Salva_Historico(ArquivoXML As Percistencia.ArquivoXML) As Boolean Implements IArquivoXml.Salva_Historico
        Dim Retorno As Boolean = False
        Dim SqlExec As String = ""
        Try
            ClAcesso = Variaveis.IniciaBase(Nothing)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            ClAcesso.AbreConexao(False, True)

            ' Goes to a fixed table with no _Sigla suffix. The XML is stored as text here, not as
            ' UTF-8 bytes as in ArquivoXML.
            SqlExec = "INSERT INTO [HistoricoNFE] ([data],[nf],[chave],[Retorno],[Cliente],[TipoNota]) VALUES (?,?,?,?,?,?)"
            Dim Cont As Integer = 0
            Using Comando As New OleDbCommand(SqlExec, ClAcesso.ConexaoBase)
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.Date, .Value = CDate(ArquivoXML.Data)})
                ' If(x, "") replaces a Nothing string with an empty string before binding.
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.VarWChar, .Value = If(ArquivoXML.NumeroNF, "")})
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.VarWChar, .Value = If(ArquivoXML.ChaveAcesso, "")})
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.LongVarWChar, .Value = If(ArquivoXML.Arquivo, "")})
                ' The Cliente column always receives the literal "NFC-e".
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.VarWChar, .Value = "NFC-e"})
                Comando.Parameters.Add(New OleDbParameter() With {.OleDbType = OleDbType.VarWChar, .Value = If(ArquivoXML.TipoNota, "")})
                If Transaction IsNot Nothing Then Comando.Transaction = Transaction

                Cont = Comando.ExecuteNonQuery()
                If Transaction IsNot Nothing Then Transaction.Commit()

            End Using
            Retorno = Cont > 0
        Catch ex As Exception
            Retorno = False
            If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then Transaction.Rollback()
        Finally
            Try
                If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then Transaction.Commit()
            Catch ex As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "ArquivoFenravan", ex.Message, SqlExec, "Salva_Historico")
                Retorno = False
            End Try
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Private, so it is reachable only through IArquivoXml; it forwards to the parameterless
    ''' Commit in scope.
    ''' </summary>
    Private Sub IArquivoXml_Commit() Implements IArquivoXml.Commit
        Commit()
    End Sub

    ''' <summary>
    ''' Does nothing when no transaction was supplied or when it has already been committed or
    ''' rolled back.
    ''' </summary>
    Public Sub Rolback() Implements IArquivoXml.Rolback
        If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then Transaction.Rollback()
    End Sub
End Class
