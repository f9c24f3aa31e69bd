' Reads and writes outgoing NF-e records through an Access-style database reached over OleDb,
' serving the INotaFiscal interface. It covers NotaFiscalSaida headers, dadosNfSaida items,
' correction letters, history entries, stored XML files and the numeronota counters. Every
' statement is assembled as SQL text: strings mostly have single quotes doubled, bare numbers pass
' through NumeroSql or have decimal commas turned into dots, and dates become #MM/dd/yy# literals.
' Commands and OleDb select adapters are attached to the Transacao held by AdoBase, so a caller
' can group a save such as Grava_Nota (numbering, header and items) and end it with commit or
' rollback. Header searches reload List_Vendedor before CriaLista maps rows, and most failures are
' passed to TratamentoErro.
Imports System.Data.OleDb
Imports System.IO
Imports AcessoDados
Imports DecisaoControleErros
Imports BeltaRex.Percistencia

''' <summary>
''' INotaFiscal implementation built on AdoBase. An instance is bound to the connection and optional
''' transaction given to its constructor. Reads go through CreateAdapter and a DataSet, and writes
''' go through OleDbCommand objects on ConexaoBase. Both are tied to Transacao, so work started here
''' is finished by the interface commit or rollback members.
''' </summary>
Public Class NotaFenravanAccess
    Inherits AdoBase
    Implements INotaFiscal
    ''' <summary>
    ''' Instance copy of the project name. The constructor fills it from UtilNFe.Gl_NomeProjeto when
    ''' it is blank, and the NomeProjeto setter copies the shared value back after every assignment.
    ''' </summary>
    Protected GlNomeProjeto As String
    ''' <summary>
    ''' The constructor fills this from UtilNFe.Gl_SistemaImplementado when it is blank; no other
    ''' member of the class assigns it.
    ''' </summary>
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Built by a field initialiser, so it takes the UtilNFe global values current when this object
    ''' is created; later changes to those globals do not reach it.
    ''' </summary>
    Dim Dao_CLiente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    ''' <summary>
    ''' Source of the seller list that every header search loads into List_Vendedor just before
    ''' mapping rows.
    ''' </summary>
    Private Dao_Vendedor As New DAOVendedor
    ''' <summary>
    ''' Seller cache read by CriaLista to turn the numeric Vendedor code into NomeVendedor. If no
    ''' entry matches, the name stays empty. If several entries share a code, the last one scanned
    ''' wins.
    ''' </summary>
    Private List_Vendedor As New List(Of Vendedor)
    ''' <summary>
    ''' Message of the last exception caught by RegistraProtocolo_Status_Recibo, Grava_Nota or
    ''' Grava_Dados_Nota. No member clears it, so after a later successful call it can still hold an
    ''' older message.
    ''' </summary>
    Public Property Erro As String Implements INotaFiscal.Erro
    ''' <summary>
    ''' The setter writes a non-blank value into the shared UtilNFe.Gl_NomeProjeto, which changes
    ''' the name seen by every other user of that global. It then copies the global back into this
    ''' instance. A blank or Nothing value leaves the global untouched and only re-synchronises the
    ''' local copy.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            ' Returns the instance copy, so a change another instance makes to the global is not
            ' seen here until this setter runs again.
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            ' This runs on both paths, so after any assignment the local copy equals the global,
            ' even when the value given was blank.
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property


    ''' <summary>
    ''' Database type read from ClAcesso at construction. It is passed with the SQL text to
    ''' UtilNFe.AcertaSql before many of the statements below run.
    ''' </summary>
    Private TipoBase As AcessoDados.AcessoAdoNet.TipodoBanco
    ''' <summary>
    ''' Access helper obtained from Variaveis.IniciaBase. It provides TipoBase, a replacement
    ''' connection when ConexaoBase is missing or closed, the connection GeraArquivo reads file
    ''' bytes from, and ErroOcorrido, which becomes the message when an item insert reports no row.
    ''' </summary>
    Dim ClAcesso As AcessoDadosST
    ' Construtor que recebe uma OleDbConnection e uma transação
    Public Sub New(conn As OleDbConnection, transaction As OleDbTransaction)
        ' AdoBase receives the connection and transaction first. VB runs this class's field
        ' initialisers right after that call, so Dao_CLiente, Dao_Vendedor and List_Vendedor
        ' already exist when the checks below run.
        MyBase.New(conn, transaction)
        ' Most members use this field directly. Busca_Dados_Nota, GeraNumeroNota and
        ' Pesquisa_ChaveAcesso replace it with ClAcesso.ConexaoBase when it is Nothing or closed,
        ' and the replacement stays for every later call on this instance.
        ConexaoBase = conn
        ' The field has no initialiser, so at this point it is always blank and the project name
        ' is taken from UtilNFe.
        If String.IsNullOrWhiteSpace(GlNomeProjeto) Then
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End If

        If String.IsNullOrWhiteSpace(SistemaImplementado) Then
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End If
        ' ClAcesso also has no initialiser, so a new instance always calls Variaveis.IniciaBase
        ' with Nothing here.
        If ClAcesso Is Nothing Then
            ClAcesso = Variaveis.IniciaBase(Nothing)
        End If

        ' TipoBase is fixed at construction; a later change of database type inside ClAcesso is
        ' not picked up by this instance.
        TipoBase = ClAcesso.TipoBanco
    End Sub
    ''' <summary>
    ''' Connection used by every query and command. It is typed as IDbConnection so CreateAdapter
    ''' can also receive a SqlConnection, but assigning it to the OleDbCommand objects used for
    ''' writes requires an OleDbConnection at run time.
    ''' </summary>
    Private ConexaoBase As IDbConnection


    ''' <summary>
    ''' Returns the correction letters of one note, newest id first, each built field by field from
    ''' its cartacorrecao row. Exceptions are discarded, so a failure returns the letters mapped
    ''' before it, possibly none.
    ''' </summary>
    Public Function BuscaCarta(NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        Dim LcLista = New List(Of CartaCorrecao)
        Try

            ' The note number is compared as quoted text with its single quotes doubled, so it
            ' must match the stored notafiscal text exactly.
            Dim Sql = "Select * from cartacorrecao where notafiscal='" & Replace(NumeroNota, "'", "''") & "' order by id desc"
            ' The DataSet is disposed when the block ends, after every row has been copied into
            ' CartaCorrecao objects.
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    ' The transaction is attached only when the adapter is the OleDb one. TryCast
                    ' turns a transaction of another type into Nothing instead of raising. The
                    ' same pattern precedes every Fill in this class.
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                For I = 0 To Ds.Tables(0).Rows.Count - 1
                    Dim Carta = New CartaCorrecao
                    Carta.Chave = Ds.Tables(0).Rows(I).Item("ChaveAcesso").ToString
                    ' The data column is converted through its text form with CDate, which follows
                    ' the current culture. A null gives an empty string, CDate raises, and the
                    ' catch below ends the loop at that row.
                    Carta.Data = CDate(Ds.Tables(0).Rows(I).Item("data").ToString)
                    Carta.DescAutorizacao = Ds.Tables(0).Rows(I).Item("DescricaoRecibo").ToString
                    Carta.Hora = Ds.Tables(0).Rows(I).Item("Hora").ToString
                    Carta.notaFiscal = Ds.Tables(0).Rows(I).Item("NotaFiscal").ToString
                    ' GravaCarta stores its Motivo argument in the Evento column, so Ocorrencia
                    ' carries the correction text back.
                    Carta.Ocorrencia = Ds.Tables(0).Rows(I).Item("Evento").ToString
                    ' GravaCarta writes no protocol column, so this field is always returned
                    ' blank.
                    Carta.Protocolo = ""
                    Carta.Sequencia = Ds.Tables(0).Rows(I).Item("Sequencia").ToString
                    LcLista.Add(Carta)
                Next
            End Using

        Catch ex As Exception

        End Try
        Return LcLista

    End Function

    ''' <summary>
    ''' Writes protocolo.txt in the application folder as one line of the form Protocolo=value. The
    ''' False argument makes StreamWriter replace any earlier content, which BuscaProtocolo reads
    ''' back. IO errors are rethrown unchanged.
    ''' </summary>
    Public Function GravaProtocolo(Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo
        Dim LcRetorno As Boolean
        Dim LcPasta As String = Application.StartupPath
        ' Application.StartupPath may or may not end in a backslash. One is added only when
        ' missing, so the file name joins correctly either way.
        If Right(LcPasta, 1) <> "\" Then
            LcPasta += "\"
        End If
        LcPasta += "protocolo.txt"
        Dim Linha As String = ""
        Try

            Using writer As New StreamWriter(LcPasta, False)

                ' The Protocolo= prefix is what BuscaProtocolo splits on, so both methods must
                ' agree on this format.
                Linha = "Protocolo=" & Protocolo
                writer.WriteLine(Linha)
                writer.Close()
            End Using
        Catch Ex As Exception
            Throw

        End Try

        Return LcRetorno
    End Function


    ''' <summary>
    ''' Returns the stored protocol number plus one, as text. For a first line of Protocolo=41, the
    ''' split at '=' gives 41, CInt gives 41, and the result is "42". With no file, the line stays
    ''' empty and the result is "1". A line without '=' or with a non-numeric value raises inside
    ''' the Try, and the method returns an empty string.
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim LcRetorno As String = ""
        Dim LcPasta As String = Application.StartupPath
        If Right(LcPasta, 1) <> "\" Then
            LcPasta += "\"
        End If
        LcPasta += "protocolo.txt"

        Try
            Dim Linha As String = ""
            If File.Exists(LcPasta) Then
                Using Reader As New StreamReader(LcPasta)

                    ' Only the first line is read, which matches the single line GravaProtocolo
                    ' writes.
                    Linha = Reader.ReadLine()
                    Reader.Close()
                End Using
            End If
            If Linha.Length > 0 Then
                ' The Integer sum is stored in a String through VB's implicit conversion.
                LcRetorno = CInt(Linha.Split("="c)(1)) + 1
            Else
                LcRetorno = "1"
            End If
        Catch Ex As Exception

        End Try

        Return LcRetorno
    End Function

    ''' <summary>
    ''' Inserts one correction-letter row. Text fields have their quotes doubled, Sequencia is
    ''' written as a bare number, the date becomes an Access date literal, and Motivo goes into
    ''' Evento. Returns True when a row was inserted; database errors reach the caller.
    ''' </summary>
    Public Function GravaCarta(NotaFiscal As String, Chave As String, CodRecibo As String, DescricaoRecibo As String, Sequencia As Integer, data As Date, hora As String, Motivo As String) As Boolean Implements INotaFiscal.GravaCarta
        Dim LcRetorno As Boolean = False
        Dim Sql As String = ""
        Sql = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values("
        Sql += "'" & Replace(NotaFiscal, "'", "''") & "',"
        Sql += "'" & Replace(Chave, "'", "''") & "',"
        Sql += "'" & Replace(CodRecibo, "'", "''") & "',"
        Sql += "'" & Replace(DescricaoRecibo, "'", "''") & "',"
        ' Sequencia is an Integer, so it needs no quoting or decimal handling.
        Sql += Sequencia & ","
        ' The backslashes make each slash literal, so the separator stays '/' whatever the
        ' regional date separator is. Access reads the #...# literal as month/day/year.
        Sql += "#" & Format(data, "MM\/dd\/yy") & "#,"
        Sql += "'" & Replace(hora, "'", "''") & "',"
        Sql += "'" & Replace(Motivo, "'", "''") & "')"

        ' The finished text passes through UtilNFe.AcertaSql with TipoBase before it runs.
        Sql = UtilNFe.AcertaSql(Sql, TipoBase)
        Using Cmd As New OleDbCommand

            ' Binding the command to the same connection and transaction as the adapters means
            ' this insert is committed or rolled back with the caller's other work.
            Cmd.Connection = ConexaoBase
            Cmd.Transaction = Transacao
            Cmd.CommandText = Sql
            LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Returns the next correction sequence for a note, computed from how many letters are stored
    ''' for it. With three rows the result is "4", and with none it is "1". The row count, not the
    ''' highest stored Sequencia, decides the value. Errors are not caught here.
    ''' </summary>
    Public Function BuscaSequencia(NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Dim LcRetorno As String = ""
        Dim Sql = "Select * from cartacorrecao where notafiscal='" & Replace(NotaFiscal, "'", "''") & "' order by sequencia desc"
        Using Ds = New DataSet
            Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                    DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                End If
                DataAdapter.Fill(Ds)
            End Using
            If Ds.Tables(0).Rows.Count > 0 Then
                ' VB implicitly converts the Integer sum into the String result.
                LcRetorno = (Ds.Tables(0).Rows.Count + 1)
            Else
                LcRetorno = "1"
            End If
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Starts the shared data access through Variaveis.IniciaBase and keeps nothing from its
    ''' result. Any exception is passed to TratamentoErro instead of being raised.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            ' Inicializações 
            Variaveis.IniciaBase(Nothing)


        Catch Ex As Exception
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(Ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = Ex.ToString & vbCr & vbCr
            objErro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Linhas.Length > 1 Then objErro.LinhaErro = CInt(Val(Linhas(1)))
            objErro.ProcessaErro()
        End Try

    End Sub

    ''' <summary>
    ''' Reports whether an NF-e with this number, series and model already exists. Serie must be
    ''' numeric, because NumeroSql raises FormatException otherwise. That exception, like any
    ''' database error, is logged by the outer handler and rethrown, so a returned value always
    ''' comes from a completed query.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(NumeroNota As Long, Serie As String, Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Dim LcRetorno As Boolean = False
        Try
            Dim Sql As String
            ' NumeroNota is a Long but is compared as quoted text, the same form Grava_Nota writes
            ' into codnota. The tiponota='Nfe' condition limits the check to rows that Grava_Nota
            ' saved.
            Sql = "Select codnota from NotaFiscalSaida where codnota='" & NumeroNota & "' and tiponota='Nfe' and Serie=" & NumeroSql(Serie) & " and Modelo='" & Replace(Modelo, "'", "''") & "'"

            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    Try
                        DataAdapter.Fill(Ds)
                        ' True as soon as one matching row exists; the number of duplicates does
                        ' not change the answer.
                        LcRetorno = Ds.Tables(0).Rows.Count > 0
                    Catch Ex As Exception

                        Throw
                    End Try

                End Using
            End Using
        Catch ex As Exception
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            objErro.ProcessaErro()
            Throw
        Finally

        End Try
        Return LcRetorno

    End Function

    ''' <summary>
    ''' Records a transmission outcome on one header found by its internal codigo: status,
    ''' authorisation protocol, receipt number and access key. ExecuteNonQuery's row count converts
    ''' to Boolean, so any updated row gives True. A Nothing Status or Protocolo raises on .Replace
    ''' before the command runs. That error and any database error are caught, their message is kept
    ''' in Erro, and False is returned.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(Codigo As Long, Status As String, NumeroNota As String, Protocolo As String, NumeroRecibo As String, ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Dim LcRetorno As Boolean = False

        Try
            Dim Sql As String
            Sql = "Update NotaFiscalSaida set status='" & Status.Replace("'", "''") & "',protocolonfe='" & Protocolo.Replace("'", "''") & "',NumeroRecibo='" & Replace(NumeroRecibo, "'", "''") & "',ChaveAcesso='" & Replace(ChaveDeAcesso, "'", "''") & "'"

            ' Codigo is the internal key, not the printed note number held in codnota.
            Sql += " Where codigo=" & Codigo

            Using Cmd As New OleDbCommand
                Cmd.Connection = ConexaoBase
                Cmd.Transaction = Transacao
                Cmd.CommandText = Sql
                LcRetorno = Cmd.ExecuteNonQuery()
            End Using
        Catch Ex As Exception
            Me.Erro = Ex.Message
        End Try
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Maps every row of a NotaFiscalSaida select into a NotaFiscal, in row order. Callers must
    ''' load List_Vendedor first, because seller names are looked up there. A null in a column
    ''' converted with CDec, CLng, CDate or CInt through ToString raises, and so does any missing
    ''' column other than ValorPromissoria1 to 5. Any such exception is logged, and the whole result
    ''' becomes Nothing rather than a partial list.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of BeltaRex.Percistencia.NotaFiscal)
        Dim Lista = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            For I = 0 To Dr.Tables(0).Rows.Count - 1
                Dim R As DataRow
                R = Dr.Tables(0).Rows(I)
                Dim C As New BeltaRex.Percistencia.NotaFiscal
                ' Codigo is copied as the raw value, so a null key raises and ends the mapping.
                C.Codigo = R("Codigo")
                C.Modelo = R("Modelo").ToString
                ' ToString turns a null into an empty string, which CDec cannot convert; the same
                ' holds for each CDec line that has no IsNumeric guard.
                C.Acrescimo = CDec(R("Acrescimo").ToString)
                C.BaseCalculoIcms = CDec(R("BASEICMS").ToString)
                C.BaseCalculoIcmsSubst = CDec(R("baseicmssubstit").ToString)
                C.ChaveAcesso = R("ChaveAcesso").ToString
                C.BaseCOFINS = CDec(R("BaseCOFINS").ToString)
                C.ValorCofins = CDec(R("ValorCofins").ToString)
                C.BasePIS = CDec(R("BasePIS").ToString)
                C.ValorPIS = CDec(R("ValorPIS").ToString)
                C.Cliente = CLng(R("codcliente").ToString)
                C.Desconto = CDec(R("DESCONTO").ToString)
                C.Emissao = CDate(R("emissao").ToString)
                ' FormaPagamanto is overwritten further down from formapag, so the value read here
                ' from formapgto does not survive.
                C.FormaPagamanto = R("formapgto").ToString
                C.InformacoesComplementares = R("informacoes").ToString
                C.Natureza = R("natureza").ToString
                C.NomeCliente = R("NomeCliente").ToString
                C.NumeroNota = R("codnota").ToString
                C.Status = R("status").ToString
                C.ValorIcms = CDec(R("VALORICMS").ToString)
                C.ValorIcmsSubst = CDec(R("valoricmssubst").ToString)
                C.ValorNota = CDec(R("valortotalnota").ToString)
                C.ValorProduto = CDec(R("valortotalproduto").ToString)
                C.Vendedor = CInt(R("Vendedor").ToString)
                C.FomaEmissao = R("FomaEmissao").ToString
                C.FinalidadeEmissao = R("finalidadeEmissao").ToString
                ' ValorIPI is replaced further down by the ValorIPI column, or by 0 when that
                ' column is not numeric, so valortotalipi never decides the final value.
                C.ValorIPI = CDec(R("valortotalipi").ToString)
                C.NumeroPedido = R("NumeroPedido").ToString
                C.frete = CDec(R("valorfrete").ToString)
                C.seguro = CDec(R("valorseguro").ToString)
                C.outrasdespesas = CDec(R("outrasdespacessorias").ToString)
                C.NumeroRecibo = R("NumeroRecibo").ToString & ""
                C.NumeroLote = R("NumeroLote").ToString
                C.MotivoCancelamento = R("MotivoCancelamento").ToString
                C.ProtocoloCancelamento = R("ProtocoloCancelamento").ToString
                C.ConsumidorFinal = R("ConsumidorFinal").ToString
                C.DestinoOperacao = R("DestinoOperacao").ToString
                C.TipoAtendimento = R("TipoAtendimento").ToString()
                ' A null transmitida reads as False. Otherwise CBool accepts a stored Boolean or a
                ' number, and any non-zero number is True.
                If Not IsDBNull(R("transmitida")) Then
                    C.Transmitida = CBool(R("transmitida"))
                Else
                    C.Transmitida = False
                End If

                C.NomeVendedor = ""
                ' This is the value ValorIPI ends up with; the earlier assignment from
                ' valortotalipi is always replaced.
                If IsNumeric(R("ValorIPI").ToString) Then
                    C.ValorIPI = CDbl(R("ValorIPI").ToString)
                Else
                    C.ValorIPI = 0
                End If
                ' IsNumeric is applied to the raw value, so a DBNull fails the test and gives 0
                ' instead of raising in CInt.
                If IsNumeric(R("NumeroEvento")) Then
                    C.NumeroEvento = CInt(R("NumeroEvento"))
                Else
                    C.NumeroEvento = 0
                End If
                C.Transportadora = R("Transportadora").ToString
                C.TipoTrans = R("TIPOTRANS").ToString
                C.PlacaTrans = R("PLACATRANS").ToString
                C.UFTrans = R("UFTRANS").ToString
                C.CNPJTrans = R("CGCCPFTRAN").ToString
                C.EndTrans = R("ENDTRANS").ToString
                C.MunicipioTrans = R("MUNICTRANS").ToString
                C.UFmunic = R("UFMUNIC").ToString
                C.InscricaoTransp = R("INSCEST").ToString
                C.FoneTransp = R("fonetransp").ToString
                C.CepTransp = R("cep").ToString
                ' This second assignment decides FormaPagamanto, replacing the value taken from
                ' formapgto.
                C.FormaPagamanto = R("formapag").ToString
                C.dias = R("dias").ToString
                C.Vencimento1 = R("vencimento1").ToString
                C.Vencimento2 = R("vencimento2").ToString
                C.Vencimento3 = R("vencimento3").ToString
                C.Vencimento4 = R("vencimento4").ToString
                C.Vencimento5 = R("vencimento5").ToString
                C.Condicao_Pagamento = R("CondPag").ToString
                C.LocalEntrega = R("localentrega").ToString
                C.Oc = R("oc").ToString
                ' NomeCliente is assigned a second time from the same column, so the result is
                ' unchanged.
                C.NomeCliente = R("NomeCliente").ToString
                ' Only these five columns are checked for existence, so a table without them still
                ' maps, with 0 in each promissory value.
                If Dr.Tables(0).Columns.Contains("ValorPromissoria1") AndAlso IsNumeric(R("ValorPromissoria1").ToString) Then
                    C.ValorPromissoria1 = R("ValorPromissoria1").ToString
                Else
                    C.ValorPromissoria1 = 0
                End If
                If Dr.Tables(0).Columns.Contains("ValorPromissoria2") AndAlso IsNumeric(R("ValorPromissoria2").ToString) Then
                    C.ValorPromissoria2 = R("ValorPromissoria2").ToString
                Else
                    C.ValorPromissoria2 = 0
                End If
                If Dr.Tables(0).Columns.Contains("ValorPromissoria3") AndAlso IsNumeric(R("ValorPromissoria3").ToString) Then
                    C.ValorPromissoria3 = R("ValorPromissoria3").ToString
                Else
                    C.ValorPromissoria3 = 0
                End If
                If Dr.Tables(0).Columns.Contains("ValorPromissoria4") AndAlso IsNumeric(R("ValorPromissoria4").ToString) Then
                    C.ValorPromissoria4 = R("ValorPromissoria4").ToString
                Else
                    C.ValorPromissoria4 = 0
                End If
                If Dr.Tables(0).Columns.Contains("ValorPromissoria5") AndAlso IsNumeric(R("ValorPromissoria5").ToString) Then
                    C.ValorPromissoria5 = R("ValorPromissoria5").ToString
                Else
                    C.ValorPromissoria5 = 0
                End If
                ' A missing or non-numeric instalment count defaults to one instalment, not zero.
                If IsNumeric(R("QuantidadePArcela").ToString) Then
                    C.QuantidadeParcela = R("QuantidadePArcela").ToString
                Else
                    C.QuantidadeParcela = 1
                End If

                ' LiberadaSefaz is copied as the raw value, so a null raises here and the list
                ' becomes Nothing.
                C.LiberadaSefaz = R("LiberadaSefaz")
                C.NumeroLote = R("NumeroLote").ToString
                C.Protocolo = R("ProtocoloNfe").ToString
                C.Peso = R("Peso").ToString
                C.Volume = R("Volume").ToString
                C.UFVeiculo = R("UFVeiculo").ToString
                C.RNTC = R("RNTC").ToString
                C.Especie = R("Especie").ToString
                C.DataSaida = R("datasaida").ToString
                ' The stored time is normalised to HH:mm, so a value that parses as 14:05:00
                ' becomes "14:05". Anything that is not a date, including null, becomes an empty
                ' string.
                If IsDate(R("horasaida").ToString) Then
                    C.HoraSaida = Format(CDate(R("horasaida").ToString), "HH:mm")
                Else
                    C.HoraSaida = ""
                End If

                C.DataContigencia = R("datacontigencia").ToString
                C.HoraContigencia = R("horacontigencia").ToString
                C.Justificativa = R("justificativa").ToString
                C.ChaveComplementar = R("ChaveComplementar").ToString
                ' A null TipoOperacao falls back to "1 - Saida", while an empty string is kept as
                ' it is.
                If Not IsDBNull(R("TipoOperacao")) Then
                    C.TipoOperacao = R("TipoOperacao").ToString
                Else
                    C.TipoOperacao = "1 - Saida"
                End If
                ' Linear scan of the seller cache without an early exit, so with repeated codes
                ' the last matching entry sets NomeVendedor.
                For J = 0 To List_Vendedor.Count - 1
                    If List_Vendedor(J).Codigo = C.Vendedor Then
                        C.NomeVendedor = List_Vendedor(J).Nome
                    End If
                Next
                ' An empty stored print name falls back to the resolved seller name, the same
                ' fallback Grava_Nota applies before saving.
                If R("NomeVendedorImprimir").ToString.Length > 0 Then
                    C.NomeVendedorImprimir = R("NomeVendedorImprimir").ToString
                Else
                    C.NomeVendedorImprimir = C.NomeVendedor
                End If
                If IsNumeric(R("ValorTotalFCP").ToString) Then
                    C.ValorTotalFCP = R("ValorTotalFCP").ToString
                Else
                    C.ValorTotalFCP = 0
                End If
                If IsNumeric(R("ValorTotalICMSDestino").ToString) Then
                    C.ValorTotalICMSDestino = R("ValorTotalICMSDestino").ToString
                Else
                    C.ValorTotalICMSDestino = 0
                End If
                If IsNumeric(R("ValorTotalICMSEmitente").ToString) Then
                    C.ValorTotalICMSEmitente = R("ValorTotalICMSEmitente").ToString
                Else
                    C.ValorTotalICMSEmitente = 0
                End If
                ' efornecedor is tested on the raw value. A null reads as False, and a stored
                ' Boolean or number is assigned directly.
                If IsNumeric(R("efornecedor")) Then
                    C.efornecedor = R("efornecedor")
                Else
                    C.efornecedor = False
                End If
                If IsNumeric(R("ValorTotalIPI_Devolucao").ToString) Then
                    C.ValorTotalIPI_Devolucao = R("ValorTotalIPI_Devolucao").ToString
                Else
                    C.ValorTotalIPI_Devolucao = 0
                End If
                ' The value is converted only when its text is numeric, and any non-zero number
                ' gives True. Any other content, including null, gives False.
                If IsNumeric(R("CalculaDifalPorDentro").ToString) Then
                    C.CalculaDifalPorDentro = CBool(R("CalculaDifalPorDentro").ToString)
                Else
                    C.CalculaDifalPorDentro = False
                End If
                If IsNumeric(R("ValorIcmsDesoneracao").ToString) Then
                    C.ValorIcmsDesoneracao = R("ValorIcmsDesoneracao").ToString
                Else
                    C.ValorIcmsDesoneracao = 0
                End If
                C.Recebedor = R("Recebedor").ToString
                C.Recebedor_CNPJ = R("Recebedor_CNPJ").ToString
                C.Recebedor_IE = R("Recebedor_IE").ToString
                C.Recebedor_Endereco = R("Recebedor_Endereco").ToString
                C.Recebedor_Numero = R("Recebedor_Numero").ToString
                C.Recebedor_Complemento = R("Recebedor_Complemento").ToString
                C.Recebedor_Municipio = R("Recebedor_Municipio").ToString
                C.Recebedor_CodMunicipio = R("Recebedor_CodMunicipio").ToString
                C.Recebedor_UF = R("Recebedor_UF").ToString
                C.Recebedor_CEP = R("Recebedor_CEP").ToString
                C.Recebedor_Tel = R("Recebedor_Tel").ToString
                C.Recebedor_Email = R("Recebedor_Email").ToString
                C.Recebedor_Bairro = R("Recebedor_Bairro").ToString
                Lista.Add(C)
                R = Nothing
            Next
        Catch ex As Exception
            ' The rows mapped before the failure are dropped, so callers see Nothing and must
            ' check for it before using the result.
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.crialista" & vbCr
            objErro.ProcessaErro()
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Maps dadosNfSaida rows into NotaFiscalDados items. Optional numeric columns fall back to 0
    ''' when their text is not numeric. Codigo and codnota are copied raw, and the unguarded CDec
    ''' conversions (QTDUM, PercentualValorAgregado, quantidade, ReducaoBaseIcms, valorunitario,
    ''' Pis, confins) raise on nulls. As in CriaLista, any exception is logged and the whole result
    ''' becomes Nothing.
    ''' </summary>
    Private Function CriaListaDados(Dr As DataSet) As List(Of NotaFiscalDados)
        Dim Lista = New List(Of NotaFiscalDados)
        Try
        For I = 0 To Dr.Tables(0).Rows.Count - 1

            Dim R As DataRow
            R = Dr.Tables(0).Rows(I)
            Dim C As New NotaFiscalDados
            C.Codigo = R("Codigo")
            ' codnota here holds the header's internal Codigo, which Grava_Dados_Nota writes into
            ' every item.
            C.Codigo_Nota_Fiscal = R("codnota")
            C.CFOP = R("CFOP").ToString
            C.ClassificacaoFiscal = R("ClassificacaoFiscal").ToString
            C.CodProduto = R("codproduto").ToString
            C.CodigoUsuario = R("CodFabricante").ToString
            C.Com = CDec(R("QTDUM").ToString) ' Era T nas récem importações
            C.CST = R("cst").ToString
            C.Icms = R("icms").ToString
            C.Item = R("Item").ToString
            C.NomeProduto = R("nomeproduto").ToString
            C.PercentualValorAgregado = CDec(R("PercentualValorAgregado").ToString)
            C.Quantidade = CDec(R("quantidade").ToString)
            C.ReducaoBase = CDec(R("ReducaoBaseIcms").ToString)
            C.Unidade = R("UNIDADE").ToString
            ' ImpostoGeral falls back to 0 when its text is not numeric. The If operator yields an
            ' Object either way, and CDec converts it.
            C.ImpostoGeral = CDec(If(IsNumeric(R("ImpostoGeral").ToString), R("ImpostoGeral").ToString, 0))
            C.ValorUnitario = CDec(R("valorunitario").ToString)
                ' A null or non-numeric total is treated as zero so that the reconciliation below
                ' rebuilds it.
                If IsNumeric(R("valortotal").ToString) Then
                    C.ValorTotal = CDec(R("valortotal").ToString)
                Else
                    C.ValorTotal = 0
                End If

                ' Unit price and total are reconciled. A zero total is rebuilt as unit price times
                ' quantity, rounded to two places, so 3.333 × 3 = 9.999 gives 10.00. Math.Round
                ' uses banker's rounding here, so 2.345 gives 2.34. A non-zero total instead
                ' overrides the unit price as total ÷ quantity, unrounded, so 10 ÷ 3 gives
                ' 3.3333…. A zero quantity with a non-zero total raises DivideByZeroException, and
                ' the list becomes Nothing.
                If C.ValorTotal = 0 Then
                    C.ValorTotal = Math.Round(C.ValorUnitario * C.Quantidade, 2)
                Else
                    C.ValorUnitario = C.ValorTotal / C.Quantidade

                End If
            C.Pis = CDec(R("Pis").ToString)
            C.confins = CDec(R("confins").ToString)
            If IsNumeric(R("AliquotaIcmsSubst").ToString) Then
                C.AliquotaICMSST = CDec(R("AliquotaIcmsSubst").ToString)
            Else
                C.AliquotaICMSST = 0
            End If
            C.ModalidadeBaseICMSSubst = R("ModalidadeBaseIcmsSubst").ToString
            If IsNumeric(R("ValorBaseCalculoIcmsSubst").ToString) Then
                C.BaseCalculoICMSST = CDec(R("ValorBaseCalculoIcmsSubst").ToString)
            Else
                C.BaseCalculoICMSST = 0
            End If
            If IsNumeric(R("ValorIcmsSubst").ToString) Then
                C.ValorIcmsST = CDec(R("ValorIcmsSubst").ToString)
            Else
                C.ValorIcmsST = 0
            End If
            C.OrdemCompra = R("OrdemCompra").ToString
            C.NumeroOrdemCompra = R("NumeroOrdemCompra").ToString
            If IsNumeric(R("Desconto").ToString) Then
                C.Desconto = CDec(R("Desconto").ToString)
            Else
                C.Desconto = 0
            End If
            If IsNumeric(R("Frete").ToString) Then
                C.Frete = CDec(R("Frete").ToString)
            Else
                C.Frete = 0
            End If
            If IsNumeric(R("despAcessorias").ToString) Then
                C.Outras = CDec(R("despAcessorias").ToString)
            Else
                C.Outras = 0
            End If
            If IsNumeric(R("Seguro").ToString) Then
                C.Seguro = CDec(R("Seguro").ToString)
            Else
                C.Seguro = 0
            End If
            If IsNumeric(R("BaseIcms").ToString) Then
                C.BaseIcms = CDec(R("BaseIcms").ToString)
            Else
                C.BaseIcms = 0
            End If


            If IsNumeric(R("ValorIcms").ToString) Then
                C.ValorIcms = CDec(R("ValorIcms").ToString)
            Else
                C.ValorIcms = 0
            End If

            If IsNumeric(R("BasePis").ToString) Then
                C.BasePis = CDec(R("BasePis").ToString)
            Else
                C.BasePis = 0
            End If
            If IsNumeric(R("BaseCofins").ToString) Then
                C.BaseCofins = CDec(R("BaseCofins").ToString)
            Else
                C.BaseCofins = 0
            End If
            If IsNumeric(R("ValorPis").ToString) Then
                C.ValorPis = CDec(R("ValorPis").ToString)
            Else
                C.ValorPis = 0
            End If
            If IsNumeric(R("ValorCofins").ToString) Then
                C.ValorCofins = CDec(R("ValorCofins").ToString)
            Else
                C.ValorCofins = 0
            End If
            C.CstPis = R("CstPis").ToString
            C.CstCofins = R("CstCofins").ToString
            If IsNumeric(R("pFCPUFDest").ToString) Then
                C.pFCPUFDest = CDec(R("pFCPUFDest").ToString)
            Else
                C.pFCPUFDest = 0
            End If
            ' pICMSInter is kept as text, unlike the neighbouring percentages, and
            ' Grava_Dados_Nota writes it back quoted.
            C.pICMSInter = R("pICMSInter").ToString
            If IsNumeric(R("PerPartilhaInterestadual").ToString) Then
                C.PerPartilhaInterestadual = CDec(R("PerPartilhaInterestadual").ToString)
            Else
                C.PerPartilhaInterestadual = 0
            End If
            If IsNumeric(R("VIcmsFCPDestino").ToString) Then
                C.VIcmsFCPDestino = CDec(R("VIcmsFCPDestino").ToString)
            Else
                C.VIcmsFCPDestino = 0
            End If
            If IsNumeric(R("VIcmsDestino").ToString) Then
                C.VIcmsDestino = CDec(R("VIcmsDestino").ToString)
            Else
                C.VIcmsDestino = 0
            End If
            If IsNumeric(R("VIcmsRemetente").ToString) Then
                C.VIcmsRemetente = CDec(R("VIcmsRemetente").ToString)
            Else
                C.VIcmsRemetente = 0
            End If

            ' CodigoImposto becomes a Long; non-numeric text gives 0.
            If IsNumeric(R("CodigoImposto").ToString) Then
                C.CodigoImposto = CLng(R("CodigoImposto").ToString)
            Else
                C.CodigoImposto = 0
            End If
            C.CEST = R("CEST").ToString
            If IsNumeric(R("AliquotaInternaDestino").ToString) Then
                C.AliquotaInternaDestino = CDec(R("AliquotaInternaDestino").ToString)
            Else
                C.AliquotaInternaDestino = 0
            End If

                If IsNumeric(R("AliquotaInternaOrigem").ToString) Then
                    C.AliquotaInternaOrigem = CDec(R("AliquotaInternaOrigem").ToString)
                Else
                    C.AliquotaInternaOrigem = 0
                End If
                If IsNumeric(R("IPI_Devolucao").ToString) Then
                    C.IPI_Devolucao = CDec(R("IPI_Devolucao").ToString)
                Else
                    C.IPI_Devolucao = 0
                End If

                ' vBCSTRet, pST, vICMSSubstituto and vICMSSTRet are copied as raw values when not
                ' null and set to 0 when null, so the stored type must fit the property.
                If Not IsDBNull(R("vBCSTRet")) Then
                    C.vBCSTRet = R("vBCSTRet")
                Else
                    C.vBCSTRet = 0
                End If

                If Not IsDBNull(R("pST")) Then
                    C.pST = R("pST")
                Else
                    C.pST = 0
                End If

                If Not IsDBNull(R("vICMSSubstituto")) Then
                    C.vICMSSubstituto = R("vICMSSubstituto")
                Else
                    C.vICMSSubstituto = 0
                End If

                If Not IsDBNull(R("vICMSSTRet")) Then
                    C.vICMSSTRet = R("vICMSSTRet")
                Else
                    C.vICMSSTRet = 0
                End If
                ' IsNumeric on the raw value sends nulls to 0.
                If IsNumeric(R("ValorIcmsDesoneracao")) Then

                    C.ValorIcmsDesoneracao = R("ValorIcmsDesoneracao")
                Else
                    C.ValorIcmsDesoneracao = 0
                End If
                C.MotivoDesoneracao = R("MotivoDesoneracao").ToString
                ' ToString already reads a null as empty text, so the appended empty string leaves
                ' the value unchanged.
                C.CodANP = R("CodANP").ToString & ""
                C.DescricaoANP = R("DescricaoANP").ToString & ""
                C.UFANP = R("UFANP").ToString & ""
                ' ModoCalculo is optional in the table. When the column is absent, ModoCalculoDe
                ' receives Nothing instead of a row value, so tables without it still map.
                C.ModoCalculo = NotaFiscalDados.ModoCalculoDe(If(R.Table.Columns.Contains("ModoCalculo"), R("ModoCalculo"), Nothing))

                Lista.Add(C)
                R = Nothing
            Next
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            If Linhas.Length > 1 Then objErro.LinhaErro = CInt(Val(Linhas(1)))
            objErro.ProcessaErro()
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Loads the items of one note through dadosNfSaida.codnota, which Grava_Dados_Nota fills with
    ''' the header's internal Codigo, not its printed number. The explicit column list uses a LEFT
    ''' JOIN to tblMercadoria only to bring CodFabricante, so an item whose product is missing there
    ''' is still returned, with a null CodFabricante.
    ''' </summary>
    Public Function Busca_Dados_Nota(Codigo_Nota As Long, Optional NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Dim Lista As New List(Of NotaFiscalDados)
        Try
            ' The seller cache is refreshed here in the same way as in the header searches.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            ' BaseIbsCbs in this list is the column CriarCampos checks or creates in dadosNfSaida.
            ' A select naming a column the table lacks fails, so CriarCampos has to run first on a
            ' database that does not have it yet.
            Dim Sql As String = "SELECT dadosNfSaida.vBCSTRet,dadosNfSaida.pST,dadosNfSaida.vICMSSubstituto,dadosNfSaida.vICMSSTRet,dadosNfSaida.codigo,dadosNfSaida.OrdemCompra,dadosNfSaida.IPI_Devolucao, dadosNfSaida.NumeroOrdemCompra, dadosNfSaida.codnota, dadosNfSaida.ImpostoGeral, dadosNfSaida.codproduto, dadosNfSaida.nomeproduto, dadosNfSaida.cst, dadosNfSaida.UNIDADE, dadosNfSaida.quantidade, dadosNfSaida.valorunitario, dadosNfSaida.valortotal, dadosNfSaida.icms, dadosNfSaida.Serie, dadosNfSaida.CFOP, dadosNfSaida.ClassificacaoFiscal, dadosNfSaida.Item, dadosNfSaida.PercentualValorAgregado, dadosNfSaida.QTDUM, dadosNfSaida.ReducaoBaseIcms, dadosNfSaida.Pis, dadosNfSaida.confins, dadosNfSaida.Emissao, dadosNfSaida.NUMNF, dadosNfSaida.GALPAO, dadosNfSaida.QTDE, dadosNfSaida.VALUNIT, dadosNfSaida.CONTR, dadosNfSaida.UNIMED, dadosNfSaida.QTDE01, dadosNfSaida.QTDE02, dadosNfSaida.QTDE03, dadosNfSaida.descricao, dadosNfSaida.codProd, dadosNfSaida.CodigoNota, dadosNfSaida.CstIPI, dadosNfSaida.ValorIPi, dadosNfSaida.BaseCalculoIPI, dadosNfSaida.AliquotaIPI,dadosNfSaida.BaseIbsCbs, dadosNfSaida.BaseCalculoIcmsSTRetido, dadosNfSaida.IcmsSTRetido, dadosNfSaida.ModalidadeBaseCalculo, dadosNfSaida.BaseCalculoICMSST, dadosNfSaida.CreditoIcmsAproveitado, dadosNfSaida.AliquotaIcmsSubst, dadosNfSaida.ModalidadeBaseIcmsSubst, dadosNfSaida.ValorBaseCalculoIcmsSubst, dadosNfSaida.ValorIcmsSubst, tblMercadoria.CodFabricante,"
            Sql += "dadosNfSaida.Desconto,dadosNfSaida.Frete,dadosNfSaida.despAcessorias,dadosNfSaida.Seguro,dadosNfSaida.CstPis,dadosNfSaida.CstCofins,dadosNfSaida.BaseIcms,dadosNfSaida.ValorIcms,dadosNfSaida.BasePis,dadosNfSaida.BaseCofins "
            Sql += ",dadosNfSaida.ValorPis,dadosNfSaida.ValorCofins,dadosNfSaida.pICMSInter,"
            Sql += "dadosNfSaida.pFCPUFDest,dadosNfSaida.PerPartilhaInterestadual,dadosNfSaida.VIcmsFCPDestino,dadosNfSaida.VIcmsDestino,dadosNfSaida.VIcmsRemetente,dadosNfSaida.CodigoImposto,dadosNfSaida.CEST,dadosNfSaida.AliquotaInternaDestino,dadosNfSaida.AliquotaInternaOrigem,"
            Sql += "dadosNfSaida.ValorIcmsDesoneracao,dadosNfSaida.MotivoDesoneracao,dadosNfSaida.CodANP,dadosNfSaida.DescricaoANP,dadosNfSaida.UFANP,dadosNfSaida.ModoCalculo"
            Sql += " FROM dadosNfSaida LEFT JOIN tblMercadoria ON dadosNfSaida.codproduto = tblMercadoria.CodMercadoria "
            ' Codigo_Nota is a Long, so it is appended as a bare number without quoting.
            Sql += " where codnota=" & Codigo_Nota

            Using Ds = New DataSet
                Dim DataAdapter As IDataAdapter = Nothing
                Try
                    ' A missing or closed connection is replaced by ClAcesso.ConexaoBase, and the
                    ' field keeps that replacement for later calls on this instance.
                    If ConexaoBase Is Nothing OrElse ConexaoBase.State = ConnectionState.Closed Then
                        If ClAcesso Is Nothing Then
                            ClAcesso = Variaveis.IniciaBase(Nothing)
                        End If
                        ConexaoBase = ClAcesso.ConexaoBase
                    End If
                    DataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    ' The inner catch discards Fill errors. The DataSet then has no table,
                    ' CriaListaDados fails on Tables(0) inside its own handler, and the method
                    ' returns Nothing.
                    DataAdapter.Fill(Ds)
                Catch ex As Exception

                End Try
                Lista = CriaListaDados(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
            objErro.ProcessaErro()
        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Saves a note header and its items. Codigo 0 means a new note: a blank number comes from
    ''' GeraNumeroNota, the header is inserted, and the new key is read back into Nota.Codigo.
    ''' Otherwise the row with that Codigo is updated. In both cases Grava_Dados_Nota then replaces
    ''' the items. The method returns True or raises: each caught error is logged, kept in Erro and
    ''' rethrown wrapped.
    ''' </summary>
    Public Function Grava_Nota(Nota As BeltaRex.Percistencia.NotaFiscal, DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota
        Dim LcRetorno As Boolean = False
        Dim contigencia As Boolean = False
        Dim LcSql As String = ""
        ' FomaEmissao must start with a numeric code followed by a dash. "1 - Normal" gives 1 and
        ' a normal note, while a value starting with 6 gives 6, which is not 1, so contingency is
        ' set. This runs before the Try, so a Nothing or non-numeric prefix raises without being
        ' logged or copied into Erro.
        Dim LcTipoEmissao() = Nota.FomaEmissao.Split("-"c)
        Dim LcMsgErro As String = ""
        If CSng(LcTipoEmissao(0)) <> 1 Then
            contigencia = True
        End If
        Try

            ' Verifica se o nome do vendedor veio em branco
            If Nota.NomeVendedorImprimir Is Nothing Then
                ' A missing print name takes the seller name, or a single space when the seller
                ' name is also Nothing.
                If Nota.NomeVendedor IsNot Nothing Then
                    Nota.NomeVendedorImprimir = Nota.NomeVendedor
                Else
                    ' A single space, rather than an empty string, is what gets stored when no
                    ' seller name is available.
                    Nota.NomeVendedorImprimir = " "
                End If
            ElseIf Nota.NomeVendedorImprimir.Length = 0 Then
                ' An empty print name is filled the same way; a given one is kept.
                If Nota.NomeVendedor IsNot Nothing Then
                    Nota.NomeVendedorImprimir = Nota.NomeVendedor
                Else
                    Nota.NomeVendedorImprimir = " "
                End If
            End If

            ' Nothing fields become empty strings because the SQL below calls instance methods
            ' such as .Replace and .ToString on them, which raise on Nothing. Fields not listed
            ' here, such as Transportadora, EndTrans or InformacoesComplementares, must already be
            ' set by the caller.
            If Nota.LocalEntrega Is Nothing Then Nota.LocalEntrega = ""
            If Nota.UFmunic Is Nothing Then Nota.UFmunic = ""
            If Nota.CepTransp Is Nothing Then Nota.CepTransp = ""
            If Nota.FoneTransp Is Nothing Then Nota.FoneTransp = ""
            If Nota.ConsumidorFinal Is Nothing Then Nota.ConsumidorFinal = ""
            If Nota.DestinoOperacao Is Nothing Then Nota.DestinoOperacao = ""
            If Nota.TipoAtendimento Is Nothing Then Nota.TipoAtendimento = ""

            If Nota.Recebedor Is Nothing Then Nota.Recebedor = ""
            If Nota.Recebedor_CNPJ Is Nothing Then Nota.Recebedor_CNPJ = ""
            If Nota.Recebedor_IE Is Nothing Then Nota.Recebedor_IE = ""
            If Nota.Recebedor_Endereco Is Nothing Then Nota.Recebedor_Endereco = ""
            If Nota.Recebedor_Numero Is Nothing Then Nota.Recebedor_Numero = ""
            If Nota.Recebedor_Complemento Is Nothing Then Nota.Recebedor_Complemento = ""
            If Nota.Recebedor_Municipio Is Nothing Then Nota.Recebedor_Municipio = ""
            If Nota.Recebedor_CodMunicipio Is Nothing Then Nota.Recebedor_CodMunicipio = ""
            If Nota.Recebedor_UF Is Nothing Then Nota.Recebedor_UF = ""
            If Nota.Recebedor_CEP Is Nothing Then Nota.Recebedor_CEP = ""
            If Nota.Recebedor_Tel Is Nothing Then Nota.Recebedor_Tel = ""
            If Nota.Recebedor_Email Is Nothing Then Nota.Recebedor_Email = ""
            If Nota.Recebedor_Bairro Is Nothing Then Nota.Recebedor_Bairro = ""


            ' NumeroLote is normalised separately because the update path calls .Replace on it
            ' directly.
            If Nota.NumeroLote Is Nothing Then Nota.NumeroLote = ""

            ' Codigo 0 marks a note that is not yet in the table; any other value is treated as
            ' the key of an existing row.
            If Nota.Codigo = 0 Then
                ' NumeroNota must not be Nothing here. Only an empty number triggers automatic
                ' numbering, and that numbering advances the numeronota counter in the same
                ' transaction as the header.
                If Nota.NumeroNota.Length = 0 Then
                    ' Verifica se o número da nota veio em branco
                    Nota.NumeroNota = GeraNumeroNota(contigencia)
                End If
                ' Column names and values are appended in two separate passes. The optional
                ' Vencimento columns here must therefore stay in the same order as their values
                ' further down, and each pair is included only when that Vencimento is not
                ' Nothing. Transportadora, EndTrans and MunicipioTrans are cut to 60 characters
                ' before quoting.
                LcSql = "insert into NotaFiscalSaida(codnota,emissao,natureza,codcliente,transportadora,TIPOTRANS," &
                    "PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valortotalproduto,valortotalnota," &
                    "Vendedor,fonetransp,cep,formapag,dias,"
                ' IIf evaluates both branches, which is harmless here because both are constant
                ' strings.
                LcSql += IIf(Nota.Vencimento1 IsNot Nothing, " Vencimento1,", "")
                LcSql += (IIf(Nota.Vencimento2 IsNot Nothing, "Vencimento2,", ""))
                LcSql += (IIf(Nota.Vencimento3 IsNot Nothing, "Vencimento3,", ""))
                LcSql += (IIf(Nota.Vencimento4 IsNot Nothing, "Vencimento4,", ""))
                LcSql += (IIf(Nota.Vencimento5 IsNot Nothing, "Vencimento5,", ""))


                LcSql += "CondPag, status, DESCONTO, BASEICMS, VALORICMS,localentrega,oc,enderecoentrega,Acrescimo," &
                    "baseicmssubstit,ChaveAcesso,informacoes,valoricmssubst,Maquina,NomeCliente,ValorPromissoria1,ValorPromissoria2,ValorPromissoria3,ValorPromissoria4,ValorPromissoria5," &
                "VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao,finalidadeEmissao,BasePIS,ValorPIS," &
                "BaseCOFINS,ValorCofins,valortotalipi,NumeroPedido,valorfrete,valorseguro,outrasdespacessorias,NumeroRecibo,numerolote,ProtocoloNfe,TipoNota," &
                        "peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,DataSaida,HoraSaida,DataContigencia," &
                "horaContigencia,justificativa,TipoOperacao,ChaveComplementar,ConsumidorFinal,DestinoOperacao,TipoAtendimento,NomeVendedorImprimir,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente," &
                    "efornecedor,modelo,ValorTotalIPI_Devolucao,CalculaDifalPorDentro,ValorIcmsDesoneracao,Recebedor,Recebedor_CNPJ,Recebedor_IE," &
            "Recebedor_Endereco,Recebedor_Numero,Recebedor_Complemento,Recebedor_Municipio,Recebedor_CodMunicipio,Recebedor_UF,Recebedor_CEP,Recebedor_Tel,Recebedor_Email,Recebedor_Bairro" &
                " ) values ('" & Replace(Nota.NumeroNota, "'", "''") & "'" & ",#" & Format(Nota.Emissao, "MM\/dd\/yy") & "#," &
                "'" & Replace(Nota.Natureza, "'", "''") & "'," & Nota.Cliente & ",'" & Left(Nota.Transportadora.ToString(), 60).Replace("'", "''") & "','" & Nota.TipoTrans.ToString.Replace("'", "''") & "','" &
                Nota.PlacaTrans.ToString.Replace("'", "''") & "','" & Nota.UFTrans.ToString.Replace("'", "''") & "','" & Replace(Nota.CNPJTrans, "'", "''") & "','" & Left(Nota.EndTrans.ToString(), 60).Replace("'", "''") & "','" & Left(Nota.MunicipioTrans.ToString(), 60).Replace("'", "''") & "','" & Nota.UFmunic.ToString().Replace("'", "''") & "','" & Nota.InscricaoTransp.ToString().Replace("'", "''") & "'," &
                Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorNota.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.Vendedor & ",'" & Nota.FoneTransp.ToString().Replace("'", "''") & "','" & Nota.CepTransp.ToString().Replace("'", "''") & "','" & Nota.FormaPagamanto.ToString().Replace("'", "''") & "','" & Nota.dias.ToString().Replace("'", "''") & "',"
                ' Each present Vencimento is parsed with CDate and written as a #MM/dd/yy#
                ' literal, so a non-date string raises InvalidCastException and aborts the save.
                If Nota.Vencimento1 IsNot Nothing Then LcSql += "#" & Format(CDate(Nota.Vencimento1), "MM\/dd\/yy") & "#,"
                If Nota.Vencimento2 IsNot Nothing Then LcSql += "#" & Format(CDate(Nota.Vencimento2), "MM\/dd\/yy") & "#,"
                If Nota.Vencimento3 IsNot Nothing Then LcSql += "#" & Format(CDate(Nota.Vencimento3), "MM\/dd\/yy") & "#,"
                If Nota.Vencimento4 IsNot Nothing Then LcSql += "#" & Format(CDate(Nota.Vencimento4), "MM\/dd\/yy") & "#,"
                If Nota.Vencimento5 IsNot Nothing Then LcSql += "#" & Format(CDate(Nota.Vencimento5), "MM\/dd\/yy") & "#,"

                ' Money values are written with ToString, commas turned into dots and any R or $
                ' removed, so a pt-BR Decimal 1234,56 becomes 1234.56 in the SQL.
                LcSql += "'" & Nota.CodicaoPagamento.ToString().Replace("'", "''") & "','" & Nota.Status.ToString().Replace("'", "''") & "'," & Nota.Desconto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCalculoIcms.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorIcms.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.LocalEntrega.ToString.Replace("'", "''") & "','" & Nota.Oc.ToString.Replace("'", "''") & "','" & Nota.EnderecoEntrega.ToString().Replace("'", "''") & "'," & Nota.Acrescimo.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCalculoIcmsSubst.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Replace(Nota.ChaveAcesso, "'", "''") & "','" & (Nota.InformacoesComplementares.Replace("'", "''")) & "'," & Nota.ValorIcmsSubst.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Replace(Variaveis.GlMaquina, "'", "''") & "','" & Nota.NomeCliente.Replace("'", "''") & "'," & Nota.ValorPromissoria1.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria2.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria3.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria4.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria5.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.VlIcmsdoDesconto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.VlSemDesconto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.QuantidadeParcela.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Replace(Nota.FomaEmissao, "'", "''") & "','" & Replace(Nota.FinalidadeEmissao, "'", "''") & "',"

                ' The series comes from Variaveis.ConfigSoma.SerieNfe rather than from the note,
                ' TipoNota is always written as Nfe, and LiberadaSefaz is concatenated as a
                ' Boolean.
                LcSql += Nota.BasePIS.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPIS.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCOFINS.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorCofins.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorIPI.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.NumeroPedido.ToString().Replace("'", "''") & "'," & Nota.frete.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.seguro.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.outrasdespesas.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Replace(Nota.NumeroRecibo, "'", "''") & "','" & Replace(Nota.NumeroLote, "'", "''") & "','" & Replace(Nota.Protocolo, "'", "''") & "','Nfe'," & "'" & Replace(Nota.Peso, "'", "''") & "','" & Replace(Nota.Volume, "'", "''") & "'," & Variaveis.ConfigSoma.SerieNfe & "," & Nota.LiberadaSefaz & ",'" & Replace(Nota.DataHoraRecibo, "'", "''") & "','" & Replace(Nota.UFVeiculo, "'", "''") & "','" & Replace(Nota.RNTC, "'", "''") & "','" & Replace(Nota.Especie, "'", "''") & "',"
                ' DataSaida, HoraSaida and DataContigencia become SQL null when they are not valid
                ' dates. HoraSaida keeps only hours and minutes.
                If IsDate(Nota.DataSaida) Then
                    LcSql += "#" & Format(CDate(Nota.DataSaida), "MM\/dd\/yy") & "#,"
                Else
                    LcSql += "null,"
                End If
                If IsDate(Nota.HoraSaida) Then
                    LcSql += "#" & Format(CDate(Nota.HoraSaida), "HH:mm") & "#,"
                Else
                    LcSql += "null,"
                End If

                If IsDate(Nota.DataContigencia) Then
                    LcSql += "#" & Format(CDate(Nota.DataContigencia), "MM\/dd\/yy") & "#,"
                Else
                    LcSql += "null,"
                End If
                ' These text fields use the Replace function, which accepts Nothing, unlike the
                ' instance .Replace calls that follow.
                LcSql += "'" & Replace(Nota.HoraContigencia, "'", "''") & "',"
                LcSql += "'" & Replace(Nota.Justificativa, "'", "''") & "',"
                LcSql += "'" & Replace(Nota.TipoOperacao, "'", "''") & "',"
                LcSql += "'" & Replace(Nota.ChaveComplementar, "'", "''") & "',"
                LcSql += "'" & Nota.ConsumidorFinal.Replace("'", "''") & "',"
                LcSql += "'" & Nota.DestinoOperacao.Replace("'", "''") & "',"
                LcSql += "'" & Nota.TipoAtendimento.Replace("'", "''") & "',"
                LcSql += "'" & Nota.NomeVendedorImprimir.Replace("'", "''") & "',"
                ' These totals only swap the decimal comma for a dot, without the R and $
                ' stripping applied to the earlier money values.
                LcSql += Nota.ValorTotalFCP.ToString().Replace(",", ".") & ","
                LcSql += Nota.ValorTotalICMSDestino.ToString().Replace(",", ".") & ","
                LcSql += Nota.ValorTotalICMSEmitente.ToString().Replace(",", ".") & ","
                ' Booleans such as efornecedor and CalculaDifalPorDentro are concatenated as True
                ' or False, which Access SQL reads as Boolean literals.
                LcSql += Nota.efornecedor & ","
                LcSql += "'" & Replace(Nota.Modelo, "'", "''") & "',"
                LcSql += Nota.ValorTotalIPI_Devolucao.ToString().Replace(",", ".") & ","
                LcSql += Nota.CalculaDifalPorDentro & ","
                LcSql += Nota.ValorIcmsDesoneracao.ToString().Replace(",", ".") & ","
                LcSql += "'" & Nota.Recebedor.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_CNPJ.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_IE.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_Endereco.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_Numero.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_Complemento.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_Municipio.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_CodMunicipio.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_UF.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_CEP.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_Tel.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_Email.Replace("'", "''") & "',"
                LcSql += "'" & Nota.Recebedor_Bairro.Replace("'", "''") & "');"
            Else
                ' The update rewrites the row found by Codigo. Columns it does not mention, such
                ' as Maquina, DataHoraRecibo, VlIcmsdoDesconto, VlSemDesconto and
                ' QuantidadeParcela, keep their stored values.
                LcSql = "Update NotaFiscalSaida set codnota='" & Replace(Nota.NumeroNota, "'", "''") & "',NomeVendedorImprimir='" & Nota.NomeVendedorImprimir.Replace("'", "''") & "',emissao=#" & Format(Nota.Emissao, "MM\/dd\/yy") & "#," &
                "natureza='" & Replace(Nota.Natureza, "'", "''") & "',codcliente=" & Nota.Cliente & ",TipoOperacao='" & Replace(Nota.TipoOperacao, "'", "''") & "',ChaveComplementar='" & Replace(Nota.ChaveComplementar, "'", "''") & "',transportadora='" & Left(Nota.Transportadora.ToString(), 60).Replace("'", "''") & "',TIPOTRANS='" & Nota.TipoTrans.ToString.Replace("'", "''") & "',PLACATRANS='" &
                    Nota.PlacaTrans.ToString.Replace("'", "''") & "',UFTRANS='" & Nota.UFTrans.ToString.Replace("'", "''") & "',CGCCPFTRAN='" & Replace(Nota.CNPJTrans, "'", "''") & "',ENDTRANS='" & Left(Nota.EndTrans.ToString(), 60).Replace("'", "''") & "',MUNICTRANS='" & Left(Nota.MunicipioTrans.ToString(), 60).Replace("'", "''") & "',UFMUNIC='" & Nota.UFmunic.ToString().Replace("'", "''") & "',INSCEST='" & Nota.InscricaoTransp.ToString().Replace("'", "''") & "'," &
                    "valortotalproduto=" & Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",valortotalnota=" & Nota.ValorNota.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",Vendedor=" & Nota.Vendedor & ",fonetransp='" & Nota.FoneTransp.ToString().Replace("'", "''") & "',cep='" & Nota.CepTransp.ToString().Replace("'", "''") & "',formapag='" & Nota.FormaPagamanto.ToString().Replace("'", "''") & "',dias='" & Nota.dias.ToString().Replace("'", "''") & "',CalculaDifalPorDentro=" & Nota.CalculaDifalPorDentro & ","
                ' Each Vencimento column is touched only when the note carries a value, so setting
                ' a Vencimento to Nothing leaves the old date in place instead of clearing it.
                If Nota.Vencimento1 IsNot Nothing Then LcSql += "Vencimento1=#" & Format(CDate(Nota.Vencimento1), "MM\/dd\/yy") & "#,"
                If Nota.Vencimento2 IsNot Nothing Then LcSql += "vencimento2=#" & Format(CDate(Nota.Vencimento2), "MM\/dd\/yy") & "#,"
                If Nota.Vencimento3 IsNot Nothing Then LcSql += "vencimento3=#" & Format(CDate(Nota.Vencimento3), "MM\/dd\/yy") & "#,"
                If Nota.Vencimento4 IsNot Nothing Then LcSql += "vencimento4=#" & Format(CDate(Nota.Vencimento4), "MM\/dd\/yy") & "#,"
                If Nota.Vencimento5 IsNot Nothing Then LcSql += "vencimento5=#" & Format(CDate(Nota.Vencimento5), "MM\/dd\/yy") & "#,"
                ' Unlike the Vencimento fields, all five promissory values are always written,
                ' including zeros.
                LcSql += "ValorPromissoria1=" & Nota.ValorPromissoria1.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ","
                LcSql += "ValorPromissoria2=" & Nota.ValorPromissoria2.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ","
                LcSql += "ValorPromissoria3=" & Nota.ValorPromissoria3.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ","
                LcSql += "ValorPromissoria4=" & Nota.ValorPromissoria4.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ","
                LcSql += "ValorPromissoria5=" & Nota.ValorPromissoria5.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ","

                ' NumeroRecibo must not be Nothing on this path because the instance .Replace is
                ' called on it.
                LcSql += "CondPag='" & Nota.CodicaoPagamento.ToString().Replace("'", "''") & "',status='" & Nota.Status.ToString().Replace("'", "''") & "',DESCONTO=" & Nota.Desconto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",BASEICMS=" & Nota.BaseCalculoIcms.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",VALORICMS=" & Nota.ValorIcms.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",localentrega='" & Nota.LocalEntrega.ToString.Replace("'", "''") & "',oc='" & Nota.Oc.ToString.Replace("'", "''") & "',enderecoentrega='" & Nota.EnderecoEntrega.ToString().Replace("'", "''") &
                    "',Acrescimo=" & Nota.Acrescimo.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",baseicmssubstit=" & Nota.BaseCalculoIcmsSubst.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",ChaveAcesso='" & Replace(Nota.ChaveAcesso, "'", "''") &
                    "',informacoes='" & Nota.InformacoesComplementares.Replace("'", "''") & "',NomeCliente='" & Nota.NomeCliente.Replace("'", "''") & "',NumeroRecibo='" & Nota.NumeroRecibo.Replace("'", "''") & "',numerolote='" & Nota.NumeroLote.Replace("'", "''") & "',FomaEmissao='" & Replace(Nota.FomaEmissao, "'", "''") & "'," &
                    "finalidadeEmissao='" & Replace(Nota.FinalidadeEmissao, "'", "''") & "',valoricmssubst=" & Nota.ValorIcmsSubst.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",BasePIS=" & Nota.BasePIS.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorPIS=" & Nota.ValorPIS.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",BaseCOFINS=" & Nota.BaseCOFINS.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",valortotalipi=" & Nota.ValorIPI.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",NumeroPedido='" & Nota.NumeroPedido.ToString().Replace("'", "''") & "',valorfrete=" & Nota.frete.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",valorseguro=" & Nota.seguro.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",outrasdespacessorias=" & Nota.outrasdespesas.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorCofins=" & Nota.ValorCofins.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",Peso='" & Replace(Nota.Peso, "'", "''") & "',Volume='" & Replace(Nota.Volume, "'", "''") & "',ProtocoloNfe='" & Replace(Nota.Protocolo, "'", "''") & "',TipoNota='Nfe'," &
                    "UFVeiculo='" & Replace(Nota.UFVeiculo, "'", "''") & "',rntc='" & Replace(Nota.RNTC, "'", "''") & " ',"
                ' Unlike the Vencimento fields, the contingency date is explicitly set to null
                ' when it is not a valid date, so an update can clear it.
                If IsDate(Nota.DataContigencia) Then
                    LcSql += "datacontigencia=#" & Format(CDate(Nota.DataContigencia), "MM\/dd\/yy") & "#,"
                Else
                    LcSql += "datacontigencia=null,"
                End If
                LcSql += "ConsumidorFinal='" & Nota.ConsumidorFinal.Replace("'", "''") & "',"
                LcSql += "DestinoOperacao='" & Nota.DestinoOperacao.Replace("'", "''") & "',"
                LcSql += "TipoAtendimento='" & Nota.TipoAtendimento.Replace("'", "''") & "',"
                LcSql += "horacontigencia='" & Replace(Nota.HoraContigencia, "'", "''") & "',justificativa='" & Replace(Nota.Justificativa, "'", "''") & "',Especie='" & Replace(Nota.Especie, "'", "''") & " ',LiberadaSefaz=" & Nota.LiberadaSefaz & ","
                If IsDate(Nota.DataSaida) Then
                    LcSql += "DataSaida=#" & Format(CDate(Nota.DataSaida), "MM\/dd\/yy") & "#,"
                Else
                    LcSql += "DataSaida=null,"
                End If
                If IsDate(Nota.HoraSaida) Then
                    LcSql += "HoraSaida=#" & Format(CDate(Nota.HoraSaida), "HH:mm") & "#,"
                Else
                    LcSql += "HoraSaida=null,"
                End If
                LcSql += "ValorTotalIPI_Devolucao=" & Nota.ValorTotalIPI_Devolucao.ToString().Replace(",", ".") & ","
                LcSql += "ValorTotalFCP=" & Nota.ValorTotalFCP.ToString().Replace(",", ".") & ","
                LcSql += "ValorTotalICMSDestino=" & Nota.ValorTotalICMSDestino.ToString().Replace(",", ".") & ","
                LcSql += "ValorTotalICMSEmitente=" & Nota.ValorTotalICMSEmitente.ToString().Replace(",", ".") & ","
                LcSql += "efornecedor=" & Nota.efornecedor & ","
                LcSql += "modelo='" & Replace(Nota.Modelo, "'", "''") & "',"

                LcSql += "Recebedor='" & Nota.Recebedor.Replace("'", "''") & "',"
                LcSql += "Recebedor_CNPJ='" & Nota.Recebedor_CNPJ.Replace("'", "''") & "',"
                LcSql += "Recebedor_IE='" & Nota.Recebedor_IE.Replace("'", "''") & "',"
                LcSql += "Recebedor_Endereco='" & Nota.Recebedor_Endereco.Replace("'", "''") & "',"
                LcSql += "Recebedor_Numero='" & Nota.Recebedor_Numero.Replace("'", "''") & "',"
                LcSql += "Recebedor_Complemento='" & Nota.Recebedor_Complemento.Replace("'", "''") & "',"
                LcSql += "Recebedor_Municipio='" & Nota.Recebedor_Municipio.Replace("'", "''") & "',"
                LcSql += "Recebedor_CodMunicipio='" & Nota.Recebedor_CodMunicipio.Replace("'", "''") & "',"
                LcSql += "Recebedor_UF='" & Nota.Recebedor_UF.Replace("'", "''") & "',"
                LcSql += "Recebedor_CEP='" & Nota.Recebedor_CEP.Replace("'", "''") & "',"
                LcSql += "Recebedor_Tel='" & Nota.Recebedor_Tel.Replace("'", "''") & "',"
                LcSql += "Recebedor_Bairro='" & Nota.Recebedor_Bairro.Replace("'", "''") & "',"
                LcSql += "Recebedor_Email='" & Nota.Recebedor_Email.Replace("'", "''") & "',"

                LcSql += "ValorIcmsDesoneracao=" & Nota.ValorIcmsDesoneracao.ToString().Replace(",", ".") & ","
                ' The series is taken from configuration on every update, so saving a note again
                ' stores the currently configured series, whatever series it was first saved
                ' under.
                LcSql += "serie=" & Variaveis.ConfigSoma.SerieNfe & " Where codigo=" & Nota.Codigo

            End If
                ' Both the insert and the update pass through UtilNFe.AcertaSql with TipoBase
                ' before execution.
                LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)
                ' ConexaoBase.CreateCommand returns an IDbCommand, which VB implicitly converts to
                ' OleDbCommand here.
                Using Cmd As OleDbCommand = ConexaoBase.CreateCommand()
                    Cmd.Transaction = Transacao
                    Cmd.CommandText = LcSql
                    ' Execução
                    Dim rowsAffected As Integer = Cmd.ExecuteNonQuery()
                    ' A statement that touches no row, such as an update whose Codigo no longer
                    ' exists, becomes an error, so the save cannot report success without writing.
                    If rowsAffected = 0 Then
                        Throw New Exception("Nenhum registro gravado/atualizado.")
                    End If
                    ' Se era um INSERT (Codigo = 0), obter o ID
                    If Nota.Codigo = 0 Then
                        ' The new key is read with @@IDENTITY on the same connection and inside the
                        ' same Transacao, so other rows with the same note number are not used.
                        Using getIdCmd As New OleDbCommand("SELECT @@IDENTITY", ConexaoBase, Transacao)
                            ' The identity query uses the same connection and transaction as the
                            ' insert, which @@IDENTITY needs in order to return this insert's key.
                            getIdCmd.CommandType = CommandType.Text
                            Dim result = getIdCmd.ExecuteScalar()
                            If result Is Nothing OrElse IsDBNull(result) Then
                                Throw New Exception("Não foi possível obter o ID (@@IDENTITY retornou vazio).")
                            End If

                            Dim newId As Integer
                            ' Se usar Jet (.mdb), normalmente vem como Double.
                            ' Se usar ACE (.accdb), pode vir como Integer.
                            If TypeOf result Is Double Then
                                newId = Convert.ToInt32(CDbl(result))
                            ElseIf IsNumeric(result) Then
                                newId = Convert.ToInt32(result)
                            Else
                                Throw New Exception("@@IDENTITY retornou um tipo inesperado.")
                            End If

                            ' Writing the key into the caller's object means Grava_Dados_Nota sees
                            ' Codigo > 0, deletes any items with that codnota and inserts the new
                            ' ones under this key. The caller also keeps the key for later
                            ' updates.
                            Nota.Codigo = newId
                        End Using
                    End If

                    ' Items are written only after the header exists and Codigo is known, because
                    ' each item stores that Codigo in its codnota column.
                    If Not Grava_Dados_Nota(DadosNota, Nota) Then Throw New Exception(LcMsgErro)

                End Using

            ' Reached only when header and items were both written; every failure path above
            ' raises instead.
            LcRetorno = True

        Catch Ex As Exception
            Erro = Ex.Message
            LcMsgErro = Erro
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(Ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = Ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Grava_Nota" & vbCr
            objErro.ProcessaErro()
            ' The new exception carries the original message and stack trace as text. Because
            ' errors from Grava_Dados_Nota arrive already wrapped, the final message contains both
            ' wrapper texts.
            Throw New Exception(String.Format("Ocorreu o seguinte erro Gravando o cabeçalho da nota. {0}Mesagem: {1}{2}Caminho:{3}", vbCr, Ex.Message, vbCr, Ex.StackTrace))
        End Try
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Takes the next note number from the numeronota table and stores it back, using NumeroNFE for
    ''' normal emission and NumeroNFEScan for contingency. A stored 120 returns 121 and the row then
    ''' holds 121. An empty column counts as 0 and gives 1. A missing row gives 1 and inserts a row
    ''' with the other counters at 0. Any error returns 0, which the caller receives as "0".
    ''' </summary>
    Private Function GeraNumeroNota(contigencia As Boolean) As String
        Dim LcRetorno As Long
        Dim Nota As String = ""
        Try
            Dim Sql = "Select * from numeronota"
            Using Ds = New DataSet
                ' A missing or closed connection is replaced by ClAcesso's, which is opened
                ' through AbreConexao first; the field keeps the replacement.
                If ConexaoBase Is Nothing OrElse ConexaoBase.State = ConnectionState.Closed Then
                    If ClAcesso Is Nothing Then
                        ClAcesso = Variaveis.IniciaBase(Nothing)
                    End If
                    ClAcesso.AbreConexao(False, True)
                    ConexaoBase = ClAcesso.ConexaoBase
                End If
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using

                ' Only the first row is read, so the table is treated as holding a single counter
                ' row.
                If Ds.Tables(0).Rows.Count > 0 Then
                    Dim LcNota = ""

                    If contigencia = False Then
                        LcNota = Ds.Tables(0).Rows(0)("NumeroNFE").ToString
                    Else
                        LcNota = Ds.Tables(0).Rows(0)("NumeroNFEScan").ToString
                    End If
                    ' An empty counter is assigned 0, which VB converts to the text "0", so the
                    ' count starts again from 1.
                    If LcNota.Length = 0 Then
                        LcNota = 0
                    End If
                    Nota = LcNota
                    If Nota.Length > 0 Then
                        ' CInt limits the counter to the Integer range; a larger or non-numeric
                        ' stored value raises and the method returns 0.
                        LcRetorno = CInt(Nota) + 1
                    Else
                        LcRetorno = 1
                    End If
                Else
                    LcRetorno = 1
                End If
                Dim LcSql = ""
                If Ds.Tables(0).Rows.Count = 0 Then
                    ' With no row yet, the row is inserted as Salva_Numero_Atual_Nfe does.
                    If contigencia = False Then
                        LcSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('" & LcRetorno & "','0','0','0')"
                    Else
                        LcSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0','" & LcRetorno & "')"
                    End If
                ElseIf contigencia = False Then
                    ' The update has no Where clause, so it treats numeronota as a single-row
                    ' table.
                    LcSql = "Update numeronota set NumeroNFE='" & LcRetorno & "'"
                Else
                    LcSql = "Update numeronota set NumeroNFEScan='" & LcRetorno & "'"
                End If
                Using Cmd As New OleDbCommand
                    Cmd.Connection = ConexaoBase
                    Cmd.Transaction = Transacao
                    Cmd.CommandText = LcSql
                    ' The row count is not checked. A failure raises instead, the catch sets the
                    ' number to 0, and the counter stays as it was.
                    Dim LcRetSql As String = Cmd.ExecuteNonQuery()
                End Using

            End Using
        Catch ex As Exception
            ' A failed read or write returns 0 instead of raising, so Grava_Nota would then save
            ' the note with number "0".
            LcRetorno = 0

        End Try
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Replaces all items of a saved header. When Codigo is positive, the existing dadosNfSaida
    ''' rows with that codnota are deleted, then one insert runs per item on the same command,
    ''' connection and transaction. An empty list therefore only deletes. Any failure is logged,
    ''' kept in Erro and rethrown wrapped, so the caller gets True or an exception. Items inserted
    ''' before a failure remain unless the transaction is rolled back.
    ''' </summary>
    Private Function Grava_Dados_Nota(DadosNota As List(Of NotaFiscalDados), Nota As BeltaRex.Percistencia.NotaFiscal) As Boolean
        Dim LcRetorno As Boolean = False
        Try
            Dim LcSql As String = ""
            Using Cmd As New OleDbCommand
                Cmd.Connection = ConexaoBase
                Cmd.Transaction = Transacao
                If Nota.Codigo > 0 Then
                    LcSql = "Delete from dadosNfSaida where codnota=" & Nota.Codigo
                    Cmd.CommandText = LcSql
                    ' The delete count is later overwritten; zero deleted rows is normal for a
                    ' note that had no items yet.
                    LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
                End If
                For I = 0 To DadosNota.Count - 1
                    ' The CST is reduced to its code. "ICMS 00 - Tributada" splits at the dash to
                    ' "ICMS 00 ", is uppercased, loses ICMS and the spaces, and becomes "00". A
                    ' value starting with "101 - " becomes "101". A Nothing CST raises.
                    Dim LcCSt As String = DadosNota(I).CST.Split("-"c)(0).ToUpper.Replace("ICMS", "").Replace(" ", "")
                    ' Nothing text fields are set to empty strings on the caller's objects,
                    ' because the insert calls .Replace on them.
                    If DadosNota(I).OrdemCompra Is Nothing Then DadosNota(I).OrdemCompra = ""
                    If DadosNota(I).NumeroOrdemCompra Is Nothing Then DadosNota(I).NumeroOrdemCompra = ""
                    If DadosNota(I).ModalidadeBaseICMSSubst Is Nothing Then DadosNota(I).ModalidadeBaseICMSSubst = ""
                    If DadosNota(I).pICMSInter Is Nothing Then DadosNota(I).pICMSInter = ""
                    If DadosNota(I).CEST Is Nothing Then DadosNota(I).CEST = ""

                    ' CodProduto and Icms go through NumeroSql, so a non-numeric product code or
                    ' ICMS rate raises FormatException and stops the save. codnota receives the
                    ' header Codigo in quotes, and emissao receives the header's date.
                    LcSql = "Insert into dadosNfSaida(ITEM,quantidade,valorunitario,UNIDADE,QTDUM,nomeproduto,codproduto,emissao," &
                            "cst,icms,CFOP,ClassificacaoFiscal,PercentualValorAgregado,ReducaoBaseIcms,codnota,Pis,confins," &
                            "AliquotaIcmsSubst,ModalidadeBaseIcmsSubst,ValorBaseCalculoIcmsSubst,ValorIcmsSubst,ImpostoGeral,OrdemCompra," &
                            "NumeroOrdemCompra,desconto,frete,despAcessorias,basePis,ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis," &
                            "cstcofins,seguro,pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente" &
                            ",CodigoImposto,CEST,AliquotaInternaDestino,AliquotaInternaOrigem,IPI_Devolucao," & vbCrLf &
                            "                           vBCSTRet,pST,vICMSSubstituto,vICMSSTRet,ValorIcmsDesoneracao,MotivoDesoneracao,CodANP,DescricaoANP,UFANP,ModoCalculo)Values(" &
                            "'" & DadosNota(I).Item.ToString.Replace("'", "''") & "'," & DadosNota(I).Quantidade.ToString.Replace(",", ".") & "," & DadosNota(I).ValorUnitario.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
                            "'" & DadosNota(I).Unidade.ToString().Replace("'", "''") & "'," &
                            "" & DadosNota(I).Com.ToString().Replace(",", ".") & ",'" & DadosNota(I).NomeProduto.Replace("'", "''") & "'," &
                            NumeroSql(DadosNota(I).CodProduto) & ",#" & Format(Nota.Emissao, "MM\/dd\/yy") & "#,'" & LcCSt.Replace("'", "''") & "'," &
                            "" & NumeroSql(DadosNota(I).Icms) & ",'" & Replace(DadosNota(I).CFOP, "'", "''") & "','" & Replace(DadosNota(I).ClassificacaoFiscal, "'", "''") & "'," & DadosNota(I).PercentualValorAgregado.ToString.Replace(",", ".") & "," & DadosNota(I).ReducaoBase.ToString().Replace(",", ".") & ",'" &
                            "" & Nota.Codigo & "'," & DadosNota(I).Pis.ToString.Replace(",", ".") & "," & DadosNota(I).confins.ToString().Replace(",", ".") & "," &
                           "" & DadosNota(I).AliquotaICMSST.ToString().Replace(",", ".") & ",'" & DadosNota(I).ModalidadeBaseICMSSubst.Replace("'", "''") & "'," & DadosNota(I).BaseCalculoICMSST.ToString().Replace(",", ".") & "," & DadosNota(I).ValorIcmsST.ToString().Replace(",", ".") & "," & DadosNota(I).ImpostoGeral.ToString().Replace(",", ".") & ",'" & DadosNota(I).OrdemCompra.ToString().Replace(",", ".").Replace("'", "''") & "','" & DadosNota(I).NumeroOrdemCompra.ToString().Replace(",", ".").Replace("'", "''") & "'," &
                           "" & DadosNota(I).Desconto.ToString().Replace(",", ".") & "," & DadosNota(I).Frete.ToString().Replace(",", ".") & "," & DadosNota(I).Outras.ToString().Replace(",", ".") & "," &
                           "" & DadosNota(I).BasePis.ToString().Replace(",", ".") & "," & DadosNota(I).ValorPis.ToString().Replace(",", ".") & "," &
                            "" & DadosNota(I).BaseCofins.ToString().Replace(",", ".") & "," & DadosNota(I).ValorCofins.ToString().Replace(",", ".") & "," & DadosNota(I).BaseIcms.ToString().Replace(",", ".") & "," &
                           "" & DadosNota(I).ValorIcms.ToString().Replace(",", ".") & ",'" & Replace(DadosNota(I).CstPis, "'", "''") & "','" & Replace(DadosNota(I).CstCofins, "'", "''") & "'," &
                           "" & DadosNota(I).Seguro.ToString().Replace(",", ".") & "," & DadosNota(I).pFCPUFDest.ToString().Replace(",", ".") & ",'" & DadosNota(I).pICMSInter.ToString().Replace("'", "''") & "'," &
                           "" & DadosNota(I).PerPartilhaInterestadual.ToString().Replace(",", ".") & "," & DadosNota(I).VIcmsFCPDestino.ToString().Replace(",", ".") & "," &
                           "" & DadosNota(I).VIcmsDestino.ToString().Replace(",", ".") & "," & DadosNota(I).VIcmsRemetente.ToString().Replace(",", ".") & "," &
                           "" & DadosNota(I).CodigoImposto.ToString().Replace(",", ".") & ",'" & Replace(DadosNota(I).CEST, "'", "''") & "'," &
                           "" & DadosNota(I).AliquotaInternaDestino.ToString().Replace(",", ".") & "," & DadosNota(I).AliquotaInternaOrigem.ToString().Replace(",", ".") & ","
                    ' The decimal comma of each value is swapped for a dot so the SQL parser reads
                    ' a single number.
                    LcSql += "" & DadosNota(I).IPI_Devolucao.ToString().Replace(",", ".") & ","
                    LcSql += "" & DadosNota(I).vBCSTRet.ToString.Replace(",", ".") & ","
                    LcSql += "" & DadosNota(I).pST.ToString().Replace(",", ".") & ","
                    LcSql += "" & DadosNota(I).vICMSSubstituto.ToString().Replace(",", ".") & ","
                    LcSql += "" & DadosNota(I).vICMSSTRet.ToString.Replace(",", ".") & ","
                    LcSql += "" & DadosNota(I).ValorIcmsDesoneracao.ToString().Replace(",", ".") & ",'" & Replace(DadosNota(I).MotivoDesoneracao, "'", "''") & "','" & Replace(DadosNota(I).CodANP, "'", "''") & "','" & Replace(DadosNota(I).DescricaoANP, "'", "''") & "','" & Replace(DadosNota(I).UFANP, "'", "''") & "',"
                    ' ModoCalculo is stored as its integer value, which CriaListaDados later
                    ' passes back through NotaFiscalDados.ModoCalculoDe.
                    LcSql += CInt(DadosNota(I).ModoCalculo).ToString & ""
                    LcSql += ")"

                    Cmd.CommandText = LcSql
                    LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
                    ' An insert that reports no row raises, with ClAcesso.ErroOcorrido as the
                    ' message.
                    If LcRetorno = False Then
                        Throw New Exception(ClAcesso.ErroOcorrido)
                    End If
                Next
            End Using

            ' Reached only when every item was inserted, or when the list was empty.
            LcRetorno = True
        Catch Ex As Exception
            Erro = Ex.Message
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(Ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = Ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Grava_Nota" & vbCr
            objErro.ProcessaErro()
            Throw New Exception(String.Format("Ocorreu o seguinte erro gravando os itens da nota. {0}Mesagem: {1}{2}Caminho:{3}", vbCr, Ex.Message, vbCr, Ex.StackTrace))
        End Try
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Finds headers whose ChaveAcesso equals the given key exactly. Like the other header
    ''' searches, it refreshes the seller cache, maps rows through CriaLista, and returns Nothing
    ''' after logging on any error.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(Chave As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim Lista As New List(Of NotaFiscal)

        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim Sql = "Select * from NotaFiscalSaida where ChaveAcesso='" & Replace(Chave, "'", "''") & "'"
            Using Ds = New DataSet
                ' A missing or closed connection is replaced by ClAcesso's, which is opened first;
                ' the field keeps the replacement.
                If ConexaoBase Is Nothing OrElse ConexaoBase.State = ConnectionState.Closed Then
                    If ClAcesso Is Nothing Then
                        ClAcesso = Variaveis.IniciaBase(Nothing)
                    End If
                    ClAcesso.AbreConexao(False, True)
                    ConexaoBase = ClAcesso.ConexaoBase
                End If
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
            objErro.ProcessaErro()
        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Returns every header of one customer code, mapped through CriaLista, or Nothing after
    ''' logging on any error.
    ''' </summary>
    Public Function Pesquisa_Cliente(Codigo_Cliente As Long) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim Lista As New List(Of NotaFiscal)

        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim Sql = "Select * from NotaFiscalSaida where codcliente=" & Codigo_Cliente
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Pesquisa_Cliente" & vbCr
            objErro.ProcessaErro()
        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Looks up one header by its internal key. The result is a list, empty when the key is unknown
    ''' and Nothing on error.
    ''' </summary>
    Public Function Pesquisa_Codigo(Codigo As Long) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Dim Lista As New List(Of NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim Sql = "Select * from NotaFiscalSaida where Codigo=" & Codigo
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            objErro.ProcessaErro()
        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Returns headers whose emissao lies between the two dates, both ends included. Formatting
    ''' each limit as #MM/dd/yy# drops its time of day.
    ''' </summary>
    Public Function Pesquisa_Periodo_Emissao(DataI As Date, DataF As Date) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim Lista As New List(Of NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim Sql = "Select * from NotaFiscalSaida WHERE (emissao Between #" & Format(DataI, "MM\/dd\/yy") & "# And #" & Format(DataF, "MM\/dd\/yy") & "#)"
            Sql = UtilNFe.AcertaSql(Sql, TipoBase)
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using

                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            objErro.ProcessaErro()
        End Try
        Return Lista
    End Function


    ''' <summary>
    ''' Lists notes that have stored XML, for recovering their files, filtered by number prefix,
    ''' customer-name prefix and emission date, and ordered by codnota.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional NumeroNota As String = "",
                                                Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "") As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim Lista As New List(Of NotaFiscal)
        Try
            ' The INNER JOIN keeps only notes with a matching ArquivoXML row. A note appears once
            ' per matching row, so a note with several stored files is returned several times.
            Dim Sql As String = "SELECT NotaFiscalSaida.* FROM ArquivoXML INNER JOIN NotaFiscalSaida ON ArquivoXML.NF = NotaFiscalSaida.codnota"

            Dim Filtro As String = ""
            ' The number filter is a prefix match: "12" finds 12, 120 and 1234, and an empty
            ' NumeroNota becomes LIKE '%', which matches every note.
            Filtro = " Where NotaFiscalSaida.codnota like '" & Replace(NumeroNota, "'", "''") & "%' "

            If CLiente.Length > 0 Then
                Filtro += " And "
                Filtro += " (NotaFiscalSaida.NomeCliente like '" & Replace(CLiente, "'", "''") & "%')"

            End If


            ' With both dates valid, the range is inclusive. With only DataI valid, the filter is
            ' a single-day equality, and a valid dataF on its own is ignored.
            If IsDate(DataI) Then
                If IsDate(dataF) Then
                    Filtro += " And  "
                    Filtro += " (NotaFiscalSaida.emissao between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# And #" & Format(CDate(dataF), "MM\/dd\/yy") & "#)"
                Else
                    Filtro += " And  "
                    Filtro += " (NotaFiscalSaida.emissao = #" & Format(CDate(DataI), "MM\/dd\/yy") & "#)"
                End If
            End If

            Sql = Sql & Filtro & " order by NotaFiscalSaida.codnota "
            Sql = UtilNFe.AcertaSql(Sql, TipoBase)
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "Notascae.Pesquisa_Para_Recuperar_XML" & vbCr
            objErro.ProcessaErro()
        End Try
        Return Lista

    End Function

    ''' <summary>
    ''' Builds one filter from the optional criteria, joined with AND, and returns the matching
    ''' headers ordered by codnota descending. Errors are logged and give Nothing.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional NumeroNota As String = "",
    Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "",
Optional SoNF As Boolean = False,
Optional Chave As String = "", Optional SoNaoCancelada As Boolean = False,
    Optional FalhaComunicacao As Boolean = False,
    Optional Rejeitadas As Boolean = False,
    Optional SomenteAutorizadas As Boolean = False,
    Optional SomenteInutilizadas As Boolean = False,
    Optional SomenteCanceladas As Boolean = False) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Dim Lista As New List(Of NotaFiscal)
        Dim Filtro As String = ""
        ' A Nothing number is turned into an empty string before IsNumeric, which then sends it to
        ' the match-all branch.
        NumeroNota = If(NumeroNota, "")
        ' A numeric NumeroNota is matched exactly. Anything else, such as "12A" or an empty
        ' string, gives LIKE '%' and matches every row, so the other conditions can always be
        ' added with And.
        If IsNumeric(NumeroNota) Then
            Filtro = "Where codnota='" & Replace(NumeroNota, "'", "''") & "' "
        Else
            Filtro = "Where codnota like '%' "
        End If
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim Sql = "Select * from NotaFiscalSaida "


            ' CLiente and Chave must not be Nothing, because .Length on Nothing raises and the
            ' catch then returns Nothing. Both are prefix matches.
            If CLiente.Length > 0 Then
                Filtro += " And "
                Filtro += " (NomeCliente like '" & Replace(CLiente, "'", "''") & "%')"
            End If

            If Chave.Length > 0 Then
                Filtro += " And "
                Filtro += " (ChaveAcesso like '" & Replace(Chave, "'", "''") & "%')"
            End If
            ' The status flags combine with AND, so contradictory choices return nothing. For
            ' example, SomenteAutorizadas with SomenteCanceladas asks for a status that starts
            ' with AUTORIZ and also equals CANCELADA.
            If SomenteAutorizadas Then
                Filtro += " And "
                Filtro += " (Status like 'AUTORIZ%')"
            End If
            If SomenteInutilizadas Then
                Filtro += " And "
                Filtro += " (Status like '%INUTILIZ%')"
            End If

            ' SomenteCanceladas takes precedence over SoNaoCancelada when both are set.
            If SomenteCanceladas Then
                Filtro += " And "
                Filtro += " (Status='CANCELADA')"
            ElseIf SoNaoCancelada Then
                Filtro += " And "
                Filtro += " (Status <> 'CANCELADA')"
            End If

            ' With both FalhaComunicacao and Rejeitadas set, their two groups are ORed inside one
            ' parenthesis, so either kind of note matches. With only one flag, only its group is
            ' added.
            If FalhaComunicacao And Rejeitadas Then
                Filtro += " And ("
                Filtro += " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
                Filtro += " Or "
                Filtro += " (Status like 'Rejeitada%'))"
            ElseIf FalhaComunicacao Then
                Filtro += " And "
                Filtro += " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
            ElseIf Rejeitadas Then
                Filtro += " and "
                Filtro += " (Status like 'Rejeitada%')"
            End If


            ' The date range is applied only when both limits are valid dates; a single date is
            ' ignored.
            If IsDate(DataI) And IsDate(dataF) Then
                Filtro += " And  "
                Filtro += " (emissao Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# And #" & Format(CDate(dataF), "MM\/dd\/yy") & "#)"
            End If

            ' SoNF limits the result to rows saved with tiponota Nfe, the value Grava_Nota always
            ' writes.
            If SoNF Then
                Filtro += " And "
                Filtro += " (tiponota='Nfe')"

            End If
            Sql = Sql & Filtro & " order by codnota desc"
            Sql = UtilNFe.AcertaSql(Sql, TipoBase)
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "Notascae.Pesquisa_Nota_Geral" & vbCr
            objErro.ProcessaErro()
        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' The query selects headers emitted strictly after the given day and maps them through
    ''' CriaLista, which needs the seller cache loaded just before.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(dataEmissao As Date) As Boolean Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Dim LcRetorno As Boolean
        Try
            Dim Sql = "Select * from NotaFiscalSaida where emissao>#" & Format(dataEmissao, "MM\/dd\/yy") & "#"
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Sql = UtilNFe.AcertaSql(Sql, TipoBase)
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Dim lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            LcRetorno = False
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            objErro.ProcessaErro()
        Finally

        End Try
        Return LcRetorno

    End Function

    ''' <summary>
    ''' Stores Numero as the current counter, as given and without incrementing, in NumeroNFE for
    ''' normal emission or NumeroNFEScan for contingency. When the table is empty, a row is inserted
    ''' with the other counters at '0', the same shape GeraNumeroNota creates. The update has no
    ''' Where clause and so writes every row. Errors are not caught.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(Numero As String, Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Dim LcSql = "Select * from numeronota"
        Dim LcRetorno As Boolean = False
        Using Ds = New DataSet
            Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(LcSql, ConexaoBase)
                If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                    DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                End If
                DataAdapter.Fill(Ds)
            End Using
            Dim LcRegistoEncontrado = Ds.Tables(0).Rows.Count <> 0
            Ds.Dispose()
            LcSql = ""
            If LcRegistoEncontrado Then
                If Contigencia = False Then
                    LcSql = "Update numeronota set numeronfe='" & Replace(Numero, "'", "''") & "'"
                Else
                    LcSql = "Update numeronota set NumeroNFEScan='" & Replace(Numero, "'", "''") & "'"
                End If
            Else
                If Contigencia = False Then
                    LcSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('" & Replace(Numero, "'", "''") & "','0','0','0')"
                Else
                    LcSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0','" & Replace(Numero, "'", "''") & "')"
                End If
            End If
            Using Cmd As New OleDbCommand
                Cmd.Connection = ConexaoBase
                Cmd.Transaction = Transacao
                Cmd.CommandText = LcSql
                ' The affected-row count converts to Boolean, so one or more rows gives True.
                LcRetorno = Cmd.ExecuteNonQuery()
            End Using
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Marks one header, found by its internal codigo, as cancelled. Returns True when a row was
    ''' updated; errors reach the caller.
    ''' </summary>
    Public Function Cancela_Nota(Codigo As Long, LcMotivo As String, LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota
        Dim LcRetorno = False
        ' Cancelling zeroes valorproduto and valornota and stamps DataCancelamento with the
        ' current day. CANCELADA is the exact status that the SomenteCanceladas and SoNaoCancelada
        ' filters of Pesquisa_Nota_Geral compare against.
        Dim Sql = "UPDATE NotaFiscalSaida set status='CANCELADA', valorproduto=0, valornota=0,"
        Sql += "MotivoCancelamento='" & Replace(LcMotivo, "'", "''") & "',"
        Sql += "ProtocoloCancelamento='" & Replace(LcPRotocolo, "'", "''") & "',"
        Sql += "DataCancelamento=#" & Format(Date.Now(), "MM\/dd\/yy") & "#"
        Sql += " where codigo=" & Codigo
        Sql = UtilNFe.AcertaSql(Sql, TipoBase)
        Using Cmd As New OleDbCommand
            Cmd.Connection = ConexaoBase
            Cmd.Transaction = Transacao
            Cmd.CommandText = Sql
            LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Exact match on number, numeric series and model. Unlike Pesquisa_NumeroNF, this search does
    ''' not restrict tiponota or finalidade.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(NumeroNota As String, Serie As String, Modelo As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim Lista As New List(Of NotaFiscal)
        Try
            Dim Sql = "Select * from NotaFiscalSaida where codnota='" & Replace(NumeroNota, "'", "''") & "' and serie=" & NumeroSql(Serie) & " and modelo='" & Replace(Modelo, "'", "''") & "'"
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            objErro.ProcessaErro()
        Finally

        End Try
        Return Lista

    End Function

    ''' <summary>
    ''' Writes one history entry and returns its key. Codigo 0 inserts a row stamped with the
    ''' current day and machine name. Any other Codigo updates that row's Retorno, Maquina, cliente
    ''' and Libera.
    ''' </summary>
    Public Function GravaHistorico(Codigo As Long, Nota As String, Chave As String, Status As String, confirmado As Boolean, cliente As String) As Long Implements INotaFiscal.GravaHistorico
        Dim LcRetorno As Integer = 0
        Try
            Dim Sql = ""
            If Codigo = 0 Then
                Sql = "insert into HistoricoNFE (data,nf,chave,Retorno,Libera,maquina,cliente) values("
                Sql += "#" & Format(Date.Now, "MM\/dd\/yy") & "#,"
                Sql += "'" & Replace(Nota, "'", "''") & "',"
                Sql += "'" & Replace(Chave, "'", "''") & "',"
                Sql += "'" & Status.Replace("'", "''") & "',"
                ' confirmado is written as True or False in the SQL text.
                Sql += confirmado & ","
                Sql += "'" & Variaveis.GlMaquina & "',"
                Sql += "'" & Replace(cliente, "'", "''") & "');"
            Else
                Sql = "Update HistoricoNFE set "
                Sql += "Retorno='" & Status.Replace("'", "''") & "',"
                Sql += "Maquina='" & Variaveis.GlMaquina & "',"
                Sql += "cliente='" & Replace(cliente, "'", "''") & "',"
                Sql += "Libera=" & confirmado
                Sql += " where codigo=" & Codigo
            End If
            Sql = UtilNFe.AcertaSql(Sql, TipoBase)
            Using Cmd As New OleDbCommand
                Cmd.Connection = ConexaoBase
                Cmd.Transaction = Transacao
                Cmd.CommandText = Sql
                If Codigo = 0 Then
                    ' ExecuteNonQuery returns an Integer, so ret is always numeric and the
                    ' identity query follows every successful insert. It reuses the same command,
                    ' connection and transaction, which @@IDENTITY needs to return this insert's
                    ' key. A non-numeric identity leaves the result at 0.
                    Dim ret As Object = Cmd.ExecuteNonQuery()

                    If ret IsNot Nothing AndAlso IsNumeric(ret) Then
                        Cmd.CommandText = "SELECT @@IDENTITY"
                        Dim id As Object = Cmd.ExecuteScalar()

                        If id IsNot Nothing AndAlso IsNumeric(id) Then
                            LcRetorno = CInt(id)
                        End If
                    End If
                Else
                    Dim rowsAffected As Integer = Cmd.ExecuteNonQuery()
                    ' An update returns the Codigo it was given, and an update that finds no row
                    ' raises.
                    LcRetorno = Codigo
                    If rowsAffected = 0 Then
                        Throw New Exception("Nenhum registro atualizado.")
                    End If
                End If

            End Using
        Catch ex As Exception

            ' Every error is rethrown with its message and stack trace, so a returned value always
            ' comes from a completed statement.
            Throw New Exception(String.Format("Ocorreu o seguinte erro Gravando o Histórico da nota. {0}Mesagem: {1}{2}Caminho:{3}", vbCr, ex.Message, vbCr, ex.StackTrace))
        End Try
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Maps HistoricoNFE rows into HistoricoNota objects. On any exception it logs and returns
    ''' Nothing.
    ''' </summary>
    Private Function CriaListaHistorico(dr As DataSet) As List(Of HistoricoNota)
        Dim Lista As New List(Of HistoricoNota)
        Try
            For I = 0 To dr.Tables(0).Rows.Count - 1

                Dim R As DataRow
                R = dr.Tables(0).Rows(I)
                Dim C As New HistoricoNota
                C.Codigo = R("Codigo")
                ' Chave, data and libera are converted directly, so a null in any of them raises
                ' and the list becomes Nothing. nf, cliente and Retorno go through ToString and
                ' read nulls as empty text.
                C.ChaveAcesso = CStr(R("Chave"))
                C.Data = CDate(R("data"))
                C.Libera = CBool(R("libera"))
                C.nf = R("nf").ToString
                C.Cliente = R("cliente").ToString
                C.Retorno = R("Retorno").ToString
                Lista.Add(C)
                R = Nothing
            Next
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            If Linhas.Length > 1 Then objErro.LinhaErro = CInt(Val(Linhas(1)))
            objErro.ProcessaErro()
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Searches history entries by note number, exact key, part of the client name and an inclusive
    ''' date range, ordered by codigo.
    ''' </summary>
    Public Function PesquisaHistorico(Nf As String, Chave As String, dataI As String, DataF As String, cliente As String) As List(Of HistoricoNota) Implements INotaFiscal.PesquisaHistorico
        Dim Lista As New List(Of HistoricoNota)
        Dim LcFiltro As String = ""
        Try
            Dim Sql = "Select * from HistoricoNFE "
            ' Each non-empty criterion is preceded by "and" only when something came before it.
            ' Any subset of criteria therefore gives a valid Where clause, and no criteria return
            ' every row.
            If Nf.Length > 0 Then
                If LcFiltro.Length > 0 Then
                    LcFiltro += " and "
                End If
                LcFiltro += " nf='" & Replace(Nf, "'", "''") & "'"
            End If
            If Chave.Length > 0 Then
                If LcFiltro.Length > 0 Then
                    LcFiltro += " and "
                End If
                LcFiltro += " Chave='" & Replace(Chave, "'", "''") & "'"
            End If
            If cliente.Length > 0 Then
                If LcFiltro.Length > 0 Then
                    LcFiltro += " and "
                End If
                ' The client filter matches the text anywhere in the name, unlike the prefix
                ' matches used by the header searches.
                LcFiltro += " cliente like'%" & Replace(cliente, "'", "''") & "%'"
            End If
            ' Both dates must be valid for the range to apply; a single date is ignored.
            If IsDate(dataI) And IsDate(DataF) Then
                If LcFiltro.Length > 0 Then
                    LcFiltro += " and "
                End If
                LcFiltro += "((HistoricoNFE.data)" & " Between #" & Format(CDate(dataI), "MM\/dd\/yy") & "# And #" & Format(CDate(DataF), "MM\/dd\/yy") & "#)"

            End If
            If LcFiltro.Length > 0 Then
                Sql += " Where " & LcFiltro
            End If
            Sql += " Order by codigo"
            Sql = UtilNFe.AcertaSql(Sql, TipoBase)
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                ' CriaListaHistorico handles its own failures and returns Nothing. Any other error
                ' here is discarded and leaves the empty list created at the start.
                Lista = CriaListaHistorico(Ds)
            End Using
        Catch ex As Exception

        Finally

        End Try
        Return Lista

    End Function

    ''' <summary>
    ''' Returns the number of the last note saved for a model and series in the requested emission
    ''' mode, or 0 when none matches or on error.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Dim lcNumero As Integer = 0
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim Sql As String = "SELECT TOP 1 NotaFiscalSaida.codnota FROM NotaFiscalSaida"
            Sql += " WHERE(((NotaFiscalSaida.Modelo) = '" & Replace(modelo, "'", "''") & "') And ((NotaFiscalSaida.Serie) = " & NumeroSql(Serie) & ")) "
            If Contigencia = False Then
                ' MID(FomaEmissao, 1, 1) takes the first character, the same numeric prefix
                ' Grava_Nota reads. '1' selects normal notes. In contingency, '9' is selected for
                ' model 65 and '6' for any other model.
                Sql += " And MID(FomaEmissao, 1, 1) = '1' "
            Else
                If modelo = "65" Then
                    Sql += " And MID(FomaEmissao, 1, 1) = '9' "
                Else
                    Sql += " And MID(FomaEmissao, 1, 1) = '6' "
                End If
            End If
            ' TOP 1 with order by codigo descending picks the note inserted last, not the one with
            ' the highest codnota.
            Sql += " order by codigo desc"
            Sql = UtilNFe.AcertaSql(Sql, TipoBase)
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                If Ds.Tables(0).Rows.Count > 0 Then
                    ' CInt raises on non-numeric codnota text. The handler then logs it and
                    ' returns 0, the same value as when no note matches.
                    lcNumero = CInt(Ds.Tables(0).Rows(0)("codnota"))
                End If
            End Using

        Catch ex As Exception
            lcNumero = 0
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.ObtemUltimoNumeroNfeLancado" & vbCr
            objErro.ProcessaErro()
        End Try
        Return lcNumero
    End Function
    ''' <summary>
    ''' Reads the stored counter without changing it. "0" is returned when the table has no row or
    ''' the selected column is empty. Database errors reach the caller.
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(Contigencia As Boolean) As String Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Dim LcRetorno As String = ""
        Dim Sql = "Select * from numeronota"
        Using Ds = New DataSet
            Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                    DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                End If
                DataAdapter.Fill(Ds)
            End Using

            If Ds.Tables(0).Rows.Count > 0 Then
                If Contigencia = False Then
                    LcRetorno = Ds.Tables(0).Rows(0)("NumeroNFE").ToString
                Else
                    LcRetorno = Ds.Tables(0).Rows(0)("NumeroNFEScan").ToString
                End If
            Else
                LcRetorno = "0"
            End If
            If LcRetorno.Length = 0 Then
                LcRetorno = "0"
            End If
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Sets the access key of one header by codigo and returns True when a row changed.
    ''' </summary>
    Public Function GravaChaveAcesso(Codigo As Long, chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Dim LcRetorno = False
        Dim Sql = "UPDATE NotaFiscalSaida set ChaveAcesso='" & Replace(chave, "'", "''") & "' where codigo=" & Codigo
        Using Cmd As New OleDbCommand
            Cmd.Connection = ConexaoBase
            Cmd.Transaction = Transacao
            Cmd.CommandText = Sql
            LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Updates the status by Codigo when it is positive; otherwise it updates by ChaveAcesso, which
    ''' changes every row holding that key.
    ''' </summary>
    Public Function GravaStatus(Codigo As Long, Status As String, chave As String) As Boolean Implements INotaFiscal.GravaStatus
        Dim LcRetorno = False
        Dim Sql = "UPDATE NotaFiscalSaida set status='" & Replace(Status, "'", "''") & "'"
        If Codigo > 0 Then
            Sql = Sql & " where Codigo = " & Codigo
        Else
            Sql = Sql & " where ChaveAcesso = '" & Replace(chave, "'", "''") & "'"
        End If
        Using Cmd As New OleDbCommand
            ' This writer is the only one here that opens ConexaoBase itself when it is not open.
            If ConexaoBase.State <> ConnectionState.Open Then ConexaoBase.Open()
            Cmd.Connection = ConexaoBase
            Cmd.Transaction = Transacao
            Cmd.CommandText = Sql
            LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Sets transmitida to 1, which CriaLista reads back through CBool as True.
    ''' </summary>
    Public Function GravaTransmitida(Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Dim LcRetorno = False
        Dim Sql = "UPDATE NotaFiscalSaida set transmitida=1 where codigo=" & Codigo
        Using Cmd As New OleDbCommand
            Cmd.Connection = ConexaoBase
            Cmd.Transaction = Transacao
            Cmd.CommandText = Sql
            LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Finds NF-e headers by number, finalidade and model code. Unlike the other searches, errors
    ''' are logged and then rethrown wrapped, so callers get an exception rather than Nothing.
    ''' </summary>
    Public Function Pesquisa_NumeroNF(NumeroNota As Long, finalidade As String, serie As String, Modelo As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim Lista As New List(Of NotaFiscal)
        Try
            ' Only the code before the first dash of Modelo is used: "55 - NF-e" gives "55" after
            ' Trim, and a plain "55" passes through unchanged.
            Dim LcModelo = Modelo.Split("-"c)

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim Sql = "Select * from NotaFiscalSaida where codnota='" & NumeroNota & "' and tiponota='Nfe' and finalidadeEmissao='" & Replace(finalidade, "'", "''") & "' and Modelo='" & LcModelo(0).Trim.Replace("'", "''") & "'"
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            objErro.ProcessaErro()
            Throw New Exception(String.Format("Ocorreu o seguinte erro Pesquisando a nota. {0}Mesagem: {1}{2}Caminho:{3}", vbCr, ex.Message, vbCr, ex.StackTrace))
        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Stores the authorisation protocol, found by Codigo when positive or otherwise by access key,
    ''' in which case every row with that key changes.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(Codigo As Long, Protocolo As String, Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao
        Dim LcRetorno = False
        Dim Sql = "UPDATE NotaFiscalSaida set ProtocoloNfe='" & Replace(Protocolo, "'", "''") & "'"
        If Codigo > 0 Then
            Sql = Sql & " where Codigo = " & Codigo
        Else
            Sql = Sql & " where ChaveAcesso = '" & Replace(Chave, "'", "''") & "'"
        End If
        Using Cmd As New OleDbCommand
            Cmd.Connection = ConexaoBase
            Cmd.Transaction = Transacao
            Cmd.CommandText = Sql
            LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Stores the event number with the same Codigo-or-key selection as GravaStatus. CriaLista
    ''' reads it back as 0 when it is not numeric.
    ''' </summary>
    Public Function GravaNumeroEvento(Codigo As Long, NumeroEvento As Integer, chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Dim LcRetorno = False
        Dim Sql = "UPDATE NotaFiscalSaida set NumeroEvento=" & NumeroEvento
        If Codigo > 0 Then
            Sql = Sql & " where Codigo = " & Codigo
        Else
            Sql = Sql & " where ChaveAcesso = '" & Replace(chave, "'", "''") & "'"
        End If

        Using Cmd As New OleDbCommand
            Cmd.Connection = ConexaoBase
            Cmd.Transaction = Transacao
            Cmd.CommandText = Sql
            LcRetorno = (Cmd.ExecuteNonQuery() <> 0)

        End Using
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Counts every header row, whatever its type or status.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Dim LcRetorno As Integer = 0
        Dim Sql = "SELECT Count(NotaFiscalSaida.codigo) AS ContarDecodigo FROM NotaFiscalSaida;"
        Using Ds = New DataSet
            Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                    DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                End If
                DataAdapter.Fill(Ds)
            End Using
            If Ds.Tables.Count > 0 Then
                ' COUNT always yields one row, so Rows(0) exists whenever the query succeeds.
                LcRetorno = CInt(Ds.Tables(0).Rows(0)("ContarDecodigo"))
            End If
        End Using
        Return LcRetorno

    End Function

    ''' <summary>
    ''' Writes every stored XML file of one note to the given folder, one call to GeraArquivo per
    ''' ArquivoXml row in codigo order. Any error stops the loop without being reported.
    ''' </summary>
    Public Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Try
            Dim sql = "Select * from ArquivoXml where nf='" & Replace(NumeroNFE, "'", "''") & "' order by codigo"
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using

                For I = 0 To Ds.Tables(0).Rows.Count - 1
                    ' Each file is written with its own tipo. The event label passed is empty, so
                    ' correction-letter files get no event number in their names.
                    GeraArquivo(NumeroNFE, Pasta, Ds.Tables(0).Rows(I)("tipo"), AgrupaMes, "")
                Next
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes one stored XML file of a note to disk. The bytes come from the first ArquivoXml row
    ''' for that note number and tipo. The file name is built from the folder, an optional yyyyMM
    ''' subfolder taken from the first row's Emissao, the note number, a label for the tipo and the
    ''' client name.
    ''' </summary>
    Public Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, AgrupaMes As Boolean, Optional Evento As String = "")
        Dim arquivos() As Byte
        Using Ds As New DataSet()
            Dim Sql As String = ""
            Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Using conn As OleDbConnection = ClAcesso.ConexaoBase
                ' tipo passes through NumeroSql, so a non-numeric tipo raises FormatException
                ' before the read.
                Using cmd As New OleDbCommand("Select Top 1 Arquivo From ArquivoXml where nf='" & Replace(NumeroNFE, "'", "''") & "' and tipo=" & NumeroSql(tipo), conn)
                        arquivos = cmd.ExecuteScalar()
                    End Using
                End Using
                If Ds.Tables(0).Rows.Count > 0 Then
                    ' A trailing backslash is added only when missing, so names join correctly
                    ' whether or not Pasta ends in one.
                    If Right(Pasta, 1) <> "\" Then
                        Pasta += "\"
                    End If
                    ' With AgrupaMes, files go into a yyyyMM subfolder named from the Emissao
                    ' value, which is created when it does not exist.
                    If AgrupaMes Then
                        Pasta += Format(CDate(Ds.Tables(0).Rows(0)("Emissao").ToString), "yyyyMM")
                        If Not Directory.Exists(Pasta) Then
                            Directory.CreateDirectory(Pasta)
                        End If
                        Pasta += "\"
                    End If

                    ' tipo 0 gets no label, 1 gets CANCELAMENTO and 2 gets CARTA CORRECAO plus
                    ' Evento. For note 1500, client A/B Ltda and tipo 1, the name is "1500 -
                    ' CANCELAMENTO -AB Ltda.XML". The characters #, %, / and \ are removed from
                    ' the client name so it cannot split the path.
                    If tipo = 0 Then
                        Pasta += NumeroNFE & " - " & Ds.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                    ElseIf tipo = 1 Then
                        Pasta += NumeroNFE & " - " & "CANCELAMENTO -" & Ds.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                    ElseIf tipo = 2 Then
                        Pasta += NumeroNFE & " - " & "CARTA CORRECAO " & Evento & " -" & Ds.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                    End If
                End If
                File.WriteAllBytes(Pasta, arquivos)
        End Using
    End Sub

    ''' <summary>
    ''' Returns the headers whose codigo is in a comma-separated list. Each piece passes through
    ''' NumeroSql, so "12, 15,20" becomes IN (12, 15,20). A non-numeric piece, including the empty
    ''' one after a trailing comma, raises FormatException, and the method returns Nothing.
    ''' </summary>
    Public Function Pesquisa_Varios_Codigo(Codigos As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Dim Lista As New List(Of NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim Sql = "Select * from NotaFiscalSaida where Codigo in (" & String.Join(",", Array.ConvertAll(Of String, String)(Codigos.Split(","c), Function(c) NumeroSql(c))) & ")"
            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(Sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Lista = CriaLista(Ds)
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim objErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            objErro.DescricaoErro = ex.ToString & vbCr & vbCr
            objErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            objErro.ProcessaErro()
        Finally

        End Try
        Return Lista
    End Function


    ''' <summary>
    ''' Deletes every item of a header by its internal Codigo. A non-numeric value is treated as 0
    ''' and nothing is deleted. True means at least one item row was removed, so a header without
    ''' items gives False.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Dim Lcretorno As Boolean = False
        If IsNumeric(CodigoNfe) = False Then
            CodigoNfe = 0
        End If
        If CInt(CodigoNfe) > 0 Then
            Dim Sql As String = "Delete from dadosNfSaida where codnota=" & CodigoNfe
            Using Cmd As New OleDbCommand
                Cmd.Connection = ConexaoBase
                Cmd.Transaction = Transacao
                Cmd.CommandText = Sql
                Lcretorno = (Cmd.ExecuteNonQuery() <> 0)
            End Using
        End If
        Return Lcretorno
    End Function
    ''' <summary>
    ''' Stores the schema path in both enderecoschema and localarquivoschema of
    ''' configuracaotransmissao. It updates every existing row, or inserts one when the table is
    ''' empty. The result is True whenever the statement runs without an exception, even if no row
    ''' changed, and False on any error.
    ''' </summary>
    Public Function Salva_Local_Schema(Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Dim LcRetorno = False
        Try

            Dim sql = "Select enderecoschema from configuracaotransmissao"

            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                Dim LcTemRegistro As Boolean = False
                If Ds.Tables(0).Rows.Count > 0 Then
                    LcTemRegistro = True
                End If
                Dim LcSql As String = ""
                If LcTemRegistro Then
                    LcSql = "Update configuracaotransmissao set " &
                        "enderecoschema='" & Replace(Local, "'", "''") & "',localarquivoschema='" & Replace(Local, "'", "''") & "'"
                Else
                    LcSql = "insert into configuracaotransmissao(enderecoschema,localarquivoschema)" &
                        "Values('" & Replace(Local, "'", "''") & "','" & Replace(Local, "'", "''") & "')"
                End If
                Using Cmd As New OleDbCommand
                    Cmd.Connection = ConexaoBase
                    Cmd.Transaction = Transacao
                    Cmd.CommandText = LcSql
                    LcRetorno = (Cmd.ExecuteNonQuery() <> 0)
                End Using

            End Using
            LcRetorno = True
        Catch Ex As Exception
            LcRetorno = False
        End Try

        Return LcRetorno
    End Function

    ''' <summary>
    ''' Returns enderecoschema from the first row, or an empty string when the table is empty or the
    ''' query fails.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Dim LcRetorno As String = ""
        Try

            Dim sql = "Select enderecoschema from configuracaotransmissao"

            Using Ds = New DataSet
                Using DataAdapter As System.Data.Common.DbDataAdapter = CreateAdapter(sql, ConexaoBase)
                    If Transacao IsNot Nothing AndAlso TypeOf DataAdapter Is OleDbDataAdapter Then
                        DirectCast(DataAdapter, OleDbDataAdapter).SelectCommand.Transaction = TryCast(Transacao, OleDbTransaction)
                    End If
                    DataAdapter.Fill(Ds)
                End Using
                If Ds.Tables(0).Rows.Count > 0 Then
                    LcRetorno = Ds.Tables(0).Rows(0)("enderecoschema").ToString
                End If

            End Using
        Catch ex As Exception

        End Try

        Return LcRetorno
    End Function

    Public Function Pesquisa_Periodo_Numero_NFe(NFe_Inicio As Integer, NFe_Final As Integer) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Return New List(Of NotaFiscal)
    End Function

    ''' <summary>
    ''' Checks a value before it is pasted into SQL as a bare number. Nothing becomes empty text and
    ''' fails the check. Under a comma-decimal culture, "12,5" passes IsNumeric and is written as
    ''' 12.5. "abc" raises FormatException, which callers rely on to abort their statement.
    ''' </summary>
    Private Shared Function NumeroSql(valor As Object) As String
        Dim Texto As String = If(valor Is Nothing, "", valor.ToString())
        If Not IsNumeric(Texto) Then
            Throw New FormatException("Valor numérico inválido: " & Texto)
        End If
        Return Texto.Replace(",", ".")
    End Function

    ''' <summary>
    ''' Chooses the adapter class from the connection's run-time type; any other IDbConnection
    ''' raises NotSupportedException. Callers attach Transacao only when the adapter is the OleDb
    ''' one.
    ''' </summary>
    Private Function CreateAdapter(sql As String, conn As IDbConnection) As System.Data.Common.DbDataAdapter
        If TypeOf conn Is System.Data.SqlClient.SqlConnection Then
            Return New System.Data.SqlClient.SqlDataAdapter(sql, CType(conn, System.Data.SqlClient.SqlConnection))
        ElseIf TypeOf conn Is OleDbConnection Then
            Return New OleDbDataAdapter(sql, CType(conn, OleDbConnection))
        Else
            Throw New NotSupportedException("Tipo de conexão não suportado: " & conn.GetType().Name)
        End If
    End Function

    ''' <summary>
    ''' The interface commit and rollback forward to the AdoBase methods of the same names. This
    ''' lets a caller holding only INotaFiscal finish a unit of work such as Grava_Nota, with its
    ''' numbering, header and items.
    ''' </summary>
    Private Sub INotaFiscal_commit() Implements INotaFiscal.commit
        Commit()
    End Sub

    Private Sub INotaFiscal_rollback() Implements INotaFiscal.rollback
        Rollback()
    End Sub

    ''' <summary>
    ''' Asks VerificadorCampos to make sure dadosNfSaida has a BaseIbsCbs column of type money, the
    ''' column Busca_Dados_Nota selects. It uses the access object passed in, not this instance's
    ''' ClAcesso.
    ''' </summary>
    Public Sub CriarCampos(lAcesso As AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim Campos = New Dictionary(Of String, String) From {{"BaseIbsCbs", "money"}}
        VerificadorCampos.VerificaOuCriaMultiplosCampos(lAcesso, "dadosNfSaida", Campos)
    End Sub

End Class
