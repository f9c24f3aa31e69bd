' Reads and writes outgoing fiscal notes, their items, correction letters and a history table in
' SQL Server through Dapper, running every statement on the connection and transaction given to
' the constructor. Searches reload List_Vendedor, then CriaLista maps Dapper's dynamic rows into
' NotaFiscal objects and fills salesperson names from that list. Grava_Nota saves the header
' before calling Grava_Dados_Nota, since new items need the key the header insert produces. Other
' members keep single-row numbering and schema tables, export stored XML to disk and keep a
' protocol counter file beside the executable. Most methods copy a failure's message into Erro and
' rethrow it; CriaLista shows it and returns Nothing.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports CytanexControleErros
Imports AcessoDados
Imports Dapper
Imports BeltaRex.Percistencia

''' <summary>
''' Implements INotaFiscal on top of AdoBase. Callers that hold it as INotaFiscal also reach commit
''' and rollback, which are Private here and so reachable only through the interface.
''' </summary>
Public Class NotaAutoPecasDapper
    Inherits AdoBase
    Implements INotaFiscal
    ''' <summary>
    ''' Built once in the constructor from the NomeProjeto and SistemaImplementado values read at
    ''' that moment, so setting NomeProjeto afterwards does not change what this object received.
    ''' </summary>
    Dim Dao_CLiente As DAOCliente
    Dim Dao_Vendedor As DAOVendedor
    ''' <summary>
    ''' Salesperson cache read only by CriaLista to turn Nota.Vendedor codes into names. It starts
    ''' empty, and every method that calls CriaLista first replaces it with
    ''' Dao_Vendedor.PesquisaVendedor_Todos. A new caller of CriaLista must do the same, or
    ''' NomeVendedor stays empty.
    ''' </summary>
    Dim List_Vendedor As List(Of Vendedor)

    ''' <summary>
    ''' The connection and transaction go to AdoBase and are also kept in the read-only fields
    ''' below, which every Dapper call here passes explicitly. SqlClient rejects a command issued
    ''' without the transaction on a connection that holds a pending local transaction.
    ''' </summary>
    Public Sub New(ByVal conn As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        MyBase.New(conn, trans)
        Me.conn = conn
        Me.trans = trans
        Me.Dao_CLiente = New DAOCliente(NomeProjeto, SistemaImplementado)
        Me.Dao_Vendedor = New DAOVendedor
        Me.List_Vendedor = New List(Of Vendedor)
    End Sub
    Private ReadOnly conn As SqlClient.SqlConnection
    Private ReadOnly trans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Holds the message of the most recent exception a method here caught. Nothing in this class
    ''' clears it, so after a later success it can still show an older failure.
    ''' </summary>
    Private _Erro As String
    Public Property Erro As String Implements INotaFiscal.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    Protected GlNomeProjeto As String
    ''' <summary>
    ''' The setter stores a non-blank value in Gl_NomeProjeto and then copies Gl_NomeProjeto into
    ''' GlNomeProjeto, so a blank or whitespace value is ignored. Example: setting "A" and then ""
    ''' leaves the getter returning "A", as long as nothing else changed Gl_NomeProjeto.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                Gl_NomeProjeto = value
            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
    End Property


    Protected SistemaImplementado As String
    ''' <summary>
    ''' Private, yet still callable through an INotaFiscal reference because it implements that
    ''' interface member; it only forwards to AdoBase.Commit.
    ''' </summary>
    Private Sub commit() Implements INotaFiscal.commit
        MyBase.Commit()
    End Sub

    ''' <summary>
    ''' Same pattern as commit, forwarding to AdoBase.Rollback.
    ''' </summary>
    Private Sub rollback() Implements INotaFiscal.rollback
        MyBase.Rollback()
    End Sub

    ''' <summary>
    ''' Builds a map from column name to SQL type and hands it, together with table dadosNfSaida, to
    ''' VerificadorCampos.VerificaOuCriaMultiplosCampos through the given lAcesso rather than
    ''' through conn and trans. More columns for that table are added as more entries in the same
    ''' dictionary.
    ''' </summary>
    Public Sub CriarCampos(lAcesso As AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim Campos As New Dictionary(Of String, String)
        Campos.Add("BaseIbsCbs", "money")
        'criar campos
        Call VerificadorCampos.VerificaOuCriaMultiplosCampos(lAcesso, "dadosNfSaida", Campos)
    End Sub

    ''' <summary>
    ''' Returns the correction letters stored for a note number, highest id first. Dapper fills
    ''' CartaCorrecao by matching column names to properties, and each result is then copied into a
    ''' fresh object whose Protocolo is set to an empty string instead of a column value. An unknown
    ''' number returns an empty list.
    ''' </summary>
    Public Function BuscaCarta(NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        Dim lista As New List(Of CartaCorrecao)
        Try

            Dim sql As String
            sql = "SELECT * FROM cartacorrecao WHERE notafiscal = @notafiscal ORDER BY id DESC"
            ' buffered:=True reads every row into memory before the loop starts, so the data
            ' reader is already closed while the copies are built.
            Dim consultaCarta As IEnumerable(Of CartaCorrecao) = conn.Query(Of CartaCorrecao)(sql, New With {.notafiscal = NumeroNota}, trans, buffered:=True)
            For Each carta In consultaCarta
                Dim obj As New CartaCorrecao
                obj.Chave = carta.Chave
                obj.Data = carta.Data
                obj.DescAutorizacao = carta.DescAutorizacao
                obj.Hora = carta.Hora
                obj.notaFiscal = carta.notaFiscal
                obj.Ocorrencia = carta.Ocorrencia
                obj.Protocolo = ""
                obj.Sequencia = carta.Sequencia
                lista.Add(obj)
            Next
        Catch ex As Exception
            ' Keeps the message for callers that read Erro, then Throw rethrows the same exception
            ' with its original stack trace. Every catch in this class that sets Erro follows this
            ' pattern.
            Erro = ex.Message
            Throw
        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Overwrites protocolo.txt in the application's startup folder with one line
    ''' "Protocolo=&lt;value&gt;", the format BuscaProtocolo parses. Example: GravaProtocolo("41")
    ''' writes "Protocolo=41", and BuscaProtocolo then returns "42". The result is True after a
    ''' successful write; a failed write throws instead of returning False.
    ''' </summary>
    Public Function GravaProtocolo(Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo
        Dim Retorno As Boolean
        Dim Caminho As String
        Caminho = Application.StartupPath

        ' Adds the separator when it is missing, so the file name is joined to the folder instead
        ' of glued onto its last segment. BuscaProtocolo builds the same path with Path.Combine.
        If Right(Caminho, 1) <> "\" Then
            Caminho = Caminho + "\"
        End If
        Caminho = Caminho + "protocolo.txt"
        Try

            ' append False truncates any earlier content, so after this write the file holds only
            ' the line written here.
            Using arquivo As New StreamWriter(Caminho, False)
                Dim Linha As String
                Linha = "Protocolo=" + Protocolo
                arquivo.WriteLine(Linha)
                arquivo.Close()
            End Using

            Retorno = True
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the number stored by GravaProtocolo plus one. It returns "1" when the file is
    ''' missing, when its first line is blank or has no '=', or when the text after the first '=' is
    ''' not an integer. Example: "Protocolo=41" splits into {"Protocolo","41"} and yields "42",
    ''' while "Protocolo=A1" yields "1". Only the first line is read. With 2147483647 stored, the
    ''' addition overflows Integer, and the OverflowException passes through the catch and is
    ''' rethrown.
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim Retorno As String = "1"
        Dim Caminho As String = IO.Path.Combine(Application.StartupPath, "protocolo.txt")
        Try


            If File.Exists(Caminho) Then
                Using arquivo As New StreamReader(Caminho)
                    Dim Linha As String
                    Linha = arquivo.ReadLine
                    If Not String.IsNullOrWhiteSpace(Linha) Then
                        Dim sp() As String = Linha.Split("="c)
                        Dim Numero As Integer
                        If sp.Length > 1 AndAlso Integer.TryParse(sp(1), Numero) Then
                            Retorno = (Numero + 1).ToString()
                        End If
                    End If
                End Using
            End If

        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Inserts one correction letter row. BuscaSequencia gives the next Sequencia for a NotaFiscal
    ''' from the rows this method has stored.
    ''' </summary>
    Public Function GravaCarta(NotaFiscal As String, Chave As String, CodRecibo As String, DescricaoRecibo As String, Sequencia As Integer, data As Date, hora As String, Motivo As String) As Boolean Implements INotaFiscal.GravaCarta
        Try

            Dim sql As String
            sql = "INSERT INTO cartacorrecao (NotaFiscal, ChaveAcesso, CodigoRecibo, DescricaoRecibo, Sequencia, Data, Hora, Evento) VALUES (@notafiscal, @chave, @codrecibo, @descrecibo, @sequencia, @data, @hora, @motivo)"
            ' Execute returns the affected row count, and > 0 turns it into the Boolean result.
            Return conn.Execute(sql, New With {.notafiscal = NotaFiscal, .chave = Chave, .codrecibo = CodRecibo, .descrecibo = DescricaoRecibo, .sequencia = Sequencia, .data = data, .hora = hora, .motivo = Motivo}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Computes the next letter sequence for a note as the highest stored sequencia plus one.
    ''' Example: stored sequences 1 and 2 give "3". With no letters, MAX is NULL, NULL + 1 stays
    ''' NULL, Dapper yields an empty Integer?, and the result is "1".
    ''' </summary>
    Public Function BuscaSequencia(NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Try

            Dim sql As String
            sql = "SELECT MAX(sequencia) + 1 as ProximaSequencia FROM cartacorrecao WHERE notafiscal = @notafiscal"
            Dim Result As Integer? = conn.QueryFirstOrDefault(Of Integer?)(sql, New With {.notafiscal = NotaFiscal}, trans)
            Return If(Result.HasValue, Result.Value.ToString(), "1")
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' COUNT(codigo) counts every header row whose codigo is not NULL, whatever its status,
    ''' cancelled notes included. COUNT always returns one row, so an empty table gives 0.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Try

            Dim sql As String
            sql = "SELECT COUNT(codigo) as total FROM NotaFiscalSaida"
            Return conn.QueryFirstOrDefault(Of Integer)(sql, Nothing, trans)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes status, authorization protocol, receipt number and access key in one statement to the
    ''' header chosen by codigo. Returns True when that row exists.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(Codigo As Long, Status As String, NumeroNota As String, Protocolo As String, NumeroRecibo As String, ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Try

            Dim sql As String
            sql = "UPDATE NotaFiscalSaida SET status = @status, protocolonfe = @protocolo, NumeroRecibo = @numerorecibo, ChaveAcesso = @chave WHERE codigo = @codigo"
            Return conn.Execute(sql, New With {.status = Status, .protocolo = Protocolo, .numerorecibo = NumeroRecibo, .chave = ChaveDeAcesso, .codigo = Codigo}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Maps dynamic Dapper rows to NotaFiscal objects column by column, reading each row through
    ''' GetValorString and GetValor. Fields guarded by IsNumeric or IsDate fall back to a default.
    ''' The others use CDec, CLng, CInt or CDate directly, and a value those cannot convert ends the
    ''' loop in the catch below, which discards the whole list. Salesperson names come from
    ''' List_Vendedor, which the caller must load first.
    ''' </summary>
    Private Function CriaLista(ByVal Linhas As IEnumerable(Of Object)) As List(Of NotaFiscal)
        Dim Lista As New List(Of NotaFiscal)
        Try

            For Each linha In Linhas
                ' Dapper's untyped Query returns rows that implement IDictionary(Of String,
                ' Object), which is what lets this assignment treat each row as a column-name
                ' lookup.
                Dim idict As IDictionary(Of String, Object) = linha
                Dim Nota As New NotaFiscal
                ' A non-numeric Codigo becomes 0, the value Grava_Nota treats as a new note.
                ' Saving such an object therefore inserts a new header instead of updating one.
                If IsNumeric(GetValorString(idict, "Codigo")) Then
                    Nota.Codigo = CLng(GetValorString(idict, "Codigo"))
                Else
                    Nota.Codigo = 0
                End If
                Nota.Modelo = GetValorString(idict, "modelo")
                ' From here on, numeric and date columns are converted without a guard. A new
                ' column that can be empty should follow the IsNumeric-with-default pattern used
                ' further down, so that one odd row does not empty the whole result.
                Nota.Acrescimo = CDec(GetValorString(idict, "Acrescimo"))
                Nota.BaseCalculoIcms = CDec(GetValorString(idict, "BASEICMS"))
                Nota.BaseCalculoIcmsSubst = CDec(GetValorString(idict, "baseicmssubstit"))
                Nota.ChaveAcesso = GetValorString(idict, "ChaveAcesso")

                'Pega a base do COFINIS
                Nota.BaseCOFINS = CDec(GetValorString(idict, "BaseCOFINS"))
                Nota.ValorCofins = CDec(GetValorString(idict, "ValorCofins"))
                Nota.BasePIS = CDec(GetValorString(idict, "BasePIS"))
                Nota.ValorPIS = CDec(GetValorString(idict, "ValorPIS"))

                Nota.Cliente = CLng(GetValorString(idict, "codcliente"))
                Nota.Desconto = CDec(GetValorString(idict, "DESCONTO"))
                Nota.Emissao = CDate(GetValorString(idict, "emissao"))
                Nota.FormaPagamanto = GetValorString(idict, "formapgto")
                Nota.InformacoesComplementares = GetValorString(idict, "informacoes")
                Nota.Natureza = GetValorString(idict, "natureza")
                Nota.NomeCliente = GetValorString(idict, "NomeCliente")
                Nota.NumeroNota = GetValorString(idict, "codnota")
                Nota.Status = GetValorString(idict, "status")
                Nota.ValorIcms = CDec(GetValorString(idict, "VALORICMS"))
                Nota.ValorIcmsSubst = CDec(GetValorString(idict, "valoricmssubst"))
                Nota.ValorNota = CDec(GetValorString(idict, "valortotalnota"))
                Nota.ValorProduto = CDec(GetValorString(idict, "valortotalproduto"))
                Nota.Vendedor = CInt(GetValorString(idict, "Vendedor"))
                Nota.FomaEmissao = GetValorString(idict, "FomaEmissao")
                Nota.FinalidadeEmissao = GetValorString(idict, "finalidadeEmissao")
                Nota.ValorIPI = CDec(GetValorString(idict, "valortotalipi"))
                Nota.NumeroPedido = GetValorString(idict, "NumeroPedido")
                Nota.frete = CDec(GetValorString(idict, "valorfrete"))
                Nota.seguro = CDec(GetValorString(idict, "valorseguro"))
                Nota.outrasdespesas = CDec(GetValorString(idict, "outrasdespacessorias"))
                ' If(..., "") replaces Nothing with an empty string, so NumeroRecibo is never
                ' Nothing.
                Nota.NumeroRecibo = If(GetValorString(idict, "NumeroRecibo"), "")
                Nota.NumeroLote = GetValorString(idict, "NumeroLote")
                Nota.ConsumidorFinal = GetValorString(idict, "ConsumidorFinal")
                Nota.DestinoOperacao = GetValorString(idict, "DestinoOperacao")
                Nota.TipoAtendimento = GetValorString(idict, "TipoAtendimento")
                ' A DBNull transmitida reads as False. Any other value goes through CBool, so the
                ' 1 that GravaTransmitida writes becomes True.
                Dim Objeto As Object = GetValor(idict, "transmitida")
                If Not IsDBNull(Objeto) Then
                    Nota.Transmitida = CBool(Objeto)
                Else
                    Nota.Transmitida = False
                End If

                Nota.NomeVendedor = ""
                ' Whichever branch runs, this replaces the ValorIPI taken from valortotalipi
                ' above. The ValorIPI column therefore decides the final value, or 0 when that
                ' column is not numeric.
                If IsNumeric(GetValorString(idict, "ValorIPI")) Then
                    Nota.ValorIPI = CDbl(GetValorString(idict, "ValorIPI"))
                Else
                    Nota.ValorIPI = 0
                End If
                If IsNumeric(GetValorString(idict, "ValorTotalIPI_Devolucao")) Then
                    Nota.ValorTotalIPI_Devolucao = CDec(GetValorString(idict, "ValorTotalIPI_Devolucao"))
                Else
                    Nota.ValorTotalIPI_Devolucao = 0
                End If
                If IsNumeric(GetValorString(idict, "NumeroEvento")) Then
                    Nota.NumeroEvento = CInt(GetValorString(idict, "NumeroEvento"))
                Else
                    Nota.NumeroEvento = 0
                End If

                Nota.Transportadora = GetValorString(idict, "TRANSP")
                Nota.TipoTrans = GetValorString(idict, "TIPOTRANS")
                Nota.PlacaTrans = GetValorString(idict, "PLACATRANS")
                Nota.UFTrans = GetValorString(idict, "UFTRANS")
                Nota.CNPJTrans = GetValorString(idict, "CGCCPFTRAN")
                Nota.EndTrans = GetValorString(idict, "ENDTRANS")
                Nota.MunicipioTrans = GetValorString(idict, "MUNICTRANS")
                Nota.UFmunic = GetValorString(idict, "UFMUNIC")
                Nota.InscricaoTransp = GetValorString(idict, "INSCEST")
                Nota.FoneTransp = GetValorString(idict, "fonetransp")
                Nota.CepTransp = GetValorString(idict, "cep")
                ' Assigns FormaPagamanto again, now from formapag, replacing the value read from
                ' formapgto earlier. NomeCliente and NumeroLote are also read twice, and the last
                ' read is the one kept.
                Nota.FormaPagamanto = GetValorString(idict, "formapag")
                Nota.dias = GetValorString(idict, "dias")
                Nota.Vencimento1 = GetValorString(idict, "vencimento1")
                Nota.Vencimento2 = GetValorString(idict, "vencimento2")
                Nota.Vencimento3 = GetValorString(idict, "vencimento3")
                Nota.Vencimento4 = GetValorString(idict, "vencimento4")
                Nota.Vencimento5 = GetValorString(idict, "vencimento5")
                Nota.Condicao_Pagamento = GetValorString(idict, "CondPag")
                Nota.LocalEntrega = GetValorString(idict, "localentrega")
                Nota.Oc = GetValorString(idict, "oc")
                Nota.NomeCliente = GetValorString(idict, "NomeCliente")


                ' Each promissory value falls back to 0 when its column is not numeric.
                If IsNumeric(GetValorString(idict, "ValorPromissoria1")) Then Nota.ValorPromissoria1 = CDec(GetValorString(idict, "ValorPromissoria1")) Else Nota.ValorPromissoria1 = 0
                If IsNumeric(GetValorString(idict, "ValorPromissoria2")) Then Nota.ValorPromissoria2 = CDec(GetValorString(idict, "ValorPromissoria2")) Else Nota.ValorPromissoria2 = 0
                If IsNumeric(GetValorString(idict, "ValorPromissoria3")) Then Nota.ValorPromissoria3 = CDec(GetValorString(idict, "ValorPromissoria3")) Else Nota.ValorPromissoria3 = 0
                If IsNumeric(GetValorString(idict, "ValorPromissoria4")) Then Nota.ValorPromissoria4 = CDec(GetValorString(idict, "ValorPromissoria4")) Else Nota.ValorPromissoria4 = 0
                If IsNumeric(GetValorString(idict, "ValorPromissoria5")) Then Nota.ValorPromissoria5 = CDec(GetValorString(idict, "ValorPromissoria5")) Else Nota.ValorPromissoria5 = 0

                ' QuantidadeParcela falls back to 1 rather than 0 when the column is not numeric.
                If IsNumeric(GetValorString(idict, "QuantidadePArcela")) Then Nota.QuantidadeParcela = CDec(GetValorString(idict, "QuantidadePArcela")) Else Nota.QuantidadeParcela = 1

                ' LiberadaSefaz is set only when GetValor returns something other than Nothing;
                ' otherwise the property keeps the default of a new NotaFiscal.
                Dim libera As Object = GetValor(idict, "LiberadaSefaz")
                If libera IsNot Nothing Then Nota.LiberadaSefaz = CBool(libera)
                Nota.NumeroLote = GetValorString(idict, "NumeroLote")
                Nota.Protocolo = GetValorString(idict, "ProtocoloNfe")
                Nota.Peso = GetValorString(idict, "Peso")
                Nota.Volume = GetValorString(idict, "Volume")
                Nota.UFVeiculo = GetValorString(idict, "UFVeiculo")
                Nota.RNTC = GetValorString(idict, "RNTC")
                Nota.Especie = GetValorString(idict, "Especie")
                Nota.DataSaida = GetValorString(idict, "datasaida")
                Dim sHora = GetValorString(idict, "horasaida")
                ' Times that parse as dates are cut down to hours and minutes: "14:35:20" becomes
                ' "14:35". Anything that does not parse, blank included, becomes an empty string.
                If IsDate(sHora) Then

                    Nota.HoraSaida = Format(CDate(sHora), "HH:mm")
                Else
                    Nota.HoraSaida = ""
                End If
                Nota.DataContigencia = GetValorString(idict, "datacontigencia")
                Nota.HoraContigencia = GetValorString(idict, "horacontigencia")
                Nota.Justificativa = GetValorString(idict, "justificativa")
                Nota.ChaveComplementar = GetValorString(idict, "ChaveComplementar")

                Dim oTipoOpercao As Object = GetValor(idict, "TipoOperacao")

                ' Both DBNull and Nothing fall back to the text "1 - Saida".
                If Not IsDBNull(oTipoOpercao) AndAlso oTipoOpercao IsNot Nothing Then
                    Nota.TipoOperacao = oTipoOpercao.ToString()
                Else
                    Nota.TipoOperacao = "1 - Saida"

                End If

                ' Scans every salesperson, and when codes repeat, the last match wins. With no
                ' match, NomeVendedor keeps the empty string set above.
                For ind As Integer = 0 To List_Vendedor.Count - 1
                    If List_Vendedor(ind).Codigo = Nota.Vendedor Then
                        Nota.NomeVendedor = List_Vendedor(ind).Nome
                    End If
                Next

                ' A non-empty NomeVendedorImprimir column overrides the printed name. Otherwise
                ' the name resolved from List_Vendedor is used.
                Dim NomeVendedorImprimir As String = GetValorString(idict, "NomeVendedorImprimir")
                If NomeVendedorImprimir.Length > 0 Then
                    Nota.NomeVendedorImprimir = NomeVendedorImprimir
                Else
                    Nota.NomeVendedorImprimir = Nota.NomeVendedor
                End If

                If IsNumeric(GetValorString(idict, "ValorTotalFCP")) Then
                    Nota.ValorTotalFCP = CDec(GetValorString(idict, "ValorTotalFCP"))
                Else
                    Nota.ValorTotalFCP = 0
                End If
                If IsNumeric(GetValorString(idict, "ValorTotalICMSDestino")) Then
                    Nota.ValorTotalICMSDestino = CDec(GetValorString(idict, "ValorTotalICMSDestino"))
                Else
                    Nota.ValorTotalICMSDestino = 0
                End If
                If IsNumeric(GetValorString(idict, "ValorTotalICMSEmitente")) Then
                    Nota.ValorTotalICMSEmitente = CDec(GetValorString(idict, "ValorTotalICMSEmitente"))
                Else
                    Nota.ValorTotalICMSEmitente = 0
                End If

                ' IsNumeric checks the text form, but CBool converts the raw value from GetValor.
                ' A numeric value other than zero gives True, and text that is not numeric gives
                ' False.
                If IsNumeric(GetValorString(idict, "efornecedor")) Then
                    Nota.efornecedor = CBool(GetValor(idict, "efornecedor"))
                Else
                    Nota.efornecedor = False
                End If

                ' Here the text itself goes through CBool, so "0" gives False and "1" gives True.
                If IsNumeric(GetValorString(idict, "CalculaDifalPorDentro")) Then
                    Nota.CalculaDifalPorDentro = CBool(GetValorString(idict, "CalculaDifalPorDentro"))
                Else
                    Nota.CalculaDifalPorDentro = False
                End If


                If IsNumeric(GetValorString(idict, "ValorIcmsDesoneracao")) Then
                    Nota.ValorIcmsDesoneracao = CDec(GetValorString(idict, "ValorIcmsDesoneracao"))
                Else
                    Nota.ValorIcmsDesoneracao = 0
                End If

                ' Recebedor
                Nota.Recebedor = GetValorString(idict, "Recebedor")
                Nota.Recebedor_CNPJ = GetValorString(idict, "Recebedor_CNPJ")
                Nota.Recebedor_IE = GetValorString(idict, "Recebedor_IE")
                Nota.Recebedor_Endereco = GetValorString(idict, "Recebedor_Endereco")
                Nota.Recebedor_Numero = GetValorString(idict, "Recebedor_Numero")
                Nota.Recebedor_Complemento = GetValorString(idict, "Recebedor_Complemento")

                Nota.Recebedor_Municipio = GetValorString(idict, "Recebedor_Municipio")
                Nota.Recebedor_CodMunicipio = GetValorString(idict, "Recebedor_CodMunicipio")
                Nota.Recebedor_UF = GetValorString(idict, "Recebedor_UF")
                Nota.Recebedor_CEP = GetValorString(idict, "Recebedor_CEP")
                Nota.Recebedor_Tel = GetValorString(idict, "Recebedor_Tel")
                Nota.Recebedor_Email = GetValorString(idict, "Recebedor_Email")
                Nota.Recebedor_Bairro = GetValorString(idict, "Recebedor_Bairro")

                Lista.Add(Nota)
            Next
        Catch ex As Exception
            ' Failures here are handled differently from the rest of the class: they are not
            ' rethrown and Erro is not set. The full exception text and the method name go to
            ' TratamentoErro, a modal critical message box is shown, and the function returns
            ' Nothing. The Pesquisa methods pass that Nothing straight on to their callers.
            Lista = Nothing
            Dim Trat As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Metodo() As String = Split(ex.ToString.ToUpper, "LINE")
            Trat.DescricaoErro = ex.ToString & vbCr & vbCr
            Trat.Metodo = "NotaAutoPecasDapper.CriaLista" & vbCr
            Trat.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Loads the items of one note. dadosNfSaida.codnota holds the header codigo, which is the
    ''' value Grava_Dados_Nota writes there. The LEFT JOIN keeps items that have no matching alid009
    ''' product. The aliases expose the substitution columns as AliquotaICMSST, BaseCalculoICMSST
    ''' and ValorIcmsST, the properties Grava_Dados_Nota saves, so a load-and-save round trip keeps
    ''' them. dadosNfSaida.Codigo is named explicitly because both joined tables carry a Codigo
    ''' column.
    ''' </summary>
    Public Function Busca_Dados_Nota(Codigo_Nota As Long, Optional NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String
            sql = "SELECT *, dadosNfSaida.AliquotaIcmsSubst AS AliquotaICMSST, dadosNfSaida.ValorBaseCalculoIcmsSubst AS BaseCalculoICMSST, dadosNfSaida.ValorIcmsSubst AS ValorIcmsST, dadosNfSaida.Codigo AS Codigo FROM dadosNfSaida LEFT JOIN alid009 ON dadosNfSaida.codproduto = alid009.Codigo WHERE dadosNfSaida.codnota = @codnota"

            Return conn.Query(Of NotaFiscalDados)(sql, New With {.codnota = Codigo_Nota}, trans, buffered:=True).ToList()

        Catch ex As Exception
            Erro = ex.Message

            Throw
        End Try
    End Function

    ''' <summary>
    ''' Saves a header and its items. Codigo 0 inserts the header, reads the new key into
    ''' Nota.Codigo and saves the items under it. Any other Codigo updates that header, and the
    ''' items are saved only when the row was found. Returns False when the insert affects no row or
    ''' the update matches none. The insert also writes Maquina and serie from Variaveis and
    ''' QuantidadeParcela from the note; the update leaves those three columns as first written.
    ''' </summary>
    Public Function Grava_Nota(ByVal Nota As NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota
        Try
            Dim sql As String

            If Nota.Codigo = 0 Then
                sql = "INSERT INTO NotaFiscalSaida (codnota, emissao, " &
                    "natureza, codcliente, transportadora, TIPOTRANS, PLACATRANS, UFTRANS, CGCCPFTRAN, ENDTRANS, MUNICTRANS, " &
                    "UFMUNIC, INSCEST, valortotalproduto, valortotalnota, Vendedor, fonetransp, cep, formapag, dias, CondPag, " &
                    "status, DESCONTO, BASEICMS, VALORICMS, localentrega, oc, enderecoentrega, Acrescimo, baseicmssubstit, ChaveAcesso, " &
                    "informacoes, valoricmssubst, Maquina, NomeCliente, QuantidadeParcela, FomaEmissao, finalidadeEmissao, " &
                    "BasePIS, ValorPIS, BaseCOFINS, ValorCofins, valortotalipi, NumeroPedido, valorfrete, valorseguro, outrasdespacessorias, " &
                    "NumeroRecibo, numerolote, ProtocoloNfe, TipoNota, peso, volume, serie, modelo) VALUES (" &
                    "@codnota, @emissao, @natureza, @codcliente, @transportadora, @tipotrans, @placatrans, @uftrans, @cgccpftran, @endtrans, @munictrans, " &
                    "@ufmunic, @inscest, @valortotalproduto, @valortotalnota, @vendedor, @fonetransp, @cep, @formapag, @dias, @condpag, " &
                    "@status, @desconto, @baseicms, @valoricms, @localentrega, @oc, @enderecoentrega, @acrescimo, @baseicmssubstit, @chaveacesso, " &
                    "@informacoes, @valoricmssubst, @maquina, @nomecliente, @quantidadeparcela, @fomaeemissao, @finalidadeemissao, " &
                    "@basepis, @valorpis, @basecofins, @valorcofins, @valortotalipi, @numeropedido, @valorfrete, @valorseguro, @outrasdespacessorias, " &
                    "@numerorecibo, @numerolote, @protocolonfe, @tiponota, @peso, @volume, @serie, @modelo)"

                If conn.Execute(sql, New With {.codnota = Nota.NumeroNota, .emissao = Nota.Emissao, .natureza = Nota.Natureza, .codcliente = Nota.Cliente, .transportadora = Nota.Transportadora,
                                                    .tipotrans = Nota.TipoTrans, .placatrans = Nota.PlacaTrans, .uftrans = Nota.UFTrans, .cgccpftran = Nota.CNPJTrans, .endtrans = Nota.EndTrans, .munictrans = Nota.MunicipioTrans,
                                                    .ufmunic = Nota.UFmunic, .inscest = Nota.InscricaoTransp, .valortotalproduto = Nota.ValorProduto, .valortotalnota = Nota.ValorNota, .vendedor = Nota.Vendedor, .fonetransp = Nota.FoneTransp,
                                                    .cep = Nota.CepTransp, .formapag = Nota.FormaPagamanto, .dias = Nota.dias, .condpag = Nota.CodicaoPagamento, .status = Nota.Status, .desconto = Nota.Desconto, .baseicms = Nota.BaseCalculoIcms,
                                                    .valoricms = Nota.ValorIcms, .localentrega = Nota.LocalEntrega, .oc = Nota.Oc, .enderecoentrega = Nota.EnderecoEntrega, .acrescimo = Nota.Acrescimo, .baseicmssubstit = Nota.BaseCalculoIcmsSubst,
                                                    .chaveacesso = Nota.ChaveAcesso, .informacoes = Nota.InformacoesComplementares, .valoricmssubst = Nota.ValorIcmsSubst, .maquina = Variaveis.GlMaquina, .nomecliente = Nota.NomeCliente,
                                                    .quantidadeparcela = Nota.QuantidadeParcela, .fomaeemissao = Nota.FomaEmissao, .finalidadeemissao = Nota.FinalidadeEmissao, .basepis = Nota.BasePIS, .valorpis = Nota.ValorPIS,
                                                    .basecofins = Nota.BaseCOFINS, .valorcofins = Nota.ValorCofins, .valortotalipi = Nota.ValorIPI, .numeropedido = Nota.NumeroPedido, .valorfrete = Nota.frete, .valorseguro = Nota.seguro,
                                                    .outrasdespacessorias = Nota.outrasdespesas, .numerorecibo = Nota.NumeroRecibo, .numerolote = Nota.NumeroLote, .protocolonfe = Nota.Protocolo, .tiponota = "Nfe",
                                                    .peso = Nota.Peso, .volume = Nota.Volume, .serie = Variaveis.ConfigSoma.SerieNfe, .modelo = Nota.Modelo}, trans) <= 0 Then
                    Return False
                End If

                ' @@IDENTITY returns the last identity value generated on this connection in any
                ' scope, so it runs right after the insert on the same connection and transaction.
                ' The key it returns becomes the codnota of every new item.
                Nota.Codigo = conn.QueryFirstOrDefault(Of Integer)("SELECT @@IDENTITY", Nothing, trans)
                Return Grava_Dados_Nota(DadosNota, Nota)
            Else
                sql = "UPDATE NotaFiscalSaida SET " &
                    "codnota = @codnota, emissao = @emissao, " &
                    "natureza = @natureza, codcliente = @codcliente, transportadora = @transportadora, TIPOTRANS = @tipotrans, PLACATRANS = @placatrans, UFTRANS = @uftrans, CGCCPFTRAN = @cgccpftran, ENDTRANS = @endtrans, MUNICTRANS = @munictrans, " &
                    "UFMUNIC = @ufmunic, INSCEST = @inscest, valortotalproduto = @valortotalproduto, valortotalnota = @valortotalnota, Vendedor = @vendedor, fonetransp = @fonetransp, cep = @cep, formapag = @formapag, dias = @dias, CondPag = @condpag, " &
                    "status = @status, DESCONTO = @desconto, BASEICMS = @baseicms, VALORICMS = @valoricms, localentrega = @localentrega, oc = @oc, enderecoentrega = @enderecoentrega, Acrescimo = @acrescimo, baseicmssubstit = @baseicmssubstit, ChaveAcesso = @chaveacesso, " &
                    "informacoes = @informacoes, valoricmssubst = @valoricmssubst, NomeCliente = @nomecliente, NumeroRecibo = @numerorecibo, numerolote = @numerolote, FomaEmissao = @fomaeemissao, finalidadeEmissao = @finalidadeemissao, " &
                    "BasePIS = @basepis, ValorPIS = @valorpis, BaseCOFINS = @basecofins, ValorCofins = @valorcofins, valortotalipi = @valortotalipi, NumeroPedido = @numeropedido, valorfrete = @valorfrete, valorseguro = @valorseguro, outrasdespacessorias = @outrasdespacessorias, ProtocoloNfe = @protocolonfe, TipoNota = 'Nfe', Peso = @peso, Volume = @volume, Modelo = @modelo " &
                    "WHERE codigo = @codigo"

                If conn.Execute(sql, New With {.codnota = Nota.NumeroNota, .emissao = Nota.Emissao, .natureza = Nota.Natureza, .codcliente = Nota.Cliente, .transportadora = Nota.Transportadora,
                                                    .tipotrans = Nota.TipoTrans, .placatrans = Nota.PlacaTrans, .uftrans = Nota.UFTrans, .cgccpftran = Nota.CNPJTrans, .endtrans = Nota.EndTrans, .munictrans = Nota.MunicipioTrans,
                                                    .ufmunic = Nota.UFmunic, .inscest = Nota.InscricaoTransp, .valortotalproduto = Nota.ValorProduto, .valortotalnota = Nota.ValorNota, .vendedor = Nota.Vendedor, .fonetransp = Nota.FoneTransp,
                                                    .cep = Nota.CepTransp, .formapag = Nota.FormaPagamanto, .dias = Nota.dias, .condpag = Nota.CodicaoPagamento, .status = Nota.Status, .desconto = Nota.Desconto, .baseicms = Nota.BaseCalculoIcms,
                                                    .valoricms = Nota.ValorIcms, .localentrega = Nota.LocalEntrega, .oc = Nota.Oc, .enderecoentrega = Nota.EnderecoEntrega, .acrescimo = Nota.Acrescimo, .baseicmssubstit = Nota.BaseCalculoIcmsSubst,
                                                    .chaveacesso = Nota.ChaveAcesso, .informacoes = Nota.InformacoesComplementares, .valoricmssubst = Nota.ValorIcmsSubst, .nomecliente = Nota.NomeCliente,
                                                    .numerorecibo = Nota.NumeroRecibo, .numerolote = Nota.NumeroLote, .fomaeemissao = Nota.FomaEmissao, .finalidadeemissao = Nota.FinalidadeEmissao,
                                                    .basepis = Nota.BasePIS, .valorpis = Nota.ValorPIS, .basecofins = Nota.BaseCOFINS, .valorcofins = Nota.ValorCofins, .valortotalipi = Nota.ValorIPI, .numeropedido = Nota.NumeroPedido, .valorfrete = Nota.frete, .valorseguro = Nota.seguro, .outrasdespacessorias = Nota.outrasdespesas,
                                                    .protocolonfe = Nota.Protocolo, .peso = Nota.Peso, .volume = Nota.Volume, .modelo = Nota.Modelo, .codigo = Nota.Codigo}, trans) > 0 Then
                    Return Grava_Dados_Nota(DadosNota, Nota)
                End If
            End If

            ' Reached only when the update matched no header; the items are then left untouched.
            Return False
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Saves each item in list order. Codigo 0 inserts a row tied to Nota.Codigo; any other value
    ''' updates that item by its own codigo. Affected-row counts are ignored, so the result is True
    ''' whenever the loop finishes, an empty list included. Items missing from the list are not
    ''' deleted here; ExcluiItensNfe removes all items of a note. Inserted items keep Codigo 0 in
    ''' memory, so saving the same list again inserts them again.
    ''' </summary>
    Private Function Grava_Dados_Nota(DadosNota As List(Of NotaFiscalDados), Nota As NotaFiscal) As Boolean
        Try
            Dim sql As String
            For Index As Integer = 0 To DadosNota.Count - 1
                If DadosNota(Index).Codigo = 0 Then
                    sql = "INSERT INTO dadosNfSaida (ITEM, quantidade, valorunitario, UNIDADE, QTDUM, nomeproduto, codproduto, emissao, cst, icms, CFOP, " &
                "ClassificacaoFiscal, PercentualValorAgregado, ReducaoBaseIcms, codnota, Pis, confins, AliquotaIcmsSubst, ModalidadeBaseIcmsSubst, " &
                "ValorBaseCalculoIcmsSubst, ValorIcmsSubst, ImpostoGeral, desconto, frete, despAcessorias, basePis, ValorPis, BaseCofins, " &
                "ValorCofins, BaseIcms, ValorIcms, cstpis, cstcofins, SEGURO, ModoCalculo) VALUES (" &
                "@item, @quantidade, @valorunitario, @unidade, @qtdum, @nomeproduto, @codproduto, @emissao, @cst, @icms, @cfop, " &
                "@classificacaofiscal, @percentualvaloragregado, @reducaobaseicms, @codnota, @pis, @confins, @aliquotaicmssubst, @modalidadebaseicmssubst, " &
                "@valorbasecalculoicmssubst, @valoricmssubst, @impostogeral, @desconto, @frete, @despAcessorias, @basepis, @valorpis, @basecofins, " &
                "@valorcofins, @baseicms, @valoricms, @cstpis, @cstcofins, @seguro, @modocalculo)"

                    ' Several parameters come from differently named properties: QTDUM from Com,
                    ' ReducaoBaseIcms from ReducaoBase, despAcessorias from Outras, and the
                    ' substitution columns from the ICMSST properties. ModoCalculo is stored
                    ' through CInt, and emissao comes from the header, not from the item.
                    conn.Execute(sql, New With {.item = DadosNota(Index).Item, .quantidade = DadosNota(Index).Quantidade, .valorunitario = DadosNota(Index).ValorUnitario,
                                               .unidade = DadosNota(Index).Unidade, .qtdum = DadosNota(Index).Com, .nomeproduto = DadosNota(Index).NomeProduto, .codproduto = DadosNota(Index).CodProduto,
                                               .emissao = Nota.Emissao, .cst = DadosNota(Index).CST, .icms = DadosNota(Index).Icms, .cfop = DadosNota(Index).CFOP,
                                               .classificacaofiscal = DadosNota(Index).ClassificacaoFiscal, .percentualvaloragregado = DadosNota(Index).PercentualValorAgregado,
                                               .reducaobaseicms = DadosNota(Index).ReducaoBase, .codnota = Nota.Codigo, .pis = DadosNota(Index).Pis, .confins = DadosNota(Index).confins,
                                               .aliquotaicmssubst = DadosNota(Index).AliquotaICMSST, .modalidadebaseicmssubst = DadosNota(Index).ModalidadeBaseICMSSubst, .valorbasecalculoicmssubst = DadosNota(Index).BaseCalculoICMSST,
                                               .valoricmssubst = DadosNota(Index).ValorIcmsST, .impostogeral = DadosNota(Index).ImpostoGeral, .desconto = DadosNota(Index).Desconto, .frete = DadosNota(Index).Frete,
                                               .despAcessorias = DadosNota(Index).Outras, .basepis = DadosNota(Index).BasePis, .valorpis = DadosNota(Index).ValorPis, .basecofins = DadosNota(Index).BaseCofins,
                                               .valorcofins = DadosNota(Index).ValorCofins, .baseicms = DadosNota(Index).BaseIcms, .valoricms = DadosNota(Index).ValorIcms, .cstpis = DadosNota(Index).CstPis,
                                               .cstcofins = DadosNota(Index).CstCofins, .seguro = DadosNota(Index).Seguro, .modocalculo = CInt(DadosNota(Index).ModoCalculo)}, trans)
                Else


                    ' Uses the same column mapping as the insert, keyed by the item's own codigo.
                    ' codnota is not in the SET list, so this path cannot move an item to another
                    ' note.
                    sql = "UPDATE dadosNfSaida SET ITEM = @item, quantidade = @quantidade, valorunitario = @valorunitario, UNIDADE = @unidade, QTDUM = @qtdum, " &
                "nomeproduto = @nomeproduto, codproduto = @codproduto, emissao = @emissao, CST = @cst, icms = @icms, CFOP = @cfop, " &
                "ClassificacaoFiscal = @classificacaofiscal, PercentualValorAgregado = @percentualvaloragregado, ReducaoBaseIcms = @reducaobaseicms, " &
                "Pis = @pis, confins = @confins, AliquotaIcmsSubst = @aliquotaicmssubst, ModalidadeBaseIcmsSubst = @modalidadebaseicmssubst, ValorBaseCalculoIcmsSubst = @valorbasecalculoicmssubst, " &
                "ValorIcmsSubst = @valoricmssubst, ImpostoGeral = @impostogeral, desconto = @desconto, frete = @frete, despAcessorias = @despAcessorias, " &
                "basePis = @basepis, ValorPis = @valorpis, BaseCofins = @basecofins, ValorCofins = @valorcofins, BaseIcms = @baseicms, ValorIcms = @valoricms, " &
        "cstpis = @cstpis, cstcofins = @cstcofins, Seguro = @seguro, ModoCalculo = @modocalculo WHERE codigo = @codigo"

                    conn.Execute(sql, New With {.item = DadosNota(Index).Item, .quantidade = DadosNota(Index).Quantidade, .valorunitario = DadosNota(Index).ValorUnitario,
                                               .unidade = DadosNota(Index).Unidade, .qtdum = DadosNota(Index).Com, .nomeproduto = DadosNota(Index).NomeProduto, .codproduto = DadosNota(Index).CodProduto,
                                               .emissao = Nota.Emissao, .cst = DadosNota(Index).CST, .icms = DadosNota(Index).Icms, .cfop = DadosNota(Index).CFOP,
                                               .classificacaofiscal = DadosNota(Index).ClassificacaoFiscal, .percentualvaloragregado = DadosNota(Index).PercentualValorAgregado,
                                               .reducaobaseicms = DadosNota(Index).ReducaoBase, .pis = DadosNota(Index).Pis, .confins = DadosNota(Index).confins,
                                               .aliquotaicmssubst = DadosNota(Index).AliquotaICMSST, .modalidadebaseicmssubst = DadosNota(Index).ModalidadeBaseICMSSubst, .valorbasecalculoicmssubst = DadosNota(Index).BaseCalculoICMSST,
                                               .valoricmssubst = DadosNota(Index).ValorIcmsST, .impostogeral = DadosNota(Index).ImpostoGeral, .desconto = DadosNota(Index).Desconto, .frete = DadosNota(Index).Frete,
                                               .despAcessorias = DadosNota(Index).Outras, .basepis = DadosNota(Index).BasePis, .valorpis = DadosNota(Index).ValorPis, .basecofins = DadosNota(Index).BaseCofins,
                                               .valorcofins = DadosNota(Index).ValorCofins, .baseicms = DadosNota(Index).BaseIcms, .valoricms = DadosNota(Index).ValorIcms, .cstpis = DadosNota(Index).CstPis,
                                               .cstcofins = DadosNota(Index).CstCofins, .seguro = DadosNota(Index).Seguro, .modocalculo = CInt(DadosNota(Index).ModoCalculo), .codigo = DadosNota(Index).Codigo}, trans)
                End If


            Next


            Return True
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The key goes through ValidadorChaveAcesso.Normalizar before an exact match. GravaStatus,
    ''' GravaProtocoloAutorizacao and GravaNumeroEvento apply the same step before their updates.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(Chave As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Try
            Chave = ValidadorChaveAcesso.Normalizar(Chave)

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE ChaveAcesso = @chave"
            ' The untyped Query yields the dynamic rows CriaLista expects, and buffered:=True
            ' loads them all before mapping begins.
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, New With {.chave = Chave}, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns every note of one client code. No ordering is requested, so rows come in whatever
    ''' order the server returns.
    ''' </summary>
    Public Function Pesquisa_Cliente(Codigo_Cliente As Long) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codcliente = @codcliente"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, New With {.codcliente = Codigo_Cliente}, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    Public Function Pesquisa_Codigo(Codigo As Long) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE Codigo = @codigo"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, New With {.Codigo = Codigo}, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' BETWEEN includes both dates. If emissao keeps a time of day, notes later than midnight at
    ''' the start of DataF fall outside the range unless DataF carries a later time.
    ''' </summary>
    Public Function Pesquisa_Periodo_Emissao(DataI As Date, DataF As Date) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE emissao BETWEEN @datai AND @dataf"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, New With {.datai = DataI, .dataf = DataF}, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Lists only notes with at least one ArquivoXML row, matched by ArquivoXML.NF = codnota.
    ''' DISTINCT reduces a note with several XML rows to one result. Number and client match by
    ''' prefix, dates apply only when both parse, and results come in ascending codnota order.
    ''' Example: NumeroNota "12" becomes "12%" and matches 12, 120 and 1234.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT DISTINCT NotaFiscalSaida.* FROM ArquivoXML INNER JOIN NotaFiscalSaida ON ArquivoXML.NF = NotaFiscalSaida.codnota WHERE 1=1 "
            ' Dapper takes the dictionary keys, without the @, as parameter names, so only the
            ' filters actually appended add parameters.
            Dim parameters As New Dictionary(Of String, Object)()

            If Not String.IsNullOrWhiteSpace(NumeroNota) Then
                sql &= " AND NotaFiscalSaida.codnota LIKE @numeroNota"
                parameters.Add("numeroNota", NumeroNota & "%")
            End If

            If Not String.IsNullOrWhiteSpace(CLiente) Then
                sql &= " AND NotaFiscalSaida.NomeCliente LIKE @cliente"
                parameters.Add("cliente", CLiente & "%")
            End If

            If IsDate(DataI) AndAlso IsDate(dataF) Then
                sql &= " AND NotaFiscalSaida.emissao BETWEEN @datai AND @dataf"
                parameters.Add("datai", CDate(DataI))
                parameters.Add("dataf", CDate(dataF))
            End If

            sql &= " ORDER BY NotaFiscalSaida.codnota"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, parameters, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Each filter is added only when given. Number, client and key match by prefix, and dates
    ''' apply only when both parse. SoNF keeps rows saved with TipoNota 'Nfe'. Rejeitadas keeps
    ''' statuses starting with "Rejeitada", FalhaComunicacao those of a failed or unsent note, and
    ''' both together the notes of either group. SomenteAutorizadas, SomenteInutilizadas and
    ''' SomenteCanceladas keep their status; SoNaoCancelada, used only without SomenteCanceladas,
    ''' leaves the cancelled out. Results come highest number first.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "", Optional SoNF As Boolean = False, Optional Chave As String = "", Optional SoNaoCancelada As Boolean = False, Optional FalhaComunicacao As Boolean = False, Optional Rejeitadas As Boolean = False, Optional SomenteAutorizadas As Boolean = False, Optional SomenteInutilizadas As Boolean = False, Optional SomenteCanceladas As Boolean = False) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' WHERE 1=1 lets each optional filter below append " AND ..." without tracking whether
            ' it is the first condition.
            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE 1=1"
            Dim parameters As New Dictionary(Of String, Object)()

            If Not String.IsNullOrWhiteSpace(NumeroNota) Then
                sql &= " AND codnota LIKE @numeroNota"
                parameters.Add("numeroNota", NumeroNota & "%")
            End If

            If Not String.IsNullOrWhiteSpace(CLiente) Then
                sql &= " AND NomeCliente LIKE @cliente"
                parameters.Add("cliente", CLiente & "%")
            End If

            If Not String.IsNullOrWhiteSpace(Chave) Then
                sql &= " AND ChaveAcesso LIKE @chave"
                parameters.Add("chave", Chave & "%")
            End If

            If IsDate(DataI) AndAlso IsDate(dataF) Then
                sql &= " AND emissao BETWEEN @datai AND @dataf"
                parameters.Add("datai", CDate(DataI))
                parameters.Add("dataf", CDate(dataF))
            End If

            If SoNF Then
                sql &= " AND tiponota = 'Nfe'"
            End If

            If SomenteAutorizadas Then
                sql &= " AND Status LIKE @autorizadas"
                parameters.Add("autorizadas", "AUTORIZ%")
            End If

            If SomenteInutilizadas Then
                sql &= " AND Status LIKE @inutilizadas"
                parameters.Add("inutilizadas", "%INUTILIZ%")
            End If

            ' 'CANCELADA' is the text Cancela_Nota writes.
            If SomenteCanceladas Then
                ' Both branches use the one parameter name cancelada, and ElseIf makes them
                ' exclusive, so Dictionary.Add is never asked for that key twice.
                sql &= " AND Status = @cancelada"
                parameters.Add("cancelada", "CANCELADA")
            ElseIf SoNaoCancelada Then
                sql &= " AND Status <> @cancelada"
                parameters.Add("cancelada", "CANCELADA")
            End If

            ' The two status texts are added whenever FalhaComunicacao is set, because both
            ' branches below that use @falha and @lancamento need them.
            If FalhaComunicacao Then
                parameters.Add("falha", "Falha de Comunicação")
                parameters.Add("lancamento", "Em Lançamento")
            End If

            ' With both flags set, the alternatives sit in one parenthesised OR, so they stay
            ' joined by AND to every other filter. Example: Rejeitadas, FalhaComunicacao and
            ' SoNaoCancelada together give Status <> @cancelada AND (Status IN (@falha,
            ' @lancamento) OR Status LIKE 'Rejeitada%').
            If FalhaComunicacao And Rejeitadas Then
                sql &= " AND (Status IN (@falha, @lancamento) OR Status LIKE 'Rejeitada%')"
            ElseIf FalhaComunicacao Then
                sql &= " AND Status IN (@falha, @lancamento)"
            ElseIf Rejeitadas Then
                sql &= " AND Status LIKE 'Rejeitada%'"
            End If

            sql &= " ORDER BY codnota DESC"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, parameters, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when any note, in any status, has an emissao strictly after the given moment. A note at
    ''' exactly dataEmissao does not count.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(dataEmissao As Date) As Boolean Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Try

            Dim sql As String = "SELECT COUNT(*) as qtd FROM NotaFiscalSaida WHERE emissao > @data"
            Return conn.QueryFirstOrDefault(Of Integer)(sql, New With {.data = dataEmissao}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Treats numeronota as a one-row table. When a row exists, the update has no WHERE and so
    ''' writes every row; otherwise a row is inserted with '0' for the counters not being saved.
    ''' Contigencia picks the column: numeronfe normally, NumeroNFEScan in contingency, matching the
    ''' columns Busca_Numero_Atual_Nfe reads. Returns True or throws.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(Numero As String, Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Try
            Dim sql As String
            sql = "SELECT COUNT(*) as qtd FROM numeronota"
            If conn.QueryFirstOrDefault(Of Integer)(sql, Nothing, trans) > 0 Then
                If Contigencia = False Then
                    sql = "UPDATE numeronota SET numeronfe = @numero"
                    conn.Execute(sql, New With {.numero = Numero}, trans)
                Else
                    sql = "UPDATE numeronota SET NumeroNFEScan = @numero"
                    conn.Execute(sql, New With {.numero = Numero}, trans)
                End If
            Else
                If Contigencia = False Then
                    sql = "INSERT INTO numeronota (numeronfe, numeronota, numerosd, NumeroNFEScan) VALUES (@numeronfe, '0', '0', '0')"
                    conn.Execute(sql, New With {.numeronfe = Numero}, trans)
                Else
                    sql = "INSERT INTO numeronota (numeronfe, numeronota, numerosd, NumeroNFEScan) VALUES ('0', '0', '0', @numeronfescan)"
                    conn.Execute(sql, New With {.numeronfescan = Numero}, trans)
                End If
            End If
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Marks the note 'CANCELADA', the text Pesquisa_Nota_Geral filters on, and zeroes valorproduto
    ''' and valornota. It also stores the reason, the cancellation protocol and the local clock
    ''' time. Returns True when the codigo matched a row.
    ''' </summary>
    Public Function Cancela_Nota(Codigo As Long, LcMotivo As String, LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota
        Try

            Dim sql As String
            sql = "UPDATE NotaFiscalSaida SET status = 'CANCELADA', valorproduto = 0, valornota = 0, MotivoCancelamento = @motivo, ProtocoloCancelamento = @protocolo, DataCancelamento = @data WHERE codigo = @codigo"
            Return conn.Execute(sql, New With {.motivo = LcMotivo, .protocolo = LcPRotocolo, .data = Date.Now, .codigo = Codigo}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds notes by number, series and model.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(NumeroNota As String, Serie As String, Modelo As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        ' Requires an exact match on all three values, so the same number used in another series
        ' or model is not returned.
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codnota = @codnota AND serie = @serie AND modelo = @modelo"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, New With {.codnota = NumeroNota, .Serie = Serie, .modelo = Modelo}, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Creates or updates one history entry. With Codigo 0 it inserts a row and returns the new key
    ''' from OUTPUT INSERTED.Codigo in the same statement. With any other value it rewrites Retorno,
    ''' Maquina, cliente and Libera, leaves data, nf and chave as first written, and returns Codigo
    ''' unchanged. A caller keeps the returned key to update the same entry later.
    ''' </summary>
    Public Function GravaHistorico(ByVal Codigo As Long, ByVal Nota As String, ByVal Chave As String, ByVal Status As String, confirmado As Boolean, cliente As String) As Long Implements INotaFiscal.GravaHistorico
        Try

            Dim sql As String
            If Codigo = 0 Then
                sql = "INSERT INTO HistoricoNFE (data, nf, chave, Retorno, Libera, maquina, cliente) OUTPUT INSERTED.Codigo VALUES (@data, @nf, @chave, @retorno, @libera, @maquina, @cliente)"
                Return conn.QueryFirstOrDefault(Of Integer)(sql, New With {.data = Date.Now, .nf = Nota, .chave = Chave, .retorno = Status, .libera = confirmado, .maquina = Variaveis.GlMaquina, .cliente = cliente}, trans)
            Else
                sql = "UPDATE HistoricoNFE SET Retorno = @retorno, Maquina = @maquina, cliente = @cliente, Libera = @libera WHERE codigo = @codigo"
                conn.Execute(sql, New With {.retorno = Status, .maquina = Variaveis.GlMaquina, .cliente = cliente, .libera = confirmado, .codigo = Codigo}, trans)
                Return Codigo
            End If
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' nf and Chave must match exactly, while cliente matches anywhere inside the stored text
    ''' ("%x%"), unlike the prefix matches of the note searches. Dates filter only when both parse,
    ''' and rows come in codigo order.
    ''' </summary>
    Public Function PesquisaHistorico(Nf As String, Chave As String, dataI As String, DataF As String, cliente As String) As List(Of HistoricoNota) Implements INotaFiscal.PesquisaHistorico
        Try

            Dim sql As String = "SELECT * FROM HistoricoNFE WHERE 1=1"
            Dim parameters As New Dictionary(Of String, Object)()

            If Not String.IsNullOrWhiteSpace(Nf) Then
                sql &= " AND nf = @nf"
                parameters.Add("nf", Nf)
            End If

            If Not String.IsNullOrWhiteSpace(Chave) Then
                sql &= " AND Chave = @chave"
                parameters.Add("chave", Chave)
            End If

            If Not String.IsNullOrWhiteSpace(cliente) Then
                sql &= " AND cliente LIKE @cliente"
                parameters.Add("cliente", "%" & cliente & "%")
            End If

            If IsDate(dataI) AndAlso IsDate(DataF) Then
                sql &= " AND data BETWEEN @datai AND @dataf"
                parameters.Add("datai", CDate(dataI))
                parameters.Add("dataf", CDate(DataF))
            End If

            sql &= " ORDER BY codigo"
            Return conn.Query(Of HistoricoNota)(sql, parameters, transaction:=trans, buffered:=True).ToList()
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Reads the first numeronota row with UPDLOCK and ROWLOCK inside the caller's transaction. SQL
    ''' Server holds that update lock until the transaction ends, so another transaction reading
    ''' through this method waits. Reading here and then saving with Salva_Numero_Atual_Nfe before
    ''' commit therefore keeps two sessions from getting the same counter. An empty table returns
    ''' "0".
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(ByVal Contigencia As Boolean) As String Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Try

            Dim sql As String = "SELECT * FROM numeronota WITH (UPDLOCK, ROWLOCK)"
            Dim reader As Object = conn.QueryFirstOrDefault(Of Object)(sql, Nothing, trans)

            If reader Is Nothing Then
                Return "0"
            End If

            If Not Contigencia Then
                ' NumeroNFE and NumeroNFEScan are resolved late-bound on the dynamic row, so they
                ' must match the table's column names.
                Return reader.NumeroNFE.ToString()
            Else
                Return reader.NumeroNFEScan.ToString()
            End If
        Catch ex As Exception
            Erro = ex.Message

            Throw
        End Try
    End Function

    Public Function GravaChaveAcesso(ByVal Codigo As Long, ByVal chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Try

            ' Only a positive Codigo reaches the database; 0 or a negative value returns False at
            ' once.
            If IsNumeric(Codigo) AndAlso Codigo > 0 Then
                Dim sql As String = "UPDATE NotaFiscalSaida SET ChaveAcesso = @chave WHERE codigo = @codigo"
                Return conn.Execute(sql, New With {.chave = chave, .codigo = Codigo}, trans) > 0
            Else
                Return False
            End If
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Updates every row whose codigo equals Codigo or whose ChaveAcesso equals the normalised key,
    ''' so a caller that holds only the key can pass a Codigo that matches nothing.
    ''' GravaProtocoloAutorizacao and GravaNumeroEvento choose rows the same way.
    ''' </summary>
    Public Function GravaStatus(ByVal Codigo As Long, ByVal Status As String, ByVal chave As String) As Boolean Implements INotaFiscal.GravaStatus
        Try
            chave = ValidadorChaveAcesso.Normalizar(chave)

            Dim sql As String = "UPDATE NotaFiscalSaida SET status = @status WHERE codigo = @codigo OR ChaveAcesso = @chave"
            Return conn.Execute(sql, New With {.status = Status, .codigo = Codigo, .chave = chave}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the flag that CriaLista maps to Nota.Transmitida. Returns True when the codigo matched
    ''' a row.
    ''' </summary>
    Public Function GravaTransmitida(ByVal Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Try

            Dim sql As String = "UPDATE NotaFiscalSaida SET transmitida = 1 WHERE codigo = @codigo"
            Return conn.Execute(sql, New With {.Codigo = Codigo}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Matches the number, TipoNota 'Nfe', finalidadeEmissao and Modelo exactly.
    ''' </summary>
    Public Function Pesquisa_NumeroNF(NumeroNota As Long, finalidade As String, serie As String, Modelo As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codnota = @codnota AND tiponota = 'Nfe' AND finalidadeEmissao = @finalidade AND Modelo = @modelo"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, New With {.codnota = NumeroNota, .finalidade = finalidade, .modelo = Modelo}, transaction:=trans, buffered:=True)
            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Chooses rows the same way as GravaStatus: by codigo or by the normalised key.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(Codigo As Long, Protocolo As String, Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao
        Try
            Chave = ValidadorChaveAcesso.Normalizar(Chave)

            Dim sql As String = "UPDATE NotaFiscalSaida SET ProtocoloNfe = @protocolo WHERE codigo = @codigo OR ChaveAcesso = @chave"
            Return conn.Execute(sql, New With {.protocolo = Protocolo, .codigo = Codigo, .chave = Chave}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same row selection as GravaStatus, here storing the event number.
    ''' </summary>
    Public Function GravaNumeroEvento(Codigo As Long, NumeroEvento As Integer, chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Try
            chave = ValidadorChaveAcesso.Normalizar(chave)

            Dim sql As String = "UPDATE NotaFiscalSaida SET NumeroEvento = @numeroevento WHERE codigo = @codigo OR ChaveAcesso = @chave"
            Return conn.Execute(sql, New With {.numeroevento = NumeroEvento, .codigo = Codigo, .chave = chave}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Exports each XML row stored for the note, in codigo order, through GeraArquivo. GeraArquivo
    ''' names the file by number and client, not by tipo, so rows of different tipo write to the
    ''' same path. The file left on disk holds the content for the last row's tipo.
    ''' </summary>
    Public Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Try

            Dim sql As String = "SELECT * FROM ArquivoXml WHERE nf = @nf ORDER BY codigo"
            Dim linhas As IEnumerable(Of Object) = conn.Query(Of Object)(sql, New With {.nf = NumeroNFE}, trans, buffered:=True)
            For Each Linha In linhas
                GeraArquivo(NumeroNFE, Pasta, Linha.tipo, Linha.Evento, AgrupaMes)
            Next
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Writes a note's stored XML into Pasta. Nothing is written when no header has that codnota or
    ''' no ArquivoXml row matches both nf and tipo. With several matches, the first header and the
    ''' first Arquivo returned are used. The file is named "&lt;NumeroNFE&gt; -
    ''' &lt;NomeCliente&gt;.XML", and WriteAllBytes replaces any existing file. Without AgrupaMes
    ''' the folder must already exist, or the write throws and the exception is rethrown.
    ''' </summary>
    Public Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, Optional Evento As String = "", Optional AgrupaMes As Boolean = False)
        Try

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codnota = @nf"
            Dim Notas As List(Of Object) = conn.Query(Of Object)(sql, New With {.nf = NumeroNFE}, trans, buffered:=True).ToList()
            If Notas.Count > 0 Then
                sql = "SELECT Arquivo FROM ArquivoXml WHERE nf = @nf AND tipo = @tipo"
                Dim Conteudo As Byte() = conn.QueryFirstOrDefault(Of Byte())(sql, New With {.nf = NumeroNFE, .tipo = tipo}, trans)
                If Conteudo IsNot Nothing Then
                    If Right(Pasta, 1) <> "\" Then Pasta += "\"
                    If AgrupaMes Then
                        ' AgrupaMes adds a subfolder named by the emission year and two-digit
                        ' month ("yyyyMM") and creates it when missing, so notes from one month
                        ' share a folder.
                        Pasta += Format(CDate(Notas(0).Emissao.ToString), "yyyyMM") & "\"
                        If Not IO.Directory.Exists(Pasta) Then
                            IO.Directory.CreateDirectory(Pasta)
                        End If
                    End If
                    Pasta += NumeroNFE & " - " & Notas(0).NomeCliente.ToString & ".XML"
                    IO.File.WriteAllBytes(Pasta, Conteudo)
                End If
            End If
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Sub


    Public Function Pesquisa_Varios_Codigo(Codigos As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim ListaCodigos As New List(Of Long)
            If Codigos IsNot Nothing Then
                For Each Parte As String In Codigos.Split(","c)
                    Dim Valor As Long
                    If Long.TryParse(Parte.Trim().Trim("'"c), Valor) Then ListaCodigos.Add(Valor)
                Next
            End If

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE Codigo IN @codigos"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, New With {.codigos = ListaCodigos}, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Deletes every item of the note whose header codigo is given. Text that is not numeric or not
    ''' positive returns False without touching the database. A value past Integer range makes CInt
    ''' throw, which is rethrown after Erro is set. A note without items also returns False, because
    ''' no row was deleted.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Try

            If Not (IsNumeric(CodigoNfe) AndAlso CInt(CodigoNfe) > 0) Then
                Return False
            End If

            Dim sql As String = "DELETE FROM dadosNfSaida WHERE codnota = @codnota"
            Return conn.Execute(sql, New With {.codnota = CodigoNfe}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Keeps configuracaotransmissao as one row: the update has no WHERE and writes every row, and
    ''' an empty table gets a new row. The same path goes into both enderecoschema and
    ''' localarquivoschema; Recupera_Local_Schema reads the first of them.
    ''' </summary>
    Public Function Salva_Local_Schema(Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Try
            Dim sql As String
            sql = "SELECT COUNT(*) as qtd FROM configuracaotransmissao"
            If conn.QueryFirstOrDefault(Of Integer)(sql, Nothing, trans) > 0 Then
                sql = "UPDATE configuracaotransmissao SET enderecoschema = @local, localarquivoschema = @local"
                conn.Execute(sql, New With {.local = Local}, trans)
            Else
                sql = "INSERT INTO configuracaotransmissao (enderecoschema, localarquivoschema) VALUES (@local, @local)"
                conn.Execute(sql, New With {.local = Local}, trans)
            End If
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns enderecoschema from the first row returned. Concatenating "" turns the Nothing from
    ''' an empty table or a NULL column into an empty string.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Try

            Dim sql As String = "SELECT enderecoschema FROM configuracaotransmissao"
            Return conn.QueryFirstOrDefault(Of String)(sql, Nothing, trans) & ""
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both ends of the range are included, and results are ordered by number. Example: 100 and 103
    ''' return the notes numbered 100 through 103 that exist.
    ''' </summary>
    Public Function Pesquisa_Periodo_Numero_NFe(NFe_Inicio As Integer, NFe_Final As Integer) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codnota BETWEEN @nfeinicio AND @nfefinal ORDER BY codnota"
            Dim linhas As IEnumerable(Of Object) = conn.Query(sql, New With {.nfeinicio = NFe_Inicio, .nfefinal = NFe_Final}, transaction:=trans, buffered:=True)

            Return CriaLista(linhas)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the codnota of the note with the highest codigo, not the highest number, for the
    ''' given model and series, or 0 when there is none. FomaEmissao must start with '1' without
    ''' contingency. In contingency it must start with '9' for model "65" and with '6' for any other
    ''' model. Example: modelo "55" with Contigencia True adds the '6' filter.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado

        Try

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT TOP 1 codnota FROM NotaFiscalSaida WHERE modelo = @modelo AND Serie = @serie"
            If Contigencia = False Then
                sql &= " AND SUBSTRING(FomaEmissao, 1, 1) = '1'"
            ElseIf modelo = "65" Then
                sql &= " AND SUBSTRING(FomaEmissao, 1, 1) = '9'"
            Else
                sql &= " AND SUBSTRING(FomaEmissao, 1, 1) = '6'"
            End If

            sql &= " ORDER BY codigo DESC"
            Dim codnota As Integer? = conn.QueryFirstOrDefault(Of Integer?)(sql, New With {.modelo = modelo, .Serie = Serie}, trans)

            Return If(codnota.HasValue, codnota.Value, 0)
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try

    End Function

    ''' <summary>
    ''' True when any Nfe row, in any status including cancelled, already uses this number in the
    ''' given series and model.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(NumeroNota As Long, Serie As String, Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Try

            Dim sql As String = "SELECT COUNT(*) as qtd FROM NotaFiscalSaida WHERE codnota = @codnota AND tiponota = 'Nfe' AND Serie = @serie AND Modelo = @modelo"
            Return conn.QueryFirstOrDefault(Of Integer)(sql, New With {.codnota = NumeroNota, .Serie = Serie, .Modelo = Modelo}, trans) > 0
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
    End Function
End Class
