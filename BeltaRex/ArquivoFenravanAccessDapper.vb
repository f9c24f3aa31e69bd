' Stores and reads XML documents over an OleDb connection, using the ArquivoXML table named with
' the _Sigla suffix, and appends history rows to HistoricoNFE. Each method builds SQL with
' positional ? placeholders and passes it through AcertaSql along with TipoBase. It then binds a
' DynamicParameters set whose Add calls follow placeholder order and runs it with the inherited
' Execute or Query. XML text goes in as UTF-8 bytes and is decoded on the way out. Failures are
' caught and logged through ControleErro, so callers only see a False result or a shorter list.
Imports AcessoDados.AcessoAdoNet
Imports Dapper
Imports DecisaoControleErros
Imports BeltaRex.Percistencia
Imports System.Data.OleDb

Public Class ArquivoFenravanAccessDapper
    Inherits AdoBase
    Implements IArquivoXml

    ''' <summary>
    ''' Raised only by Incluir, carrying the exception message, after the error has been logged.
    ''' </summary>
    Public Event AdoCliente_Erro(ByVal Descricao As String)

    ''' <summary>
    ''' Appended to the table name in each ArquivoXML statement; it is never reassigned after its
    ''' initializer.
    ''' </summary>
    Private ReadOnly _Sigla As String = ""
    ''' <summary>
    ''' Passed to AcertaSql with every statement and never assigned after its initializer.
    ''' </summary>
    Private ReadOnly TipoBase As TipodoBanco = Nothing

    ''' <summary>
    ''' Hands the OleDb connection and transaction to AdoBase; this class keeps no other reference
    ''' to them.
    ''' </summary>
    Sub New(ByVal conn As OleDbConnection, ByVal transaction As OleDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    ''' <summary>
    ''' Returns True when Execute gives a positive result. A Data value CDate cannot parse, or any
    ''' database error, goes to the Catch, which logs it, raises AdoCliente_Erro and leaves the
    ''' result False.
    ''' </summary>
    Public Function Incluir(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Incluir
        Dim result = False
        Try
            ' A non-numeric event number is replaced by 0 before it is bound.
            If Not IsNumeric(ArquivoXML.NumeroEvento) Then ArquivoXML.NumeroEvento = 0
            ' The XML text is bound as UTF-8 bytes; Recuperar reverses this when the column comes
            ' back as a byte array.
            Dim B = System.Text.Encoding.UTF8.GetBytes(ArquivoXML.Arquivo)
            Dim SqlInsert = "INSERT INTO [ArquivoXML" & _Sigla & "] ([Arquivo],[Data],[NF],[tipo],[evento]) " & "VALUES (?,?,?,?,?)"
            SqlInsert = AcertaSql(SqlInsert, TipoBase)
            ' The names are only labels here: the placeholders are positional, so the Add order
            ' must stay Arquivo, Data, NF, tipo, evento to match the column list.
            Dim args = New DynamicParameters()
            args.Add("Arquivo", B)
            args.Add("Data", CDate(ArquivoXML.Data))
            args.Add("NF", ArquivoXML.NumeroNF)
            args.Add("tipo", CInt(ArquivoXML.Operacao))
            args.Add("evento", ArquivoXML.NumeroEvento)
            Dim Codigoselecionado As Integer = Execute(SqlInsert, args)
            result = Codigoselecionado > 0
        Catch ex As Exception
            Dim Ex_Insert As New ControleErro
            Ex_Insert.ErroOcorrido("BeltaRex", "ArquivoFenravanAccessDapper", ex.Message, "", "Incluir")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Each non-empty argument adds one condition, and the conditions are joined with AND; with
    ''' every filter off, all rows are returned. On an exception the list holds the rows mapped
    ''' before it.
    ''' </summary>
    Public Function Recuperar(DataI As String, DataF As String, NumeroNF As String, Operacao As TipoServico, Chave As String, InOperacao As String) As List(Of ArquivoXML) Implements IArquivoXml.Recuperar
        Dim resposta As New List(Of ArquivoXML)
        Try

            Dim sqlSelect = "SELECT * FROM [ArquivoXML" & _Sigla & "]"

            Dim StringCondicoes As New List(Of String)
            Dim Params As New DynamicParameters
            ' Both dates must be non-empty for the BETWEEN filter. Each goes through CDate, so an
            ' unparsable date ends the search with an empty list.
            If DataI.Length > 0 AndAlso DataF.Length > 0 Then
                StringCondicoes.Add("[Data] BETWEEN ? AND ?")
                Params.Add("DataI", CDate(DataI))
                Params.Add("DataF", CDate(DataF))
            End If

            If NumeroNF.Length > 0 Then
                StringCondicoes.Add("[NF] LIKE ?")
                ' Substring match: NumeroNF 123 becomes %123%, matching any NF containing 123.
                Params.Add("NF", "%" & NumeroNF & "%")
            End If

            If Operacao <> TipoServico.NaoSelecionado Then
                StringCondicoes.Add("[Tipo] = ?")
                Params.Add("Tipo", CInt(Operacao))
            End If

            If InOperacao.Length > 0 Then
                ' Entries that are not numeric after trimming are dropped: "1, 2,x,3" yields 1, 2
                ' and 3, giving [Tipo] IN (?,?,?) bound to Tipo_0 through Tipo_2. If nothing
                ' survives, no IN condition is added.
                Dim inOperacaoArray = InOperacao.Split(",").Where(Function(s) IsNumeric(s.Trim)).Select(Function(s) CInt(s.Trim)).ToList()
                If inOperacaoArray.Count > 0 Then
                    StringCondicoes.Add("[Tipo] IN (" & String.Join(",", Enumerable.Repeat("?", inOperacaoArray.Count)) & ")")
                    For i As Integer = 0 To inOperacaoArray.Count - 1
                        Params.Add("Tipo_" & i, inOperacaoArray.Item(i))
                    Next
                End If
            End If

            If StringCondicoes.Count > 0 Then
                sqlSelect &= " WHERE " & String.Join(" AND ", StringCondicoes)
            End If

            ' AcertaSql runs after the WHERE clause is appended, so it sees the complete
            ' statement.
            sqlSelect = AcertaSql(sqlSelect, TipoBase)

            Dim reader As IEnumerable(Of IDictionary(Of String, Object)) = Query(Of IDictionary(Of String, Object))(sqlSelect, Params)
            If Not reader Is Nothing Then
                For Each row As IDictionary(Of String, Object) In reader
                    Dim ArquivoXML As New ArquivoXML
                    ArquivoXML.ID = GetValorInteiro(row, "codigo")

                    Dim Objectarquivo = GetValor(row, "Arquivo")

                    ' The column may arrive as bytes or as text, so both are accepted; a null
                    ' value becomes an empty string.
                    If TypeOf Objectarquivo Is Byte() Then
                        ArquivoXML.Arquivo = System.Text.Encoding.UTF8.GetString(CType(Objectarquivo, Byte()))
                    Else
                        ArquivoXML.Arquivo = If(Objectarquivo, "").ToString
                    End If

                    Dim RawData = GetValorString(row, "Data")
                    ' Dates come back as dd/MM/yyyy text, and an empty column gives an empty
                    ' string instead of a CDate error.
                    ArquivoXML.Data = If(RawData.Length > 0, Format(CDate(RawData), "dd/MM/yyyy"), "")

                    ArquivoXML.NumeroNF = GetValorString(row, "NF")
                    ArquivoXML.Operacao = CType(GetValorInteiro(row, "Tipo"), TipoServico)
                    ArquivoXML.NumeroEvento = GetValorInteiro(row, "evento")

                    resposta.Add(ArquivoXML)
                Next
            End If
        Catch ex As Exception
            Dim Ex_Recuperar As New ControleErro
            Ex_Recuperar.ErroOcorrido("BeltaRex", "ArquivoFenravanAccessDapper", ex.Message, "", "Recuperar")
        End Try
        Return resposta
    End Function

    ''' <summary>
    ''' Updates the row whose codigo equals ID and returns True for a positive Execute result.
    ''' Unlike Incluir, failures are only logged, without raising AdoCliente_Erro.
    ''' </summary>
    Public Function Alterar(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Alterar
        Dim result = False
        Try
            If Not IsNumeric(ArquivoXML.NumeroEvento) Then ArquivoXML.NumeroEvento = 0
            Dim B = System.Text.Encoding.UTF8.GetBytes(ArquivoXML.Arquivo)
            Dim SqlUpdate = "UPDATE [ArquivoXML" & _Sigla & "] " & "SET [Arquivo]=?, [Data]=?, [NF]=?, [tipo]=?, [evento]=? " & "WHERE [codigo]=?"
            SqlUpdate = AcertaSql(SqlUpdate, TipoBase)
            Dim args = New DynamicParameters()
            args.Add("Arquivo", B)
            args.Add("Data", CDate(ArquivoXML.Data))
            ' NF is passed as text, the same way as in Incluir.
            args.Add("NF", ArquivoXML.NumeroNF)
            args.Add("tipo", CInt(ArquivoXML.Operacao))
            args.Add("evento", CInt(ArquivoXML.NumeroEvento))
            ' codigo is added last because its placeholder in the WHERE clause follows the five
            ' SET placeholders.
            args.Add("codigo", CInt(ArquivoXML.ID))

            result = Execute(SqlUpdate, args) > 0
        Catch ex As Exception
            Dim Ex_Alterar As New ControleErro
            Ex_Alterar.ErroOcorrido("BeltaRex", "ArquivoFenravanAccessDapper", ex.Message, "", "Alterar")
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Appends a history row to HistoricoNFE, which takes no _Sigla suffix. Nothing text fields are
    ''' sent as empty strings, Cliente is always NFC-e, and Retorno holds the XML as text rather
    ''' than bytes.
    ''' </summary>
    Public Function Salva_Historico(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Salva_Historico
        Dim result = False
        Try
            Dim SqlUpdate_Historico = "INSERT INTO [HistoricoNFE] ([data],[nf],[chave],[Retorno],[Cliente],[TipoNota]) " & "VALUES (?,?,?,?,?,?)"

            SqlUpdate_Historico = AcertaSql(SqlUpdate_Historico, TipoBase)
            Dim histParams = New DynamicParameters()
            histParams.Add("data", CDate(ArquivoXML.Data))
            histParams.Add("nf", If(ArquivoXML.NumeroNF, ""))
            histParams.Add("chave", If(ArquivoXML.ChaveAcesso, ""))
            histParams.Add("Retorno", If(ArquivoXML.Arquivo, ""))
            histParams.Add("Cliente", "NFC-e")
            histParams.Add("TipoNota", If(ArquivoXML.TipoNota, ""))

            result = Execute(SqlUpdate_Historico, histParams) > 0
        Catch ex As Exception
            Dim Ex_Salva_Historico As New ControleErro
            Ex_Salva_Historico.ErroOcorrido("BeltaRex", "ArquivoFenravanAccessDapper", ex.Message, "", "Salva_Historico")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Explicit implementation that routes IArquivoXml.Commit to the inherited Commit.
    ''' </summary>
    Private Sub IArquivoXml_Commit() Implements IArquivoXml.Commit
        Commit()
    End Sub

    Public Sub Rolback() Implements IArquivoXml.Rolback
    End Sub
End Class
