Imports System.IO
Imports System.Windows.Forms
Imports Dapper
Imports AcessoDados

Partial Public Class NotaFenravanDapper
    Inherits AdoBase
    Implements INotaFiscal


    ''' <summary>
    ''' Backing value for NomeProjeto. The setter writes it by copying Gl_NomeProjeto, so the getter
    ''' returns the global name as it stood at the last set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Database type read from _acesso once, in the constructor. It goes with each SQL text to
    ''' AcertaSql, so every statement built here is adjusted for the same database type, even if
    ''' _acesso is replaced later.
    ''' </summary>
    Private TipoBase As AcessoDados.AcessoAdoNet.TipodoBanco
    Private Dao_CLiente As DAOCliente
    ''' <summary>
    ''' Vendor data access object. Its PesquisaVendedor_Todos result replaces List_Vendedor at the
    ''' start of most searches.
    ''' </summary>
    Private Dao_Vendedor As DAOVendedor
    ''' <summary>
    ''' Shared between the search methods and CriaLista: a search loads it, then CriaLista matches
    ''' each note's Vendedor code against it. A search that skips the reload uses whatever list the
    ''' previous call left.
    ''' </summary>
    Private List_Vendedor As List(Of Vendedor)
    ''' <summary>
    ''' Message of the last failure, filled by Grava_Nota, Grava_Dados_Nota,
    ''' RegistraProtocolo_Status_Recibo and Pesquisa_Periodo_Numero_NFe. These methods assign it
    ''' only on failure, so after a success it can still hold an older message. Callers should read
    ''' it only after a False result or an exception.
    ''' </summary>
    Public Property Erro As String Implements INotaFiscal.Erro

    Public Property NomeProjeto As String

        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value keeps the current Gl_NomeProjeto. After any set, GlNomeProjeto equals
            ' Gl_NomeProjeto.
            If Not String.IsNullOrWhiteSpace(value) Then
                Gl_NomeProjeto = value
            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Base access is started only when _acesso or its connection is missing. TipoBase is read
    ''' afterwards, so every AcertaSql call in this class uses the database type of that connection.
    ''' </summary>
    Sub New(conn As IDbConnection, trans As IDbTransaction)

        ' The base class receives the same connection and transaction. This class also keeps them
        ' in _conn and _trans, and every Dapper call below runs on _conn with transaction:=_trans,
        ' so a caller that passes a transaction gets all writes inside it.
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans

        ' Built with the global project and system names, not with the NomeProjeto property.
        Dao_CLiente = New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
        Dao_Vendedor = New DAOVendedor()
        ' Starts empty. Until a search reloads it through Dao_Vendedor, CriaLista finds no vendor
        ' and leaves NomeVendedor empty.
        List_Vendedor = New List(Of Vendedor)

        If _acesso Is Nothing OrElse _acesso.ConexaoBase Is Nothing Then
            _acesso = IniciaBase(Nothing)
        End If

        TipoBase = _acesso.TipoBanco
    End Sub
    ''' <summary>
    ''' Data-access helper behind the connection. TipoBase is read from it, Grava_Dados_Nota takes
    ''' its ErroOcorrido text for a failed insert, and GeraArquivo reads file bytes through its
    ''' ConexaoBase. Busca_Dados_Nota and GravaHistorico replace it when they open a new connection.
    ''' </summary>
    Private _acesso As AcessoDadosST
    ''' <summary>
    ''' Connection used by every query. Busca_Dados_Nota and GravaHistorico may swap it for a newly
    ''' opened one, and that one then stays in use for the rest of this instance's life.
    ''' </summary>
    Private _conn As IDbConnection
    ''' <summary>
    ''' Transaction given to every statement. No method here commits it; the caller ends it through
    ''' commit or rollback. RegistraProtocolo_Status_Recibo checks its Connection to see whether it
    ''' has already ended.
    ''' </summary>
    Private _trans As IDbTransaction

    ''' <summary>
    ''' Lists correction letters of a note, newest id first. Protocolo is always empty. Any failure
    ''' is swallowed and returns the letters read so far.
    ''' </summary>
    Public Function BuscaCarta(NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        Dim C As List(Of CartaCorrecao) = New List(Of CartaCorrecao)

        Try

            Dim Sql As String = "Select * from cartacorrecao where notafiscal=@NotaFiscal order by id desc"
            Sql = AcertaSql(Sql, TipoBase)
            ' The non-generic Query returns dynamic rows that implement IDictionary(Of String,
            ' Object), which is why the loop below can treat each row as a dictionary and read
            ' columns by name. buffered:=True reads all rows before the loop starts.
            Dim retorno = Dapper.SqlMapper.Query(_conn, Sql, New With {.notafiscal = NumeroNota}, transaction:=_trans, buffered:=True)

            For Each lin As IDictionary(Of String, Object) In retorno
                Dim carta As New CartaCorrecao
                ' Each column is turned to text with ToString. If any read fails, the empty Catch
                ' ends the loop, and only the letters built before that row are returned.
                carta.Chave = lin("ChaveAcesso").ToString
                carta.Data = lin("Data").ToString
                carta.DescAutorizacao = lin("DescricaoRecibo").ToString
                carta.Hora = lin("Hora").ToString
                carta.notaFiscal = lin("NotaFiscal").ToString
                carta.Ocorrencia = lin("Evento").ToString
                carta.Protocolo = ""
                carta.Sequencia = lin("Sequencia").ToString
                C.Add(carta)
            Next

        Catch ex As Exception

        End Try
        Return C
    End Function

    ''' <summary>
    ''' Overwrites protocolo.txt in the program folder with a single line "Protocolo=&lt;value&gt;".
    ''' </summary>
    Public Function GravaProtocolo(Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo
        Dim Arquivo As String, Linha As String = ""

        ' Application.StartupPath is the folder of the running executable, so the protocol file
        ' sits beside the program, and BuscaProtocolo builds the same path to read it back.
        Arquivo = Application.StartupPath

        ' Adds a trailing backslash only when it is missing, so a folder given as "X:\Prog" or as
        ' "X:\Prog\" ends up as "X:\Prog\protocolo.txt" either way.
        If Microsoft.VisualBasic.Right(Arquivo, 1) <> "\" Then Arquivo = Arquivo & "\"

        Arquivo = Arquivo & "protocolo.txt"

        Dim Linha1 As String = ""


        Try
            ' Opening with append set to False creates the file or truncates an existing one, so
            ' only the latest protocol remains. Using disposes the writer even when WriteLine
            ' fails.
            Using sw As New StreamWriter(Arquivo, False)
                Linha1 = "Protocolo=" & Protocolo
                sw.WriteLine(Linha1)
                sw.Close()
            End Using

        Catch ex As Exception
            ' The rethrow keeps the original exception and its stack, so a locked or read-only
            ' file is reported to the caller instead of being shown here.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the next protocol: "Protocolo=41" in protocolo.txt gives "42". A missing file gives
    ''' "1". A line without a numeric value after "=" shows the error and returns an empty string.
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim Arquivo As String, Linha As String = "", resp As String = ""
        Arquivo = Application.StartupPath
        If Microsoft.VisualBasic.Right(Arquivo, 1) <> "\" Then Arquivo = Arquivo & "\"

        Arquivo = Arquivo & "protocolo.txt"
        Try

            'Testa se existe o arquivo
            '*********************************************************
            Dim Linha_1 As String = ""
            ' When the file does not exist, Linha_1 keeps its empty value and the length test
            ' below gives "1", so numbering starts at 1.
            If System.IO.File.Exists(Arquivo) Then

                Using sr As New StreamReader(Arquivo)
                    ' Only the first line is read, which matches the single line GravaProtocolo
                    ' writes. On an empty file ReadLine returns Nothing, so the Length check
                    ' throws, and the Catch shows the error and leaves resp empty.
                    Linha_1 = sr.ReadLine()
                    sr.Close()
                End Using
            End If
            If Linha_1.Length > 0 Then
                ' Takes the piece after the first "=". For "Protocolo=41=x" the split gives
                ' "Protocolo", "41" and "x", so CInt("41") + 1 yields "42". A line with no "=" has
                ' no second piece and falls into the Catch.
                resp = CStr(CInt(Linha_1.Split("=")(1)) + 1)
            Else
                resp = "1"
            End If

        Catch ex As Exception
            ' The full exception text is shown in a message box and resp stays empty. Nothing is
            ' rethrown.
            MsgBox(ex.ToString)
        End Try

        Return resp
    End Function


    ''' <summary>
    ''' Inserts one correction letter for a note. BuscaCarta reads these rows back and maps
    ''' ChaveAcesso to Chave, DescricaoRecibo to DescAutorizacao and Evento to Ocorrencia, so the
    ''' column names here and there must match. Motivo is stored in Evento, and Sequencia is stored
    ''' as given; BuscaSequencia computes the next one.
    ''' </summary>
    Public Function GravaCarta(NotaFiscal As String, Chave As String, CodRecibo As String, DescricaoRecibo As String, Sequencia As Integer, data As Date, hora As String, Motivo As String) As Boolean Implements INotaFiscal.GravaCarta

        Dim Sql As String = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values(@NotaFiscal,@ChaveAcesso,@CodigoRecibo,@DescricaoRecibo,@Sequencia,@Data,@Hora,@Evento)"
        Sql = AcertaSql(Sql, TipoBase)

        ' The date is sent as yyyy-MM-dd text.
        Dim p = New With {.NotaFiscal = NotaFiscal, .ChaveAcesso = Chave, .CodigoRecibo = CodRecibo, .DescricaoRecibo = DescricaoRecibo, .Sequencia = Sequencia, .Data = Format(data, "yyyy-MM-dd"), .Hora = hora, .Evento = Motivo}

        ' Runs with _trans and is not wrapped in a Try, so a database error reaches the caller.
        ' When _trans is set, the row is committed only together with that transaction.
        Dim linhas As Integer = _conn.Execute(Sql, p, transaction:=_trans)

        ' Execute returns the number of affected rows, so a single successful insert gives 1 and
        ' the method returns True.
        Return linhas > 0
    End Function

    ''' <summary>
    ''' The next sequence is the number of letters already stored plus one. For example, two letters
    ''' give "3". It counts rows and does not read the highest Sequencia.
    ''' </summary>
    Public Function BuscaSequencia(NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Dim resp As String = ""

        ' The ORDER BY does not change the result, since only the number of rows is used below.
        Dim Sql As String = "Select * from cartacorrecao where notafiscal=@NotaFiscal order by sequencia desc"

        ' ToList loads every matching row only to count them. There is no Try here, so query
        ' errors reach the caller.
        Dim lista = _conn.Query(Sql, New With {.notafiscal = NotaFiscal}, transaction:=_trans, buffered:=True).ToList

        If lista.Count > 0 Then
            ' CInt(lista.Count) + 1 is an Integer that VB turns into text when it is stored in
            ' resp. For example, 4 rows give "5".
            resp = CInt(lista.Count) + 1
        Else
            resp = "1"
        End If
        Return resp
    End Function

    ''' <summary>
    ''' Starts base access. On failure, LinhaErro is read from the text after the first "LINE" in
    ''' the upper-cased exception text.
    ''' </summary>
    Public Sub InciciaAcessoBase()

        Try

            ' The object IniciaBase returns is discarded here. The constructor keeps it in
            ' _acesso, but this call changes neither _acesso nor TipoBase.
            IniciaBase(Nothing)

        Catch ex As Exception
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            ' The length check means an exception text without "LINE" leaves LinhaErro untouched
            ' instead of failing inside the handler.
            If PartesLinha.Length > 1 Then Controle.LinhaErro = CInt(Val(PartesLinha(1)))
            ' The error is only reported and not rethrown, so the caller cannot tell that base
            ' access failed.
            Controle.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Writes status, protocol, receipt and key in one update. It uses _trans while that transaction
    ''' still has a connection. After a commit or rollback ADO.NET clears Transaction.Connection, so
    ''' a finished _trans makes this method run and commit its own transaction instead. Errors go to
    ''' Erro and return False.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(Codigo As Long, Status As String, NumeroNota As String, Protocolo As String, NumeroRecibo As String, ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Dim resp As Boolean = False
        Dim Sql As String
        ' Typed as SqlClient.SqlTransaction, so the result of BeginTransaction below is converted
        ' to that type. It stays Nothing when _trans is reused, and that is how the commit and
        ' rollback steps know whether the transaction belongs to this call.
        Dim transacao As SqlClient.SqlTransaction = Nothing

        Try

            Sql = "Update NotaFiscalSaida set status=@Status,protocolonfe=@Protocolo,NumeroRecibo=@NumeroRecibo,ChaveAcesso=@ChaveAcesso where codigo=@Codigo"
            Sql = AcertaSql(Sql, TipoBase)

            ' conTemp is the same object as _conn, not a copy, so opening it here also leaves
            ' _conn open for later calls.
            Dim conTemp As IDbConnection = _conn

            ' Opens the connection only when it is not already open, so a connection that is
            ' already in use with _trans is kept as it is.
            If conTemp.State <> ConnectionState.Open Then
                conTemp.Open()
            End If

            Dim txt As IDbTransaction
            If Me._trans IsNot Nothing AndAlso Me._trans.Connection IsNot Nothing Then
                txt = Me._trans
            Else
                transacao = conTemp.BeginTransaction()
                txt = transacao
            End If

            ' The anonymous object supplies all five parameters by name. Linhas is 0 when no row
            ' has that codigo, which gives False without raising any error.
            Dim Linhas As Integer = conTemp.Execute(Sql, New With {.Status = Status, .Protocolo = Protocolo, .NumeroRecibo = NumeroRecibo, .ChaveAcesso = ChaveDeAcesso, .Codigo = Codigo}, txt)
            resp = (Linhas > 0)
            ' Commits only the transaction opened here, never _trans.
            If transacao IsNot Nothing Then
                transacao.Commit()
            End If

        Catch ex As Exception
            If transacao IsNot Nothing Then
                ' Only the transaction begun in this call is rolled back. A failure under _trans
                ' leaves that transaction for the caller to roll back.
                transacao.Rollback()
            End If
            ' Erro receives the message and the exception is not rethrown, so the caller learns of
            ' the failure only through the result and Erro.
            Erro = ex.Message
        End Try


        Return resp
    End Function


    ''' <summary>
    ''' Turns NotaFiscalSaida rows into NotaFiscal objects. If any row fails, the whole result is
    ''' Nothing, not a partial list. Vendor names resolve only when the caller has filled
    ''' List_Vendedor first; the constructor leaves it empty.
    ''' </summary>
    Private Function CriaLista(linhas As IEnumerable(Of Object)) As List(Of Percistencia.NotaFiscal)
        ' Starts as an empty list, so a query with no rows returns an empty list rather than
        ' Nothing.
        Dim nota As New List(Of Percistencia.NotaFiscal)

        Try
            ' Each dynamic row is treated as a dictionary from column name to value, and
            ' GetValorString and GetValor read the columns from it by name.
            For Each lin As IDictionary(Of String, Object) In linhas

                Dim item As New Percistencia.NotaFiscal
                ' The numeric check keeps a NULL or text Codigo from failing the conversion. Such
                ' a row gets Codigo 0, the value Grava_Nota treats as a new note.
                If IsNumeric(GetValorString(lin, "Codigo")) Then
                    item.Codigo = GetValorString(lin, "Codigo")
                Else
                    item.Codigo = 0
                End If
                item.Modelo = GetValorString(lin, "modelo")
                item.Acrescimo = GetValorString(lin, "Acrescimo")
                item.BaseCalculoIcms = GetValorString(lin, "BASEICMS")
                item.BaseCalculoIcmsSubst = GetValorString(lin, "baseicmssubstit")
                item.ChaveAcesso = GetValorString(lin, "ChaveAcesso")
                item.BaseCOFINS = GetValorString(lin, "BaseCOFINS")
                item.ValorCofins = GetValorString(lin, "ValorCofins")
                item.BasePIS = GetValorString(lin, "BasePIS")
                item.ValorPIS = GetValorString(lin, "ValorPIS")
                ' Cliente holds codcliente, the value Grava_Nota writes back to that column and
                ' Pesquisa_Cliente filters on.
                item.Cliente = GetValorString(lin, "codcliente")
                item.Desconto = GetValorString(lin, "DESCONTO")
                item.Emissao = GetValorString(lin, "emissao")
                ' FormaPagamanto is assigned again later from "formapag", and that later value
                ' wins.
                item.FormaPagamanto = GetValorString(lin, "formapgto")
                item.InformacoesComplementares = GetValorString(lin, "informacoes")
                item.Natureza = GetValorString(lin, "natureza")
                item.NomeCliente = GetValorString(lin, "NomeCliente")
                ' NumeroNota is the printed number from codnota, while Codigo is the table key.
                ' Grava_Nota writes NumeroNota to codnota and uses Codigo only in the WHERE of its
                ' update.
                item.NumeroNota = GetValorString(lin, "codnota")
                item.Status = GetValorString(lin, "status")
                item.ValorIcms = GetValorString(lin, "VALORICMS")
                item.ValorIcmsSubst = GetValorString(lin, "valoricmssubst")
                item.ValorNota = GetValorString(lin, "valortotalnota")
                item.ValorProduto = GetValorString(lin, "valortotalproduto")
                item.Vendedor = GetValorString(lin, "Vendedor")
                item.FomaEmissao = GetValorString(lin, "FomaEmissao")
                item.FinalidadeEmissao = GetValorString(lin, "finalidadeEmissao")
                ' ValorIPI is replaced further down by the "ValorIPI" column, or 0.0 when that is
                ' not numeric.
                item.ValorIPI = GetValorString(lin, "valortotalipi")
                item.NumeroPedido = GetValorString(lin, "NumeroPedido")
                item.frete = GetValorString(lin, "valorfrete")
                item.seguro = GetValorString(lin, "valorseguro")
                item.outrasdespesas = GetValorString(lin, "outrasdespacessorias")
                item.NumeroRecibo = GetValorString(lin, "NumeroRecibo")
                ' An absent receipt number becomes an empty string, so later text handling never
                ' sees Nothing.
                If item.NumeroRecibo Is Nothing Then item.NumeroRecibo = ""
                item.NumeroLote = GetValorString(lin, "NumeroLote")
                item.MotivoCancelamento = GetValorString(lin, "MotivoCancelamento")
                item.ProtocoloCancelamento = GetValorString(lin, "ProtocoloCancelamento")
                item.ConsumidorFinal = GetValorString(lin, "ConsumidorFinal")
                item.DestinoOperacao = GetValorString(lin, "DestinoOperacao")
                item.TipoAtendimento = GetValorString(lin, "TipoAtendimento")

                ' A NULL transmitida reads as False, so notes saved before the column was filled
                ' count as not transmitted.
                Dim Transmitida = GetValor(lin, "transmitida")
                If Not IsDBNull(Transmitida) Then
                    item.Transmitida = CBool(Transmitida)
                Else
                    item.Transmitida = False
                End If

                ' Cleared before the vendor lookup below, so a code with no match in List_Vendedor
                ' leaves an empty name instead of Nothing.
                item.NomeVendedor = ""
                If IsNumeric(GetValorString(lin, "ValorIPI")) Then
                    item.ValorIPI = CDbl(GetValorString(lin, "ValorIPI"))
                Else
                    item.ValorIPI = 0.0
                End If

                ' NumeroEvento is the counter that GravaNumeroEvento stores. A NULL or non-numeric
                ' value reads as 0.
                If IsNumeric(GetValorString(lin, "NumeroEvento")) Then
                    item.NumeroEvento = CInt(GetValorString(lin, "NumeroEvento"))
                Else
                    item.NumeroEvento = 0
                End If

                ' The transport block is read as text. Grava_Nota writes these fields back and
                ' cuts name, address and city to 60 characters.
                item.Transportadora = GetValorString(lin, "TRANSP")
                item.TipoTrans = GetValorString(lin, "TIPOTRANS")
                item.PlacaTrans = GetValorString(lin, "PLACATRANS")
                item.UFTrans = GetValorString(lin, "UFTRANS")
                item.CNPJTrans = GetValorString(lin, "CGCCPFTRAN")
                item.EndTrans = GetValorString(lin, "ENDTRANS")
                item.MunicipioTrans = GetValorString(lin, "MUNICTRANS")
                item.UFmunic = GetValorString(lin, "UFMUNIC")
                item.InscricaoTransp = GetValorString(lin, "INSCEST")
                item.FoneTransp = GetValorString(lin, "fonetransp")
                item.CepTransp = GetValorString(lin, "cep")
                item.FormaPagamanto = GetValorString(lin, "formapag")
                item.dias = GetValorString(lin, "dias")
                item.Vencimento1 = GetValorString(lin, "vencimento1")
                item.Vencimento2 = GetValorString(lin, "vencimento2")
                item.Vencimento3 = GetValorString(lin, "vencimento3")
                item.Vencimento4 = GetValorString(lin, "vencimento4")
                item.Vencimento5 = GetValorString(lin, "vencimento5")
                item.Condicao_Pagamento = GetValorString(lin, "CondPag")
                item.LocalEntrega = GetValorString(lin, "localentrega")
                item.Oc = GetValorString(lin, "oc")

                item.NomeCliente = GetValorString(lin, "NomeCliente")
                ' The five instalment columns run from ValorDuplicata to ValorDuplicata4, while
                ' the properties run from ValorPromissoria1 to ValorPromissoria5, so
                ' ValorDuplicata1 feeds ValorPromissoria2. Grava_Nota maps them back the same way,
                ' and a non-numeric value reads as 0.
                If IsNumeric(GetValorString(lin, "ValorDuplicata")) Then
                    item.ValorPromissoria1 = GetValorString(lin, "ValorDuplicata")
                Else
                    item.ValorPromissoria1 = 0
                End If
                If IsNumeric(GetValorString(lin, "ValorDuplicata1")) Then
                    item.ValorPromissoria2 = GetValorString(lin, "ValorDuplicata1")
                Else
                    item.ValorPromissoria2 = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorDuplicata2")) Then
                    item.ValorPromissoria3 = GetValorString(lin, "ValorDuplicata2")
                Else
                    item.ValorPromissoria3 = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorDuplicata3")) Then
                    item.ValorPromissoria4 = GetValorString(lin, "ValorDuplicata3")
                Else
                    item.ValorPromissoria4 = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorDuplicata4")) Then
                    item.ValorPromissoria5 = GetValorString(lin, "ValorDuplicata4")
                Else
                    item.ValorPromissoria5 = 0
                End If
                ' Without a numeric count, the note is taken as one instalment, not zero.
                If IsNumeric(GetValorString(lin, "QuantidadePArcela")) Then
                    item.QuantidadeParcela = GetValorString(lin, "QuantidadePArcela")
                Else
                    item.QuantidadeParcela = 1
                End If

                ' LiberadaSefaz is set only when the column returns something, so otherwise the
                ' object's own default stays.
                Dim chave = GetValor(lin, "LiberadaSefaz")
                If chave IsNot Nothing Then
                    item.LiberadaSefaz = chave
                End If

                item.NumeroLote = GetValorString(lin, "NumeroLote")
                ' Protocolo comes from ProtocoloNfe, the column written by Grava_Nota,
                ' GravaProtocoloAutorizacao and RegistraProtocolo_Status_Recibo.
                item.Protocolo = GetValorString(lin, "ProtocoloNfe")
                item.Peso = GetValorString(lin, "Peso")
                item.Volume = GetValorString(lin, "Volume")
                item.UFVeiculo = GetValorString(lin, "UFVeiculo")
                item.RNTC = GetValorString(lin, "RNTC")
                item.Especie = GetValorString(lin, "Especie")

                ' Kept as the stored text. Grava_Nota sends it back only when IsDate accepts it;
                ' otherwise its update writes null.
                item.DataSaida = GetValorString(lin, "datasaida")

                Dim HoraSaida As String = GetValorString(lin, "horasaida")

                ' Only the time part is kept. For example a stored "1899-12-30 14:05:00" gives
                ' "14:05". An invalid value gives an empty string.
                If IsDate(HoraSaida) Then
                    item.HoraSaida = Format(CDate(HoraSaida), "HH:mm")
                Else
                    item.HoraSaida = ""
                End If

                item.DataContigencia = GetValorString(lin, "datacontigencia")
                item.HoraContigencia = GetValorString(lin, "horacontigencia")
                item.Justificativa = GetValorString(lin, "justificativa")
                item.ChaveComplementar = GetValorString(lin, "ChaveComplementar")
                Dim OP = GetValor(lin, "TipoOperacao")
                If Not IsDBNull(OP) Then
                    item.TipoOperacao = OP.ToString
                Else
                    ' A NULL TipoOperacao is shown as "1 - Saida".
                    item.TipoOperacao = "1 - Saida"
                End If

                ' Looks up the vendor code in List_Vendedor. When codes repeat, the last match
                ' wins.
                For i As Integer = 0 To List_Vendedor.Count - 1
                    If List_Vendedor(i).Codigo = item.Vendedor Then item.NomeVendedor = List_Vendedor(i).Nome
                Next

                Dim NomeVendedorImprimir As String = GetValorString(lin, "NomeVendedorImprimir")
                ' When no print name is stored, the vendor name just resolved is used instead.
                If NomeVendedorImprimir.Length > 0 Then
                    item.NomeVendedorImprimir = NomeVendedorImprimir
                Else
                    item.NomeVendedorImprimir = item.NomeVendedor
                End If

                ' The FCP and interstate ICMS totals read as 0 when missing, so a note read here
                ' and saved again gives Grava_Nota's CDec a number.
                If IsNumeric(GetValorString(lin, "ValorTotalFCP")) Then
                    item.ValorTotalFCP = GetValorString(lin, "ValorTotalFCP")
                Else
                    item.ValorTotalFCP = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorTotalICMSDestino")) Then
                    item.ValorTotalICMSDestino = GetValorString(lin, "ValorTotalICMSDestino")
                Else
                    item.ValorTotalICMSDestino = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorTotalICMSEmitente")) Then
                    item.ValorTotalICMSEmitente = GetValorString(lin, "ValorTotalICMSEmitente")
                Else
                    item.ValorTotalICMSEmitente = 0
                End If

                ' The stored value is assigned as returned only when its text is numeric, for
                ' example 1 or 0. Anything else, including NULL, gives False.
                If IsNumeric(GetValorString(lin, "efornecedor")) Then
                    item.efornecedor = GetValor(lin, "efornecedor")
                Else
                    item.efornecedor = False
                End If

                If IsNumeric(GetValorString(lin, "ValorTotalIPI_Devolucao")) Then
                    item.ValorTotalIPI_Devolucao = GetValorString(lin, "ValorTotalIPI_Devolucao")
                Else
                    item.ValorTotalIPI_Devolucao = 0
                End If

                ' Same rule as efornecedor: a numeric value is assigned, and anything else gives
                ' False.
                If IsNumeric(GetValorString(lin, "CalculaDifalPorDentro")) Then
                    item.CalculaDifalPorDentro = GetValorString(lin, "CalculaDifalPorDentro")
                Else
                    item.CalculaDifalPorDentro = False
                End If


                If IsNumeric(GetValorString(lin, "ValorIcmsDesoneracao")) Then
                    item.ValorIcmsDesoneracao = GetValorString(lin, "ValorIcmsDesoneracao")
                Else
                    item.ValorIcmsDesoneracao = 0
                End If

                ' The receiver block is read as text. Grava_Nota turns each Nothing among these
                ' fields into an empty string before writing.
                item.Recebedor = GetValorString(lin, "Recebedor")
                item.Recebedor_CNPJ = GetValorString(lin, "Recebedor_CNPJ")
                item.Recebedor_IE = GetValorString(lin, "Recebedor_IE")
                item.Recebedor_Endereco = GetValorString(lin, "Recebedor_Endereco")
                item.Recebedor_Numero = GetValorString(lin, "Recebedor_Numero")
                item.Recebedor_Complemento = GetValorString(lin, "Recebedor_Complemento")
                item.Recebedor_Municipio = GetValorString(lin, "Recebedor_Municipio")
                item.Recebedor_CodMunicipio = GetValorString(lin, "Recebedor_CodMunicipio")
                item.Recebedor_UF = GetValorString(lin, "Recebedor_UF")
                item.Recebedor_CEP = GetValorString(lin, "Recebedor_CEP")
                item.Recebedor_Tel = GetValorString(lin, "Recebedor_Tel")
                item.Recebedor_Email = GetValorString(lin, "Recebedor_Email")
                item.Recebedor_Bairro = GetValorString(lin, "Recebedor_Bairro")

                nota.Add(item)
            Next


        Catch ex As Exception
            nota = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.crialista" & vbCr
            ' The failure is logged through TratamentoErro without a message box. nota was already
            ' set to Nothing above, so callers must check the result for Nothing.
            Controle.ProcessaErro()
        End Try

        Return nota
    End Function


    ''' <summary>
    ''' Turns dadosNfSaida rows into item objects. Any failure shows a message and returns Nothing
    ''' instead of a partial list.
    ''' </summary>
    Private Function CriaListaDados(linhas As IEnumerable(Of Object)) As List(Of NotaFiscalDados)

        Dim nota As New List(Of NotaFiscalDados)

        Try
            For Each lin As IDictionary(Of String, Object) In linhas

                Dim item As New NotaFiscalDados
                ' Same guard as in CriaLista: a NULL or non-numeric Codigo gives 0.
                If IsNumeric(GetValorString(lin, "Codigo")) Then
                    item.Codigo = GetValorString(lin, "Codigo")
                Else
                    item.Codigo = 0
                End If

                ' For items, codnota holds the NotaFiscalSaida.Codigo of the parent note, as
                ' Grava_Dados_Nota writes it, and not the printed number.
                item.Codigo_Nota_Fiscal = GetValorString(lin, "codnota")
                item.CFOP = GetValorString(lin, "CFOP")
                item.ClassificacaoFiscal = GetValorString(lin, "ClassificacaoFiscal")
                item.CodProduto = GetValorString(lin, "codproduto")
                ' CodFabricante comes from tblMercadoria through the LEFT JOIN in
                ' Busca_Dados_Nota, so it has no value for products not found there.
                item.CodigoUsuario = GetValorString(lin, "CodFabricante")
                ' Com holds QTDUM, and Grava_Dados_Nota writes Com back into QTDUM.
                item.Com = GetValorString(lin, "QTDUM")
                item.CST = GetValorString(lin, "cst")
                item.Icms = GetValorString(lin, "icms")
                item.Item = GetValorString(lin, "Item")
                item.NomeProduto = GetValorString(lin, "nomeproduto")
                item.PercentualValorAgregado = GetValorString(lin, "PercentualValorAgregado")
                item.Quantidade = GetValorString(lin, "quantidade")
                ' ReducaoBase holds ReducaoBaseIcms, the same column Grava_Dados_Nota writes it
                ' to.
                item.ReducaoBase = GetValorString(lin, "ReducaoBaseIcms")
                item.Unidade = GetValorString(lin, "UNIDADE")
                item.ImpostoGeral = GetValorString(lin, "ImpostoGeral")
                item.ValorUnitario = GetValorString(lin, "valorunitario")
                ' A missing or non-numeric total becomes 0, which selects the branch just below
                ' that computes it from the unit price.
                If IsNumeric(GetValorString(lin, "valortotal")) Then
                    item.ValorTotal = GetValorString(lin, "valortotal")
                Else
                    item.ValorTotal = 0
                End If

                ' A stored total wins over the stored unit price. With no total, it is computed
                ' from the unit price, e.g. 3 × 12.50 = 37.50. Otherwise the unit price is derived
                ' from the total, e.g. 100 / 3 gives 33.333…, not rounded.
                If item.ValorTotal = 0 Then
                    item.ValorTotal = Math.Round(item.ValorUnitario * item.Quantidade, 2)
                Else
                    item.ValorUnitario = item.ValorTotal / item.Quantidade
                End If
                item.Pis = GetValorString(lin, "Pis")
                item.confins = GetValorString(lin, "confins")

                ' AliquotaICMSST, BaseCalculoICMSST and ValorIcmsST read the AliquotaIcmsSubst,
                ' ValorBaseCalculoIcmsSubst and ValorIcmsSubst columns. Grava_Dados_Nota writes
                ' them back to the same three columns, so the names on each side must stay paired.
                If IsNumeric(GetValorString(lin, "AliquotaIcmsSubst")) Then
                    item.AliquotaICMSST = GetValorString(lin, "AliquotaIcmsSubst")
                Else
                    item.AliquotaICMSST = 0
                End If
                item.ModalidadeBaseICMSSubst = GetValorString(lin, "ModalidadeBaseIcmsSubst")

                If IsNumeric(GetValorString(lin, "ValorBaseCalculoIcmsSubst")) Then
                    item.BaseCalculoICMSST = GetValorString(lin, "ValorBaseCalculoIcmsSubst")
                Else
                    item.BaseCalculoICMSST = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorIcmsSubst")) Then
                    item.ValorIcmsST = GetValorString(lin, "ValorIcmsSubst")
                Else
                    item.ValorIcmsST = 0
                End If

                item.OrdemCompra = GetValorString(lin, "OrdemCompra")
                item.NumeroOrdemCompra = GetValorString(lin, "NumeroOrdemCompra")

                If IsNumeric(GetValorString(lin, "Desconto")) Then
                    item.Desconto = GetValorString(lin, "Desconto")
                Else
                    item.Desconto = 0
                End If
                If IsNumeric(GetValorString(lin, "Frete")) Then
                    item.Frete = GetValorString(lin, "Frete")
                Else
                    item.Frete = 0
                End If

                ' Outras holds despAcessorias, and Grava_Dados_Nota writes it back under that
                ' column.
                If IsNumeric(GetValorString(lin, "despAcessorias")) Then
                    item.Outras = GetValorString(lin, "despAcessorias")
                Else
                    item.Outras = 0
                End If
                If IsNumeric(GetValorString(lin, "Seguro")) Then
                    item.Seguro = GetValorString(lin, "Seguro")
                Else
                    item.Seguro = 0
                End If

                If IsNumeric(GetValorString(lin, "BaseIcms")) Then
                    item.BaseIcms = GetValorString(lin, "BaseIcms")
                Else
                    item.BaseIcms = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorIcms")) Then
                    item.ValorIcms = GetValorString(lin, "ValorIcms")
                Else
                    item.ValorIcms = 0
                End If


                If IsNumeric(GetValorString(lin, "BasePis")) Then
                    item.BasePis = GetValorString(lin, "BasePis")
                Else
                    item.BasePis = 0
                End If

                If IsNumeric(GetValorString(lin, "BaseCofins")) Then
                    item.BaseCofins = GetValorString(lin, "BaseCofins")
                Else
                    item.BaseCofins = 0
                End If


                If IsNumeric(GetValorString(lin, "ValorPis")) Then
                    item.ValorPis = GetValorString(lin, "ValorPis")
                Else
                    item.ValorPis = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorCofins")) Then
                    item.ValorCofins = GetValorString(lin, "ValorCofins")
                Else
                    item.ValorCofins = 0
                End If

                item.CstPis = GetValorString(lin, "CstPis")
                item.CstCofins = GetValorString(lin, "CstCofins")

                If IsNumeric(GetValorString(lin, "pFCPUFDest")) Then
                    item.pFCPUFDest = GetValorString(lin, "pFCPUFDest")
                Else
                    item.pFCPUFDest = 0
                End If

                ' Read as text with no numeric check. Grava_Dados_Nota replaces Nothing with an
                ' empty string and sends the value through ToString.
                item.pICMSInter = GetValorString(lin, "pICMSInter")

                If IsNumeric(GetValorString(lin, "PerPartilhaInterestadual")) Then
                    item.PerPartilhaInterestadual = GetValorString(lin, "PerPartilhaInterestadual")
                Else
                    item.PerPartilhaInterestadual = 0
                End If


                If IsNumeric(GetValorString(lin, "VIcmsFCPDestino")) Then
                    item.VIcmsFCPDestino = GetValorString(lin, "VIcmsFCPDestino")
                Else
                    item.VIcmsFCPDestino = 0
                End If

                If IsNumeric(GetValorString(lin, "VIcmsDestino")) Then
                    item.VIcmsDestino = GetValorString(lin, "VIcmsDestino")
                Else
                    item.VIcmsDestino = 0
                End If

                If IsNumeric(GetValorString(lin, "VIcmsRemetente")) Then
                    item.VIcmsRemetente = GetValorString(lin, "VIcmsRemetente")
                Else
                    item.VIcmsRemetente = 0
                End If

                ' CodigoImposto is 0 when missing or non-numeric.
                If IsNumeric(GetValorString(lin, "CodigoImposto")) Then
                    item.CodigoImposto = GetValorString(lin, "CodigoImposto")
                Else
                    item.CodigoImposto = 0
                End If

                item.CEST = GetValorString(lin, "CEST")

                If IsNumeric(GetValorString(lin, "AliquotaInternaDestino")) Then
                    item.AliquotaInternaDestino = GetValorString(lin, "AliquotaInternaDestino")
                Else
                    item.AliquotaInternaDestino = 0
                End If

                If IsNumeric(GetValorString(lin, "AliquotaInternaOrigem")) Then
                    item.AliquotaInternaOrigem = GetValorString(lin, "AliquotaInternaOrigem")
                Else
                    item.AliquotaInternaOrigem = 0
                End If

                If IsNumeric(GetValorString(lin, "IPI_Devolucao")) Then
                    item.IPI_Devolucao = GetValorString(lin, "IPI_Devolucao")
                Else
                    item.IPI_Devolucao = 0
                End If


                ' These four retained-ST values are read as they come from the database, with only
                ' NULL mapped to 0, and no numeric check.
                Dim ValorvBCSTRet = GetValor(lin, "vBCSTRet")
                If Not IsDBNull(ValorvBCSTRet) Then
                    item.vBCSTRet = ValorvBCSTRet
                Else
                    item.vBCSTRet = 0
                End If

                Dim ValorpST = GetValor(lin, "pST")
                If Not IsDBNull(ValorpST) Then
                    item.pST = ValorpST
                Else
                    item.pST = 0
                End If

                Dim ValorvICMSSubstituto = GetValor(lin, "vICMSSubstituto")
                If Not IsDBNull(ValorvICMSSubstituto) Then
                    item.vICMSSubstituto = ValorvICMSSubstituto
                Else
                    item.vICMSSubstituto = 0
                End If

                Dim ValorvICMSSTRet = GetValor(lin, "vICMSSTRet")
                If Not IsDBNull(ValorvICMSSTRet) Then
                    item.vICMSSTRet = ValorvICMSSTRet
                Else
                    item.vICMSSTRet = 0
                End If

                If IsNumeric(GetValorString(lin, "ValorIcmsDesoneracao")) Then
                    item.ValorIcmsDesoneracao = GetValorString(lin, "ValorIcmsDesoneracao")
                Else
                    item.ValorIcmsDesoneracao = 0
                End If

                item.MotivoDesoneracao = GetValorString(lin, "MotivoDesoneracao")

                ' ANP fields are never left as Nothing, so later text handling gets an empty
                ' string.
                item.CodANP = GetValorString(lin, "CodANP")
                If item.CodANP Is Nothing Then item.CodANP = ""

                item.DescricaoANP = GetValorString(lin, "DescricaoANP")
                If item.DescricaoANP Is Nothing Then item.DescricaoANP = ""

                item.UFANP = GetValorString(lin, "UFANP")
                If item.UFANP Is Nothing Then item.UFANP = ""

                ' BaseIbsCbs is the column CriarCampos adds. A missing or non-numeric value reads
                ' as 0.
                If IsNumeric(GetValorString(lin, "BaseIbsCbs")) Then
                    item.BaseIbsCbs = GetValorString(lin, "BaseIbsCbs")
                Else
                    item.BaseIbsCbs = 0
                End If

                ' NotaFiscalDados.ModoCalculoDe turns the stored ModoCalculo value into the item's
                ' mode, and Grava_Dados_Nota stores it back as CInt(ModoCalculo).
                item.ModoCalculo = NotaFiscalDados.ModoCalculoDe(GetValor(lin, "ModoCalculo"))

                nota.Add(item)
            Next


        Catch ex As Exception
            nota = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.CriaListaDados" & vbCr
            ' LinhaErro is filled from the text after the first "LINE", as in InciciaAcessoBase,
            ' before the error is processed and shown.
            If PartesLinha.Length > 1 Then Controle.LinhaErro = CInt(Val(PartesLinha(1)))
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de dados Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try

        Return nota
    End Function

    ''' <summary>
    ''' Loads the items of one note. Codigo_Nota is the NotaFiscalSaida.Codigo stored in
    ''' dadosNfSaida.codnota. If _conn is missing or has no connection string, a new connection is
    ''' opened first. On failure the result is Nothing.
    ''' </summary>
    Public Function Busca_Dados_Nota(Codigo_Nota As Long, Optional NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        ' Replaced by the result of CriaListaDados, so a row mapping failure gives Nothing even
        ' though the list starts empty.
        Dim L As List(Of NotaFiscalDados) = New List(Of NotaFiscalDados)

        Try

            ' Refreshes the shared vendor list before the item query. A failure here goes to the
            ' Catch below, and the result is Nothing.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' Columns are listed one by one, and CriaListaDados reads them by these names. A
            ' column added there must also be added to this list.
            Dim Sql As String = "SELECT dadosNfSaida.vBCSTRet,dadosNfSaida.pST,dadosNfSaida.vICMSSubstituto,dadosNfSaida.vICMSSTRet,dadosNfSaida.codigo,dadosNfSaida.OrdemCompra,dadosNfSaida.IPI_Devolucao, dadosNfSaida.NumeroOrdemCompra, dadosNfSaida.codnota, dadosNfSaida.ImpostoGeral, dadosNfSaida.codproduto, dadosNfSaida.nomeproduto, dadosNfSaida.cst, dadosNfSaida.UNIDADE, dadosNfSaida.quantidade, dadosNfSaida.valorunitario, dadosNfSaida.valortotal, dadosNfSaida.icms, dadosNfSaida.Serie, dadosNfSaida.CFOP, dadosNfSaida.ClassificacaoFiscal, dadosNfSaida.Item, dadosNfSaida.PercentualValorAgregado, dadosNfSaida.QTDUM, dadosNfSaida.ReducaoBaseIcms, dadosNfSaida.Pis, dadosNfSaida.confins, dadosNfSaida.Emissao, dadosNfSaida.NUMNF, dadosNfSaida.GALPAO, dadosNfSaida.QTDE, dadosNfSaida.VALUNIT, dadosNfSaida.CONTR, dadosNfSaida.UNIMED, dadosNfSaida.QTDE01, dadosNfSaida.QTDE02, dadosNfSaida.QTDE03, dadosNfSaida.descricao, dadosNfSaida.codProd, dadosNfSaida.CodigoNota, dadosNfSaida.CstIPI, dadosNfSaida.ValorIPi, dadosNfSaida.BaseCalculoIPI, dadosNfSaida.AliquotaIPI,dadosNfSaida.BaseIbsCbs, dadosNfSaida.BaseCalculoIcmsSTRetido, dadosNfSaida.IcmsSTRetido, dadosNfSaida.ModalidadeBaseCalculo, dadosNfSaida.BaseCalculoICMSST, dadosNfSaida.CreditoIcmsAproveitado, dadosNfSaida.AliquotaIcmsSubst, dadosNfSaida.ModalidadeBaseIcmsSubst, dadosNfSaida.ValorBaseCalculoIcmsSubst, dadosNfSaida.ValorIcmsSubst, tblMercadoria.CodFabricante,"
            Sql += "dadosNfSaida.Desconto,dadosNfSaida.Frete,dadosNfSaida.despAcessorias,dadosNfSaida.Seguro,dadosNfSaida.CstPis,dadosNfSaida.CstCofins,dadosNfSaida.BaseIcms,dadosNfSaida.ValorIcms,dadosNfSaida.BasePis,dadosNfSaida.BaseCofins ,dadosNfSaida.ValorPis,dadosNfSaida.ValorCofins,dadosNfSaida.pICMSInter,"
            Sql += "dadosNfSaida.pFCPUFDest,dadosNfSaida.PerPartilhaInterestadual,dadosNfSaida.VIcmsFCPDestino,dadosNfSaida.VIcmsDestino,dadosNfSaida.VIcmsRemetente,dadosNfSaida.CodigoImposto,dadosNfSaida.CEST,dadosNfSaida.AliquotaInternaDestino,dadosNfSaida.AliquotaInternaOrigem,"
            Sql += "dadosNfSaida.ValorIcmsDesoneracao,dadosNfSaida.MotivoDesoneracao,dadosNfSaida.CodANP,dadosNfSaida.DescricaoANP,dadosNfSaida.UFANP,dadosNfSaida.ModoCalculo"
            ' The LEFT JOIN keeps items whose product is missing from tblMercadoria, and their
            ' CodFabricante comes back NULL.
            Sql += " FROM dadosNfSaida LEFT JOIN tblMercadoria ON dadosNfSaida.codproduto = tblMercadoria.CodMercadoria "
            Sql += " where codnota=@CodigoNota"

            ' AcertaSql runs once on the complete text, after every piece has been appended.
            Sql = AcertaSql(Sql, TipoBase)

            If _conn Is Nothing OrElse String.IsNullOrEmpty(_conn.ConnectionString) Then
                ' Replaces both _acesso and _conn, so every later call on this instance uses the
                ' newly opened connection. TipoBase keeps the value read in the constructor.
                _acesso = AcessoDadosST.GetClasseConexao(False)
                _acesso.AbreConexao(False, True)
                _conn = _acesso.ConexaoBase
            End If

            ' The timeout is 120 seconds. buffered:=True loads all rows before CriaListaDados maps
            ' them.
            Dim Linhas = _conn.Query(Sql, New With {.CodigoNota = Codigo_Nota}, transaction:=_trans, buffered:=True, commandTimeout:=120)

            L = CriaListaDados(Linhas)

        Catch ex As Exception
            ' The full exception is shown first and a shorter message after logging, so the user
            ' sees two boxes for one failure.
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Busca_Dados_Nota" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando Dados da Nota:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L

    End Function


    ''' <summary>
    ''' Saves the note header, then its items, all inside _trans. Nothing is committed here; the caller
    ''' decides through commit or rollback. Returns False on any failure and leaves the message in
    ''' Erro.
    ''' </summary>
    Public Function Grava_Nota(Nota As Percistencia.NotaFiscal, DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota

        ' Becomes True only after the header is written, and goes back to False if the items fail.
        Dim resp As Boolean = False
        ' Marks that this call set out to insert, so the Catch can undo the Codigo it assigned.
        Dim incluido As Boolean = False

        ' This runs before the Try. A FomaEmissao that is Nothing, or whose text before the first
        ' "-" is not numeric, throws straight to the caller instead of being logged. Any prefix
        ' other than 1 (normal issue) selects the contingency counter, e.g. "6 - Contingência"
        ' gives 6, so EhScan is True; "1 - Normal" keeps the NumeroNFE counter.
        Dim Emissao() As String = Nota.FomaEmissao.Split("-")
        ' P receives the insert or update text, built to match the parameters collected in p1.
        Dim P As String = ""
        Dim EhScan As Boolean = False
        If CSng(Emissao(0)) <> 1 Then EhScan = True

        Try

            ' A Nothing or empty print name takes NomeVendedor, and a single space is stored when
            ' NomeVendedor is also Nothing. This mirrors CriaLista, which falls back to the vendor
            ' name when the print name is empty.
            If Nota.NomeVendedorImprimir Is Nothing Then
                If Nota.NomeVendedor IsNot Nothing Then
                    Nota.NomeVendedorImprimir = Nota.NomeVendedor
                Else
                    Nota.NomeVendedorImprimir = " "
                End If
            ElseIf Nota.NomeVendedorImprimir.Length = 0 Then
                If Nota.NomeVendedor IsNot Nothing Then
                    Nota.NomeVendedorImprimir = Nota.NomeVendedor
                Else
                    Nota.NomeVendedorImprimir = " "
                End If
            End If


            ' Some of these fields get ToString below, and the rest should not reach the database
            ' as Nothing, so each Nothing becomes an empty string first.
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

            If Nota.NumeroLote Is Nothing Then Nota.NumeroLote = ""

            ' Only a new note (Codigo 0) with no number typed in takes the next number from
            ' numeronota. A number the user typed is kept as is, and the counter is not moved.
            If Nota.Codigo = 0 Then
                incluido = True
                If Nota.NumeroNota.Length = 0 Then
                    ' GeraNumeroNota returns 0 on its own failure, so NumeroNota then becomes "0"
                    ' and the save continues with that number.
                    Nota.NumeroNota = GeraNumeroNota(EhScan)
                End If
            End If

            ' One parameter set serves both the insert text and the update text. Names are matched
            ' against the @ names in P.
            Dim p1 As New Dapper.DynamicParameters
            p1.Add("Codnota", Nota.NumeroNota)
            ' The issue date goes as yyyy-MM-dd text, the form most dates in this class use.
            p1.Add("Emissao", Format(Nota.Emissao, "yyyy-MM-dd"))
            p1.Add("Natureza", Nota.Natureza)
            p1.Add("Codcliente", Nota.Cliente)
            ' Transport name, address and city are cut to their first 60 characters, so longer
            ' text is shortened rather than rejected.
            p1.Add("Transportadora", Microsoft.VisualBasic.Left(Nota.Transportadora.ToString, 60))
            ' ToString is called on TipoTrans, PlacaTrans, UFTrans, InscricaoTransp and the other
            ' fields that have no Nothing guard above. The caller must fill them, because a
            ' Nothing there throws and the save fails.
            p1.Add("Tipotrans", Nota.TipoTrans.ToString)
            p1.Add("Placatrans", Nota.PlacaTrans.ToString)
            p1.Add("Uftrans", Nota.UFTrans.ToString)
            p1.Add("Cgccpftran", Nota.CNPJTrans)
            p1.Add("Endtrans", Microsoft.VisualBasic.Left(Nota.EndTrans.ToString, 60))
            p1.Add("Munictrans", Microsoft.VisualBasic.Left(Nota.MunicipioTrans.ToString, 60))
            p1.Add("Ufmunic", Nota.UFmunic.ToString)
            p1.Add("Inscest", Nota.InscricaoTransp.ToString)
            ' Removes the currency sign and turns a decimal comma into a dot before CDec. For
            ' example "R$ 150,00" becomes " 150.00". The same clean-up is repeated for each money
            ' field below.
            p1.Add("Valortotalproduto", CDec(Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Valortotalnota", CDec(Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Vendedor", Nota.Vendedor)
            p1.Add("Fonetransp", Nota.FoneTransp.ToString)
            p1.Add("Cep", Nota.CepTransp.ToString)
            p1.Add("Formapag", Nota.FormaPagamanto.ToString)
            p1.Add("Dias", Nota.dias.ToString)
            ' Due dates are sent only when present. A Vencimento that is Nothing must also be left
            ' out of the SQL text built below.
            p1.Add("Vencimento1", If(Nota.Vencimento1 IsNot Nothing, Format(CDate(Nota.Vencimento1), "yyyy-MM-dd"), Nothing))
            p1.Add("Vencimento2", If(Nota.Vencimento2 IsNot Nothing, Format(CDate(Nota.Vencimento2), "yyyy-MM-dd"), Nothing))
            p1.Add("Vencimento3", If(Nota.Vencimento3 IsNot Nothing, Format(CDate(Nota.Vencimento3), "yyyy-MM-dd"), Nothing))
            p1.Add("Vencimento4", If(Nota.Vencimento4 IsNot Nothing, Format(CDate(Nota.Vencimento4), "yyyy-MM-dd"), Nothing))
            p1.Add("Vencimento5", If(Nota.Vencimento5 IsNot Nothing, Format(CDate(Nota.Vencimento5), "yyyy-MM-dd"), Nothing))
            p1.Add("Condpag", Nota.CodicaoPagamento.ToString)
            p1.Add("Status", Nota.Status.ToString)
            p1.Add("Desconto", CDec(Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Baseicms", CDec(Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Valoricms", CDec(Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))

            p1.Add("Localentrega", Nota.LocalEntrega.ToString)
            p1.Add("Oc", Nota.Oc.ToString)
            p1.Add("Enderecoentrega", Nota.EnderecoEntrega.ToString)
            p1.Add("Acrescimo", CDec(Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Baseicmssubstit", CDec(Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Chaveacesso", Nota.ChaveAcesso)
            p1.Add("Informacoes", Nota.InformacoesComplementares)
            p1.Add("Valoricmssubst", CDec(Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            ' Maquina comes from GlMaquina, the same value GravaHistorico stores in HistoricoNFE.
            p1.Add("Maquina", GlMaquina)
            p1.Add("Nomecliente", Nota.NomeCliente)
            p1.Add("Valorduplicata", CDec(Nota.ValorPromissoria1.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Valorduplicata1", CDec(Nota.ValorPromissoria2.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Valorduplicata2", CDec(Nota.ValorPromissoria3.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Valorduplicata3", CDec(Nota.ValorPromissoria4.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Valorduplicata4", CDec(Nota.ValorPromissoria5.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("VlIcmsdoDesconto", CDec(Nota.VlIcmsdoDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("VlSemDesconto", CDec(Nota.VlSemDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            ' QuantidadeParcela goes through the same money clean-up, so an instalment count such
            ' as 3 is sent as the decimal 3.
            p1.Add("QuantidadeParcela", CDec(Nota.QuantidadeParcela.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("FomaEmissao", Nota.FomaEmissao)
            p1.Add("FinalidadeEmissao", Nota.FinalidadeEmissao)
            p1.Add("BasePIS", CDec(Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("ValorPIS", CDec(Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("BaseCOFINS", CDec(Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("ValorCofins", CDec(Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))

            ' ValorIPI is written to the valortotalipi column.
            p1.Add("Valortotalipi", CDec(Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("NumeroPedido", Nota.NumeroPedido.ToString)
            p1.Add("Valorfrete", CDec(Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Valorseguro", CDec(Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("Outrasdespacessorias", CDec(Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
            p1.Add("NumeroRecibo", Nota.NumeroRecibo)
            p1.Add("Numerolote", Nota.NumeroLote)
            p1.Add("ProtocoloNfe", Nota.Protocolo)
            p1.Add("Peso", Nota.Peso)
            p1.Add("Volume", Nota.Volume)

            ' The series always comes from ConfigSoma.SerieNfe, not from the note, so updating a
            ' note also rewrites its series with the current setting.
            p1.Add("Serie", ConfigSoma.SerieNfe)
            p1.Add("LiberadaSefaz", Nota.LiberadaSefaz)
            p1.Add("DataHoraRecibo", Nota.DataHoraRecibo)
            p1.Add("UFVeiculo", Nota.UFVeiculo)
            p1.Add("RNTC", Nota.RNTC)
            p1.Add("Especie", Nota.Especie)
            ' A DataSaida or HoraSaida that is not a valid date is sent as Nothing. The update
            ' below writes null for those cases.
            p1.Add("DataSaida", If(IsDate(Nota.DataSaida), Format(CDate(Nota.DataSaida), "yyyy-MM-dd"), Nothing))
            p1.Add("HoraSaida", If(IsDate(Nota.HoraSaida), Format(CDate(Nota.HoraSaida), "HH:mm"), Nothing))

            p1.Add("DataContigencia", If(IsDate(Nota.DataContigencia), Format(CDate(Nota.DataContigencia), "yyyy-MM-dd"), Nothing))
            ' HoraContigencia is sent as given, while HoraSaida above is checked and reformatted.
            p1.Add("HoraContigencia", Nota.HoraContigencia)
            p1.Add("Justificativa", Nota.Justificativa)
            p1.Add("TipoOperacao", Nota.TipoOperacao)
            p1.Add("ChaveComplementar", Nota.ChaveComplementar)
            p1.Add("ConsumidorFinal", Nota.ConsumidorFinal)
            p1.Add("DestinoOperacao", Nota.DestinoOperacao)
            p1.Add("TipoAtendimento", Nota.TipoAtendimento)
            p1.Add("NomeVendedorImprimir", Nota.NomeVendedorImprimir)
            ' These totals only swap a comma for a dot. The currency sign is not removed from
            ' them.
            p1.Add("ValorTotalFCP", CDec(Nota.ValorTotalFCP.ToString.Replace(",", ".")))
            p1.Add("ValorTotalICMSDestino", CDec(Nota.ValorTotalICMSDestino.ToString.Replace(",", ".")))
            p1.Add("ValorTotalICMSEmitente", CDec(Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".")))
            p1.Add("Efornecedor", Nota.efornecedor)
            p1.Add("Modelo", Nota.Modelo)
            p1.Add("ValorTotalIPI_Devolucao", CDec(Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".")))
            p1.Add("CalculaDifalPorDentro", Nota.CalculaDifalPorDentro)
            p1.Add("ValorIcmsDesoneracao", CDec(Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".")))

            p1.Add("Recebedor", Nota.Recebedor)
            p1.Add("Recebedor_CNPJ", Nota.Recebedor_CNPJ)
            p1.Add("Recebedor_IE", Nota.Recebedor_IE)
            p1.Add("Recebedor_Endereco", Nota.Recebedor_Endereco)
            p1.Add("Recebedor_Numero", Nota.Recebedor_Numero)
            p1.Add("Recebedor_Complemento", Nota.Recebedor_Complemento)
            p1.Add("Recebedor_Municipio", Nota.Recebedor_Municipio)
            p1.Add("Recebedor_CodMunicipio", Nota.Recebedor_CodMunicipio)
            p1.Add("Recebedor_UF", Nota.Recebedor_UF)
            p1.Add("Recebedor_CEP", Nota.Recebedor_CEP)
            p1.Add("Recebedor_Tel", Nota.Recebedor_Tel)
            p1.Add("Recebedor_Email", Nota.Recebedor_Email)
            p1.Add("Recebedor_Bairro", Nota.Recebedor_Bairro)

            ' Used only by the WHERE of the update; on insert the database supplies Codigo.
            p1.Add("Codigo", Nota.Codigo)

            If Nota.Codigo = 0 Then
                ' OUTPUT INTO a table variable, followed by a SELECT, hands the new Codigo back
                ' through ExecuteScalar. SQL Server accepts this form even on tables with
                ' triggers, which a bare OUTPUT clause is not.
                P = "DECLARE @Temp TABLE (Codigo INT);" & vbCrLf
                P += "insert into NotaFiscalSaida(codnota,emissao,natureza,codcliente,transportadora,TIPOTRANS,PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valortotalproduto,valortotalnota,Vendedor,fonetransp,cep,formapag,dias,"
                ' The optional Vencimento columns here and the matching parameters in the values
                ' list must be added under the same conditions and in the same order. Otherwise
                ' columns and values shift.
                P += IIf(Nota.Vencimento1 IsNot Nothing, " Vencimento1,", "")
                P += IIf(Nota.Vencimento2 IsNot Nothing, "Vencimento2,", "")
                P += IIf(Nota.Vencimento3 IsNot Nothing, "Vencimento3,", "")
                P += IIf(Nota.Vencimento4 IsNot Nothing, "Vencimento4,", "")
                P += IIf(Nota.Vencimento5 IsNot Nothing, "Vencimento5,", "")

                P += "CondPag, status, DESCONTO, BASEICMS, VALORICMS,localentrega,oc,enderecoentrega,Acrescimo,baseicmssubstit,ChaveAcesso,informacoes,valoricmssubst,Maquina,NomeCliente,ValorDuplicata,ValorDuplicata1,ValorDuplicata2,ValorDuplicata3,ValorDuplicata4,VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao,finalidadeEmissao,BasePIS,ValorPIS,BaseCOFINS,ValorCofins,valortotalipi,NumeroPedido,valorfrete,valorseguro,outrasdespacessorias,NumeroRecibo,numerolote,ProtocoloNfe,TipoNota,peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,DataSaida,HoraSaida,DataContigencia,horaContigencia,justificativa,TipoOperacao,ChaveComplementar,ConsumidorFinal,DestinoOperacao,TipoAtendimento,NomeVendedorImprimir,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente,efornecedor,modelo,ValorTotalIPI_Devolucao,CalculaDifalPorDentro,ValorIcmsDesoneracao,Recebedor,Recebedor_CNPJ,Recebedor_IE,Recebedor_Endereco,Recebedor_Numero,Recebedor_Complemento,Recebedor_Municipio,Recebedor_CodMunicipio,Recebedor_UF,Recebedor_CEP,Recebedor_Tel,Recebedor_Email,Recebedor_Bairro )" & vbCrLf
                ' In T-SQL the OUTPUT clause sits between the column list and VALUES, and INTO
                ' @Temp sends the new key to the table variable declared first.
                P += "OUTPUT INSERTED.Codigo INTO @Temp " & vbCrLf
                P += " values (@Codnota,@Emissao,@Natureza,@Codcliente,@Transportadora,@Tipotrans,@Placatrans,@Uftrans,@Cgccpftran,@Endtrans,@Munictrans,@Ufmunic,@Inscest,@Valortotalproduto,@Valortotalnota,@Vendedor,@Fonetransp,@Cep,@Formapag,@Dias,"
                P += IIf(Nota.Vencimento1 IsNot Nothing, "@Vencimento1,", "")
                P += IIf(Nota.Vencimento2 IsNot Nothing, "@Vencimento2,", "")
                P += IIf(Nota.Vencimento3 IsNot Nothing, "@Vencimento3,", "")
                P += IIf(Nota.Vencimento4 IsNot Nothing, "@Vencimento4,", "")
                P += IIf(Nota.Vencimento5 IsNot Nothing, "@Vencimento5,", "")

                ' TipoNota is always stored as 'Nfe'. Pesquisa_Nota_Geral with SoNF,
                ' Pesquisa_NumeroNF and NumeroNF_Ja_Utilizado filter on that exact text.
                P += "@Condpag,@Status,@Desconto,@Baseicms,@Valoricms,@Localentrega,@Oc,@Enderecoentrega,@Acrescimo,@Baseicmssubstit,@Chaveacesso,@Informacoes,@Valoricmssubst,@Maquina,@Nomecliente,@Valorduplicata,@Valorduplicata1,@Valorduplicata2,@Valorduplicata3,@Valorduplicata4,@VlIcmsdoDesconto,@VlSemDesconto,@QuantidadeParcela,@FomaEmissao,@FinalidadeEmissao,@BasePIS,@ValorPIS,@BaseCOFINS,@ValorCofins,@Valortotalipi,@NumeroPedido,@Valorfrete,@Valorseguro,@Outrasdespacessorias,@NumeroRecibo,@Numerolote,@ProtocoloNfe,'Nfe',@Peso,@Volume,@Serie,@LiberadaSefaz,@DataHoraRecibo,@UFVeiculo,@RNTC,@Especie,@DataSaida,@HoraSaida,@DataContigencia,@HoraContigencia,@Justificativa,@TipoOperacao,@ChaveComplementar,@ConsumidorFinal,@DestinoOperacao,@TipoAtendimento,@NomeVendedorImprimir,@ValorTotalFCP,@ValorTotalICMSDestino,@ValorTotalICMSEmitente,@Efornecedor,@Modelo,@ValorTotalIPI_Devolucao,@CalculaDifalPorDentro,@ValorIcmsDesoneracao,@Recebedor,@Recebedor_CNPJ,@Recebedor_IE,@Recebedor_Endereco,@Recebedor_Numero,@Recebedor_Complemento,@Recebedor_Municipio,@Recebedor_CodMunicipio,@Recebedor_UF,@Recebedor_CEP,@Recebedor_Tel,@Recebedor_Email,@Recebedor_Bairro);" & vbCrLf
                P += "                SELECT Codigo FROM @Temp"
            Else

                ' On update, a Vencimento that is Nothing is left out of the SET list, so the
                ' stored date stays unchanged instead of being cleared. DataContigencia, DataSaida
                ' and HoraSaida instead are set to null when they are not valid dates.
                P = "Update NotaFiscalSaida set codnota=@Codnota,NomeVendedorImprimir=@NomeVendedorImprimir,emissao=@Emissao,natureza=@Natureza,codcliente=@Codcliente,TipoOperacao=@TipoOperacao,ChaveComplementar=@ChaveComplementar,transportadora=@Transportadora,TIPOTRANS=@Tipotrans,PLACATRANS=@Placatrans,UFTRANS=@Uftrans,CGCCPFTRAN=@Cgccpftran,ENDTRANS=@Endtrans,MUNICTRANS=@Munictrans,UFMUNIC=@Ufmunic,INSCEST=@Inscest,valortotalproduto=@Valortotalproduto,valortotalnota=@Valortotalnota,Vendedor=@Vendedor,fonetransp=@Fonetransp,cep=@Cep,formapag=@Formapag,dias=@Dias,CalculaDifalPorDentro=@CalculaDifalPorDentro,"
                If Nota.Vencimento1 IsNot Nothing Then
                    P += "Vencimento1=@Vencimento1,"
                End If
                If Nota.Vencimento2 IsNot Nothing Then
                    P += "vencimento2=@Vencimento2,"
                End If
                If Nota.Vencimento3 IsNot Nothing Then
                    P += "vencimento3=@Vencimento3,"
                End If
                If Nota.Vencimento4 IsNot Nothing Then
                    P += "vencimento4=@Vencimento4,"
                End If
                If Nota.Vencimento5 IsNot Nothing Then
                    P += "vencimento5=@Vencimento5,"
                End If

                ' TipoNota is rewritten as 'Nfe' on every update, so an edited note still passes
                ' the 'Nfe' filters.
                P += "CondPag=@Condpag,status=@Status,DESCONTO=@Desconto,BASEICMS=@Baseicms,VALORICMS=@Valoricms,localentrega=@Localentrega,oc=@Oc,enderecoentrega=@Enderecoentrega,Acrescimo=@Acrescimo,baseicmssubstit=@Baseicmssubstit,ChaveAcesso=@Chaveacesso,informacoes=@Informacoes,NomeCliente=@Nomecliente,NumeroRecibo=@NumeroRecibo,numerolote=@Numerolote,FomaEmissao=@FomaEmissao,finalidadeEmissao=@FinalidadeEmissao,valoricmssubst=@Valoricmssubst,BasePIS=@BasePIS,ValorPIS=@ValorPIS,BaseCOFINS=@BaseCOFINS,valortotalipi=@Valortotalipi,NumeroPedido=@NumeroPedido,valorfrete=@Valorfrete,valorseguro=@Valorseguro,outrasdespacessorias=@Outrasdespacessorias,ValorCofins=@ValorCofins,Peso=@Peso,Volume=@Volume,ProtocoloNfe=@ProtocoloNfe,TipoNota='Nfe',UFVeiculo=@UFVeiculo,rntc=@RNTC,"

                If IsDate(Nota.DataContigencia) Then
                    P += "datacontigencia=@DataContigencia,"
                Else
                    P += "datacontigencia=null,"
                End If
                P += "ConsumidorFinal=@ConsumidorFinal,"
                P += "DestinoOperacao=@DestinoOperacao,"
                P += "TipoAtendimento=@TipoAtendimento,"
                P += "horacontigencia=@HoraContigencia,justificativa=@Justificativa,Especie=@Especie,LiberadaSefaz=@LiberadaSefaz,"

                If IsDate(Nota.DataSaida) Then
                    P += "DataSaida=@DataSaida,"
                Else
                    P += "DataSaida=null,"
                End If

                If IsDate(Nota.HoraSaida) Then
                    P += "HoraSaida=@HoraSaida,"
                Else
                    P += "HoraSaida=null,"
                End If

                P += "ValorTotalIPI_Devolucao=@ValorTotalIPI_Devolucao,"
                P += "ValorTotalFCP=@ValorTotalFCP,"
                P += "ValorTotalICMSDestino=@ValorTotalICMSDestino,"
                P += "ValorTotalICMSEmitente=@ValorTotalICMSEmitente,"
                P += "efornecedor=@Efornecedor,"
                P += "modelo=@Modelo,"

                P += "Recebedor=@Recebedor,"
                P += "Recebedor_CNPJ=@Recebedor_CNPJ,"
                P += "Recebedor_IE=@Recebedor_IE,"
                P += "Recebedor_Endereco=@Recebedor_Endereco,"
                P += "Recebedor_Numero=@Recebedor_Numero,"
                P += "Recebedor_Complemento=@Recebedor_Complemento,"
                P += "Recebedor_Municipio=@Recebedor_Municipio,"
                P += "Recebedor_CodMunicipio=@Recebedor_CodMunicipio,"
                P += "Recebedor_UF=@Recebedor_UF,"
                P += "Recebedor_CEP=@Recebedor_CEP,"
                P += "Recebedor_Tel=@Recebedor_Tel,"
                P += "Recebedor_Bairro=@Recebedor_Bairro,"
                P += "Recebedor_Email=@Recebedor_Email,"
                P += "ValorIcmsDesoneracao=@ValorIcmsDesoneracao,"
                ' serie is the last assignment and has no trailing comma, since WHERE follows it.
                P += "serie=@Serie"
                P += " Where codigo=@Codigo"
            End If

            P = AcertaSql(P, TipoBase)

            ' Sets Nota.Codigo from the inserted row before the items are written, because
            ' Grava_Dados_Nota uses it as the items' codnota.
            If Nota.Codigo = 0 Then
                ' ExecuteScalar returns the first column of the first row, which here is the
                ' Codigo selected from @Temp.
                Dim novoCodigo = _conn.ExecuteScalar(P, p1, transaction:=_trans, commandTimeout:=120)
                ' If no numeric key comes back, resp stays False, the items are not written, and
                ' the method returns False without setting Erro.
                If novoCodigo IsNot Nothing AndAlso IsNumeric(novoCodigo) Then
                    Nota.Codigo = CInt(novoCodigo)
                    resp = True
                End If
            Else
                ' The update runs with the same 120-second timeout as the insert.
                Dim linhas As Integer = _conn.Execute(P, p1, transaction:=_trans, commandTimeout:=120)

                ' An update that matches no row is treated as a failure, so a Codigo that no
                ' longer exists does not report success.
                If linhas = 0 Then
                    Throw New Exception("Nenhum registro atualizado.")
                End If
                resp = True
            End If

            If resp Then
                ' Grava_Dados_Nota sets Erro itself when it fails. Rethrowing with that text sends
                ' control to the Catch below, which logs it and returns False.
                If Not Grava_Dados_Nota(DadosNota, Nota) Then
                    resp = False
                    Throw New Exception(Erro)
                End If
            End If

        Catch ex As Exception
            ' Resets Codigo only for a note this call tried to insert, so a retry inserts again
            ' instead of updating a missing row. A number taken by GeraNumeroNota stays in
            ' NumeroNota, and the counter update in _trans is undone only if the caller rolls back.
            If incluido Then
                Nota.Codigo = Nothing
            End If
            ' ex.Message goes to Erro. After an item failure this is the same text
            ' Grava_Dados_Nota already stored.
            Erro = ex.Message
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Grava_Nota" & vbCr
            Controle.ProcessaErro()
            ' Returns from inside the Catch, so the header and any items already written stay in
            ' _trans until the caller commits or rolls back.
            Return False
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Reads the first numeronota row, adds one to the normal or contingency counter, writes it
    ''' back and returns it. For example, a stored "41" gives 42. With no row, or an empty value,
    ''' the result is 1. The write is made in _trans like the note itself. On any failure it shows the
    ''' error and returns 0.
    ''' </summary>
    Private Function GeraNumeroNota(contigencia As Boolean) As String
        Dim NewNota As Long
        Dim UltimoNumero As String = ""

        Try
            Dim sql As String = "Select * from numeronota"
            sql = AcertaSql(sql, TipoBase)
            ' QueryFirstOrDefault(Of Object) gives the first row as a dynamic dictionary, or
            ' Nothing when the table is empty. There is no ORDER BY, so with several rows any one
            ' of them may come first.
            Dim dic As IDictionary(Of String, Object) = _conn.QueryFirstOrDefault(Of Object)(sql, Nothing, transaction:=_trans)

            If dic IsNot Nothing Then
                Dim NovoNumero As String = ""
                If Not contigencia Then
                    ' The normal counter is NumeroNFE and the contingency counter is
                    ' NumeroNFEScan. The choice follows EhScan from Grava_Nota.
                    NovoNumero = dic("NumeroNFE").ToString
                Else
                    NovoNumero = dic("NumeroNFEScan").ToString
                End If

                ' An empty counter becomes "0", so the sum below starts numbering at 1.
                If NovoNumero.Length = 0 Then NovoNumero = 0

                UltimoNumero = NovoNumero
                If UltimoNumero.Length > 0 Then
                    ' CInt converts the stored text, so "41" gives 42. A non-numeric counter
                    ' throws, and the Catch turns the result into 0.
                    NewNota = CInt(UltimoNumero) + 1
                Else
                    NewNota = 1
                End If
            Else
                NewNota = 1
            End If

            Dim sqlUpdate As String = ""
            If dic Is Nothing Then
                ' With no row yet, the row is inserted as Salva_Numero_Atual_Nfe does.
                If Not contigencia Then
                    sqlUpdate = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(@Numero,'0','0','0')"
                Else
                    sqlUpdate = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',@Numero)"
                End If
            ElseIf Not contigencia Then
                ' This UPDATE has no WHERE, so every numeronota row gets the new value.
                sqlUpdate = "Update numeronota set NumeroNFE=@Numero"
            Else
                sqlUpdate = "Update numeronota set NumeroNFEScan=@Numero"
            End If
            sqlUpdate = AcertaSql(sqlUpdate, TipoBase)
            ' The new number is sent as text, the same form Salva_Numero_Atual_Nfe uses for the
            ' counter columns.
            _conn.Execute(sqlUpdate, New With {.numero = NewNota.ToString}, transaction:=_trans)

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' The failure is shown to the user and 0 is returned. The counter write may not have
            ' happened.
            NewNota = 0
        End Try

        Return NewNota
    End Function


    ''' <summary>
    ''' Replaces all item rows of a note: deletes the existing dadosNfSaida rows, then inserts one
    ''' row per DadosNota entry. codnota in dadosNfSaida holds Nota.Codigo, the NotaFiscalSaida key,
    ''' not the printed note number. Busca_Dados_Nota and ExcluiItensNfe look items up by that key,
    ''' so it must stay the same in all three places.
    ''' </summary>
    Private Function Grava_Dados_Nota(DadosNota As List(Of NotaFiscalDados), Nota As Percistencia.NotaFiscal) As Boolean
        Dim resp As Boolean = False

        Try
            Dim Sql As String = ""

            ' A note saved for the first time also has Codigo above zero here, because Grava_Nota
            ' sets it before calling this. The delete then finds nothing. With an empty DadosNota
            ' the result is only whether this delete removed rows, so a new note with no items
            ' reports failure.
            If Nota.Codigo > 0 Then
                Sql = "Delete from dadosNfSaida where codnota=@CodigoNota"
                Sql = AcertaSql(Sql, TipoBase)
                ' Any deleted row sets resp to True.
                resp = _conn.Execute(Sql, New With {.CodigoNota = Nota.Codigo}, transaction:=_trans) <> 0
            End If

            ' A DadosNota of Nothing makes Count throw, and the Catch below reports it.
            For i As Integer = 0 To DadosNota.Count - 1

                ' Keeps only the code part of the CST text. For example "ICMS 00 - Tributada"
                ' splits at "-" into "ICMS 00 ", which upper-cases and strips "ICMS" and spaces to
                ' "00". "102 - Simples" becomes "102". A CST of Nothing throws here, and the catch
                ' below reports it.
                Dim Ascst As String = DadosNota(i).CST.Split("-")(0).ToUpper.Replace("ICMS", "").Replace(" ", "")
                ' OrdemCompra and NumeroOrdemCompra get ToString and Replace below, so a Nothing
                ' there would throw. ModalidadeBaseICMSSubst, pICMSInter and CEST are likewise
                ' stored as empty text instead of null.
                If DadosNota(i).OrdemCompra Is Nothing Then DadosNota(i).OrdemCompra = ""
                If DadosNota(i).NumeroOrdemCompra Is Nothing Then DadosNota(i).NumeroOrdemCompra = ""
                If DadosNota(i).ModalidadeBaseICMSSubst Is Nothing Then DadosNota(i).ModalidadeBaseICMSSubst = ""
                If DadosNota(i).pICMSInter Is Nothing Then DadosNota(i).pICMSInter = ""
                If DadosNota(i).CEST Is Nothing Then DadosNota(i).CEST = ""
                ' A non-numeric BaseIbsCbs would fail against the money column that CriarCampos
                ' creates, so it is written as 0.
                If Not IsNumeric(DadosNota(i).BaseIbsCbs) Then DadosNota(i).BaseIbsCbs = 0

                ' The text is the same on every pass, but it is rebuilt and passed through
                ' AcertaSql for each item.
                Sql = "Insert into dadosNfSaida(ITEM,quantidade,valorunitario,UNIDADE,QTDUM,nomeproduto,codproduto,emissao,cst,icms,CFOP,ClassificacaoFiscal,PercentualValorAgregado,ReducaoBaseIcms,codnota,Pis,confins,AliquotaIcmsSubst,ModalidadeBaseIcmsSubst,ValorBaseCalculoIcmsSubst,ValorIcmsSubst,ImpostoGeral,OrdemCompra,NumeroOrdemCompra,desconto,frete,despAcessorias,basePis,ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis,cstcofins,seguro,pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente,CodigoImposto,CEST,AliquotaInternaDestino,AliquotaInternaOrigem,IPI_Devolucao,vBCSTRet,pST,vICMSSubstituto,vICMSSTRet,ValorIcmsDesoneracao,MotivoDesoneracao,CodANP,DescricaoANP,UFANP,BaseIbsCbs,ModoCalculo)Values(@Item,@Quantidade,@ValorUnitario,@Unidade,@Com,@NomeProduto,@CodProduto,@Emissao,@Cst,@Icms,@CFOP,@ClassificacaoFiscal,@PercentualValorAgregado,@ReducaoBase,@CodigoNota,@Pis,@Confins,@AliquotaICMSST,@ModalidadeBaseICMSSubst,@BaseCalculoICMSST,@ValorIcmsST,@ImpostoGeral,@OrdemCompra,@NumeroOrdemCompra,@Desconto,@Frete,@Outras,@BasePis,@ValorPis,@BaseCofins,@ValorCofins,@BaseIcms,@ValorIcms,@CstPis,@CstCofins,@Seguro,@pFCPUFDest,@pICMSInter,@PerPartilhaInterestadual,@VIcmsFCPDestino,@VIcmsDestino,@VIcmsRemetente,@CodigoImposto,@CEST,@AliquotaInternaDestino,@AliquotaInternaOrigem,@IPI_Devolucao,@vBCSTRet,@pST,@vICMSSubstituto,@vICMSSTRet,@ValorIcmsDesoneracao,@MotivoDesoneracao,@CodANP,@DescricaoANP,@UFANP,@BaseIbsCbs,@ModoCalculo)"
                Sql = AcertaSql(Sql, TipoBase)

                ' Property names match the @ names in the text. Item and Unidade get ToString, so
                ' neither may be Nothing. Every item takes Emissao and CodigoNota from the header,
                ' and Cst carries the cleaned code. A comma in OrdemCompra or NumeroOrdemCompra
                ' becomes a dot, so "12,5" is stored as "12.5".
                Dim par1 = New With {.Item = DadosNota(i).Item.ToString, .Quantidade = DadosNota(i).Quantidade, .ValorUnitario = DadosNota(i).ValorUnitario, .Unidade = DadosNota(i).Unidade.ToString, .Com = DadosNota(i).Com, .NomeProduto = DadosNota(i).NomeProduto, .CodProduto = DadosNota(i).CodProduto,
                    .Emissao = Format(Nota.Emissao, "yyyy-MM-dd"), .Cst = Ascst, .Icms = DadosNota(i).Icms, .CFOP = DadosNota(i).CFOP,
                .ClassificacaoFiscal = DadosNota(i).ClassificacaoFiscal, .PercentualValorAgregado = DadosNota(i).PercentualValorAgregado, .ReducaoBase = DadosNota(i).ReducaoBase,
                .CodigoNota = Nota.Codigo, .Pis = DadosNota(i).Pis, .Confins = DadosNota(i).confins, .AliquotaICMSST = DadosNota(i).AliquotaICMSST, .ModalidadeBaseICMSSubst = DadosNota(i).ModalidadeBaseICMSSubst,
                .BaseCalculoICMSST = DadosNota(i).BaseCalculoICMSST, .ValorIcmsST = DadosNota(i).ValorIcmsST, .ImpostoGeral = DadosNota(i).ImpostoGeral, .OrdemCompra = DadosNota(i).OrdemCompra.ToString.Replace(",", "."),
                .NumeroOrdemCompra = DadosNota(i).NumeroOrdemCompra.ToString.Replace(",", "."), .Desconto = DadosNota(i).Desconto, .Frete = DadosNota(i).Frete, .Outras = DadosNota(i).Outras, .BasePis = DadosNota(i).BasePis, .ValorPis = DadosNota(i).ValorPis,
                .BaseCofins = DadosNota(i).BaseCofins, .ValorCofins = DadosNota(i).ValorCofins, .BaseIcms = DadosNota(i).BaseIcms, .ValorIcms = DadosNota(i).ValorIcms,
                .CstPis = DadosNota(i).CstPis, .CstCofins = DadosNota(i).CstCofins, .Seguro = DadosNota(i).Seguro, .pFCPUFDest = DadosNota(i).pFCPUFDest, .pICMSInter = DadosNota(i).pICMSInter.ToString, .PerPartilhaInterestadual = DadosNota(i).PerPartilhaInterestadual,
                .VIcmsFCPDestino = DadosNota(i).VIcmsFCPDestino, .VIcmsDestino = DadosNota(i).VIcmsDestino, .VIcmsRemetente = DadosNota(i).VIcmsRemetente, .CodigoImposto = DadosNota(i).CodigoImposto, .CEST = DadosNota(i).CEST, .AliquotaInternaDestino = DadosNota(i).AliquotaInternaDestino,
                .AliquotaInternaOrigem = DadosNota(i).AliquotaInternaOrigem, .IPI_Devolucao = DadosNota(i).IPI_Devolucao,
                      .vBCSTRet = DadosNota(i).vBCSTRet, .pST = DadosNota(i).pST, .vICMSSubstituto = DadosNota(i).vICMSSubstituto, .vICMSSTRet = DadosNota(i).vICMSSTRet, .ValorIcmsDesoneracao = DadosNota(i).ValorIcmsDesoneracao, .MotivoDesoneracao = DadosNota(i).MotivoDesoneracao,
                    .CodANP = DadosNota(i).CodANP, .DescricaoANP = DadosNota(i).DescricaoANP, .UFANP = DadosNota(i).UFANP, .BaseIbsCbs = DadosNota(i).BaseIbsCbs, .ModoCalculo = CInt(DadosNota(i).ModoCalculo)}
                ' resp is overwritten for each item, so after the loop it reflects the last
                ' insert.
                resp = _conn.Execute(Sql, par1, transaction:=_trans) > 0

                ' Each item must insert exactly one row. Otherwise the loop stops and the items
                ' already inserted stay in _trans for the caller to commit or roll back.
                If Not resp Then
                    ' The message comes from _acesso.ErroOcorrido and not from the insert, since
                    ' Execute returned normally here.
                    Throw New Exception(_acesso.ErroOcorrido)
                End If

            Next

        Catch ex As Exception
            ' Grava_Nota reads this Erro and rethrows it.
            Erro = ex.Message

            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Grava_Nota" & vbCr
            Controle.ProcessaErro()
            ' The item failure is also shown to the user, and Grava_Nota logs it a second time.
            MsgBox("Ocorreu o seguinte erro Gravando Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Exact match on the access key. The result is a list, because more than one row can share a
    ''' key.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(Chave As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Try


            ' Search methods reload the vendor list first so CriaLista can fill NomeVendedor.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim Sql As String = "Select * from NotaFiscalSaida where ChaveAcesso=@Chave"
            Sql = AcertaSql(Sql, TipoBase)
            ' The key is bound as a parameter, and the timeout is 120 seconds.
            Dim Linhas = _conn.Query(Sql, New With {.chave = Chave}, transaction:=_trans, buffered:=True, commandTimeout:=120)

            L = CriaLista(Linhas)

        Catch ex As Exception
            ' Errors are shown, logged and turned into Nothing, as in the other list searches.
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Busca_Dados_Nota" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando Dados da Nota:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function

    ''' <summary>
    ''' All notes of one client, selected by codcliente in the order the database returns them. A
    ''' vendor reload comes before CriaLista.
    ''' </summary>
    Public Function Pesquisa_Cliente(Codigo_Cliente As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Try


            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim Sql As String = "Select * from NotaFiscalSaida where codcliente=@CodigoCliente"
            Sql = AcertaSql(Sql, TipoBase)
            Dim Linhas = _conn.Query(Sql, New With {.CodigoCliente = Codigo_Cliente}, transaction:=_trans, buffered:=True)

            L = CriaLista(Linhas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Cliente" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function

    ''' <summary>
    ''' Search by the table key Codigo. The result is still a list, as CriaLista builds it.
    ''' </summary>
    Public Function Pesquisa_Codigo(Codigo As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Try


            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim Sql As String = "Select * from NotaFiscalSaida where Codigo=@Codigo"
            Sql = AcertaSql(Sql, TipoBase)
            Dim Linhas = _conn.Query(Sql, New With {.Codigo = Codigo}, transaction:=_trans, buffered:=True)

            L = CriaLista(Linhas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Codigo" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function

    ''' <summary>
    ''' Both limits are inclusive, and rows are ordered by codnota. Unlike the other searches, an
    ''' error is stored in Erro and rethrown instead of shown, and a mapping failure comes back as
    ''' Nothing from CriaLista.
    ''' </summary>
    Public Function Pesquisa_Periodo_Numero_NFe(NFe_Inicio As Integer, NFe_Final As Integer) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim Sql As String = "Select * from NotaFiscalSaida where codnota between @NFeInicio and @NFeFinal order by codnota"
            Sql = AcertaSql(Sql, TipoBase)
            Dim Linhas = _conn.Query(Sql, New With {.NFeInicio = NFe_Inicio, .NFeFinal = NFe_Final}, transaction:=_trans, buffered:=True)

            Return CriaLista(Linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    Public Function Pesquisa_Periodo_Emissao(DataI As Date, DataF As Date) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Try


            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' Between includes both end dates.
            Dim Sql As String = "Select * from NotaFiscalSaida WHERE (emissao Between @DataI And @DataF)"
            Sql = AcertaSql(Sql, TipoBase)
            ' Both dates are sent as yyyy-MM-dd text.
            Dim Linhas = _conn.Query(Sql, New With {.datai = Format(DataI, "yyyy-MM-dd"), .dataf = Format(DataF, "yyyy-MM-dd")}, transaction:=_trans, buffered:=True)

            L = CriaLista(Linhas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Codigo" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function


    ''' <summary>
    ''' Lists only notes that have at least one ArquivoXML row. The INNER JOIN returns a note once
    ''' per stored file.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "") As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Try

            ' List_Vendedor is not reloaded here, so vendor names come from the last load or stay
            ' empty.
            Dim Sql = "SELECT NotaFiscalSaida.* FROM ArquivoXML INNER JOIN NotaFiscalSaida ON ArquivoXML.NF = NotaFiscalSaida.codnota"
            Dim Where = " Where NotaFiscalSaida.codnota like @NumeroNota "
            Dim p1 As New Dapper.DynamicParameters
            ' Prefix match: "12" finds 12, 120 and 1234, and an empty number finds every note.
            p1.Add("NumeroNota", NumeroNota & "%")

            ' The client name is a prefix match, like NumeroNota. A CLiente of Nothing throws at
            ' Length, and the Catch returns Nothing.
            If CLiente.Length > 0 Then
                Where = Where & " And "
                Where = Where & " (NotaFiscalSaida.NomeCliente like @Cliente)"
                p1.Add("Cliente", CLiente & "%")
            End If

            ' With only a valid start date, the search is for that single day.
            If IsDate(DataI) Then
                If IsDate(dataF) Then
                    Where = Where & " And  "
                    Where = Where & " (NotaFiscalSaida.emissao between @DataI And @DataF)"
                    p1.Add("DataI", Format(CDate(DataI), "yyyy-MM-dd"))
                    p1.Add("DataF", Format(CDate(dataF), "yyyy-MM-dd"))
                Else
                    Where = Where & " And  "
                    Where = Where & " (NotaFiscalSaida.emissao = @DataI)"
                    p1.Add("DataI", Format(CDate(DataI), "yyyy-MM-dd"))
                End If

            End If

            ' Sorted by codnota, so several XML files of one note appear next to each other.
            Sql = Sql & Where & " order by NotaFiscalSaida.codnota "

            Sql = AcertaSql(Sql, TipoBase)

            Dim Linhas = _conn.Query(Sql, p1, transaction:=_trans, buffered:=True)

            L = CriaLista(Linhas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Para_Recuperar_XML" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota Geral:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function

    ''' <summary>
    ''' Builds a note search from optional filters. All filters combine with AND, and results are
    ''' ordered by codnota descending.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "", Optional SoNF As Boolean = False, Optional Chave As String = "", Optional SoNaoCancelada As Boolean = False, Optional FalhaComunicacao As Boolean = False, Optional Rejeitadas As Boolean = False, Optional SomenteAutorizadas As Boolean = False, Optional SomenteInutilizadas As Boolean = False, Optional SomenteCanceladas As Boolean = False) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)


        Dim Where As String = ""
        Dim parametrod As New Dapper.DynamicParameters
        ' Only NumeroNota gets this guard against Nothing. CLiente and Chave are read with Length,
        ' so passing Nothing for either fails into the Catch and returns Nothing.
        NumeroNota = If(NumeroNota, "")
        ' A numeric NumeroNota is matched exactly. Otherwise "codnota like '%'" is an always-true
        ' start, so each filter below can simply begin with " And ". Rows with a NULL codnota are
        ' left out either way.
        If IsNumeric(NumeroNota) Then
            ' For example, "123" filters codnota exactly, while "12a" or "" adds no number filter
            ' at all.
            Where = "Where codnota=@CodNota "
            parametrod.Add("CodNota", NumeroNota)
        Else
            Where = "Where codnota like '%' "
        End If

        Try


            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' The nolock hint reads without waiting for locks, so rows still uncommitted in other
            ' sessions can appear.
            Dim Sql As String = "Select * from NotaFiscalSaida (nolock)"

            If CLiente.Length > 0 Then
                Where = Where & " And "
                Where = Where & " (NomeCliente like @Cliente)"
                parametrod.Add("Cliente", CLiente & "%")
            End If

            If Chave.Length > 0 Then
                Where = Where & " And "
                Where = Where & " (ChaveAcesso like @Chave)"
                parametrod.Add("Chave", Chave & "%")
            End If

            ' 'AUTORIZ%' matches statuses that begin with that text, while '%INUTILIZ%' below
            ' matches it anywhere in the status.
            If SomenteAutorizadas Then
                Where = Where & " And "
                Where = Where & " (Status like 'AUTORIZ%')"
            End If

            If SomenteInutilizadas Then
                Where = Where & " And "
                Where = Where & " (Status like '%INUTILIZ%')"
            End If

            ' SomenteCanceladas takes precedence; SoNaoCancelada is used only when it is off.
            ' 'CANCELADA' must match the text written by Cancela_Nota.
            If SomenteCanceladas Then
                Where = Where & " And "
                Where = Where & " (Status='CANCELADA')"
            ElseIf SoNaoCancelada Then
                Where = Where & " And "
                Where = Where & " (Status <> 'CANCELADA')"
            End If

            ' With both flags set, the two status groups are joined by OR inside one pair of
            ' parentheses, so the result stays a single AND condition.
            If FalhaComunicacao And Rejeitadas Then
                Where = Where & " And ("
                Where = Where & " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
                Where = Where & " Or "
                Where = Where & " (Status like 'Rejeitada%'))"
            ElseIf FalhaComunicacao Then
                Where = Where & " And "
                Where = Where & " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
            ElseIf Rejeitadas Then
                Where = Where & " and "
                Where = Where & " (Status like 'Rejeitada%')"
            End If

            ' The period applies only when both dates are valid. A single date is ignored here.
            If IsDate(DataI) And IsDate(dataF) Then
                Where = Where & " And  "
                Where = Where & " (emissao Between @DataI And @DataF)"
                parametrod.Add("DataI", Format(CDate(DataI), "yyyy-MM-dd"))
                parametrod.Add("DataF", Format(CDate(dataF), "yyyy-MM-dd"))
            End If

            ' 'Nfe' is the literal that Grava_Nota writes into TipoNota.
            If SoNF Then
                Where = Where & " And "
                Where = Where & " (tiponota='Nfe')"
            End If

            Sql = Sql & Where & " order by codnota desc"

            Sql = AcertaSql(Sql, TipoBase)

            ' All values collected in parametrod are bound at once, and the timeout is 120
            ' seconds.
            Dim Linhas = _conn.Query(Sql, parametrod, transaction:=_trans, buffered:=True, commandTimeout:=120)

            L = CriaLista(Linhas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Nota_Geral" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota Geral:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function


    ''' <summary>
    ''' True when any note has an issue date strictly after dataEmissao. A query error shows a
    ''' message and returns False.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(dataEmissao As Date) As Boolean Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Dim resp As Boolean

        Try

            ' The date is passed as a Date value, not as formatted text as elsewhere.
            Dim Sql As String = "Select * from NotaFiscalSaida where emissao>@DataEmissao"
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Sql = AcertaSql(Sql, TipoBase)
            Dim L = _conn.Query(Sql, New With {.DataEmissao = dataEmissao}, transaction:=_trans, buffered:=True)

            ' The full note list is built only to test whether it has any rows. A vendor reload
            ' also runs first.
            Dim lista = CriaLista(L)

            ' CriaLista returns Nothing on a mapping failure, and the Nothing check turns that
            ' into False.
            resp = (lista IsNot Nothing AndAlso lista.Count > 0)
        Catch ex As Exception
            MsgBox(ex.ToString)
            resp = False
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Codigo" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Emissao:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return resp
    End Function
    ''' <summary>
    ''' Stores the counter in the first numeronota row, or creates that row with the other counters
    ''' at '0'. The update has no WHERE and sets every row. It always returns True, and errors reach
    ''' the caller.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(Numero As String, Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Dim Sql As String = "Select * from numeronota"
        Dim achei As Boolean
        Dim lista

        Sql = AcertaSql(Sql, TipoBase)
        ' All rows are loaded only to learn whether any row exists.
        lista = _conn.Query(Sql, Nothing, transaction:=_trans, buffered:=True).ToList

        If lista.Count > 0 Then
            achei = True
        Else
            achei = False
        End If

        Dim par As String = ""
        If achei Then
            If Not Contigencia Then
                par = "Update numeronota set numeronfe=@Numero"
            Else
                par = "Update numeronota set NumeroNFEScan=@Numero"
            End If
        Else
            If Not Contigencia Then
                par = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(@Numero,'0','0','0')"
            Else
                par = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',@Numero)"
            End If

        End If

        par = AcertaSql(par, TipoBase)
        ' Numero is stored as given. After "41" is saved, the next GeraNumeroNota call reads 41
        ' and returns 42.
        _conn.Execute(par, New With {.numero = Numero}, transaction:=_trans)

        Return True

    End Function


    ''' <summary>
    ''' Status 'CANCELADA' is the exact text the search filters compare. DataCancelamento is today's
    ''' date on this machine.
    ''' </summary>
    Public Function Cancela_Nota(Codigo As Long, LcMotivo As String, LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota

        Dim Sql As String

        ' valorproduto and valornota are set to 0. MotivoCancelamento and ProtocoloCancelamento
        ' are the columns CriaLista reads back.
        Sql = "UPDATE NotaFiscalSaida set status='CANCELADA', valorproduto=0, valornota=0,MotivoCancelamento=@Motivo,ProtocoloCancelamento=@Protocolo,DataCancelamento=@DataCancelamento where codigo=@Codigo"
        Sql = AcertaSql(Sql, TipoBase)

        ' The cancellation date is sent as yyyy-MM-dd text.
        Dim Linhas = _conn.Execute(Sql, New With {.Motivo = LcMotivo, .Protocolo = LcPRotocolo, .DataCancelamento = Format(Date.Now, "yyyy-MM-dd"), .Codigo = Codigo}, transaction:=_trans)

        Return Linhas > 0

    End Function

    ''' <summary>
    ''' List_Vendedor is not reloaded, so vendor names come from the last load.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(NumeroNota As String, Serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Try


            ' Number, series and model must all match exactly. Unlike Pesquisa_NumeroNF, no
            ' tiponota filter is applied.
            Dim Sql As String = "Select * from NotaFiscalSaida where codnota=@NumeroNota and serie=@Serie and Modelo=@Modelo"
            Sql = AcertaSql(Sql, TipoBase)
            Dim Linhas = _conn.Query(Sql, New With {.NumeroNota = NumeroNota, .Serie = Serie, .Modelo = Modelo}, transaction:=_trans, buffered:=True)

            L = CriaLista(Linhas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function

    ''' <summary>
    ''' With Codigo 0, inserts a history row and returns its new Codigo, or 0 if that fails.
    ''' Otherwise it updates that row and returns Codigo. Because the zero-row exception is caught
    ''' below after NovoCodigo was set, an update of a missing row still returns Codigo. Data stores
    ''' only the current date.
    ''' </summary>
    Public Function GravaHistorico(Codigo As Long, Nota As String, Chave As String, Status As String, confirmado As Boolean, cliente As String) As Long Implements INotaFiscal.GravaHistorico

        Dim Sql As String
        Dim NovoCodigo As Integer = 0

        Try


            If Codigo = 0 Then
                ' OUTPUT INSERTED.Codigo returns the new key as the statement's single value,
                ' which ExecuteScalar reads below.
                Sql = "insert into HistoricoNFE (data,nf,chave,Retorno,Libera,maquina,cliente) OUTPUT INSERTED.Codigo values(@Data,@Nf,@Chave,@Status,@Confirmado,@Maquina,@Cliente)"
            Else
                Sql = "Update HistoricoNFE set Retorno=@Status,Maquina=@Maquina,cliente=@Cliente,Libera=@Confirmado where codigo=@Codigo"
            End If

            Sql = AcertaSql(Sql, TipoBase)

            ' Reopens a connection through AcessoDadosST when _conn is missing or closed.
            If _conn Is Nothing OrElse _conn.State = ConnectionState.Closed Then
                _acesso = AcessoDadosST.GetClasseConexao(False)
                _acesso.AbreConexao(False, True)
                _conn = _acesso.ConexaoBase
            End If

            ' One object serves both texts, and the insert simply leaves Codigo out. Data holds
            ' today's date as yyyy-MM-dd text.
            Dim p = New With {.Data = Format(Date.Now, "yyyy-MM-dd"), .Nf = Nota, .Chave = Chave, .Status = Status, .Confirmado = confirmado, .Maquina = GlMaquina, .Cliente = cliente, .Codigo = Codigo}

            If Codigo = 0 Then
                Dim emExecucao = _conn.ExecuteScalar(Sql, p, transaction:=_trans)
                ' A non-numeric or empty result leaves NovoCodigo at 0.
                If emExecucao IsNot Nothing AndAlso IsNumeric(emExecucao) Then
                    NovoCodigo = CInt(emExecucao)
                End If
            Else
                Dim linhas As Integer = _conn.Execute(Sql, p, transaction:=_trans)
                NovoCodigo = Codigo
                If linhas = 0 Then
                    Throw New Exception("Nenhum registro atualizado.")
                End If
            End If

        Catch ex As Exception

        End Try

        Return NovoCodigo
    End Function

    ''' <summary>
    ''' Fields are converted directly, so a NULL codigo, chave, data or Libera throws. The whole
    ''' list is then Nothing.
    ''' </summary>
    Private Function CriaListaHistorico(linhas As IEnumerable(Of Object)) As List(Of HistoricoNota)
        Dim notaHistorico As New List(Of HistoricoNota)

        Try
            For Each lin As IDictionary(Of String, Object) In linhas

                Dim itemHistorico As New HistoricoNota

                ' The codigo, chave, data and Libera columns are converted strictly, while nf,
                ' Cliente and Retorno below go through ToString.
                itemHistorico.Codigo = CLng(lin("codigo"))
                itemHistorico.ChaveAcesso = CStr(lin("chave"))
                itemHistorico.Data = CDate(lin("data"))
                itemHistorico.Libera = CBool(lin("Libera"))
                itemHistorico.nf = lin("nf").ToString
                itemHistorico.Cliente = lin("Cliente").ToString
                itemHistorico.Retorno = lin("Retorno").ToString

                notaHistorico.Add(itemHistorico)
            Next
        Catch ex As Exception
            notaHistorico = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.CriaListaDados" & vbCr
            If PartesLinha.Length > 1 Then Controle.LinhaErro = CInt(Val(PartesLinha(1)))
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de dados Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return notaHistorico
    End Function

    ''' <summary>
    ''' Optional filters join with "and" only after the first one. The client matches anywhere in
    ''' the name. The period applies only when both dates are valid. A query error is swallowed and
    ''' returns an empty list.
    ''' </summary>
    Public Function PesquisaHistorico(Nf As String, Chave As String, dataI As String, DataF As String, cliente As String) As List(Of HistoricoNota) Implements INotaFiscal.PesquisaHistorico
        Dim L As List(Of HistoricoNota) = New List(Of HistoricoNota)
        Dim Where As String = ""
        Dim p As New Dapper.DynamicParameters

        Try
            Dim Sql As String = "Select * from HistoricoNFE "

            ' Nf and Chave match exactly. A parameter of Nothing fails at Length, and the empty
            ' Catch returns the empty list.
            If Nf.Length > 0 Then
                If Where.Length > 0 Then Where = Where & " and "
                Where = Where & " nf=@Nf"
                p.Add("Nf", Nf)
            End If

            If Chave.Length > 0 Then
                If Where.Length > 0 Then Where = Where & " and "
                Where = Where & " Chave=@Chave"
                p.Add("Chave", Chave)
            End If

            If cliente.Length > 0 Then
                If Where.Length > 0 Then Where = Where & " and "
                Where = Where & " cliente like @ClienteLike"
                ' The value is wrapped in % on both sides, so "ABC" matches any client name that
                ' contains it.
                p.Add("ClienteLike", "%" & cliente & "%")
            End If

            If IsDate(dataI) And IsDate(DataF) Then
                If Where.Length > 0 Then Where = Where & " and "
                Where = Where & "((HistoricoNFE.data) Between @DataI And @DataF)"
                p.Add("DataI", Format(CDate(dataI), "yyyy-MM-dd"))
                p.Add("DataF", Format(CDate(DataF), "yyyy-MM-dd"))
            End If

            If Where.Length > 0 Then
                Sql = Sql & " Where " & Where
            End If
            ' Results are sorted by codigo, ascending.
            Sql = Sql & " Order by codigo"
            Sql = AcertaSql(Sql, TipoBase)
            Dim Linhas = _conn.Query(Sql, p, transaction:=_trans, buffered:=True)
            ' CriaListaHistorico returns Nothing when a row fails to convert, and that Nothing is
            ' returned as it is.
            L = CriaListaHistorico(Linhas)

        Catch ex As Exception

        End Try
        Return L
    End Function

    ''' <summary>
    ''' Returns the number of the most recently inserted note (highest codigo) for this modelo and
    ''' series, not the highest number. The first FomaEmissao character picks normal or contingency
    ''' notes. A non-numeric or missing value gives 0.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Dim resp As Integer = 0

        Try

            ' Refreshes the shared vendor list. A failure there also ends in the Catch, which
            ' returns 0.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim Sql As String = "SELECT TOP 1 NotaFiscalSaida.codnota FROM NotaFiscalSaida"
            Sql = Sql & " where modelo =@Modelo and Serie=@Serie"

            If Not Contigencia Then
                ' Compares the first character of FomaEmissao with 1, so "1 - Normal" gives "1".
                ' Contingency uses 9 for modelo "65" and 6 for any other modelo.
                Sql = Sql & " and SUBSTRING (FomaEmissao,1,1)= 1"
            Else
                If modelo = "65" Then
                    Sql = Sql & " and SUBSTRING (FomaEmissao,1,1)= 9"
                Else
                    Sql = Sql & " and SUBSTRING (FomaEmissao,1,1)= 6"
                End If
            End If
            Sql = Sql & " order by codigo desc"

            Sql = AcertaSql(Sql, TipoBase)
            ' QueryFirstOrDefault(Of String) returns Nothing when no note matches, which leaves
            ' resp at 0.
            Dim dic = _conn.QueryFirstOrDefault(Of String)(Sql, New With {.modelo = modelo, .serie = Serie}, transaction:=_trans)

            ' The text is converted to Integer on assignment, so "000123" gives 123. Text that is
            ' not a number throws, and the Catch returns 0.
            If dic IsNot Nothing Then resp = dic

        Catch ex As Exception
            MsgBox(ex.ToString)
            resp = 0
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.ObtemUltimoNumeroNfeLancado" & vbCr
            Controle.ProcessaErro()
        End Try
        Return resp
    End Function
    ''' <summary>
    ''' Returns the last number used, not the next one; GeraNumeroNota adds 1. No row or an empty
    ''' value gives "0".
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(Contigencia As Boolean) As String Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Dim resp As String = ""

        Dim Sql As String = "Select * from numeronota"
        Sql = AcertaSql(Sql, TipoBase)
        ' Same first-row read as GeraNumeroNota, but without a Try, so a query error reaches the
        ' caller.
        Dim dic As IDictionary(Of String, Object) = _conn.QueryFirstOrDefault(Of Object)(Sql, Nothing, transaction:=_trans)

        If dic IsNot Nothing Then
            If Not Contigencia Then
                resp = dic("NumeroNFE").ToString
            Else
                resp = dic("NumeroNFEScan").ToString
            End If

        Else
            resp = "0"
        End If

        If resp.Length = 0 Then resp = "0"
        Return resp
    End Function

    ''' <summary>
    ''' Stores the access key on one note, found by codigo, and returns True when that row exists.
    ''' </summary>
    Public Function GravaChaveAcesso(Codigo As Long, chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Dim Sql As String

        Sql = "UPDATE NotaFiscalSaida set ChaveAcesso=@Chave where codigo=@Codigo"
        Sql = AcertaSql(Sql, TipoBase)
        Dim Linhas = _conn.Execute(Sql, New With {.chave = chave, .codigo = Codigo}, transaction:=_trans)

        Return Linhas > 0

    End Function

    ''' <summary>
    ''' Codigo above zero selects one note. With Codigo 0, the note is found by ChaveAcesso, and
    ''' every row with that key is updated. The connection is opened here if it is closed.
    ''' </summary>
    Public Function GravaStatus(Codigo As Long, Status As String, chave As String) As Boolean Implements INotaFiscal.GravaStatus

        Dim Sql As String

        Sql = "UPDATE NotaFiscalSaida set status=@Status"
        If Codigo > 0 Then
            Sql += " where Codigo = @Codigo"
        Else
            Sql += " where ChaveAcesso = @Chave"
        End If

        Sql = AcertaSql(Sql, TipoBase)

        ' A Nothing _conn skips this check and fails at Execute instead.
        If _conn IsNot Nothing AndAlso _conn.State <> ConnectionState.Open Then
            _conn.Open()
        End If
        ' Both codigo and chave are always sent, and only the one named in the WHERE is used.
        Dim linhas = _conn.Execute(Sql, New With {.status = Status, .codigo = Codigo, .chave = chave}, transaction:=_trans)
        Return linhas > 0

    End Function

    ''' <summary>
    ''' Sets transmitida to 1, which CriaLista reads back as True. Returns True when the note
    ''' exists.
    ''' </summary>
    Public Function GravaTransmitida(Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida

        Dim Sql As String

        Sql = "UPDATE NotaFiscalSaida set transmitida=1 where codigo=@Codigo"
        Sql = AcertaSql(Sql, TipoBase)
        Dim Linhas = _conn.Execute(Sql, New With {.Codigo = Codigo}, transaction:=_trans)
        Return Linhas > 0

    End Function


    ''' <summary>
    ''' Filters by number, tiponota 'Nfe', purpose and model. The number is sent as text, as in
    ''' NumeroNF_Ja_Utilizado.
    ''' </summary>
    Public Function Pesquisa_NumeroNF(NumeroNota As Long, finalidade As String, serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim Sql As String = "Select * from NotaFiscalSaida where codnota=@NumeroNota and tiponota='Nfe' and finalidadeEmissao=@Finalidade and Modelo=@Modelo"
            Sql = AcertaSql(Sql, TipoBase)
            Dim Linhas = _conn.Query(Sql, New With {.NumeroNota = NumeroNota.ToString, .Finalidade = finalidade, .Modelo = Modelo}, transaction:=_trans, buffered:=True)

            L = CriaLista(Linhas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Codigo" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function

    ''' <summary>
    ''' Same selection rule as GravaStatus: by Codigo when above zero, otherwise by ChaveAcesso.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(Codigo As Long, Protocolo As String, Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao

        Dim Sql As String

        Sql = "UPDATE NotaFiscalSaida set ProtocoloNfe=@Protocolo"
        If Codigo > 0 Then
            Sql += " where Codigo = @Codigo"
        Else
            Sql += " where ChaveAcesso = @Chave"
        End If

        Sql = AcertaSql(Sql, TipoBase)

        ' As in GravaStatus, both keys are always sent and the WHERE uses one of them.
        Dim linhas = _conn.Execute(Sql, New With {.protocolo = Protocolo, .codigo = Codigo, .chave = Chave}, transaction:=_trans)
        Return linhas > 0

    End Function


    ''' <summary>
    ''' Same selection rule as GravaStatus: by Codigo when above zero, otherwise by ChaveAcesso.
    ''' </summary>
    Public Function GravaNumeroEvento(Codigo As Long, NumeroEvento As Integer, chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Dim Sql As String

        Sql = "UPDATE NotaFiscalSaida set NumeroEvento=@NumeroEvento"
        If Codigo > 0 Then
            Sql += " where Codigo = @Codigo"
        Else
            Sql += " where ChaveAcesso = @Chave"
        End If

        Sql = AcertaSql(Sql, TipoBase)
        ' NumeroEvento is the value CriaLista reads back into NotaFiscal.NumeroEvento.
        Dim Linhas = _conn.Execute(Sql, New With {.numeroevento = NumeroEvento, .codigo = Codigo, .chave = chave}, transaction:=_trans)
        Return Linhas > 0

    End Function

    ''' <summary>
    ''' Counts every NotaFiscalSaida row, cancelled notes included.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Dim resp As Integer

        Dim Sql As String = "SELECT Count(NotaFiscalSaida.codigo) AS ContarDecodigo FROM NotaFiscalSaida;"
        Sql = AcertaSql(Sql, TipoBase)
        ' ExecuteScalar(Of Integer) converts the single count value. Errors are not caught here.
        resp = _conn.ExecuteScalar(Of Integer)(Sql, Nothing, transaction:=_trans)

        Return resp
    End Function

    ''' <summary>
    ''' Writes one file for each ArquivoXml row of the note. Errors are swallowed, so the export
    ''' stops silently at the first file that fails.
    ''' </summary>
    Public Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Dim sql As String
        Dim Arquivos
        Try


            ' Selects every stored file of the note, in ascending codigo order.
            sql = "Select * from ArquivoXml where nf=@Nf order by codigo"

            sql = AcertaSql(sql, TipoBase)
            Arquivos = _conn.Query(sql, New With {.nf = NumeroNFE}, transaction:=_trans, buffered:=True)
            For Each lin As IDictionary(Of String, Object) In Arquivos
                ' Only tipo is passed, so Evento keeps its empty default and a tipo 2 file name
                ' has no event text.
                GeraArquivo(NumeroNFE, Pasta, lin("tipo").ToString, AgrupaMes)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Exports one stored XML of the note to Pasta. The file name depends on tipo: 0 gives
    ''' "&lt;number&gt; - &lt;client&gt;.XML", 1 adds "CANCELAMENTO", and 2 adds "CARTA CORRECAO"
    ''' plus Evento. Several rows of the same tipo all write the same file name.
    ''' </summary>
    Public Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, AgrupaMes As Boolean, Optional Evento As String = "")
        Dim sqlNota As String
        Dim xml As Byte()

        sqlNota = "Select * from NotaFiscalSaida where codnota=@NumeroNFE"
        sqlNota = AcertaSql(sqlNota, TipoBase)
        ' Takes the first note with that number and uses it only for its issue date and client
        ' name. When no note is found, the file name steps are skipped and Pasta is used as given.
        Dim notas As IDictionary(Of String, Object) = _conn.QueryFirstOrDefault(Of Object)(sqlNota, New With {.numeronfe = NumeroNFE}, transaction:=_trans)

        Dim sql As String = "Select Top 1 Arquivo From ArquivoXml where nf=@Nf and tipo=@Tipo"
        sql = AcertaSql(sql, TipoBase)

        Using con As IDbConnection = _acesso.ConexaoBase
            ' ExecuteScalar(Of Byte()) returns the Arquivo column of the first match, or Nothing
            ' when there is none. It runs without _trans.
            xml = con.ExecuteScalar(Of Byte())(sql, New With {.nf = NumeroNFE, .tipo = tipo})
        End Using

        If notas IsNot Nothing Then
            'Recuperar os dados da tabela de dados
            Dim tratamento As String = Microsoft.VisualBasic.Right(Pasta, 1)

            If tratamento <> "\" Then Pasta = Pasta & "\"
            ' With AgrupaMes, files go into a six-digit year-month subfolder named from the issue
            ' date, created when missing.
            If AgrupaMes Then
                'Agrupar por mes.
                Pasta = Pasta & Format(CDate(notas("Emissao").ToString), "yyyyMM")
                If Not Directory.Exists(Pasta) Then
                    ' if it doesn't exist, create
                    Directory.CreateDirectory(Pasta)
                End If
                Pasta = Pasta & "\"
            End If

            ' tipo is a String here, and VB compares it with 0 as a number, so "0", "1" and "2"
            ' select the three file names.
            If tipo = 0 Then
                ' #, %, / and \ are removed from the client name so it cannot add folders or
                ' characters that break the path.
                Pasta = Pasta & NumeroNFE & " - " & notas("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
            ElseIf tipo = 1 Then
                Pasta = Pasta & NumeroNFE & " - CANCELAMENTO -" & notas("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
            ElseIf tipo = 2 Then
                Pasta = Pasta & NumeroNFE & " - CARTA CORRECAO " & Evento & " -" & notas("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
            End If

        End If


        ' WriteAllBytes creates or overwrites the file, so exporting again replaces an earlier
        ' copy.
        File.WriteAllBytes(Pasta, xml)

    End Sub

    Public Function Pesquisa_Varios_Codigo(Codigos As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Dim L As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Try


            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim listaCodigos As New List(Of Long)
            ' Splits on commas and keeps only the numeric pieces, so "12, 15,x,,20" gives 12, 15
            ' and 20.
            For Each Item In Codigos.Split(",")
                Dim Codigo As String = Item.Trim
                If Codigo.Length > 0 AndAlso IsNumeric(Codigo) Then
                    listaCodigos.Add(CLng(Codigo))
                End If
            Next

            ' Dapper expands the list parameter after "in" into one parameter per value, and an
            ' empty list matches no rows.
            Dim Sql As String = "Select * from NotaFiscalSaida where Codigo in @Codigos"
            Sql = AcertaSql(Sql, TipoBase)
            Dim Linhas = _conn.Query(Sql, New With {.Codigos = listaCodigos}, transaction:=_trans, buffered:=True)

            L = CriaLista(Linhas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            L = Nothing
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Codigo" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

        Return L
    End Function
    ''' <summary>
    ''' Deletes the items of a note by its Codigo. A non-numeric or zero value deletes nothing.
    ''' Returns True only when rows were removed.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Dim resp As Boolean = False
        ' A non-numeric text becomes 0, which skips the delete. CInt also fails for values outside
        ' the Integer range, and that error reaches the caller.
        If Not IsNumeric(CodigoNfe) Then CodigoNfe = 0
        If CInt(CodigoNfe) > 0 Then
            Dim Sql As String
            Sql = "Delete from dadosNfSaida where codnota=@CodigoNfe"
            Sql = AcertaSql(Sql, TipoBase)
            resp = _conn.Execute(Sql, New With {.CodigoNfe = CInt(CodigoNfe)}, transaction:=_trans) <> 0
        End If

        Return resp
    End Function

    ''' <summary>
    ''' Stores the schema folder in both columns of configuracaotransmissao, updating every row or
    ''' inserting the first. It returns True whenever no exception occurs, even if no row changed.
    ''' </summary>
    Public Function Salva_Local_Schema(Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Dim resp As Boolean = False

        Try


            Dim Sql As String = "Select enderecoschema from configuracaotransmissao"

            Sql = AcertaSql(Sql, TipoBase)
            Dim lista = _conn.Query(Sql, Nothing, transaction:=_trans, buffered:=True)

            Dim achei As Boolean

            If lista.ToList.Count > 0 Then
                achei = True
            Else
                achei = False
            End If

            Dim par As String = ""
            If achei Then
                ' Both columns receive the same folder.
                par = "Update configuracaotransmissao set enderecoschema=@Local,localarquivoschema=@Local"
            Else
                par = "insert into configuracaotransmissao(enderecoschema,localarquivoschema)Values(@Local,@Local)"
            End If

            par = AcertaSql(par, TipoBase)
            ' The result of the row count is then overwritten with True.
            resp = _conn.Execute(par, New With {.local = Local}, transaction:=_trans) <> 0

            resp = True
        Catch ex As Exception
            resp = False

        End Try
        Return resp
    End Function
    ''' <summary>
    ''' Reads enderecoschema from the first row. A missing row or any error gives an empty string.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Dim resp As String = ""

        Try


            Dim Sql As String = "Select enderecoschema from configuracaotransmissao"

            Sql = AcertaSql(Sql, TipoBase)
            ' QueryFirstOrDefault(Of String) returns the first row's value, or Nothing when there
            ' are no rows.
            Dim dic = _conn.QueryFirstOrDefault(Of String)(Sql, Nothing, transaction:=_trans)
            If dic IsNot Nothing Then
                resp = dic
            End If
        Catch ex As Exception

        End Try

        Return resp
    End Function

    ''' <summary>
    ''' Checks number, series and model among 'Nfe' notes. After logging, the error is rethrown, so
    ''' the caller must handle it.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(NumeroNota As Long, Serie As String, Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Dim resp As Boolean = False

        Try

            Dim Sql As String = "Select codnota from NotaFiscalSaida where codnota=@NumeroNota and tiponota='Nfe' and Serie=@Serie and Modelo=@Modelo"
            Sql = AcertaSql(Sql, TipoBase)
            ' The number is sent as text, in the same form Grava_Nota writes codnota from
            ' NumeroNota.
            Dim Linhas = _conn.Query(Sql, New With {.NumeroNota = NumeroNota.ToString, .Serie = Serie, .Modelo = Modelo}, transaction:=_trans, buffered:=True)

            ' True as soon as one matching row exists.
            resp = Linhas.ToList.Count > 0

        Catch ex As Exception
            Dim Controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesLinha() As String = Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NotaFenravanDapper.Pesquisa_Codigo" & vbCr
            Controle.ProcessaErro()

            ' After logging, the original exception is rethrown unchanged.
            Throw
        End Try

        Return resp
    End Function

    ''' <summary>
    ''' Writes in this class run in _trans and are not committed by the methods themselves, except the
    ''' transaction that RegistraProtocolo_Status_Recibo opens; the caller commits through here.
    ''' </summary>
    Private Sub INotaFiscal_commit() Implements INotaFiscal.commit

        ' Delegates to the inherited Commit.
        Commit()

    End Sub

    Private Sub INotaFiscal_rollback() Implements INotaFiscal.rollback
        ' Delegates to the inherited Rollback. Writes made through _trans are undone only through
        ' this path or the caller's own rollback.
        Rollback()
    End Sub

    ''' <summary>
    ''' Adds the BaseIbsCbs money column to dadosNfSaida when it is missing. Grava_Dados_Nota and
    ''' Busca_Dados_Nota use this column, so this must run first on an older database.
    ''' </summary>
    Public Sub CriarCampos(clAcesso As AcessoDadosST) Implements INotaFiscal.CriarCampos
        ' Maps each column name to its SQL type; here it holds only BaseIbsCbs as money.
        Dim campos As New Dictionary(Of String, String) From {
            {"BaseIbsCbs", "money"}
        }
        ' VerificaOuCriaMultiplosCampos receives the target table dadosNfSaida and the column map.
        VerificadorCampos.VerificaOuCriaMultiplosCampos(clAcesso, "dadosNfSaida", campos)
    End Sub

End Class
