' Reads and writes fiscal-note data through Dapper over one OLE DB connection and transaction, and
' keeps a protocol counter in a text file beside the executable. The constructor stores the
' connection and transaction in several fields, fills the project and system names from the
' UtilNFe globals, and gets the database type from Variaveis.IniciaBase. Correction letters are
' inserted, listed and given a next sequence number from the cartacorrecao table. Output notes in
' NotaFiscalSaida are checked for number reuse and updated with status and protocol. CriaLista
' turns dynamic rows into NotaFiscal objects and takes seller names from List_Vendedor. Failures
' go to Erro, to TratamentoErro, or are rethrown, depending on the method.
Imports System.Data.OleDb
Imports Dapper
Imports System.Decimal
Imports BeltaRex.Percistencia
Partial Public Class NotaFenravanAccessDapper
    Inherits AdoBase
    Implements INotaFiscal

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Set in the constructor from ClAcesso.TipoBanco. GravaCarta passes it to UtilNFe.AcertaSql to
    ''' adapt the insert statement to the database in use.
    ''' </summary>
    Dim TipoBase As AcessoDados.AcessoAdoNet.TipodoBanco
    ''' <summary>
    ''' Always Nothing when the constructor body starts, so every instance gets its access object
    ''' from Variaveis.IniciaBase(Nothing).
    ''' </summary>
    Dim ClAcesso As AcessoDados.AcessoDadosST
    ''' <summary>
    ''' Built by the field initializer, before the constructor body runs, so it reads the UtilNFe
    ''' globals as they are at that moment.
    ''' </summary>
    Dim Dao_CLiente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    Dim Dao_Vendedor As New DAOVendedor
    ''' <summary>
    ''' CriaLista searches this list by seller code to fill NomeVendedor. A code not found here
    ''' gives an empty name.
    ''' </summary>
    Dim List_Vendedor As New List(Of Vendedor)
    Dim _Erro As String
    Public Property Erro As String Implements INotaFiscal.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property
    ''' <summary>
    ''' A non-blank value overwrites the shared UtilNFe.Gl_NomeProjeto, which changes it for every
    ''' reader of that global. A blank value leaves the global as it is. In both cases the field
    ''' ends up equal to the global: setting "" when the global is "X" gives "X".
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return Me.GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            Me.GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Every query in the class passes the stored transaction. Work done through this instance
    ''' therefore commits or rolls back with the caller's transaction.
    ''' </summary>
    Sub New(conn As OleDbConnection, transaction As OleDbTransaction)
        MyBase.New(conn, transaction)
        Me.conn = conn
        Me.transaction = transaction
        Me.Connection = conn
        Conexaosql = conn
        Cn = conn
        Tran = transaction
        MyconA = conn
        MytransA = transaction
        ' These fields have no initializer, so on a new instance they are still Nothing and take
        ' the UtilNFe global values.
        If String.IsNullOrWhiteSpace(GlNomeProjeto) Then
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End If
        If String.IsNullOrWhiteSpace(SistemaImplementado) Then
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End If
        If ClAcesso Is Nothing Then
            'Pega o tipo da base na acessoDados
            ClAcesso = Variaveis.IniciaBase(Nothing)
        End If

        ' Runs only after ClAcesso has been set above, because TipoBase comes from it.
        Me.TipoBase = Me.ClAcesso.TipoBanco
    End Sub
    ''' <summary>
    ''' The ReadOnly fields below can only be assigned in the constructor. They all point at the
    ''' connection or transaction passed in.
    ''' </summary>
    Private ReadOnly conn As OleDbConnection
    Private ReadOnly transaction As OleDbTransaction
    Private ReadOnly Connection As IDbConnection
    Private ReadOnly Conexaosql As IDbConnection
    Private Cn As IDbConnection
    Private ReadOnly Tran As IDbTransaction
    Private MyconA As IDbConnection
    Private ReadOnly MytransA As IDbTransaction
    ''' <summary>
    ''' Returns the correction letters for one note, newest id first. The SQL uses a positional ?
    ''' marker, so the value is bound by the order in which parameters are added, not by their
    ''' names.
    ''' </summary>
    Public Function BuscaCarta(NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        Dim Lista As New List(Of CartaCorrecao)
        Try
            Dim Sql As String
            Dim P As DynamicParameters
            Sql = "Select * from cartacorrecao where notafiscal=? order by id desc"
            P = New DynamicParameters
            P.Add("NotaFiscal", NumeroNota)
            ' Buffered query: every row is loaded before the loop. Each row can be read as a
            ' dictionary keyed by column name.
            Dim linhas = conn.Query(Sql, P, transaction, True)
            For Each Row As IDictionary(Of String, Object) In linhas
                Dim Carta As New CartaCorrecao
                Carta.Chave = Row("ChaveAcesso").ToString
                ' The date goes through its string form, so parsing follows the current culture.
                ' Protocolo is always left empty here.
                Carta.Data = CDate(Row("data").ToString)
                Carta.DescAutorizacao = Row("DescricaoRecibo").ToString
                Carta.Hora = Row("Hora").ToString
                Carta.notaFiscal = Row("NotaFiscal").ToString
                Carta.Ocorrencia = Row("Evento").ToString
                Carta.Protocolo = ""
                Carta.Sequencia = Row("Sequencia").ToString
                Lista.Add(Carta)
            Next
        Catch ex As Exception
            ' The message is kept in Erro and the exception is still rethrown, so the caller gets
            ' both.
            Erro = ex.Message
            Throw
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Overwrites (append False) protocolo.txt in the startup folder with one line. For example,
    ''' Protocolo "41" writes "Protocolo=41". BuscaProtocolo reads this format back.
    ''' </summary>
    Public Function GravaProtocolo(Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo
        Dim CaminhoArquivoProtocolo As String = System.Windows.Forms.Application.StartupPath
        ' Adds a backslash when StartupPath has none, so the file name is not glued to the folder
        ' name.
        If Microsoft.VisualBasic.Right(CaminhoArquivoProtocolo, 1) <> "\" Then
            CaminhoArquivoProtocolo += "\"
        End If
        CaminhoArquivoProtocolo += "protocolo.txt"
        Dim Linha As String = ""
        Try
            Using Arq As New System.IO.StreamWriter(CaminhoArquivoProtocolo, False)


                Linha = "Protocolo=" & Protocolo

                Arq.WriteLine(Linha)
                Arq.Close()

            End Using
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reads the first line of protocolo.txt, takes the text after "=", and returns it plus one.
    ''' When the file is missing, "1" is returned.
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim Retorno As String = ""
        Dim CaminhoArquivoProtocolo As String = System.Windows.Forms.Application.StartupPath
        If Microsoft.VisualBasic.Right(CaminhoArquivoProtocolo, 1) <> "\" Then
            CaminhoArquivoProtocolo += "\"
        End If
        CaminhoArquivoProtocolo += "protocolo.txt"
        Try


            Dim ValorReadLine As String = ""
            If System.IO.File.Exists(CaminhoArquivoProtocolo) Then
                Using Arq As New System.IO.StreamReader(CaminhoArquivoProtocolo)


                    ValorReadLine = Arq.ReadLine

                    Arq.Close()

                End Using
            End If
            If ValorReadLine.Length > 0 Then
                ' Example: "Protocolo=41" splits into "Protocolo" and "41", CInt gives 41, and the
                ' result is "42" after implicit conversion to String.
                Retorno = CInt(ValorReadLine.Split("="c)(1)) + 1
            Else
                Retorno = "1"
            End If
        Catch ex As Exception
            ' Shows the full exception text in a message box, then rethrows so the caller still
            ' sees the failure.
            MsgBox(ex.ToString)
            Throw
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Inserts one correction letter. The parameters are added in the same order as the column
    ''' list, because the placeholders are positional. There is no Try here, so database errors
    ''' reach the caller. Returns True when at least one row was inserted.
    ''' </summary>
    Public Function GravaCarta(NotaFiscal As String, Chave As String, CodRecibo As String, DescricaoRecibo As String, Sequencia As Integer, data As Date, Hora As String, Motivo As String) As Boolean Implements INotaFiscal.GravaCarta
        Dim Sql As String
        Dim P As DynamicParameters

        Sql = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values(?,?,?,?,?,?,?,?)"
        ' AcertaSql receives TipoBase and rewrites the statement for the database type before it
        ' runs.
        Sql = UtilNFe.AcertaSql(Sql, TipoBase)
        P = New DynamicParameters
        P.Add("NotaFiscal", NotaFiscal)
        P.Add("ChaveAcesso", Chave)
        P.Add("CodigoRecibo", CodRecibo)
        P.Add("DescricaoRecibo", DescricaoRecibo)
        P.Add("Sequencia", Sequencia)
        P.Add("Data", data)
        P.Add("Hora", Hora)
        P.Add("Evento", Motivo)
        Return conn.Execute(Sql, P, transaction) > 0
    End Function

    ''' <summary>
    ''' The next sequence is the count of existing letters for the note plus one. For example, 3
    ''' rows give "4" and no rows give "1". The values in the Sequencia column and the ORDER BY do
    ''' not affect the result.
    ''' </summary>
    Public Function BuscaSequencia(NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Dim Retorno As String = ""
        Dim Sql2 As String = "Select * from cartacorrecao where notafiscal=? order by sequencia desc"
        ' The anonymous object becomes a DynamicParameters. ToList loads all matching rows so they
        ' can be counted.
        Dim Linhas = conn.Query(Sql2, New DynamicParameters(New With {.notafiscal = NotaFiscal}), transaction, True).ToList
        If Linhas.Count > 0 Then
            Retorno = Linhas.Count + 1
        Else
            Retorno = "1"
        End If
        Return Retorno
    End Function

    ''' <summary>
    ''' Calls IniciaBase only for its side effects and discards the result. Errors are reported
    ''' through TratamentoErro and are not rethrown.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim tr As TratamentoErro
            tr = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If x.Length > 1 Then tr.LinhaErro = CInt(Val(x(1)))
            tr.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' True when any NotaFiscalSaida row of type 'Nfe' has this number, series and model. The
    ''' number is compared as text. Errors are logged and rethrown, so False always means the query
    ''' ran and found nothing.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(NumeroNota As Long, Serie As String, Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Dim Retorno As Boolean = False
        Try
            Dim Sql As String
            Dim p As DynamicParameters
            Sql = "Select codnota from NotaFiscalSaida where codnota=? and tiponota='Nfe' and Serie=? and Modelo=?"
            p = New DynamicParameters
            p.Add("CodNota", NumeroNota.ToString)
            p.Add("Serie", Serie)
            p.Add("Modelo", Modelo)
            Retorno = conn.Query(Sql, p, transaction, True).ToList.Count > 0
        Catch ex As Exception
            Dim tr As TratamentoErro
            tr = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            tr.ProcessaErro()
            Throw

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Updates status, protocol, receipt and access key for the row with this codigo. The parameter
    ''' order must match the ? order in the SQL. Returns True only when a row changed. Errors do not
    ''' throw: the message goes to Erro and the result is False.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(Codigo As Long, Status As String, NumeroNota As String, Protocolo As String, NumeroRecibo As String, ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Dim Resultado As Boolean = False
        Try
            Dim Sql As String
            Dim p As DynamicParameters
            Sql = "Update NotaFiscalSaida set status=?,protocolonfe=?,NumeroRecibo=?,ChaveAcesso=? Where codigo=?"

            p = New DynamicParameters
            p.Add("Status", Status)
            p.Add("Protocolo", Protocolo)
            p.Add("NumeroRecibo", NumeroRecibo)
            p.Add("ChaveAcesso", ChaveDeAcesso)
            p.Add("Codigo", Codigo)
            Resultado = conn.Execute(Sql, p, transaction) > 0

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Resultado
    End Function

    ''' <summary>
    ''' Turns each dynamic row into a NotaFiscal. Any failure on any row throws away the whole list:
    ''' it is logged, shown in a message box, and Nothing is returned.
    ''' </summary>
    Private Function CriaLista(Linhas As IEnumerable(Of Object)) As List(Of Percistencia.NotaFiscal)
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            For Each Row As Object In Linhas
                Dim d = DirectCast(Row, IDictionary(Of String, Object))
                Dim Nota As New BeltaRex.Percistencia.NotaFiscal
                Nota.Codigo = UtilNFe.GetValorInteiro(d, "Codigo")
                Nota.Modelo = UtilNFe.GetValorString(d, "Modelo")
                Nota.Acrescimo = UtilNFe.GetValorDecimal(d, "Acrescimo")
                Nota.BaseCalculoIcms = UtilNFe.GetValorDecimal(d, "BASEICMS")
                Nota.BaseCalculoIcmsSubst = UtilNFe.GetValorDecimal(d, "baseicmssubstit")
                Nota.ChaveAcesso = UtilNFe.GetValorString(d, "ChaveAcesso")
                Nota.BaseCOFINS = UtilNFe.GetValorDecimal(d, "BaseCOFINS")
                Nota.ValorCofins = UtilNFe.GetValorDecimal(d, "ValorCofins")
                Nota.BasePIS = UtilNFe.GetValorDecimal(d, "BasePIS")
                Nota.ValorPIS = UtilNFe.GetValorDecimal(d, "ValorPIS")
                Nota.Cliente = UtilNFe.GetValorInteiro(d, "codcliente")
                Nota.Desconto = UtilNFe.GetValorDecimal(d, "DESCONTO")
                ' Emission date is parsed from text, so the current culture decides how it is
                ' read.
                Nota.Emissao = CDate(UtilNFe.GetValorString(d, "emissao"))
                Nota.FormaPagamanto = UtilNFe.GetValorString(d, "formapgto")
                Nota.InformacoesComplementares = UtilNFe.GetValorString(d, "informacoes")
                Nota.Natureza = UtilNFe.GetValorString(d, "natureza")
                Nota.NomeCliente = UtilNFe.GetValorString(d, "NomeCliente")
                Nota.NumeroNota = UtilNFe.GetValorString(d, "codnota")
                Nota.Status = UtilNFe.GetValorString(d, "status")
                Nota.ValorIcms = UtilNFe.GetValorDecimal(d, "VALORICMS")
                Nota.ValorIcmsSubst = UtilNFe.GetValorDecimal(d, "valoricmssubst")
                Nota.ValorNota = UtilNFe.GetValorDecimal(d, "valortotalnota")
                Nota.ValorProduto = UtilNFe.GetValorDecimal(d, "valortotalproduto")
                Nota.Vendedor = UtilNFe.GetValorInteiro(d, "Vendedor")
                Nota.FomaEmissao = UtilNFe.GetValorString(d, "FomaEmissao")
                Nota.FinalidadeEmissao = UtilNFe.GetValorString(d, "finalidadeEmissao")
                Nota.ValorIPI = UtilNFe.GetValorDecimal(d, "valortotalipi")
                Nota.NumeroPedido = UtilNFe.GetValorString(d, "NumeroPedido")
                Nota.frete = UtilNFe.GetValorDecimal(d, "valorfrete")
                Nota.seguro = UtilNFe.GetValorDecimal(d, "valorseguro")
                Nota.outrasdespesas = UtilNFe.GetValorDecimal(d, "outrasdespacessorias")
                ' If(..., "") turns a Nothing result into an empty string.
                Nota.NumeroRecibo = If(UtilNFe.GetValorString(d, "NumeroRecibo"), "")
                Nota.NumeroLote = UtilNFe.GetValorString(d, "NumeroLote")
                Nota.MotivoCancelamento = UtilNFe.GetValorString(d, "MotivoCancelamento")
                Nota.ProtocoloCancelamento = UtilNFe.GetValorString(d, "ProtocoloCancelamento")
                Nota.ConsumidorFinal = UtilNFe.GetValorString(d, "ConsumidorFinal")
                Nota.DestinoOperacao = UtilNFe.GetValorString(d, "DestinoOperacao")
                Nota.TipoAtendimento = UtilNFe.GetValorString(d, "TipoAtendimento")
                Dim ValorTransmitida = UtilNFe.GetValor(d, "transmitida")
                ' Only a database null is treated as not transmitted. Any other value goes through
                ' CBool.
                If Not IsDBNull(ValorTransmitida) Then
                    Nota.Transmitida = CBool(ValorTransmitida)
                Else
                    Nota.Transmitida = False
                End If

                Nota.NomeVendedor = ""
                ' Overwrites the ValorIPI read earlier from valortotalipi, so the ValorIPI column
                ' wins.
                Nota.ValorIPI = UtilNFe.GetValorDecimal(d, "ValorIPI")
                Nota.NumeroEvento = UtilNFe.GetValorInteiro(d, "NumeroEvento")
                Nota.Transportadora = UtilNFe.GetValorString(d, "Transportadora")
                Nota.TipoTrans = UtilNFe.GetValorString(d, "TIPOTRANS")
                Nota.PlacaTrans = UtilNFe.GetValorString(d, "PLACATRANS")
                Nota.UFTrans = UtilNFe.GetValorString(d, "UFTRANS")
                Nota.CNPJTrans = UtilNFe.GetValorString(d, "CGCCPFTRAN")
                Nota.EndTrans = UtilNFe.GetValorString(d, "ENDTRANS")
                Nota.MunicipioTrans = UtilNFe.GetValorString(d, "MUNICTRANS")
                Nota.UFmunic = UtilNFe.GetValorString(d, "UFMUNIC")
                Nota.InscricaoTransp = UtilNFe.GetValorString(d, "INSCEST")
                Nota.FoneTransp = UtilNFe.GetValorString(d, "fonetransp")
                Nota.CepTransp = UtilNFe.GetValorString(d, "cep")
                ' Overwrites FormaPagamanto read earlier from formapgto, so formapag is the value
                ' kept.
                Nota.FormaPagamanto = UtilNFe.GetValorString(d, "formapag")
                Nota.dias = UtilNFe.GetValorString(d, "dias")
                Nota.Vencimento1 = UtilNFe.GetValorString(d, "vencimento1")
                Nota.Vencimento2 = UtilNFe.GetValorString(d, "vencimento2")
                Nota.Vencimento3 = UtilNFe.GetValorString(d, "vencimento3")
                Nota.Vencimento4 = UtilNFe.GetValorString(d, "vencimento4")
                Nota.Vencimento5 = UtilNFe.GetValorString(d, "vencimento5")
                Nota.Condicao_Pagamento = UtilNFe.GetValorString(d, "CondPag")
                Nota.LocalEntrega = UtilNFe.GetValorString(d, "LocalEntrega")
                Nota.Oc = UtilNFe.GetValorString(d, "oc")
                Nota.NomeCliente = UtilNFe.GetValorString(d, "NomeCliente")
                Nota.ValorPromissoria1 = UtilNFe.GetValorDecimal(d, "ValorDuplicata")
                Nota.ValorPromissoria2 = UtilNFe.GetValorDecimal(d, "ValorDuplicata1")
                Nota.ValorPromissoria3 = UtilNFe.GetValorDecimal(d, "ValorDuplicata2")
                Nota.ValorPromissoria4 = UtilNFe.GetValorDecimal(d, "ValorDuplicata3")
                Nota.ValorPromissoria5 = UtilNFe.GetValorDecimal(d, "ValorDuplicata4")
                Nota.QuantidadeParcela = UtilNFe.GetValorDecimal(d, "QuantidadePArcela")
                Dim Valor = UtilNFe.GetValor(d, "LiberadaSefaz")
                ' Checks for Nothing rather than DBNull. When the helper returns Nothing, the
                ' property keeps its default.
                If Valor IsNot Nothing Then
                    Nota.LiberadaSefaz = CBool(Valor)
                End If
                Nota.NumeroLote = UtilNFe.GetValorString(d, "NumeroLote")
                Nota.Protocolo = UtilNFe.GetValorString(d, "ProtocoloNfe")
                Nota.Peso = UtilNFe.GetValorString(d, "Peso")
                Nota.Volume = UtilNFe.GetValorString(d, "Volume")
                Nota.UFVeiculo = UtilNFe.GetValorString(d, "UFVeiculo")
                Nota.RNTC = UtilNFe.GetValorString(d, "RNTC")
                Nota.Especie = UtilNFe.GetValorString(d, "Especie")
                Nota.DataSaida = UtilNFe.GetValorString(d, "datasaida")
                Dim HoraSaida As String = UtilNFe.GetValorString(d, "horasaida")
                ' A valid time is reduced to hours and minutes, for example "14:35:10" becomes
                ' "14:35". Anything that is not a date becomes "".
                If IsDate(HoraSaida) Then
                    Nota.HoraSaida = Format(CDate(HoraSaida), "HH:mm")
                Else
                    Nota.HoraSaida = ""
                End If
                Nota.DataContigencia = UtilNFe.GetValorString(d, "datacontigencia")
                Nota.HoraContigencia = UtilNFe.GetValorString(d, "horacontigencia")
                Nota.Justificativa = UtilNFe.GetValorString(d, "justificativa")
                Nota.ChaveComplementar = UtilNFe.GetValorString(d, "ChaveComplementar")
                Dim Valor_TIPO_OPERACAO = UtilNFe.GetValor(d, "TipoOperacao")
                ' A null TipoOperacao falls back to "1 - Saida".
                If Not IsDBNull(Valor_TIPO_OPERACAO) Then
                    Nota.TipoOperacao = Valor_TIPO_OPERACAO.ToString
                Else
                    Nota.TipoOperacao = "1 - Saida"
                End If
                ' Takes the first seller whose Codigo equals the note's Vendedor. With no match
                ' the name is empty.
                Dim ListaFiltrada = List_Vendedor.FindAll(Function(V) V.Codigo = Nota.Vendedor)
                Nota.NomeVendedor = If(ListaFiltrada.Count > 0, ListaFiltrada(0).Nome, "")
                Dim NomeVendedorImprimir = UtilNFe.GetValorString(d, "NomeVendedorImprimir")
                ' The printed seller name falls back to the name found in List_Vendedor when the
                ' column is blank.
                If NomeVendedorImprimir.Length > 0 Then
                    Nota.NomeVendedorImprimir = NomeVendedorImprimir
                Else
                    Nota.NomeVendedorImprimir = Nota.NomeVendedor
                End If
                Nota.ValorTotalFCP = UtilNFe.GetValorDecimal(d, "ValorTotalFCP")
                Nota.ValorTotalICMSDestino = UtilNFe.GetValorDecimal(d, "ValorTotalICMSDestino")
                Nota.ValorTotalICMSEmitente = UtilNFe.GetValorDecimal(d, "ValorTotalICMSEmitente")
                ' Any non-zero value marks the note as belonging to a supplier.
                Nota.efornecedor = UtilNFe.GetValorInteiro(d, "efornecedor") <> 0

                Nota.ValorTotalIPI_Devolucao = UtilNFe.GetValorDecimal(d, "ValorTotalIPI_Devolucao")
                ' Only numeric text is converted: "1" gives True and "0" gives False. Text such as
                ' "True" fails IsNumeric and becomes False.
                If IsNumeric(UtilNFe.GetValorString(d, "CalculaDifalPorDentro")) Then
                    Nota.CalculaDifalPorDentro = CBool(UtilNFe.GetValorString(d, "CalculaDifalPorDentro"))
                Else
                    Nota.CalculaDifalPorDentro = False
                End If
                Nota.ValorIcmsDesoneracao = UtilNFe.GetValorDecimal(d, "ValorIcmsDesoneracao")

                Nota.Recebedor = UtilNFe.GetValorString(d, "Recebedor")
                Nota.Recebedor_CNPJ = UtilNFe.GetValorString(d, "Recebedor_CNPJ")
                Nota.Recebedor_IE = UtilNFe.GetValorString(d, "Recebedor_IE")
                Nota.Recebedor_Endereco = UtilNFe.GetValorString(d, "Recebedor_Endereco")
                Nota.Recebedor_Numero = UtilNFe.GetValorString(d, "Recebedor_Numero")
                Nota.Recebedor_Complemento = UtilNFe.GetValorString(d, "Recebedor_Complemento")
                Nota.Recebedor_Municipio = UtilNFe.GetValorString(d, "Recebedor_Municipio")
                Nota.Recebedor_CodMunicipio = UtilNFe.GetValorString(d, "Recebedor_CodMunicipio")
                Nota.Recebedor_UF = UtilNFe.GetValorString(d, "Recebedor_UF")
                Nota.Recebedor_CEP = UtilNFe.GetValorString(d, "Recebedor_CEP")
                Nota.Recebedor_Tel = UtilNFe.GetValorString(d, "Recebedor_Tel")
                Nota.Recebedor_Email = UtilNFe.GetValorString(d, "Recebedor_Email")
                Nota.Recebedor_Bairro = UtilNFe.GetValorString(d, "Recebedor_Bairro")

                Lista.Add(Nota)
            Next
        Catch ex As Exception
            ' Callers get Nothing rather than a partial list when mapping fails.
            Lista = Nothing
            Dim tr As TratamentoErro
            tr = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "NotaFenravan.crialista" & vbCr
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Lista
    End Function
End Class
