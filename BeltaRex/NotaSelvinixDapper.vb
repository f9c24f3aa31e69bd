' Reads and writes electronic invoice records in MySQL through Dapper: headers in Alid050, item
' lines in Alid052, correction letters in cartacorrecao, send history in HistoricoNFE, stored XML
' in ArquivoXml and invoice number counters in numeronota. Every query runs on the connection and
' transaction given to the constructor. A caller can therefore group a save such as Grava_Nota
' (GeraNumeroNota when no number is set, then the header, then Grava_Dados_Nota) and end it with
' commit or rollback. Query methods turn Dapper's dynamic rows into objects through CriaLista,
' CriaListaDados or CriaListaHistorico, which read each row by column name and fill defaults for
' null or non-numeric values. Most failures are logged through TratamentoErro, often shown in a
' message box, and come back as Nothing, False or an empty value, while the save paths wrap and
' rethrow. A protocolo.txt file beside the executable keeps a running protocol counter outside the
' database.
Imports BeltaRex.Percistencia
Imports DecisaoControleErros
Imports System.IO
Imports AcessoDados
Imports Dapper
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

''' <summary>
''' Dapper implementation of INotaFiscal on top of AdoBase. Every statement here is issued on the
''' transaction passed to the constructor, so the caller decides when those writes end through the
''' interface's commit and rollback, which forward to the inherited Commit and Rollback.
''' </summary>
Public Class NotaSelvinixDapper
    Inherits AdoBase
    Implements INotaFiscal

    ''' <summary>
    ''' Mirror of the shared Gl_NomeProjeto value. NomeProjeto's setter rewrites it from that global
    ''' after every assignment, so reading NomeProjeto returns the global as it stood at the last
    ''' set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Dim Dao_CLiente As DAOCliente
    ''' <summary>
    ''' Seller lookup used by CriaLista, which loads the full seller list once per call to turn the
    ''' seller code on each invoice header into a name.
    ''' </summary>
    Dim Dao_Vendedor As DAOVendedor

    Dim _Erro As String
    ''' <summary>
    ''' Last error message recorded by this instance. Busca_Dados_Nota, Grava_Nota and
    ''' RegistraProtocolo_Status_Recibo write ex.Message here in their catch blocks.
    ''' Grava_Dados_Nota throws a new exception carrying this text when an item insert affects no
    ''' rows, so the value may come from an earlier call.
    ''' </summary>
    Public Property Erro As String Implements INotaFiscal.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace value does not overwrite the global, so the field below falls
            ' back to whatever Gl_NomeProjeto already holds; for example, setting "" after "X"
            ' leaves NomeProjeto returning "X".
            If Not String.IsNullOrWhiteSpace(value) Then

                Gl_NomeProjeto = value

            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' The base class and this class both receive the connection and transaction. The private
    ''' ReadOnly copies declared below are the ones every Dapper call in this class uses, and they
    ''' have to be assigned here because ReadOnly fields can only be set in a constructor or at
    ''' their declaration.
    ''' </summary>
    Public Sub New(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction)
        MyBase.New(conn, trans)
        Me.conn = conn
        Me.transaction = trans
        ' The client DAO receives the global project and system values current at construction
        ' time.
        Dao_CLiente = New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
        Dao_Vendedor = New DAOVendedor()
    End Sub
    Private ReadOnly conn As MySqlConnection
    Private ReadOnly transaction As MySqlTransaction
    ''' <summary>
    ''' Returns every correction letter stored for one invoice number, newest id first, each row
    ''' read by column name into a CartaCorrecao. Any failure is swallowed, so the caller gets
    ''' whichever letters were mapped before the error, possibly an empty list, and cannot tell a
    ''' failure from a note with no letters.
    ''' </summary>
    Public Function BuscaCarta(NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        Dim ListaCarta As New List(Of CartaCorrecao)
        Try
            Dim ComandoSQL = "Select * from cartacorrecao where notafiscal=@NotaFiscal order by id desc"

            ' The invoice number is the only filter, so letters of every header sharing that
            ' number are returned together, whatever their series or model.
            Dim Linhas = conn.Query(ComandoSQL, New With {.notafiscal = NumeroNota}, transaction)
            For Each Linha In Linhas
                ' Dapper's non-generic Query yields dynamic rows that implement IDictionary(Of
                ' String, Object), which is how columns are fetched by name here and in the other
                ' list builders of this class.
                Dim Dados = CType(Linha, IDictionary(Of String, Object))
                Dim Item As New CartaCorrecao

                Item.Chave = Dados("ChaveAcesso").ToString
                ' The stored value goes through its text form and CDate, which parses with the
                ' current culture; GravaCarta writes this column as month/day/two-digit-year text.
                Item.Data = CDate(Dados("Data").ToString)
                Item.DescAutorizacao = Dados("DescricaoRecibo").ToString
                Item.Hora = Dados("Hora").ToString
                Item.notaFiscal = Dados("NotaFiscal").ToString
                Item.Ocorrencia = Dados("Evento").ToString
                ' Protocolo is always empty because no protocol column is read from cartacorrecao.
                Item.Protocolo = ""
                Item.Sequencia = Dados("Sequencia").ToString

                ListaCarta.Add(Item)

            Next

        Catch ex As Exception

        End Try
        Return ListaCarta
    End Function
    Public Function GravaProtocolo(Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo
        ' The protocol counter lives in protocolo.txt beside the executable, the same path
        ' BuscaProtocolo reads. The check below adds a backslash only when StartupPath lacks one,
        ' so the file name is never glued onto the folder name.
        Dim PathProtocolo = Application.StartupPath
        If Right(PathProtocolo, 1) <> "\" Then PathProtocolo += "\"
        PathProtocolo += "protocolo.txt"
        Dim Ret As Boolean
        Dim Texto As String = ""
        Try
            ' Passing False for append truncates the file, so it holds a single line of the form
            ' Protocolo=value, the layout BuscaProtocolo parses. Any I/O failure is swallowed.
            Using Saida As New StreamWriter(PathProtocolo, False)

                Texto = "Protocolo=" + Protocolo
                Saida.WriteLine(Texto)

                Saida.Close()
            End Using

        Catch ex As Exception

        End Try
        Return Ret
    End Function
    ''' <summary>
    ''' Hands out the next protocol number from protocolo.txt without writing it back;
    ''' GravaProtocolo is the method that records a value. With no file the result is "1".
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim Ret As String = ""
        Dim Protocolo As String
        Dim PathProtocolo = Application.StartupPath
        If Right(PathProtocolo, 1) <> "\" Then PathProtocolo += "\"
        PathProtocolo += "protocolo.txt"
        Try
            Dim Texto As String = ""
            If File.Exists(PathProtocolo) Then
                Using Entrada As New StreamReader(PathProtocolo)
                    Texto = Entrada.ReadLine
                    Entrada.Close()
                End Using
            End If
            ' Worked case: a first line of Protocolo=41 splits on "=" into "Protocolo" and "41",
            ' CInt gives 41, and Ret becomes "42" through implicit conversion to String. Errors,
            ' such as a line without "=" or text after it that is not a number, are shown in a
            ' message box and the empty Ret is returned.
            If Texto.Length > 0 Then
                Protocolo = Texto.Split("=")(1)
                Ret = CInt(Protocolo) + 1
            Else
                Ret = "1"
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return Ret
    End Function
    ''' <summary>
    ''' Inserts one correction letter event for an invoice and reports whether a row was written.
    ''' The sequence is stored exactly as the caller passes it; BuscaSequencia is the method in this
    ''' class that produces one.
    ''' </summary>
    Public Function GravaCarta(NotaFiscal As String, Chave As String, CodRecibo As String, DescricaoRecibo As String, Sequencia As Integer, data As Date, hora As String, Motivo As String) As Boolean Implements INotaFiscal.GravaCarta
        Dim Comandosql = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values(@NotaFiscal,@ChaveAcesso,@CodigoRecibo,@DescricaoRecibo,@Sequencia,@Data,@Hora,@Evento)"

        Dim Parametros = New With {.NotaFiscal = NotaFiscal,
                                   .ChaveAcesso = Chave,
                                   .CodigoRecibo = CodRecibo,
                                   .DescricaoRecibo = DescricaoRecibo,
                                   .Sequencia = Sequencia,
                                   .Data = Format(data, "MM\/dd\/yy"),
                                   .Hora = hora,
                                   .Evento = Motivo}

        Dim Retorno = conn.Execute(Comandosql, Parametros, transaction)
        ' Execute returns the affected row count, so one inserted row gives True. Database errors
        ' are not caught here and reach the caller.
        Return Retorno > 0
    End Function
    ''' <summary>
    ''' Gives the next correction-letter sequence for an invoice as the number of stored letters
    ''' plus one, returned as text. Worked cases: two stored letters give "3", none gives "1". The
    ''' ORDER BY does not affect the count, and all rows are fetched just to count them.
    ''' </summary>
    Public Function BuscaSequencia(NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Dim Ret As String = ""

        Dim ComandoSQL = "Select * from cartacorrecao where notafiscal=@NotaFiscal order by sequencia desc"
        Dim Cartas = conn.Query(ComandoSQL, New With {.notafiscal = NotaFiscal}, transaction).ToList

        If Cartas.Count > 0 Then
            Ret = Cartas.Count + 1
        Else
            Ret = "1"
        End If

        Return Ret
    End Function
    ''' <summary>
    ''' Initialises the shared database access through Variaveis.IniciaBase. A failure is recorded
    ''' through TratamentoErro instead of being thrown, so the caller continues without any signal.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try

            ' PartesErro(1) below requires the uppercased trace to contain "LINE"; without it, the
            ' catch itself raises an index error.
            Variaveis.IniciaBase(Nothing)

        Catch ex As Exception
            ' The error-reporting pattern used across this class: obtain the TratamentoErro
            ' instance, store the full exception text and a method label, optionally the number
            ' found after LINE, then call ProcessaErro.
            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "Fornecedor.InciciaAcessoBase" + vbCr
            ' Val takes the number at the start of that fragment, skipping blanks, so a fragment
            ' beginning " 57 " becomes 57; a fragment with no leading number gives 0.
            If PartesErro.Length > 1 Then Cl.LinhaErro = CInt(Val(PartesErro(1)))
            Cl.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Maps Alid050 header rows into NotaFiscal objects; every Pesquisa_ method of this class hands
    ''' its rows here. Values read through GetValorString are assigned straight to the properties
    ''' and converted by Visual Basic's implicit conversions, while the IsNumeric checks below
    ''' replace non-numeric text with 0 before it reaches numeric properties. On any failure the
    ''' whole result becomes Nothing, not a partial list.
    ''' </summary>
    Private Function CriaLista(ByVal Linhas As IEnumerable(Of Object)) As List(Of Percistencia.NotaFiscal)
        Dim ListaNotaFiscal As New List(Of Percistencia.NotaFiscal)

        ' Loaded once per call and before the Try, so a failure fetching sellers reaches the
        ' caller instead of the catch below; the list is then scanned linearly for each row.
        Dim Vendedores = Dao_Vendedor.PesquisaVendedor_Todos()
        Try
            For Each Linha In Linhas
                Dim Dados = CType(Linha, IDictionary(Of String, Object))
                Dim NotaFiscal As New Percistencia.NotaFiscal
                Dim valor As Object
                ' A DBNull transmitida value becomes False; any other value is assigned as
                ' returned and converted to the property's type.
                valor = GetValor(Dados, "transmitida")
                If Not IsDBNull(valor) Then
                    NotaFiscal.Transmitida = valor
                Else
                    NotaFiscal.Transmitida = False
                End If
                NotaFiscal.Modelo = GetValorString(Dados, "Modelo")
                ' A blank or non-numeric Codigo becomes 0, the value Grava_Nota treats as a header
                ' without a database id.
                If IsNumeric(GetValorString(Dados, "Codigo")) Then
                    NotaFiscal.Codigo = GetValorString(Dados, "Codigo")
                Else
                    NotaFiscal.Codigo = 0
                End If
                NotaFiscal.Acrescimo = GetValorString(Dados, "Acrescimo")
                NotaFiscal.BaseCalculoIcms = GetValorString(Dados, "BaseIcms")
                NotaFiscal.BaseCalculoIcmsSubst = GetValorString(Dados, "BaseCalculoIcmsSubst")
                NotaFiscal.ChaveAcesso = GetValorString(Dados, "ChaveAcesso")
                NotaFiscal.BaseCOFINS = GetValorString(Dados, "BaseCOFINS")
                NotaFiscal.ValorCofins = GetValorString(Dados, "ValorCofins")
                NotaFiscal.BasePIS = GetValorString(Dados, "BasePIS")
                NotaFiscal.ValorPIS = GetValorString(Dados, "ValorPIS")
                NotaFiscal.Cliente = GetValorString(Dados, "CLIENTE")
                NotaFiscal.Desconto = GetValorString(Dados, "DESCONTO")
                NotaFiscal.Emissao = GetValorString(Dados, "DTEMIS")
                NotaFiscal.FormaPagamanto = GetValorString(Dados, "formapag")
                NotaFiscal.InformacoesComplementares = GetValorString(Dados, "InformacoesComplementares")
                NotaFiscal.Natureza = GetValorString(Dados, "NATUREZA")
                NotaFiscal.DataHoraRecibo = GetValorString(Dados, "DataHoraRecibo")
                NotaFiscal.NomeCliente = GetValorString(Dados, "NomeCliente")
                NotaFiscal.NumeroNota = GetValorString(Dados, "NUMNF")
                NotaFiscal.Status = GetValorString(Dados, "status")
                NotaFiscal.ValorIcms = GetValorString(Dados, "ValorIcms")
                NotaFiscal.ValorIcmsSubst = GetValorString(Dados, "ValorIcmsSubst")
                NotaFiscal.ValorNota = GetValorString(Dados, "ValorNota")
                NotaFiscal.ValorProduto = GetValorString(Dados, "valorproduto")
                NotaFiscal.Vendedor = GetValorString(Dados, "Vendedor")
                NotaFiscal.FomaEmissao = GetValorString(Dados, "FomaEmissao")
                NotaFiscal.FinalidadeEmissao = GetValorString(Dados, "finalidadeEmissao")
                ' NomeVendedor starts as the raw seller code; the loop further down replaces it
                ' with the seller's name when a code matches, so an unmatched code stays visible
                ' in place of a name.
                NotaFiscal.NomeVendedor = GetValorString(Dados, "Vendedor")
                NotaFiscal.ValorIPI = GetValorString(Dados, "ValorIPI")
                NotaFiscal.NumeroPedido = GetValorString(Dados, "NumeroPedido")
                NotaFiscal.frete = GetValorString(Dados, "frete")
                NotaFiscal.seguro = GetValorString(Dados, "Seguro")
                NotaFiscal.outrasdespesas = GetValorString(Dados, "outrasdespesas")
                ' If() returns the empty string when GetValorString gives Nothing, so NumeroRecibo
                ' is never Nothing after this line.
                NotaFiscal.NumeroRecibo = If(GetValorString(Dados, "NumeroRecibo"), "")
                NotaFiscal.NumeroLote = GetValorString(Dados, "NumeroLote")
                NotaFiscal.Transportadora = GetValorString(Dados, "TRANSP")
                NotaFiscal.TipoTrans = GetValorString(Dados, "TIPOTRANS")
                NotaFiscal.PlacaTrans = GetValorString(Dados, "PLACATRANS")
                NotaFiscal.UFTrans = GetValorString(Dados, "UFTRANS")
                NotaFiscal.CNPJTrans = GetValorString(Dados, "CGCCPFTRAN")
                NotaFiscal.EndTrans = GetValorString(Dados, "ENDTRANS")
                NotaFiscal.MunicipioTrans = GetValorString(Dados, "MUNICTRANS")
                NotaFiscal.UFmunic = GetValorString(Dados, "UFMUNIC")
                NotaFiscal.InscricaoTransp = GetValorString(Dados, "INSCEST")
                NotaFiscal.FoneTransp = GetValorString(Dados, "fonetransp")
                NotaFiscal.CepTransp = GetValorString(Dados, "cep")
                NotaFiscal.FormaPagamanto = GetValorString(Dados, "formapag")
                NotaFiscal.dias = GetValorString(Dados, "dias")
                NotaFiscal.Vencimento1 = GetValorString(Dados, "vencimento1")
                NotaFiscal.Vencimento2 = GetValorString(Dados, "vencimento2")
                NotaFiscal.Vencimento3 = GetValorString(Dados, "vencimento3")
                NotaFiscal.Vencimento4 = GetValorString(Dados, "vencimento4")
                NotaFiscal.Vencimento5 = GetValorString(Dados, "vencimento5")
                NotaFiscal.Condicao_Pagamento = GetValorString(Dados, "CondPag")
                NotaFiscal.CodicaoPagamento = GetValorString(Dados, "CondPag")
                NotaFiscal.LocalEntrega = GetValorString(Dados, "localentrega")
                NotaFiscal.Oc = GetValorString(Dados, "oc")
                NotaFiscal.NomeCliente = GetValorString(Dados, "NomeCliente")
                NotaFiscal.ValorPromissoria1 = GetValorString(Dados, "ValorPromissoria1")
                NotaFiscal.ValorPromissoria2 = GetValorString(Dados, "ValorPromissoria2")
                NotaFiscal.ValorPromissoria3 = GetValorString(Dados, "ValorPromissoria3")
                NotaFiscal.ValorPromissoria4 = GetValorString(Dados, "ValorPromissoria4")
                NotaFiscal.ValorPromissoria5 = GetValorString(Dados, "ValorPromissoria5")
                NotaFiscal.QuantidadeParcela = GetValorString(Dados, "QuantidadePArcela")
                ' An empty LiberadaSefaz is treated as "0" so CBool sees a number: "0" becomes
                ' False and "1" becomes True. Text that is neither a number nor True/False makes
                ' CBool throw and sends the whole call to the catch.
                Dim SLiberada As String = GetValorString(Dados, "LiberadaSefaz")
                If SLiberada.Length = 0 Then SLiberada = "0"
                NotaFiscal.LiberadaSefaz = CBool(SLiberada)
                NotaFiscal.NumeroLote = GetValorString(Dados, "NumeroLote")
                NotaFiscal.Protocolo = GetValorString(Dados, "ProtocoloNfe")
                NotaFiscal.Peso = GetValorString(Dados, "Peso")
                NotaFiscal.Volume = GetValorString(Dados, "Volume")
                NotaFiscal.UFVeiculo = GetValorString(Dados, "UFVeiculo")
                NotaFiscal.RNTC = GetValorString(Dados, "RNTC")
                NotaFiscal.Especie = GetValorString(Dados, "Especie")
                NotaFiscal.DataSaida = GetValorString(Dados, "datasaida")
                NotaFiscal.HoraSaida = GetValorString(Dados, "horasaida")
                NotaFiscal.DataContigencia = GetValorString(Dados, "datacontigencia")
                NotaFiscal.HoraContigencia = GetValorString(Dados, "horacontigencia")
                NotaFiscal.Justificativa = GetValorString(Dados, "justificativa")
                NotaFiscal.ChaveComplementar = GetValorString(Dados, "ChaveComplementar")
                NotaFiscal.ConsumidorFinal = GetValorString(Dados, "ConsumidorFinal")
                NotaFiscal.DestinoOperacao = GetValorString(Dados, "DestinoOperacao")
                NotaFiscal.TipoAtendimento = GetValorString(Dados, "TipoAtendimento")

                ' A missing or non-numeric event number becomes 0.
                If IsNumeric(GetValorString(Dados, "NumeroEvento")) Then
                    NotaFiscal.NumeroEvento = GetValorString(Dados, "NumeroEvento")
                Else
                    NotaFiscal.NumeroEvento = 0
                End If
                ' A DBNull TipoOperacao defaults to the text "1 - Saida", the same value
                ' Pesquisa_Periodo_Numero_NFe filters on.
                Dim ValorTipoOperacao As Object
                ValorTipoOperacao = GetValor(Dados, "TipoOperacao")
                If Not IsDBNull(ValorTipoOperacao) Then
                    NotaFiscal.TipoOperacao = ValorTipoOperacao.ToString
                Else
                    NotaFiscal.TipoOperacao = "1 - Saida"
                End If
                ' Matches the header's seller code against the preloaded list; the first match
                ' wins and ends the search. With sellers coded 1, 2 and 3 and a header whose
                ' Vendedor is 3, the third seller's Nome is used.
                For Contador As Integer = 0 To Vendedores.Count - 1
                    If Vendedores(Contador).Codigo = NotaFiscal.Vendedor Then
                        NotaFiscal.NomeVendedor = Vendedores(Contador).Nome
                        Exit For
                    End If
                Next
                ' The printable seller name copies whatever name was resolved, or the raw code
                ' when no seller matched.
                NotaFiscal.NomeVendedorImprimir = NotaFiscal.NomeVendedor

                If IsNumeric(GetValorString(Dados, "ValorTotalFCP")) Then
                    NotaFiscal.ValorTotalFCP = GetValorString(Dados, "ValorTotalFCP")
                Else
                    NotaFiscal.ValorTotalFCP = 0
                End If
                If IsNumeric(GetValorString(Dados, "ValorTotalICMSDestino")) Then
                    NotaFiscal.ValorTotalICMSDestino = GetValorString(Dados, "ValorTotalICMSDestino")
                Else
                    NotaFiscal.ValorTotalICMSDestino = 0
                End If
                If IsNumeric(GetValorString(Dados, "ValorTotalICMSEmitente")) Then
                    NotaFiscal.ValorTotalICMSEmitente = GetValorString(Dados, "ValorTotalICMSEmitente")
                Else
                    NotaFiscal.ValorTotalICMSEmitente = 0
                End If

                ' This first assignment is replaced a few lines down, where efornecedor is read
                ' again directly from the row with a DBNull check; the later value is the one
                ' kept.
                If IsNumeric(GetValorString(Dados, "efornecedor")) Then
                    NotaFiscal.efornecedor = GetValor(Dados, "efornecedor")
                Else
                    NotaFiscal.efornecedor = False
                End If
                If IsNumeric(GetValorString(Dados, "ValorTotalIPI_Devolucao")) Then
                    NotaFiscal.ValorTotalIPI_Devolucao = GetValorString(Dados, "ValorTotalIPI_Devolucao")
                Else
                    NotaFiscal.ValorTotalIPI_Devolucao = 0
                End If
                If IsNumeric(GetValorString(Dados, "CalculaDifalPorDentro")) Then
                    ' The text passes through CDec before CBool, so any non-zero number gives True
                    ' and "0" gives False; non-numeric text defaults to False.
                    NotaFiscal.CalculaDifalPorDentro = CBool(CDec(GetValorString(Dados, "CalculaDifalPorDentro")))
                Else
                    NotaFiscal.CalculaDifalPorDentro = False
                End If
                ' From here the row is read through Dados.Item directly instead of GetValorString,
                ' so these columns have to be present in every row passed in; otherwise the call
                ' ends in the catch.
                If IsNumeric(Dados.Item("ValorIcmsDesoneracao").ToString) Then
                    NotaFiscal.ValorIcmsDesoneracao = Dados.Item("ValorIcmsDesoneracao").ToString
                Else
                    NotaFiscal.ValorIcmsDesoneracao = 0
                End If
                If Not IsDBNull(Dados.Item("efornecedor")) Then
                    NotaFiscal.efornecedor = CBool(Dados.Item("efornecedor"))
                Else
                    NotaFiscal.efornecedor = False
                End If
                ' The Recebedor block is copied as text, the counterpart of the Recebedor
                ' parameters that Grava_Nota writes.
                NotaFiscal.Recebedor = Dados.Item("Recebedor").ToString
                NotaFiscal.Recebedor_CNPJ = Dados.Item("Recebedor_CNPJ").ToString
                NotaFiscal.Recebedor_IE = Dados.Item("Recebedor_IE").ToString
                NotaFiscal.Recebedor_Endereco = Dados.Item("Recebedor_Endereco").ToString
                NotaFiscal.Recebedor_Numero = Dados.Item("Recebedor_Numero").ToString
                NotaFiscal.Recebedor_Complemento = Dados.Item("Recebedor_Complemento").ToString
                NotaFiscal.Recebedor_Municipio = Dados.Item("Recebedor_Municipio").ToString
                NotaFiscal.Recebedor_CodMunicipio = Dados.Item("Recebedor_CodMunicipio").ToString
                NotaFiscal.Recebedor_UF = Dados.Item("Recebedor_UF").ToString
                NotaFiscal.Recebedor_CEP = Dados.Item("Recebedor_CEP").ToString
                NotaFiscal.Recebedor_Tel = Dados.Item("Recebedor_Tel").ToString
                NotaFiscal.Recebedor_Email = Dados.Item("Recebedor_Email").ToString
                NotaFiscal.Recebedor_Bairro = Dados.Item("Recebedor_Bairro").ToString
                ListaNotaFiscal.Add(NotaFiscal)
            Next
        Catch ex As Exception
            ' Any mapping error discards every row already built: the user sees the raw exception,
            ' the error is logged, a second message box follows, and the method returns Nothing,
            ' which the search methods pass on unchanged.
            MsgBox(ex.ToString)
            ListaNotaFiscal = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            ' PartesErro(1) would be the text after the first "LINE" in the trace; this method does
            ' not record it.
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.crialista" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" + vbCr + ex.Message, vbCritical, "Erro Criando Lista")
        End Try

        Return ListaNotaFiscal
    End Function

    ''' <summary>
    ''' Writes the access key onto the Alid050 header whose codigo matches and returns True when the
    ''' update reports at least one affected row. Errors propagate to the caller.
    ''' </summary>
    Public Function GravaChaveAcesso(Codigo As Long, chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Dim SqlInsert As String = "UPDATE Alid050 set ChaveAcesso=@Chave where codigo=@Codigo"

        Dim Parametros = New With {.chave = chave, .codigo = Codigo}


        Dim retorno = conn.Execute(SqlInsert, Parametros, transaction)
        Return retorno > 0
    End Function
    ''' <summary>
    ''' Tells whether an NF-e header with this number, series and model already exists. Only rows
    ''' whose tiponota is 'Nfe' count, the literal Grava_Nota writes into TipoNota; rows with any
    ''' other tiponota are ignored.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(NumeroNota As Long, Serie As String, Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Dim Retorno As Boolean = False

        Try
            Dim sqlPesquisaCliente = "Select NUMNF from alid050 where NUMNF=@NumeroNota and tiponota='Nfe' and Serie=@Serie and Modelo=@Modelo"
            ' The number is sent as text, matching how Grava_Nota stores NUMNF from the string
            ' NumeroNota.
            Dim Nota = conn.Query(sqlPesquisaCliente, New With {.NumeroNota = NumeroNota.ToString, .Serie = Serie, .Modelo = Modelo}, transaction)
            Dim Lista = Nota.ToList
            Retorno = (Lista.Count > 0)
        Catch ex As Exception
            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Pesquisa_Codigo" + vbCr
            Cl.ProcessaErro()
            ' After logging, the original exception is rethrown so the caller cannot mistake a
            ' failed check for a free number.
            Throw
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Counts every header row in Alid050 regardless of status, model or series; cancelled headers
    ''' stay in the count because Cancela_Nota only updates them.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Dim sqlPesquisanumeroNota = "SELECT Count(alid050.codigo) AS ContarDecodigo FROM alid050;"

        Return conn.ExecuteScalar(Of Integer)(sqlPesquisanumeroNota, Nothing, transaction)

    End Function
    ''' <summary>
    ''' Flags the header with this id as transmitted, the flag CriaLista reads back into
    ''' Transmitida.
    ''' </summary>
    Public Function GravaTransmitida(Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Dim SqlInsert As String = "UPDATE Alid050 set transmitida=true where codigo=@Codigo"

        Dim Parametros = New With {.Codigo = Codigo}

        Dim retorno = conn.Execute(SqlInsert, Parametros, transaction)
        Return retorno > 0
    End Function
    ''' <summary>
    ''' Builds item lines from Alid052 rows. Numeric columns go through IsNumeric checks that
    ''' default to 0, ValorTotal is recomputed instead of read, and the PIS and COFINS bases are
    ''' kept only when the item's rate is positive. As in CriaLista, any error turns the result into
    ''' Nothing.
    ''' </summary>
    Private Function CriaListaDados(ByVal Linhas As IEnumerable(Of Object)) As List(Of NotaFiscalDados)
        Dim ListaDados As New List(Of NotaFiscalDados)
        Try
            For Each Linha In Linhas
                Dim Dados = CType(Linha, IDictionary(Of String, Object))
                Dim ItemDados As New NotaFiscalDados

                If IsNumeric(GetValorString(Dados, "Codigo")) Then
                    ItemDados.Codigo = GetValorString(Dados, "Codigo")
                Else
                    ItemDados.Codigo = 0
                End If

                ' Codigo_Nota_Fiscal carries the parent header id from the CodigoNota column, the
                ' link Busca_Dados_Nota queries by and Grava_Dados_Nota writes.
                ItemDados.Codigo_Nota_Fiscal = GetValorString(Dados, "CodigoNota")
                ItemDados.CFOP = GetValorString(Dados, "Cfop")
                ItemDados.ClassificacaoFiscal = GetValorString(Dados, "ClassificacaoFiscal")
                ItemDados.CodProduto = GetValorString(Dados, "codProd")
                ItemDados.Com = GetValorString(Dados, "QTDUM")
                ItemDados.CST = GetValorString(Dados, "CST")
                ItemDados.Icms = GetValorString(Dados, "Icms")
                ItemDados.Item = GetValorString(Dados, "Item")
                ItemDados.NomeProduto = GetValorString(Dados, "descricao")
                ItemDados.PercentualValorAgregado = GetValorString(Dados, "PercentualValorAgregado")
                ItemDados.Quantidade = GetValorString(Dados, "QTDE")
                ItemDados.ReducaoBase = GetValorString(Dados, "ReducaoBaseIcms")
                ItemDados.Unidade = GetValorString(Dados, "UNIMED")
                ItemDados.ValorUnitario = GetValorString(Dados, "VALUNIT")
                ' The total is derived from the two fields just set instead of a stored column;
                ' for example a unit value of 2.5 and a quantity of 4 give 10.
                ItemDados.ValorTotal = ItemDados.ValorUnitario * ItemDados.Quantidade
                ItemDados.Pis = GetValorString(Dados, "Pis")
                ItemDados.confins = GetValorString(Dados, "confins")
                ItemDados.CstIPI = GetValorString(Dados, "CstIPI")
                ' An empty IPI CST defaults to "99".
                If ItemDados.CstIPI.Length = 0 Then
                    ItemDados.CstIPI = "99"
                End If
                ItemDados.ValorIPi = GetValorString(Dados, "ValorIPi")
                ItemDados.BaseCalculoIPI = GetValorString(Dados, "BaseCalculoIPI")
                ItemDados.AliquotaIPI = GetValorString(Dados, "AliquotaIPI")
                ItemDados.BaseCalculoIcmsSTRetido = GetValorString(Dados, "BaseCalculoIcmsSTRetido")
                ItemDados.IcmsSTRetido = GetValorString(Dados, "IcmsSTRetido")
                ItemDados.ModalidadeBaseCalculo = GetValorString(Dados, "ModalidadeBaseCalculo")
                ItemDados.BaseCalculoICMSST = GetValorString(Dados, "BaseCalculoICMSST")
                ItemDados.CreditoIcmsAproveitado = GetValorString(Dados, "CreditoIcmsAproveitado")
                ItemDados.ImpostoGeral = GetValorString(Dados, "ImpostoGeral")
                ItemDados.OrdemCompra = GetValorString(Dados, "OrdemCompra")
                ItemDados.NumeroOrdemCompra = GetValorString(Dados, "NumeroOrdemCompra")
                If IsNumeric(GetValorString(Dados, "Desconto")) Then
                    ItemDados.Desconto = GetValorString(Dados, "Desconto")
                Else
                    ItemDados.Desconto = 0
                End If
                If IsNumeric(GetValorString(Dados, "Frete")) Then
                    ItemDados.Frete = GetValorString(Dados, "Frete")
                Else
                    ItemDados.Frete = 0
                End If
                If IsNumeric(GetValorString(Dados, "despAcessorias")) Then
                    ItemDados.Outras = GetValorString(Dados, "despAcessorias")
                Else
                    ItemDados.Outras = 0
                End If
                If IsNumeric(GetValorString(Dados, "Seguro")) Then
                    ItemDados.Seguro = GetValorString(Dados, "Seguro")
                Else
                    ItemDados.Seguro = 0
                End If

                If IsNumeric(GetValorString(Dados, "BaseIcms")) Then
                    ItemDados.BaseIcms = GetValorString(Dados, "BaseIcms")
                Else
                    ItemDados.BaseIcms = 0
                End If
                If IsNumeric(GetValorString(Dados, "ValorIcms")) Then
                    ItemDados.ValorIcms = GetValorString(Dados, "ValorIcms")
                Else
                    ItemDados.ValorIcms = 0
                End If
                ' PIS base and value are taken from the row only when the item's PIS rate is above
                ' 0; with a rate of 0 both are forced to 0 even if the columns hold numbers.
                If ItemDados.Pis > 0 Then
                    If IsNumeric(GetValorString(Dados, "BasePis")) Then
                        ItemDados.BasePis = GetValorString(Dados, "BasePis")
                    Else
                        ItemDados.BasePis = 0
                    End If
                    If IsNumeric(GetValorString(Dados, "ValorPis")) Then
                        ItemDados.ValorPis = GetValorString(Dados, "ValorPis")
                    Else
                        ItemDados.ValorPis = 0
                    End If
                Else
                    ItemDados.BasePis = 0
                    ItemDados.ValorPis = 0
                End If
                ' COFINS follows the same rule keyed on the confins rate: a rate of 0 zeroes
                ' BaseCofins and ValorCofins whatever the row holds.
                If ItemDados.confins > 0 Then
                    If IsNumeric(GetValorString(Dados, "BaseCofins")) Then
                        ItemDados.BaseCofins = GetValorString(Dados, "BaseCofins")
                    Else
                        ItemDados.BaseCofins = 0
                    End If
                    If IsNumeric(GetValorString(Dados, "ValorCofins")) Then
                        ItemDados.ValorCofins = GetValorString(Dados, "ValorCofins")
                    Else
                        ItemDados.ValorCofins = 0
                    End If
                Else
                    ItemDados.BaseCofins = 0
                    ItemDados.ValorCofins = 0
                End If
                ItemDados.CstPis = GetValorString(Dados, "CstPis")
                ItemDados.CstCofins = GetValorString(Dados, "CstCofins")


                If IsNumeric(GetValorString(Dados, "pFCPUFDest")) Then
                    ItemDados.pFCPUFDest = GetValorString(Dados, "pFCPUFDest")
                Else
                    ItemDados.pFCPUFDest = 0
                End If

                ItemDados.pICMSInter = GetValorString(Dados, "pICMSInter")
                If IsNumeric(GetValorString(Dados, "PerPartilhaInterestadual")) Then
                    ItemDados.PerPartilhaInterestadual = GetValorString(Dados, "PerPartilhaInterestadual")
                Else
                    ItemDados.PerPartilhaInterestadual = 0
                End If
                If IsNumeric(GetValorString(Dados, "VIcmsFCPDestino")) Then
                    ItemDados.VIcmsFCPDestino = GetValorString(Dados, "VIcmsFCPDestino")
                Else
                    ItemDados.VIcmsFCPDestino = 0
                End If
                If IsNumeric(GetValorString(Dados, "VIcmsDestino")) Then
                    ItemDados.VIcmsDestino = GetValorString(Dados, "VIcmsDestino")
                Else
                    ItemDados.VIcmsDestino = 0
                End If
                If IsNumeric(GetValorString(Dados, "VIcmsRemetente")) Then
                    ItemDados.VIcmsRemetente = GetValorString(Dados, "VIcmsRemetente")
                Else
                    ItemDados.VIcmsRemetente = 0
                End If
                If IsNumeric(GetValorString(Dados, "CodigoImposto")) Then
                    ItemDados.CodigoImposto = GetValorString(Dados, "CodigoImposto")
                Else
                    ItemDados.CodigoImposto = 0
                End If
                ItemDados.CEST = GetValorString(Dados, "CEST")
                If IsNumeric(GetValorString(Dados, "AliquotaInternaDestino")) Then
                    ItemDados.AliquotaInternaDestino = GetValorString(Dados, "AliquotaInternaDestino")
                Else
                    ItemDados.AliquotaInternaDestino = 0
                End If
                If IsNumeric(GetValorString(Dados, "AliquotaInternaOrigem")) Then
                    ItemDados.AliquotaInternaOrigem = GetValorString(Dados, "AliquotaInternaOrigem")
                Else
                    ItemDados.AliquotaInternaOrigem = 0
                End If
                If IsNumeric(GetValorString(Dados, "IPI_Devolucao")) Then
                    ItemDados.IPI_Devolucao = GetValorString(Dados, "IPI_Devolucao")
                Else
                    ItemDados.IPI_Devolucao = 0
                End If
                ' These four ST values are tested for DBNull instead of IsNumeric, so a DBNull
                ' gives 0 and any other value is assigned as returned by GetValor.
                Dim Valor = GetValor(Dados, "vBCSTRet")
                If Not IsDBNull(Valor) Then
                    ItemDados.vBCSTRet = Valor
                Else
                    ItemDados.vBCSTRet = 0
                End If
                Valor = GetValor(Dados, "pST")
                If Not IsDBNull(Valor) Then
                    ItemDados.pST = Valor
                Else
                    ItemDados.pST = 0
                End If
                Valor = GetValor(Dados, "vICMSSubstituto")
                If Not IsDBNull(Valor) Then
                    ItemDados.vICMSSubstituto = Valor
                Else
                    ItemDados.vICMSSubstituto = 0
                End If
                Valor = GetValor(Dados, "vICMSSTRet")
                If Not IsDBNull(Valor) Then
                    ItemDados.vICMSSTRet = Valor
                Else
                    ItemDados.vICMSSTRet = 0
                End If
                If IsNumeric(GetValorString(Dados, "ValorIcmsDesoneracao")) Then
                    ItemDados.ValorIcmsDesoneracao = GetValorString(Dados, "ValorIcmsDesoneracao")
                Else
                    ItemDados.ValorIcmsDesoneracao = 0
                End If
                ItemDados.MotivoDesoneracao = GetValorString(Dados, "MotivoDesoneracao")
                If IsNumeric(GetValorString(Dados, "BaseIbsCbs")) Then
                    ItemDados.BaseIbsCbs = GetValorString(Dados, "BaseIbsCbs")
                Else
                    ItemDados.BaseIbsCbs = 0
                End If
                ' The raw ModoCalculo value is handed to NotaFiscalDados.ModoCalculoDe;
                ' Grava_Dados_Nota later stores the property back as an integer through CInt.
                ItemDados.ModoCalculo = NotaFiscalDados.ModoCalculoDe(GetValor(Dados, "ModoCalculo"))
                ListaDados.Add(ItemDados)
            Next
        Catch ex As Exception
            ' On error the caller receives Nothing instead of the rows built so far, and the
            ' failure is logged and shown.
            ListaDados = Nothing
            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.CriaListaDados" + vbCr
            ' PartesErro(1) is the text after the first "LINE" in the uppercased trace, so the trace
            ' has to carry line information for this index to exist.
            If PartesErro.Length > 1 Then Cl.LinhaErro = CInt(Val(PartesErro(1)))
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de dados Nota Fiscal:" + vbCr + ex.Message, vbCritical, "Erro Criando Lista")
        End Try
        Return ListaDados
    End Function

    ''' <summary>
    ''' Returns the items of one invoice, first by header id and, when that finds nothing, by
    ''' invoice number in NumNf. NumeroNF defaults to "", so a caller that omits it gets a fallback
    ''' query for NumNf equal to the empty string. Errors are stored in Erro, logged and shown, and
    ''' Nothing is returned.
    ''' </summary>
    Public Function Busca_Dados_Nota(Codigo_Nota As Long, Optional NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Dim retorno As New List(Of NotaFiscalDados)
        Try

            Dim ComandoSQL = "Select * from Alid052 where CodigoNota=@CodigoNota"

            ' The positional arguments are Dapper's buffered flag (True, rows read fully before
            ' returning) and a 120-second command timeout instead of the provider default.
            Dim Notas = conn.Query(ComandoSQL, New With {.CodigoNota = Codigo_Nota}, transaction, True, 120)

            retorno = CriaListaDados(Notas)
            ' The fallback runs only when the id lookup returns no items.
            If retorno.Count = 0 Then

                ComandoSQL = "Select * from Alid052 where NumNf=@NumeroNF"

                Notas = conn.Query(ComandoSQL, New With {.NumeroNF = NumeroNF}, transaction, True, 120)

                retorno = CriaListaDados(Notas)
            End If

        Catch ex As Exception
            Erro = ex.Message
            retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Busca_Dados_Nota" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando Dados da Nota:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return retorno
    End Function
    ''' <summary>
    ''' Marks a header cancelled: status becomes 'CANCELADA', product and invoice totals are zeroed,
    ''' and the motive, protocol and today's date are stored. Items in Alid052 are left as they are.
    ''' True when a row was affected; errors reach the caller.
    ''' </summary>
    Public Function Cancela_Nota(Codigo As Long, LcMotivo As String, LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota
        Dim SqlUpdate As String = "UPDATE alid050 set status='CANCELADA', valorproduto=0, valornota=0,MotivoCancelamento=@Motivo,ProtocoloCancelamento=@Protocolo,DataCancelamento=@DataCancelamento where codigo=@Codigo"
        ' The date is sent as yyyy-MM-dd text from the local clock at the moment of the call.
        Dim Parametros = New With {.Motivo = LcMotivo, .Protocolo = LcPRotocolo, .DataCancelamento = Format(Date.Now, "yyyy-MM-dd"), .Codigo = Codigo}
        Dim Retorno = conn.Execute(SqlUpdate, Parametros, transaction)
        Return Retorno > 0
    End Function
    ''' <summary>
    ''' Looks for a header with the same number, series and emission form and, when found, writes
    ''' its codigo into the ByRef Codigo; without a match Codigo keeps the value passed in. Errors
    ''' are rethrown unchanged.
    ''' </summary>
    Public Function NotaExiste(NumeroNota As String, SerieNfe As String, Modelo As String, FormaEmissao As String, Optional ByRef Codigo As Integer = 0) As Boolean
        Dim retorno As Boolean = False

        Try
            Dim sqlPesquisaCliente = "Select * from Alid050 where NUMNF=@NumeroNota and serie=@Serie and FomaEmissao=@FormaEmissao"
            Dim Dados As List(Of Object)
            Dim Nota = conn.Query(sqlPesquisaCliente, New With {.NumeroNota = NumeroNota, .Serie = SerieNfe, .FormaEmissao = FormaEmissao}, transaction)
            Dados = Nota.ToList
            If Dados.Count > 0 Then
                Dim Linha As IDictionary(Of String, Object) = CType(Dados(0), IDictionary(Of String, Object))
                retorno = True
                ' Only the first row is used; with several headers sharing number, series and
                ' form, whichever row the server returns first supplies the id, since the query
                ' has no ORDER BY.
                Codigo = CInt(Linha.Item("codigo"))
            Else
                retorno = False
            End If

        Catch ex As Exception
            Throw
        End Try

        Return retorno
    End Function
    ''' <summary>
    ''' Saves one invoice header and its items on the instance's transaction. Steps: derive the
    ''' contingency flag from FomaEmissao, call LeConfiguracaoSomaNFE, generate a number when none
    ''' is set, look for an existing header, replace Nothing strings with empty text, insert or
    ''' update Alid050, capture the new id, then rewrite the items through Grava_Dados_Nota. Returns
    ''' True on success; failures are logged and rethrown with message and stack trace.
    ''' </summary>
    Public Function Grava_Nota(Nota As Percistencia.NotaFiscal, DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota
        Dim Retorno As Boolean = False
        Dim Novo As Boolean = True

        Dim Mensagem As String = ""

        ' Runs before the Try and before the null guards below, so FomaEmissao has to be text
        ' starting with an integer followed by a dash or nothing: "1-..." gives 1, "6-..." gives
        ' 6. Nothing or a non-numeric prefix throws straight to the caller without logging.
        Dim ProgramaEmissor As Integer = CInt(Nota.FomaEmissao.Split("-")(0))

        Dim Contigencia As Boolean = False

        ' Any emission form other than 1 counts as contingency, which makes GeraNumeroNota advance
        ' the NumeroNFEScan counter instead of NumeroNFE.
        If ProgramaEmissor <> 1 Then
            Contigencia = True
        End If

        Try
            Dim SqlComand As String = ""

            ' Nothing strings are replaced with empty text before any parameter is built, because
            ' several values below go through ToString, which throws on Nothing, and the rest
            ' would be sent as SQL NULL.
            If Nota.ConsumidorFinal Is Nothing Then
                Nota.ConsumidorFinal = ""
            End If
            If Nota.DestinoOperacao Is Nothing Then
                Nota.DestinoOperacao = ""
            End If
            If Nota.TipoAtendimento Is Nothing Then
                Nota.TipoAtendimento = ""
            End If
            ' Called before ConfigSoma.SerieNfe is read by NotaExiste and by the serie parameter
            ' below.
            Call LeConfiguracaoSomaNFE()
            ' An empty number draws the next value from the numeronota counter on this same
            ' transaction. NumeroNota must not be Nothing, since Length is read directly.
            If Nota.NumeroNota.Length = 0 Then

                Nota.NumeroNota = GeraNumeroNota(Contigencia)

            End If

            ' NotaExiste returns True when a header with this number, the configured series and
            ' the same emission form exists, and copies its codigo into Nota.Codigo through ByRef
            ' (Visual Basic writes the value back to the property after the call). So Novo is True
            ' for an existing header, and the insert branch below runs only when it is False and
            ' no id is set.
            Novo = NotaExiste(Nota.NumeroNota, ConfigSoma.SerieNfe, "55", Nota.FomaEmissao, Nota.Codigo)


            If Nota.ChaveComplementar Is Nothing Then
                Nota.ChaveComplementar = ""
            End If
            If Nota.Transportadora Is Nothing Then
                Nota.Transportadora = ""
            End If
            If Nota.TipoTrans Is Nothing Then
                Nota.TipoTrans = ""
            End If
            If Nota.PlacaTrans Is Nothing Then
                Nota.PlacaTrans = ""
            End If
            If Nota.UFTrans Is Nothing Then
                Nota.UFTrans = ""
            End If
            If Nota.CNPJTrans Is Nothing Then
                Nota.CNPJTrans = ""
            End If
            If Nota.EndTrans Is Nothing Then
                Nota.EndTrans = ""
            End If
            If Nota.MunicipioTrans Is Nothing Then
                Nota.MunicipioTrans = ""
            End If
            If Nota.UFmunic Is Nothing Then
                Nota.UFmunic = ""
            End If
            If Nota.InscricaoTransp Is Nothing Then
                Nota.InscricaoTransp = ""
            End If
            If Nota.FoneTransp Is Nothing Then
                Nota.FoneTransp = ""
            End If
            If Nota.CepTransp Is Nothing Then
                Nota.CepTransp = ""
            End If
            If Nota.FormaPagamanto Is Nothing Then
                Nota.FormaPagamanto = ""
            End If
            If Nota.dias Is Nothing Then
                Nota.dias = ""
            End If
            If Nota.CodicaoPagamento Is Nothing Then
                Nota.CodicaoPagamento = ""
            End If
            If Nota.Status Is Nothing Then
                Nota.Status = ""
            End If
            If Nota.LocalEntrega Is Nothing Then
                Nota.LocalEntrega = ""
            End If
            If Nota.Oc Is Nothing Then
                Nota.Oc = ""
            End If
            If Nota.EnderecoEntrega Is Nothing Then
                Nota.EnderecoEntrega = ""
            End If
            If Nota.ChaveAcesso Is Nothing Then
                Nota.ChaveAcesso = ""
            End If
            If Nota.InformacoesComplementares Is Nothing Then
                Nota.InformacoesComplementares = ""
            End If

            If Nota.FomaEmissao Is Nothing Then
                Nota.FomaEmissao = ""
            End If
            If Nota.FinalidadeEmissao Is Nothing Then
                Nota.FinalidadeEmissao = ""
            End If
            If Nota.NumeroPedido Is Nothing Then
                Nota.NumeroPedido = ""
            End If
            If Nota.NumeroRecibo Is Nothing Then
                Nota.NumeroRecibo = ""
            End If
            If Nota.NumeroLote Is Nothing Then
                Nota.NumeroLote = ""
            End If
            If Nota.Protocolo Is Nothing Then
                Nota.Protocolo = ""
            End If
            If Nota.Peso Is Nothing Then
                Nota.Peso = ""
            End If
            If Nota.Volume Is Nothing Then
                Nota.Volume = ""
            End If
            If Nota.DataHoraRecibo Is Nothing Then
                Nota.DataHoraRecibo = ""
            End If
            If Nota.UFVeiculo Is Nothing Then
                Nota.UFVeiculo = ""
            End If
            If Nota.RNTC Is Nothing Then
                Nota.RNTC = ""
            End If
            If Nota.Especie Is Nothing Then
                Nota.Especie = ""
            End If
            If Nota.Recebedor Is Nothing Then
                Nota.Recebedor = ""
            End If
            If Nota.Recebedor_CNPJ Is Nothing Then
                Nota.Recebedor_CNPJ = ""
            End If
            If Nota.Recebedor_IE Is Nothing Then
                Nota.Recebedor_IE = ""
            End If
            If Nota.Recebedor_Endereco Is Nothing Then
                Nota.Recebedor_Endereco = ""
            End If
            If Nota.Recebedor_Numero Is Nothing Then
                Nota.Recebedor_Numero = ""
            End If
            If Nota.Recebedor_Complemento Is Nothing Then
                Nota.Recebedor_Complemento = ""
            End If
            If Nota.Recebedor_Municipio Is Nothing Then
                Nota.Recebedor_Municipio = ""
            End If
            If Nota.Recebedor_CodMunicipio Is Nothing Then
                Nota.Recebedor_CodMunicipio = ""
            End If
            If Nota.Recebedor_UF Is Nothing Then
                Nota.Recebedor_UF = ""
            End If
            If Nota.Recebedor_CEP Is Nothing Then
                Nota.Recebedor_CEP = ""
            End If
            If Nota.Recebedor_Tel Is Nothing Then
                Nota.Recebedor_Tel = ""
            End If
            If Nota.Recebedor_Email Is Nothing Then
                Nota.Recebedor_Email = ""
            End If
            If Nota.Recebedor_Bairro Is Nothing Then
                Nota.Recebedor_Bairro = ""
            End If
            If Nota.NomeVendedorImprimir Is Nothing Then
                Nota.NomeVendedorImprimir = ""
            End If

            ' DynamicParameters are used because the SQL text is built at run time; every
            ' parameter is added even when its column is left out of the statement, such as an
            ' unset Vencimento.
            Dim Parameters = New Dapper.DynamicParameters()
            Parameters.Add("NUMNF", Nota.NumeroNota)
            ' Dates are sent as yyyy-MM-dd text.
            Parameters.Add("DTEMIS", Format(Nota.Emissao, "yyyy-MM-dd"))
            Parameters.Add("NATUREZA", Nota.Natureza)
            ' The client code is left-padded with zeros and cut to its last five characters: "42"
            ' becomes "00042", while "123456" becomes "23456".
            Parameters.Add("CLIENTE", Right("00000" & Nota.Cliente, 5))
            Parameters.Add("TRANSP", Nota.Transportadora.ToString)
            Parameters.Add("TIPOTRANS", Nota.TipoTrans.ToString)
            Parameters.Add("PLACATRANS", Nota.PlacaTrans.ToString)
            Parameters.Add("UFTRANS", Nota.UFTrans.ToString)
            Parameters.Add("CGCCPFTRAN", Nota.CNPJTrans)
            Parameters.Add("ENDTRANS", Nota.EndTrans.ToString)
            Parameters.Add("MUNICTRANS", Nota.MunicipioTrans.ToString)
            Parameters.Add("UFMUNIC", Nota.UFmunic.ToString)
            Parameters.Add("INSCEST", Nota.InscricaoTransp.ToString)
            Parameters.Add("valorproduto", Nota.ValorProduto)
            Parameters.Add("ValorNota", Nota.ValorNota)
            Parameters.Add("Vendedor", Nota.Vendedor)
            Parameters.Add("fonetransp", Nota.FoneTransp.ToString)
            Parameters.Add("cep", Nota.CepTransp.ToString)
            Parameters.Add("formapag", Nota.FormaPagamanto.ToString)
            Parameters.Add("dias", Nota.dias.ToString)
            ' Each due date is converted with CDate and reformatted only when set; an unset one is
            ' sent as Nothing and its column is also omitted from the INSERT and UPDATE below, so
            ' an update keeps the stored date.
            Parameters.Add("Vencimento1", If(Nota.Vencimento1 IsNot Nothing, Format(CDate(Nota.Vencimento1), "yyyy-MM-dd"), Nothing))
            Parameters.Add("Vencimento2", If(Nota.Vencimento2 IsNot Nothing, Format(CDate(Nota.Vencimento2), "yyyy-MM-dd"), Nothing))
            Parameters.Add("Vencimento3", If(Nota.Vencimento3 IsNot Nothing, Format(CDate(Nota.Vencimento3), "yyyy-MM-dd"), Nothing))
            Parameters.Add("Vencimento4", If(Nota.Vencimento4 IsNot Nothing, Format(CDate(Nota.Vencimento4), "yyyy-MM-dd"), Nothing))
            Parameters.Add("Vencimento5", If(Nota.Vencimento5 IsNot Nothing, Format(CDate(Nota.Vencimento5), "yyyy-MM-dd"), Nothing))
            Parameters.Add("CondPag", Nota.CodicaoPagamento.ToString)
            Parameters.Add("status", Nota.Status.ToString)
            Parameters.Add("DESCONTO", Nota.Desconto)
            Parameters.Add("BaseIcms", Nota.BaseCalculoIcms)
            Parameters.Add("ValorIcms", Nota.ValorIcms)
            Parameters.Add("localentrega", Nota.LocalEntrega.ToString)
            Parameters.Add("oc", Nota.Oc.ToString)
            Parameters.Add("enderecoentrega", Nota.EnderecoEntrega.ToString)
            Parameters.Add("Acrescimo", Nota.Acrescimo)
            Parameters.Add("BaseCalculoIcmsSubst", Nota.BaseCalculoIcmsSubst)
            Parameters.Add("ChaveAcesso", Nota.ChaveAcesso)
            Parameters.Add("InformacoesComplementares", Nota.InformacoesComplementares)
            Parameters.Add("ValorIcmsSubst", Nota.ValorIcmsSubst)
            ' GlMaquina is a shared value defined outside this class; only the INSERT stores it,
            ' as the UPDATE below does not set Maquina.
            Parameters.Add("Maquina", GlMaquina)
            Parameters.Add("NomeCliente", Nota.NomeCliente)
            Parameters.Add("ValorPromissoria1", Nota.ValorPromissoria1)
            Parameters.Add("ValorPromissoria2", Nota.ValorPromissoria2)
            Parameters.Add("ValorPromissoria3", Nota.ValorPromissoria3)
            Parameters.Add("ValorPromissoria4", Nota.ValorPromissoria4)
            Parameters.Add("ValorPromissoria5", Nota.ValorPromissoria5)
            Parameters.Add("VlIcmsdoDesconto", Nota.VlIcmsdoDesconto)
            Parameters.Add("VlSemDesconto", Nota.VlSemDesconto)
            Parameters.Add("QuantidadeParcela", Nota.QuantidadeParcela)
            Parameters.Add("FomaEmissao", Nota.FomaEmissao)
            Parameters.Add("finalidadeEmissao", Nota.FinalidadeEmissao)
            Parameters.Add("BasePIS", Nota.BasePIS)
            Parameters.Add("ValorPIS", Nota.ValorPIS)
            Parameters.Add("BaseCOFINS", Nota.BaseCOFINS)
            Parameters.Add("ValorCofins", Nota.ValorCofins)
            Parameters.Add("ValorIPI", Nota.ValorIPI)
            Parameters.Add("NumeroPedido", Nota.NumeroPedido.ToString)
            Parameters.Add("frete", Nota.frete)
            Parameters.Add("seguro", Nota.seguro)
            Parameters.Add("outrasdespesas", Nota.outrasdespesas)
            Parameters.Add("NumeroRecibo", Nota.NumeroRecibo)
            Parameters.Add("numerolote", Nota.NumeroLote)
            Parameters.Add("ProtocoloNfe", Nota.Protocolo)
            Parameters.Add("Peso", Nota.Peso)
            Parameters.Add("Volume", Nota.Volume)
            ' The series comes from ConfigSoma, not from the Nota object, on both insert and
            ' update.
            Parameters.Add("serie", ConfigSoma.SerieNfe)
            Parameters.Add("LiberadaSefaz", Nota.LiberadaSefaz)
            Parameters.Add("DataHoraRecibo", Nota.DataHoraRecibo)
            Parameters.Add("UFVeiculo", Nota.UFVeiculo)
            Parameters.Add("RNTC", Nota.RNTC)
            Parameters.Add("Especie", Nota.Especie)
            Parameters.Add("datasaida", Nota.DataSaida)
            Parameters.Add("horasaida", Nota.HoraSaida)
            Parameters.Add("DataContigencia", Nota.DataContigencia)
            Parameters.Add("horaContigencia", Nota.HoraContigencia)
            Parameters.Add("justificativa", Nota.Justificativa)
            Parameters.Add("TipoOperacao", Nota.TipoOperacao)
            Parameters.Add("ChaveComplementar", Nota.ChaveComplementar)
            Parameters.Add("ConsumidorFinal", Nota.ConsumidorFinal)
            Parameters.Add("DestinoOperacao", Nota.DestinoOperacao)
            Parameters.Add("TipoAtendimento", Nota.TipoAtendimento)
            Parameters.Add("NomeVendedorImprimir", Nota.NomeVendedorImprimir)
            Parameters.Add("ValorTotalFCP", Nota.ValorTotalFCP)
            Parameters.Add("ValorTotalICMSDestino", Nota.ValorTotalICMSDestino)
            Parameters.Add("ValorTotalICMSEmitente", Nota.ValorTotalICMSEmitente)
            Parameters.Add("efornecedor", Nota.efornecedor)
            Parameters.Add("modelo", Nota.Modelo)
            Parameters.Add("ValorTotalIPI_Devolucao", Nota.ValorTotalIPI_Devolucao)
            Parameters.Add("CalculaDifalPorDentro", Nota.CalculaDifalPorDentro)
            Parameters.Add("ValorIcmsDesoneracao", Nota.ValorIcmsDesoneracao)

            Parameters.Add("Recebedor", Nota.Recebedor)
            Parameters.Add("Recebedor_CNPJ", Nota.Recebedor_CNPJ)
            Parameters.Add("Recebedor_IE", Nota.Recebedor_IE)
            Parameters.Add("Recebedor_Endereco", Nota.Recebedor_Endereco)
            Parameters.Add("Recebedor_Numero", Nota.Recebedor_Numero)
            Parameters.Add("Recebedor_Complemento", Nota.Recebedor_Complemento)
            Parameters.Add("Recebedor_Municipio", Nota.Recebedor_Municipio)
            Parameters.Add("Recebedor_CodMunicipio", Nota.Recebedor_CodMunicipio)
            Parameters.Add("Recebedor_UF", Nota.Recebedor_UF)
            Parameters.Add("Recebedor_CEP", Nota.Recebedor_CEP)
            Parameters.Add("Recebedor_Tel", Nota.Recebedor_Tel)
            Parameters.Add("Recebedor_Email", Nota.Recebedor_Email)
            Parameters.Add("Recebedor_Bairro", Nota.Recebedor_Bairro)

            Parameters.Add("Codigo", Nota.Codigo)
            ' Insert only when the object has no id and NotaExiste found no header; every other
            ' case updates the row whose codigo equals Nota.Codigo. Worked cases: new number with
            ' id 0 gives an insert; an existing header found above had its id copied in, giving an
            ' update; an object already carrying an id gives an update.
            If Nota.Codigo = 0 And (Not Novo) Then
                SqlComand = "insert into alid050 (NUMNF,DTEMIS,NATUREZA,CLIENTE,TRANSP,TIPOTRANS,PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valorproduto,ValorNota,Vendedor,fonetransp,cep,formapag,dias,"
                ' The optional due-date columns here and the matching placeholders further on are
                ' appended under the same five conditions, keeping the column and value lists the
                ' same length.
                SqlComand += IIf(Nota.Vencimento1 IsNot Nothing, " Vencimento1,", "")
                SqlComand += IIf(Nota.Vencimento2 IsNot Nothing, "Vencimento2,", "")
                SqlComand += IIf(Nota.Vencimento3 IsNot Nothing, "Vencimento3,", "")
                SqlComand += IIf(Nota.Vencimento4 IsNot Nothing, "Vencimento4,", "")
                SqlComand += IIf(Nota.Vencimento5 IsNot Nothing, "Vencimento5,", "")
                SqlComand += "CondPag, status, DESCONTO, BaseIcms, ValorIcms,localentrega,oc,enderecoentrega,Acrescimo,BaseCalculoIcmsSubst,ChaveAcesso,InformacoesComplementares,ValorIcmsSubst,Maquina,NomeCliente,ValorPromissoria1,ValorPromissoria2,ValorPromissoria3,ValorPromissoria4,ValorPromissoria5,VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao,finalidadeEmissao,BasePIS,ValorPIS,BaseCOFINS,ValorCofins,ValorIPI,NumeroPedido,frete,seguro,outrasdespesas,NumeroRecibo,numerolote,ProtocoloNfe,TipoNota,peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,datasaida,horasaida,DataContigencia,horaContigencia,justificativa,TipoOperacao,ChaveComplementar,ConsumidorFinal,DestinoOperacao,TipoAtendimento,NomeVendedorImprimir,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente,efornecedor,modelo,ValorTotalIPI_Devolucao,CalculaDifalPorDentro,ValorIcmsDesoneracao,Recebedor,Recebedor_CNPJ,Recebedor_IE,Recebedor_Endereco,Recebedor_Numero,Recebedor_Complemento,Recebedor_Municipio,Recebedor_CodMunicipio,Recebedor_UF,Recebedor_CEP,Recebedor_Tel,Recebedor_Email,Recebedor_Bairro) values (@NUMNF,@DTEMIS,@NATUREZA,@CLIENTE,@TRANSP,@TIPOTRANS,@PLACATRANS,@UFTRANS,@CGCCPFTRAN,@ENDTRANS,@MUNICTRANS,@UFMUNIC,@INSCEST,@valorproduto,@ValorNota,@Vendedor,@fonetransp,@cep,@formapag,@dias,"
                SqlComand += IIf(Nota.Vencimento1 IsNot Nothing, "@Vencimento1,", "")
                SqlComand += IIf(Nota.Vencimento2 IsNot Nothing, "@Vencimento2,", "")
                SqlComand += IIf(Nota.Vencimento3 IsNot Nothing, "@Vencimento3,", "")
                SqlComand += IIf(Nota.Vencimento4 IsNot Nothing, "@Vencimento4,", "")
                SqlComand += IIf(Nota.Vencimento5 IsNot Nothing, "@Vencimento5,", "")
                ' TipoNota is written as the literal 'Nfe', the value NumeroNF_Ja_Utilizado
                ' filters on.
                SqlComand += "@CondPag,@status,@DESCONTO,@BaseIcms,@ValorIcms,@localentrega,@oc,@enderecoentrega,@Acrescimo,@BaseCalculoIcmsSubst,@ChaveAcesso,@InformacoesComplementares,@ValorIcmsSubst,@Maquina,@NomeCliente,@ValorPromissoria1,@ValorPromissoria2,@ValorPromissoria3,@ValorPromissoria4,@ValorPromissoria5,@VlIcmsdoDesconto,@VlSemDesconto,@QuantidadeParcela,@FomaEmissao,@finalidadeEmissao,@BasePIS,@ValorPIS,@BaseCOFINS,@ValorCofins,@ValorIPI,@NumeroPedido,@frete,@seguro,@outrasdespesas,@NumeroRecibo,@numerolote,@ProtocoloNfe,'Nfe',@Peso,@Volume,@serie,@LiberadaSefaz,@DataHoraRecibo,@UFVeiculo,@RNTC,@Especie,@datasaida,@horasaida,@DataContigencia,@horaContigencia,@justificativa,@TipoOperacao,@ChaveComplementar,@ConsumidorFinal,@DestinoOperacao,@TipoAtendimento,@NomeVendedorImprimir,@ValorTotalFCP,@ValorTotalICMSDestino,@ValorTotalICMSEmitente,@efornecedor,@modelo,@ValorTotalIPI_Devolucao,@CalculaDifalPorDentro,@ValorIcmsDesoneracao,@Recebedor,@Recebedor_CNPJ,@Recebedor_IE,@Recebedor_Endereco,@Recebedor_Numero,@Recebedor_Complemento,@Recebedor_Municipio,@Recebedor_CodMunicipio,@Recebedor_UF,@Recebedor_CEP,@Recebedor_Tel,@Recebedor_Email,@Recebedor_Bairro)"
            Else
                ' The UPDATE rewrites the header in place by codigo. Maquina, VlIcmsdoDesconto,
                ' VlSemDesconto, QuantidadeParcela, the promissory values and TipoOperacao are not
                ' in its list, so they keep the values stored at insert.
                SqlComand = "Update alid050 set NUMNF=@NUMNF,DTEMIS=@DTEMIS,NATUREZA=@NATUREZA,CLIENTE=@CLIENTE,TRANSP=@TRANSP,TIPOTRANS=@TIPOTRANS,PLACATRANS=@PLACATRANS,UFTRANS=@UFTRANS,CGCCPFTRAN=@CGCCPFTRAN,ENDTRANS=@ENDTRANS,MUNICTRANS=@MUNICTRANS,UFMUNIC=@UFMUNIC,INSCEST=@INSCEST,valorproduto=@valorproduto,ValorNota=@ValorNota,Vendedor=@Vendedor,fonetransp=@fonetransp,cep=@cep,formapag=@formapag,DataHoraRecibo=@DataHoraRecibo,dias=@dias,"

                If Nota.Vencimento1 IsNot Nothing Then
                    SqlComand += "vencimento1=@Vencimento1,"
                End If
                If Nota.Vencimento2 IsNot Nothing Then
                    SqlComand += "vencimento2=@Vencimento2,"
                End If
                If Nota.Vencimento3 IsNot Nothing Then
                    SqlComand += "vencimento3=@Vencimento3,"
                End If
                If Nota.Vencimento4 IsNot Nothing Then
                    SqlComand += "vencimento4=@Vencimento4,"
                End If
                If Nota.Vencimento5 IsNot Nothing Then
                    SqlComand += "vencimento5=@Vencimento5,"
                End If
                SqlComand += "ConsumidorFinal=@ConsumidorFinal,"
                SqlComand += "DestinoOperacao=@DestinoOperacao,"
                SqlComand += "TipoAtendimento=@TipoAtendimento,"
                SqlComand += "NomeVendedorImprimir=@NomeVendedorImprimir,"

                SqlComand += "CondPag=@CondPag,status=@status,DESCONTO=@DESCONTO,BaseIcms=@BaseIcms,ValorIcms=@ValorIcms,localentrega=@localentrega,oc=@oc,enderecoentrega=@enderecoentrega,Acrescimo=@Acrescimo,BaseCalculoIcmsSubst=@BaseCalculoIcmsSubst,ChaveAcesso=@ChaveAcesso,InformacoesComplementares=@InformacoesComplementares,Nomecliente=@NomeCliente,NumeroRecibo=@NumeroRecibo,NumeroLote=@numerolote,FomaEmissao=@FomaEmissao,finalidadeEmissao=@finalidadeEmissao,ValorIcmsSubst=@ValorIcmsSubst,BasePIS=@BasePIS,ValorPIS=@ValorPIS,BaseCOFINS=@BaseCOFINS,ValorIPI=@ValorIPI,NumeroPedido=@NumeroPedido,ChaveComplementar=@ChaveComplementar,frete=@frete,seguro=@seguro,outrasdespesas=@outrasdespesas,ValorCofins=@ValorCofins,Peso=@Peso,Volume=@Volume,ProtocoloNfe=@ProtocoloNfe,TipoNota='Nfe',UFVeiculo=@UFVeiculo,rntc=@RNTC,Especie=@Especie,LiberadaSefaz=@LiberadaSefaz,datasaida=@datasaida,Horasaida=@horasaida,datacontigencia=@DataContigencia,horacontigencia=@horaContigencia,justificativa=@justificativa,CalculaDifalPorDentro=@CalculaDifalPorDentro,"
                SqlComand += "ValorTotalFCP=@ValorTotalFCP,"
                SqlComand += "ValorTotalICMSDestino=@ValorTotalICMSDestino,"
                SqlComand += "ValorTotalICMSEmitente=@ValorTotalICMSEmitente,"
                SqlComand += "efornecedor=@efornecedor,"
                SqlComand += "modelo=@modelo,"
                SqlComand += "ValorTotalIPI_Devolucao=@ValorTotalIPI_Devolucao,"
                SqlComand += "Recebedor=@Recebedor,"
                SqlComand += "Recebedor_CNPJ=@Recebedor_CNPJ,"
                SqlComand += "Recebedor_IE=@Recebedor_IE,"
                SqlComand += "Recebedor_Endereco=@Recebedor_Endereco,"
                SqlComand += "Recebedor_Numero=@Recebedor_Numero,"
                SqlComand += "Recebedor_Complemento=@Recebedor_Complemento,"
                SqlComand += "Recebedor_Municipio=@Recebedor_Municipio,"
                SqlComand += "Recebedor_CodMunicipio=@Recebedor_CodMunicipio,"
                SqlComand += "Recebedor_UF=@Recebedor_UF,"
                SqlComand += "Recebedor_CEP=@Recebedor_CEP,"
                SqlComand += "Recebedor_Tel=@Recebedor_Tel,"
                SqlComand += "Recebedor_Email=@Recebedor_Email,"
                SqlComand += "Recebedor_Bairro=@Recebedor_Bairro,"
                SqlComand += "ValorIcmsDesoneracao=@ValorIcmsDesoneracao,"
                SqlComand += "serie=@serie"
                SqlComand += " Where codigo=@Codigo"
            End If

            ' The header write uses a 120-second command timeout; a timeout or database error
            ' lands in the catch.
            conn.Execute(SqlComand, Parameters, transaction, 120)

            ' LAST_INSERT_ID is per connection in MySQL, so reading it right after the insert on
            ' the same connection yields this header's new codigo. The value is kept only when
            ' numeric.
            If Nota.Codigo = 0 And (Not Novo) Then
                Dim UltimoCodigo As Object = conn.ExecuteScalar(Of Object)("SELECT LAST_INSERT_ID();", Nothing, transaction)
                If UltimoCodigo IsNot Nothing Then
                    If IsNumeric(UltimoCodigo) Then
                        Nota.Codigo = CInt(UltimoCodigo)
                    End If
                End If
            End If
            ' Items are written only after the header has its id, because Grava_Dados_Nota stores
            ' Nota.Codigo as each item's CodigoNota.
            If Not Grava_Dados_Nota(DadosNota, Nota) Then
                Throw New Exception(Mensagem)
            End If

            Return True

        Catch ex As Exception
            ' The error is kept in Erro, logged, and rethrown as a new exception whose message
            ' includes the original text and stack trace, so the caller sees every failure of the
            ' header or item save and can roll back.
            Erro = ex.Message
            Mensagem = Erro
            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Grava_Nota" + vbCr
            Cl.ProcessaErro()
            Throw New Exception($"Ocorreu o seguinte erro Salvando o cabeçalho da nota. {vbCr}" +
                                $"Mesagem: {ex.Message}{vbCr}" +
                                $"Caminho:{ex.StackTrace}")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Advances and stores the invoice counter in numeronota, then returns the new number as text.
    ''' The contingency flag picks the column: NumeroNFE for normal emission, NumeroNFEScan
    ''' otherwise. Only the first row returned is read and the UPDATE has no WHERE, so the table is
    ''' treated as one counter row. Any failure returns "0" without logging.
    ''' </summary>
    Private Function GeraNumeroNota(contigencia As Boolean) As String
        Dim Numero As Long
        Dim Retorno As String = ""
        Try
            Dim ComandoSQL As String = "Select * from numeronota"
            Dim Dados As IDictionary(Of String, Object)
            ' QueryFirstOrDefault(Of Object) returns the first row as a dynamic row, or Nothing
            ' when the table is empty; the cast gives access by column name.
            Dados = CType(conn.QueryFirstOrDefault(Of Object)(ComandoSQL, Nothing, transaction), IDictionary(Of String, Object))
            ' A missing row or an empty column starts numbering at 1. With no row, the counter
            ' row is inserted below.
            If Dados IsNot Nothing Then
                If Not contigencia Then
                    Retorno = Dados.Item("NumeroNFE").ToString
                Else
                    Retorno = Dados.Item("NumeroNFEScan").ToString
                End If
                If Retorno.Length > 0 Then
                    ' Worked case: NumeroNFE stored as "120" gives Numero 121, which is written
                    ' back and returned as "121".
                    Numero = CInt(Retorno) + 1
                Else
                    Numero = 1
                End If
            Else
                Numero = 1
            End If
            Dim ComandoUPDATE As String = ""
            If Dados Is Nothing Then
                If Not contigencia Then
                    ComandoUPDATE = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(@Numero,'0','0','0')"
                Else
                    ComandoUPDATE = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',@Numero)"
                End If
            ElseIf Not contigencia Then
                ComandoUPDATE = "Update numeronota set NumeroNFE=@Numero"

            Else
                ComandoUPDATE = "Update numeronota set NumeroNFEScan=@Numero"
            End If

            ' The number is sent as text; on a first run the INSERT writes it into the chosen
            ' counter column and '0' into the others.
            conn.Execute(ComandoUPDATE, New With {.numero = Numero.ToString}, transaction)
        Catch ex As Exception
            Numero = 0
        End Try

        ' The Long is converted implicitly to the String return type.
        Return Numero
    End Function
    ''' <summary>
    ''' Resolves the header id when it is missing, then rewrites the header's items from DadosNota,
    ''' stamping each with the header's id, number and emission date. An empty list leaves the
    ''' header with no items. Any failure is logged and rethrown wrapped, so Grava_Nota's catch
    ''' receives it.
    ''' </summary>
    Private Function Grava_Dados_Nota(DadosNota As List(Of NotaFiscalDados), Nota As Percistencia.NotaFiscal) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim ComandoSQL As String = ""
            ' When Grava_Nota could not obtain an id, the newest header with this number (highest
            ' codigo) supplies it; headers of other series sharing the number are not told apart
            ' here.
            If Nota.Codigo = 0 Then

                ComandoSQL = "Select codigo from alid050 where NUMNF=@NumeroNota order by codigo desc limit 1"

                Dim Dados As IDictionary(Of String, Object)
                Dados = CType(conn.QueryFirstOrDefault(Of Object)(ComandoSQL, New With {.NumeroNota = Nota.NumeroNota}, transaction), IDictionary(Of String, Object))
                If Dados IsNot Nothing Then
                    Nota.Codigo = Dados.Item("Codigo").ToString
                End If
            End If

            ' The items are fully replaced: every alid052 row of this header (CodigoNota) is
            ' deleted, then the list is inserted again. Items of another header that shares the
            ' number (another series or form) are left alone.
            ComandoSQL = "Delete from alid052 where CodigoNota=@CodigoNota"

            ' Has to run after the id is resolved: with Codigo still 0 it would delete the rows
            ' whose CodigoNota is 0.
            conn.Execute(ComandoSQL, New With {.CodigoNota = Nota.Codigo}, transaction)


            For Contador = 0 To DadosNota.Count - 1
                ' Zeroing Codigo sends every item through the insert path, which fits the delete
                ' above; ids carried by the caller's list are discarded and the rows get new ones.
                DadosNota(Contador).Codigo = 0
                If DadosNota(Contador).Codigo = 0 Then
                    If DadosNota(Contador).OrdemCompra Is Nothing Then
                        DadosNota(Contador).OrdemCompra = ""
                    End If
                    If DadosNota(Contador).NumeroOrdemCompra Is Nothing Then
                        DadosNota(Contador).NumeroOrdemCompra = ""
                    End If
                    If DadosNota(Contador).pICMSInter Is Nothing Then
                        DadosNota(Contador).pICMSInter = ""
                    End If
                    If DadosNota(Contador).CEST Is Nothing Then
                        DadosNota(Contador).CEST = ""
                    End If
                    If DadosNota(Contador).ModalidadeBaseCalculo Is Nothing Then
                        DadosNota(Contador).ModalidadeBaseCalculo = ""
                    End If
                    ' A non-numeric BaseIbsCbs is replaced by 0 so the insert always sends a
                    ' number for the column CriarCampos lists with type money.
                    If Not IsNumeric(DadosNota(Contador).BaseIbsCbs) Then DadosNota(Contador).BaseIbsCbs = 0

                    ComandoSQL = "Insert into alid052 (ITEM,QTDE,VALUNIT,UNIMED,QTDUM,descricao,codProd,emissao,CST,icms,CodigoNota,CFOP,ClassificacaoFiscal,PercentualValorAgregado,ReducaoBaseIcms,NUMNF,Pis,confins,AliquotaIPI,BaseCalculoIPI,ValorIPi,CstIPI,BaseCalculoIcmsSTRetido,IcmsSTRetido,ModalidadeBaseCalculo,BaseCalculoICMSST,AliquotaICMSST,CreditoIcmsAproveitado,ImpostoGeral,OrdemCompra,NumeroOrdemCompra,desconto,frete,despAcessorias,basePis,ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis,cstcofins,Seguro,pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente,CodigoImposto,CEST,AliquotaInternaDestino,AliquotaInternaOrigem,IPI_Devolucao,vBCSTRet,pST,vICMSSubstituto,vICMSSTRet,ValorIcmsDesoneracao,MotivoDesoneracao,BaseIbsCbs,ModoCalculo)Values(@Item,@Quantidade,@ValorUnitario,@Unidade,@Com,@NomeProduto,@CodProduto,@Emissao,@Cst,@Icms,@CodigoNota,@CFOP,@ClassificacaoFiscal,@PercentualValorAgregado,@ReducaoBase,@NumeroNota,@Pis,@Confins,@AliquotaIPI,@BaseCalculoIPI,@ValorIPi,@CstIPI,@BaseCalculoIcmsSTRetido,@IcmsSTRetido,@ModalidadeBaseCalculo,@BaseCalculoICMSST,@AliquotaICMSST,@CreditoIcmsAproveitado,@ImpostoGeral,@OrdemCompra,@NumeroOrdemCompra,@Desconto,@Frete,@Outras,@BasePis,@ValorPis,@BaseCofins,@ValorCofins,@BaseIcms,@ValorIcms,@CstPis,@CstCofins,@Seguro,@pFCPUFDest,@pICMSInter,@PerPartilhaInterestadual,@VIcmsFCPDestino,@VIcmsDestino,@VIcmsRemetente,@CodigoImposto,@CEST,@AliquotaInternaDestino,@AliquotaInternaOrigem,@IPI_Devolucao,@vBCSTRet,@pST,@vICMSSubstituto,@vICMSSTRet,@ValorIcmsDesoneracao,@MotivoDesoneracao,@BaseIbsCbs,@ModoCalculo)"

                    ' Each item becomes one INSERT whose placeholders are matched by name to the
                    ' anonymous object's properties, not by position. Some placeholders differ
                    ' from their columns, for example @Outras fills despAcessorias and @Com fills
                    ' QTDUM, mirroring how CriaListaDados reads them back. ModoCalculo is stored
                    ' as its integer value through CInt.
                    Retorno = conn.Execute(ComandoSQL, New With {.Item = DadosNota(Contador).Item.ToString, .Quantidade = DadosNota(Contador).Quantidade, .ValorUnitario = DadosNota(Contador).ValorUnitario, .Unidade = DadosNota(Contador).Unidade.ToString, .Com = DadosNota(Contador).Com,
                                                    .NomeProduto = DadosNota(Contador).NomeProduto, .CodProduto = DadosNota(Contador).CodProduto, .Emissao = Format(Nota.Emissao, "yyyy-MM-dd"), .Cst = DadosNota(Contador).CST, .Icms = DadosNota(Contador).Icms, .CodigoNota = Nota.Codigo,
                                                    .CFOP = DadosNota(Contador).CFOP, .ClassificacaoFiscal = DadosNota(Contador).ClassificacaoFiscal, .PercentualValorAgregado = DadosNota(Contador).PercentualValorAgregado, .ReducaoBase = DadosNota(Contador).ReducaoBase, .NumeroNota = Nota.NumeroNota,
                                                    .Pis = DadosNota(Contador).Pis, .Confins = DadosNota(Contador).confins, .AliquotaIPI = DadosNota(Contador).AliquotaIPI, .BaseCalculoIPI = DadosNota(Contador).BaseCalculoIPI, .ValorIPi = DadosNota(Contador).ValorIPi, .CstIPI = DadosNota(Contador).CstIPI, .BaseCalculoIcmsSTRetido = DadosNota(Contador).BaseCalculoIcmsSTRetido,
                                                    .IcmsSTRetido = DadosNota(Contador).IcmsSTRetido, .ModalidadeBaseCalculo = DadosNota(Contador).ModalidadeBaseCalculo, .BaseCalculoICMSST = DadosNota(Contador).BaseCalculoICMSST, .AliquotaICMSST = DadosNota(Contador).AliquotaICMSST, .CreditoIcmsAproveitado = DadosNota(Contador).CreditoIcmsAproveitado, .ImpostoGeral = DadosNota(Contador).ImpostoGeral, .OrdemCompra = DadosNota(Contador).OrdemCompra.ToString,
                                                    .NumeroOrdemCompra = DadosNota(Contador).NumeroOrdemCompra.ToString, .Desconto = DadosNota(Contador).Desconto, .Frete = DadosNota(Contador).Frete, .Outras = DadosNota(Contador).Outras, .BasePis = DadosNota(Contador).BasePis, .ValorPis = DadosNota(Contador).ValorPis, .BaseCofins = DadosNota(Contador).BaseCofins,
                                                    .ValorCofins = DadosNota(Contador).ValorCofins, .BaseIcms = DadosNota(Contador).BaseIcms, .ValorIcms = DadosNota(Contador).ValorIcms, .CstPis = DadosNota(Contador).CstPis, .CstCofins = DadosNota(Contador).CstCofins, .Seguro = DadosNota(Contador).Seguro, .pFCPUFDest = DadosNota(Contador).pFCPUFDest,
                                                    .pICMSInter = DadosNota(Contador).pICMSInter.ToString, .PerPartilhaInterestadual = DadosNota(Contador).PerPartilhaInterestadual, .VIcmsFCPDestino = DadosNota(Contador).VIcmsFCPDestino, .VIcmsDestino = DadosNota(Contador).VIcmsDestino, .VIcmsRemetente = DadosNota(Contador).VIcmsRemetente, .CodigoImposto = DadosNota(Contador).CodigoImposto, .CEST = DadosNota(Contador).CEST, .AliquotaInternaDestino = DadosNota(Contador).AliquotaInternaDestino, .AliquotaInternaOrigem = DadosNota(Contador).AliquotaInternaOrigem, .IPI_Devolucao = DadosNota(Contador).IPI_Devolucao,
                                                    .vBCSTRet = DadosNota(Contador).vBCSTRet, .pST = DadosNota(Contador).pST, .vICMSSubstituto = DadosNota(Contador).vICMSSubstituto, .vICMSSTRet = DadosNota(Contador).vICMSSTRet, .ValorIcmsDesoneracao = DadosNota(Contador).ValorIcmsDesoneracao, .MotivoDesoneracao = DadosNota(Contador).MotivoDesoneracao, .BaseIbsCbs = DadosNota(Contador).BaseIbsCbs,
                                                    .ModoCalculo = CInt(DadosNota.Item(Contador).ModoCalculo)}, transaction) > 0
                    ' An insert that reports no affected row aborts the save with the instance's
                    ' current Erro text.
                    If Not Retorno Then
                        Throw New Exception(Erro)
                    End If

                Else
                    ComandoSQL = "Update alid052 set ITEM=@Item, QTDE=@Quantidade, VALUNIT=@ValorUnitario, UNIMED=@Unidade, QTDUM=@Com, descricao=@NomeProduto, codProd=@CodProduto, emissao=@Emissao, CST=@Cst, icms=@Icms, CodigoNota=@CodigoNota, CFOP=@CFOP, ClassificacaoFiscal=@ClassificacaoFiscal, PercentualValorAgregado=@PercentualValorAgregado, ReducaoBaseIcms=@ReducaoBase, NUMNF=@NumeroNota Where codigo=@Codigo"
                    Retorno = conn.Execute(ComandoSQL, New With {.Item = DadosNota(Contador).Item.ToString, .Quantidade = DadosNota(Contador).Quantidade, .ValorUnitario = DadosNota(Contador).ValorUnitario, .Unidade = DadosNota(Contador).Unidade.ToString, .Com = DadosNota(Contador).Com,
                                                .NomeProduto = DadosNota(Contador).NomeProduto, .CodProduto = DadosNota(Contador).CodProduto, .Emissao = Format(Nota.Emissao, "yyyy-MM-dd"), .Cst = DadosNota(Contador).CST, .Icms = DadosNota(Contador).Icms, .CodigoNota = DadosNota(Contador).Codigo_Nota_Fiscal,
                                                .CFOP = DadosNota(Contador).CFOP, .ClassificacaoFiscal = DadosNota(Contador).ClassificacaoFiscal, .PercentualValorAgregado = DadosNota(Contador).PercentualValorAgregado, .ReducaoBase = DadosNota(Contador).ReducaoBase, .NumeroNota = Nota.NumeroNota, .Codigo = DadosNota(Contador).Codigo}, transaction) > 0
                End If
            Next
            Return True
        Catch ex As Exception
            ' The local Erro shadows the property, so this catch leaves the instance's Erro alone;
            ' Grava_Nota's catch sets it from the wrapped message.
            Dim Erro = ex.Message
            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Grava_Nota" + vbCr
            Cl.ProcessaErro()
            Throw New Exception($"Ocorreu o seguinte erro Salvando os Itens da nota. {vbCr}" +
                                $"Mesagem: {ex.Message}{vbCr}" +
                                $"Caminho:{ex.StackTrace}")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Finds headers whose access key equals Chave exactly; Pesquisa_Nota_Geral offers prefix
    ''' matching instead. Errors show two message boxes, are logged, and return Nothing.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(Chave As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Try
            Dim ComandoSQL = "Select * from Alid050 where ChaveAcesso=@Chave"

            Dim Notas = conn.Query(ComandoSQL, New With {.chave = Chave}, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Busca_Dados_Nota" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando Dados da Nota:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' All headers of one client. Codigo_Cliente is passed as a number, while Grava_Nota writes
    ''' CLIENTE as five-character text such as "00042".
    ''' </summary>
    Public Function Pesquisa_Cliente(Codigo_Cliente As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Try
            Dim ComandoSQL = "Select * from Alid050 where CLIENTE=@Cliente"

            Dim Notas = conn.Query(ComandoSQL, New With {.Cliente = Codigo_Cliente}, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Pesquisa_Cliente" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por cliente:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Returns the header with this database id in a list, an empty list when none exists, or
    ''' Nothing after an error.
    ''' </summary>
    Public Function Pesquisa_Codigo(Codigo As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo

        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Try
            Dim ComandoSQL = "Select * from Alid050 where Codigo=@Codigo"

            Dim Notas = conn.Query(ComandoSQL, New With {.Codigo = Codigo}, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Pesquisa_Codigo" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Headers emitted between the two dates, both ends included since SQL BETWEEN is inclusive;
    ''' only the date part of each argument is sent.
    ''' </summary>
    Public Function Pesquisa_Periodo_Emissao(DataI As Date, DataF As Date) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Try
            Dim ComandoSQL = "Select * from Alid050 WHERE (((DTEMIS) Between @DataI And @DataF))"

            Dim Notas = conn.Query(ComandoSQL, New With {.datai = Format(DataI, "yyyy-MM-dd"), .dataf = Format(DataF, "yyyy-MM-dd")}, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Pesquisa_Codigo" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Lists headers that have stored XML by joining ArquivoXML.NF to Alid050.codnota, so a header
    ''' appears once per matching XML row. Filters are prefix matches on number and client name plus
    ''' an optional date or date range, and results are ordered by number.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "") As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim Retorno As New List(Of Percistencia.NotaFiscal)

        Try
            Dim ComandoSQL = "SELECT Alid050.* FROM ArquivoXML INNER JOIN Alid050 ON ArquivoXML.NF = Alid050.codnota"
            Dim Where = " Where Alid050.codnota like @NumeroNota "
            Dim Parameters = New DynamicParameters()
            ' The number filter is always applied; an empty NumeroNota becomes the pattern "%",
            ' which matches every non-null codnota.
            Parameters.Add("NumeroNota", NumeroNota & "%")

            If CLiente.Length > 0 Then
                Where += " And "
                Where += " (Alid050.NomeCliente like @Cliente)"
                Parameters.Add("Cliente", CLiente & "%")
            End If

            ' A valid start date alone selects that single day; with a valid end date too the
            ' range is used, both ends included. An invalid start date drops the date filter
            ' entirely.
            If IsDate(DataI) Then
                If IsDate(dataF) Then
                    Where += " And  "
                    Where += " (Alid050.DTEMIS between @DataI And @DataF)"
                    Parameters.Add("DataI", Format(CDate(DataI), "yyyy-MM-dd"))
                    Parameters.Add("DataF", Format(CDate(dataF), "yyyy-MM-dd"))
                Else
                    Where += " And  "
                    Where += " (Alid050.DTEMIS = @DataI)"
                    Parameters.Add("DataI", Format(CDate(DataI), "yyyy-MM-dd"))
                End If
            End If
            ComandoSQL += Where
            ComandoSQL += " order by Alid050.numnf "

            Dim Notas = conn.Query(ComandoSQL, Parameters, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "Notascae.Pesquisa_Para_Recuperar_XML" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota Geral:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' General search over Alid050 combining optional filters: number, client name and access key
    ''' as prefixes, a date range, and status groups for communication failures, rejections and
    ''' non-cancelled headers. Results are ordered by numnf descending; errors are shown, logged and
    ''' return Nothing.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "", Optional SoNF As Boolean = False, Optional Chave As String = "", Optional SoNaoCancelada As Boolean = False, Optional FalhaComunicacao As Boolean = False, Optional Rejeitadas As Boolean = False, Optional SomenteAutorizadas As Boolean = False, Optional SomenteInutilizadas As Boolean = False, Optional SomenteCanceladas As Boolean = False) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Dim Where As String = ""
        Dim Parameters = New DynamicParameters()
        Try

            Dim ComandoSQL = "Select * from Alid050 "
            If NumeroNota.Length > 0 Then
                Where = "Where NUMNF like @NumeroNota "
                Parameters.Add("NumeroNota", NumeroNota & "%")
            Else
                ' A match-everything condition lets every later filter start with And without
                ' tracking whether a WHERE already exists.
                Where = "Where NUMNF like '%%' "
            End If
            If CLiente.Length > 0 Then
                Where += " And "
                Where += " (nomecliente like @Cliente)"
                Parameters.Add("Cliente", CLiente & "%")

            End If
            If Chave.Length > 0 Then
                Where += " And "
                Where += " (ChaveAcesso like @Chave)"
                Parameters.Add("Chave", Chave & "%")
            End If

            ' The range is applied only when both dates parse; a single valid date is ignored.
            If IsDate(DataI) And IsDate(dataF) Then

                Where += " And  "
                Where += " (DTEMIS Between @DataI And @DataF)"
                Parameters.Add("DataI", Format(CDate(DataI), "yyyy-MM-dd"))
                Parameters.Add("DataF", Format(CDate(dataF), "yyyy-MM-dd"))


            End If

            ' Communication failures include headers still 'Em Lançamento' as well as those in
            ' 'Falha de Comunicação'.
            If FalhaComunicacao Then
                Where += " And "
                Where += " (Status = 'Falha de Comunicação' Or Status = 'Em Lançamento')"

            End If

            ' Any status beginning with 'Rejeitada' counts, whatever rejection text follows.
            If Rejeitadas Then
                Where += " And "
                Where += " (Status like 'Rejeitada%')"
            End If
            If SoNaoCancelada Then
                Where += " And "
                Where += " (status<>'Cancelada')"
            End If


            ComandoSQL += Where

            ComandoSQL += " order by numnf desc"

            Dim Notas = conn.Query(ComandoSQL, Parameters, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Pesquisa_Nota_Geral" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota Geral:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Exact lookup by number, series and model, returning every header that shares the three
    ''' values.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(NumeroNota As String, Serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Try
            Dim ComandoSQL = "Select * from Alid050 where NUMNF=@NumeroNota and serie=@Serie and Modelo=@Modelo"

            Dim Notas = conn.Query(ComandoSQL, New With {.NumeroNota = NumeroNota, .Serie = Serie, .Modelo = Modelo}, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Pesquisa_Codigo" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' True when any header has an emission date strictly after the given day; the time part of
    ''' dataEmissao is dropped by the format. Errors are shown, logged and reported as False.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(dataEmissao As Date) As Boolean Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Dim Retorno As Boolean
        Try

            Dim ComandoSQL = "Select * from Alid050 where DTEMIS>@DataEmissao"

            Dim Notas = conn.Query(ComandoSQL, New With {.DataEmissao = Format(dataEmissao, "yyyy-MM-dd")}, transaction)

            Retorno = (Notas.ToList.Count > 0)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = False

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Pesquisa_Codigo" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Emissao:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Records an entry in HistoricoNFE. With Codigo 0 it inserts a new entry dated today and
    ''' returns its id; otherwise it updates that entry's status, machine, client and Libera flag
    ''' and returns the same Codigo. Date, number and key are written only on insert. Errors are
    ''' rethrown.
    ''' </summary>
    Public Function GravaHistorico(Codigo As Long, Nota As String, Chave As String, Status As String, confirmado As Boolean, cliente As String) As Long Implements INotaFiscal.GravaHistorico

        Dim ret As Integer = 0
        Try
            Dim Parametros = New With {.Data = Format(Date.Now, "yyyy-MM-dd"),
                                       .Nf = Nota,
                                       .Chave = Chave,
                                       .Status = Status,
                                       .Confirmado = confirmado,
                                       .Maquina = GlMaquina,
                                       .Cliente = cliente,
                                       .Codigo = Codigo}

            If Codigo = 0 Then
                Dim SqlComand As String

                SqlComand = "insert into HistoricoNFE (data,nf,chave,Retorno,Libera,maquina,cliente) values(@Data,@Nf,@Chave,@Status,@Confirmado,@Maquina,@Cliente)"

                conn.Execute(SqlComand, Parametros, transaction)
                ' LAST_INSERT_ID on the same connection returns the id of the entry just inserted;
                ' a non-numeric result leaves the return value 0.
                Dim Retorno As Object = conn.ExecuteScalar(Of Object)("SELECT LAST_INSERT_ID();", Nothing, transaction)
                If Retorno IsNot Nothing Then
                    If IsNumeric(Retorno) Then
                        ret = CInt(Retorno)
                    End If
                End If
            Else
                Dim Sqlcomand As String
                Sqlcomand = "Update HistoricoNFE set Retorno=@Status,Maquina=@Maquina,Cliente=@Cliente,Libera=@Confirmado where codigo=@Codigo"
                conn.Execute(Sqlcomand, Parametros, transaction)

                ret = Codigo
            End If
        Catch ex As Exception
            Throw
        End Try
        Return ret

    End Function


    ''' <summary>
    ''' Maps history rows; Codigo, ChaveAcesso, Data and Libera take the raw column values through
    ''' implicit conversion. Any error discards the list, is logged and shown, and Nothing is
    ''' returned.
    ''' </summary>
    Private Function CriaListaHistorico(ByVal Linhas As IEnumerable(Of Object)) As List(Of HistoricoNota)
        Dim Lista As New List(Of HistoricoNota)
        Try
            For Each Linha In Linhas
                Dim Dados = CType(Linha, IDictionary(Of String, Object))
                Dim Item As New HistoricoNota
                Item.Codigo = Dados("Codigo")
                Item.ChaveAcesso = Dados("Chave")
                Item.Data = Dados("data")
                Item.Libera = Dados("libera")
                Item.nf = Dados("nf").ToString
                Item.Cliente = Dados("Cliente").ToString
                Item.Retorno = Dados("Retorno").ToString
                Lista.Add(Item)
            Next
        Catch ex As Exception
            Lista = Nothing
            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.CriaListaDados" + vbCr
            If PartesErro.Length > 1 Then Cl.LinhaErro = CInt(Val(PartesErro(1)))
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de dados Nota Fiscal:" + vbCr + ex.Message, vbCritical, "Erro Criando Lista")
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Searches HistoricoNFE with any mix of exact number, exact key, client name containing the
    ''' text, and a date range when both dates parse. Conditions are joined with and only after the
    ''' first one, and WHERE is added only when at least one exists, so no filters returns the whole
    ''' table ordered by codigo. Errors are swallowed and the list is returned as it stood.
    ''' </summary>
    Public Function PesquisaHistorico(Nf As String, Chave As String, dataI As String, DataF As String, cliente As String) As List(Of HistoricoNota) Implements INotaFiscal.PesquisaHistorico
        Dim retorno As New List(Of HistoricoNota)
        Dim Where As String = ""
        Dim Parameters = New DynamicParameters()
        Try
            Dim SQlComand As String = "Select * from HistoricoNFE "

            If Nf.Length > 0 Then
                If Where.Length > 0 Then Where += " and "
                Where += " nf=@Nf"
                Parameters.Add("Nf", Nf)
            End If


            If Chave.Length > 0 Then
                If Where.Length > 0 Then Where += " and "
                Where += " Chave=@Chave"
                Parameters.Add("Chave", Chave)
            End If

            If cliente.Length > 0 Then
                If Where.Length > 0 Then Where += " and "
                Where += " cliente like @ClienteLike"
                ' Client matching is a contains search (% on both sides), unlike the prefix
                ' matches elsewhere in this class.
                Parameters.Add("ClienteLike", "%" + cliente + "%")
            End If

            If IsDate(dataI) And IsDate(DataF) Then
                If Where.Length > 0 Then Where += " and "
                Where += "((HistoricoNFE.data) Between @DataI And @DataF)"
                Parameters.Add("DataI", Format(CDate(dataI), "yyyy-MM-dd"))
                Parameters.Add("DataF", Format(CDate(DataF), "yyyy-MM-dd"))
            End If

            If Where.Length > 0 Then SQlComand += " Where " + Where
            SQlComand += " Order by codigo"
            Dim Dados = conn.Query(SQlComand, Parameters, transaction)
            retorno = CriaListaHistorico(Dados)

        Catch ex As Exception

        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Reads the current counter for normal or contingency numbering without advancing it. A
    ''' missing row or an empty column gives "0". Errors are rethrown.
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(Contigencia As Boolean) As String Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Dim retorno As String = ""
        Try
            ' In MySQL a SELECT ... FOR UPDATE inside a transaction locks the rows it reads until
            ' that transaction commits or rolls back, so another session asking for the same lock
            ' waits while this caller computes and saves the next number with
            ' Salva_Numero_Atual_Nfe.
            Dim SqlComand As String = "Select * from numeronota FOR UPDATE"
            Dim Dados As IDictionary(Of String, Object)
            Dados = CType(conn.QueryFirstOrDefault(Of Object)(SqlComand, Nothing, transaction), IDictionary(Of String, Object))
            If Dados IsNot Nothing Then
                If Not Contigencia Then
                    retorno = Dados.Item("numeronfe").ToString
                Else
                    retorno = Dados.Item("NumeroNFEScan").ToString
                End If
            Else
                retorno = "0"
            End If
            If retorno.Length = 0 Then
                retorno = "0"
            End If
        Catch ex As Exception
            Throw

        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Writes a counter value into numeronota, updating the existing row or creating it when the
    ''' table is empty. The column written follows the contingency flag, as in GeraNumeroNota.
    ''' Database errors reach the caller.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(Numero As String, Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Dim SqlComand As String = "Select * from numeronota"
        Dim Dados = conn.Query(SqlComand, Nothing, transaction)
        ' Only the presence of a row matters; its contents are not read.
        Dim ja_existe As Boolean = (Dados.ToList.Count > 0)
        SqlComand = ""
        ' The UPDATE has no WHERE, so it sets the column on every row present.
        If ja_existe Then
            If Not Contigencia Then
                SqlComand = "Update numeronota set numeronfe=@Numero"
            Else
                SqlComand = "Update numeronota set NumeroNFEScan=@Numero"
            End If

        Else
            If Not Contigencia Then
                SqlComand = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(@Numero,'0','0','0')"
            Else
                SqlComand = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',@Numero)"
            End If

        End If
        Dim Retorno As Integer = conn.Execute(SqlComand, New With {.numero = Numero}, transaction)


        Return Retorno > 0
    End Function
    ''' <summary>
    ''' Stores status, authorization protocol, receipt number and access key of one header by id in
    ''' a single update. Nothing arguments become empty strings so the columns receive text, not
    ''' NULL. On failure the message goes to Erro and False is returned.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(Codigo As Long, Status As String, NumeroNota As String, Protocolo As String, NumeroRecibo As String, ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Dim Retorno As Boolean = False

        Try
            If Status Is Nothing Then Status = ""
            If Protocolo Is Nothing Then Protocolo = ""
            If NumeroRecibo Is Nothing Then NumeroRecibo = ""
            If ChaveDeAcesso Is Nothing Then ChaveDeAcesso = ""
            Dim Sqlcomand As String = "Update Alid050 set status=@Status,protocolonfe=@Protocolo,NumeroRecibo=@NumeroRecibo,ChaveAcesso=@ChaveAcesso where codigo=@Codigo"

            Dim Parameters = New With {.Status = Status, .Protocolo = Protocolo, .NumeroRecibo = NumeroRecibo, .ChaveAcesso = ChaveDeAcesso, .Codigo = Codigo}


            Dim Linhas = conn.Execute(Sqlcomand, Parameters, transaction)


            Retorno = Linhas > 0

        Catch ex As Exception
            Erro = ex.Message

        End Try


        Return Retorno

    End Function
    ''' <summary>
    ''' Header lookup by number, series and model, additionally filtered by purpose when both
    ''' finalidade and Serie are non-empty. Errors are logged and rethrown wrapped with the stack
    ''' trace, where most other searches here return Nothing.
    ''' </summary>
    Public Function Pesquisa_NumeroNF(NumeroNota As Long, finalidade As String, Serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Try
            Dim ComandoSQL As String = ""
            Dim Notas As IEnumerable(Of Object)
            ' With an empty finalidade the second query runs and still requires the series; an
            ' empty Serie also falls here and then matches only headers whose series is empty.
            If finalidade.Length > 0 And Serie.Length > 0 Then
                ComandoSQL = "Select * from Alid050 where numnf=@NumeroNota and finalidadeEmissao=@Finalidade and serie=@Serie and Modelo=@Modelo"

                Notas = conn.Query(ComandoSQL, New With {.NumeroNota = NumeroNota.ToString, .Finalidade = finalidade, .Serie = Serie, .Modelo = Modelo}, transaction)
            Else
                ComandoSQL = "Select * from Alid050 where numnf=@NumeroNota and serie=@Serie and Modelo=@Modelo"


                Notas = conn.Query(ComandoSQL, New With {.NumeroNota = NumeroNota.ToString, .Serie = Serie, .Modelo = Modelo}, transaction)

            End If

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaFenravan.Pesquisa_Codigo" + vbCr
            Cl.ProcessaErro()
            Throw New Exception($"Ocorreu o seguinte erro Pesquisando a nota. {vbCr}" +
                                      $"Mesagem: {ex.Message}{vbCr}" +
                                      $"Caminho:{ex.StackTrace}")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Sets the authorization protocol either by id or, when Codigo is 0 or negative, on every
    ''' header carrying the given access key. Worked case: Codigo 0 with a key shared by two headers
    ''' updates both and returns True.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(Codigo As Long, Protocolo As String, Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao
        Dim SqlInsert As String = "UPDATE Alid050 set ProtocoloNfe=@Protocolo"
        If Codigo > 0 Then
            SqlInsert += " where Codigo = @Codigo"
        Else
            SqlInsert += " where ChaveAcesso = @Chave"
        End If
        Dim Parametros = New With {.protocolo = Protocolo, .codigo = Codigo, .chave = Chave}

        Dim retorno = conn.Execute(SqlInsert, Parametros, transaction)
        Return retorno > 0
    End Function
    ''' <summary>
    ''' Same id-or-key selection as GravaProtocoloAutorizacao, writing only the status text.
    ''' </summary>
    Public Function GravaStatus(Codigo As Long, Status As String, Chave As String) As Boolean Implements INotaFiscal.GravaStatus
        Dim SqlInsert As String = "UPDATE Alid050 set status=@Status"
        If Codigo > 0 Then
            SqlInsert += " where Codigo = @Codigo"
        Else
            SqlInsert += " where ChaveAcesso = @Chave"
        End If
        Dim Parametros = New With {.status = Status, .codigo = Codigo, .chave = Chave}

        Dim retorno = conn.Execute(SqlInsert, Parametros, transaction)
        Return retorno > 0
    End Function
    ''' <summary>
    ''' Same id-or-key selection, storing the event counter that CriaLista reads back into
    ''' NumeroEvento, where a non-numeric value becomes 0.
    ''' </summary>
    Public Function GravaNumeroEvento(Codigo As Long, NumeroEvento As Integer, chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Dim SqlInsert As String = "UPDATE Alid050 set NumeroEvento=@NumeroEvento"
        If Codigo > 0 Then
            SqlInsert += " where Codigo = @Codigo"
        Else
            SqlInsert += " where ChaveAcesso = @Chave"
        End If
        Dim Parametros = New With {.numeroevento = NumeroEvento, .codigo = Codigo, .chave = chave}

        Dim retorno = conn.Execute(SqlInsert, Parametros, transaction)
        Return retorno > 0
    End Function
    ''' <summary>
    ''' For every ArquivoXml row of the invoice number, in codigo order, asks GeraArquivo to write
    ''' that row's file type. Errors are swallowed, so a partial run gives no signal.
    ''' </summary>
    Public Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Try
            Dim ComandoSQL As String = "Select * from ArquivoXml where nf=@Nf order by codigo"
            Dim Dados = conn.Query(ComandoSQL, New With {.nf = NumeroNFE}, transaction)
            For Each Item In Dados
                Dim lista = CType(Item, IDictionary(Of String, Object))
                GeraArquivo(NumeroNFE, Pasta, lista.Item("tipo").ToString, AgrupaMes)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fetches the first stored file of the given type and writes its bytes to Pasta, which is used
    ''' as the complete file path; File.WriteAllBytes replaces any existing file at that path.
    ''' </summary>
    Public Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, AgrupaMes As Boolean)
        Dim Arquivo() As Byte
        Dim Comandosql As String = "Select Arquivo From ArquivoXml where nf=@Nf and tipo=@Tipo limit 1"
        Dim Param = New With {.nf = NumeroNFE, .tipo = tipo}
        Arquivo = conn.ExecuteScalar(Of Byte())(Comandosql, Param, transaction)
        File.WriteAllBytes(Pasta, Arquivo)
    End Sub
    ''' <summary>
    ''' Loads several headers from a comma-separated list of ids. Blank and non-numeric entries are
    ''' dropped: "12, 7,,x" becomes 12 and 7. Errors are shown, logged and return Nothing.
    ''' </summary>
    Public Function Pesquisa_Varios_Codigo(Codigos As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Try
            Dim CodigosLong As New List(Of Long)
            For Each Codigo As String In Codigos.Split(",")
                Dim C As String = Codigo.Trim
                If C.Length > 0 Then
                    If IsNumeric(C) Then
                        CodigosLong.Add(CLng(C))
                    End If
                End If
            Next

            Dim ComandoSQL = "Select * from Alid050 where Codigo in @Codigos"

            ' Dapper expands a list parameter used with IN into one placeholder per element, so
            ' two ids turn the clause into IN (@Codigos1,@Codigos2).
            Dim Notas = conn.Query(ComandoSQL, New With {.Codigos = CodigosLong}, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaSelvinixDapper.Pesquisa_Codigo" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Deletes every item whose NUMNF equals the given text, across all headers sharing that
    ''' number, whereas Grava_Dados_Nota deletes by CodigoNota. An empty argument deletes nothing
    ''' and returns False.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Dim Retorno As Integer
        If CodigoNfe.Length > 0 Then

            Dim SQLUpdate = "Delete from alid052 where NUMNF=@CodigoNfe"

            Retorno = conn.Execute(SQLUpdate, New With {.CodigoNfe = CodigoNfe}, transaction)
        End If
        Return Retorno > 0

    End Function
    ''' <summary>
    ''' Stores the schema location in both enderecoschema and localarquivoschema of
    ''' configuracaotransmissao, updating every existing row or inserting one when the table is
    ''' empty. Errors give False.
    ''' </summary>
    Public Function Salva_Local_Schema(Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Dim Retorno As Boolean = False
        Try
            Dim SqlPesquisa = "Select enderecoschema from configuracaotransmissao"
            Dim Busca = conn.Query(SqlPesquisa, Nothing, transaction)
            Dim ja_existe As Boolean = (Busca.ToList.Count > 0)
            Dim ComandoSql As String = ""
            If ja_existe Then
                ComandoSql = "Update configuracaotransmissao set enderecoschema=@Local,localarquivoschema=@Local"
            Else
                ComandoSql = "insert into configuracaotransmissao(enderecoschema,localarquivoschema)Values(@Local,@Local)"
            End If
            Dim Linhas = conn.Execute(ComandoSql, New With {.local = Local}, transaction)

            ' True when at least one row was inserted or updated.
            Retorno = Linhas > 0
        Catch ex As Exception
            Retorno = False
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Reads enderecoschema from the first configuracaotransmissao row; no row, a NULL value or an
    ''' error all give an empty string.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Dim Retorno As String = ""
        Try
            Dim SqlComand As String = "Select enderecoschema from configuracaotransmissao"
            Dim Linha As String
            Linha = conn.QueryFirstOrDefault(Of String)(SqlComand, Nothing, transaction)
            If Linha IsNot Nothing Then
                Retorno = Linha
            End If
        Catch ex As Exception

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Lists authorized outgoing headers paid by BOLETO whose number lies in the given range, both
    ''' ends included. The bounds are sent as text, and the TipoOperacao value matches the default
    ''' CriaLista fills in.
    ''' </summary>
    Public Function Pesquisa_Periodo_Numero_NFe(NFe_Inicio As Integer, NFe_Final As Integer) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Dim Retorno As New List(Of Percistencia.NotaFiscal)
        Try
            Dim ComandoSQL = "Select * from Alid050 where numnf between @NFeInicio and @NFeFinal and formapag='BOLETO' and status='Autorizado o uso da NF-e' and TipoOperacao='1 - Saida'"

            Dim Notas = conn.Query(ComandoSQL, New With {.nfeinicio = NFe_Inicio.ToString(), .nfefinal = NFe_Final.ToString()}, transaction)

            Retorno = CriaLista(Notas)

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = Nothing

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaFenravan.Pesquisa_Codigo" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Returns the number on the most recently inserted header (highest codigo) for a model and
    ''' series whose emission form starts with the digit chosen below, or 0 when none exists or on
    ''' error.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Dim Retorno As Integer = 0

        Try
            Dim ComandoSQL = "Select numnf from alid050 where modelo=@Modelo and Serie=@Serie"

            ' Normal emission matches a FomaEmissao beginning with '1', the same leading value
            ' Grava_Nota reads as non-contingency; in contingency the leading digit is '9' for
            ' model 65 and '6' for other models.
            If Not Contigencia Then
                ComandoSQL += " and SUBSTRING(FomaEmissao, 1, 1) = '1'"
            Else
                If modelo = "65" Then
                    ComandoSQL += " and SUBSTRING(FomaEmissao, 1, 1) = '9'"
                Else
                    ComandoSQL += " and SUBSTRING(FomaEmissao, 1, 1) = '6'"
                End If
            End If
            ComandoSQL += " ORDER BY codigo desc "
            ComandoSQL += " limit 1"

            ' CInt turns the stored number into the result; a non-numeric value throws, is shown
            ' and logged, and the method returns 0.
            Dim NumeroNota = conn.QueryFirstOrDefault(Of String)(ComandoSQL, New With {.modelo = modelo, .serie = Serie}, transaction)
            If NumeroNota IsNot Nothing Then
                Retorno = CInt(NumeroNota)
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = 0

            Dim Cl As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() = Split(ex.ToString.ToUpper, "LINE")
            Cl.DescricaoErro = ex.ToString + vbCr + vbCr
            Cl.Metodo = "NotaFenravan.ObtemUltimoNumeroNfeLancado" + vbCr
            Cl.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando o ultimo numero de NFe lancado:" + vbCr + ex.Message, vbCritical, "Erro encontrado!")

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Private implementations of the interface's commit and rollback, forwarding to the inherited
    ''' Commit and Rollback of the base class that received the connection and transaction.
    ''' </summary>
    Private Sub commit_1() Implements INotaFiscal.commit
        Commit()
    End Sub
    Private Sub rollback_1() Implements INotaFiscal.rollback
        Rollback()
    End Sub
    ''' <summary>
    ''' Passes the Alid052 table name and a column-to-type map to
    ''' VerificadorCampos.VerificaOuCriaMultiplosCampos through the given access object; the only
    ''' entry is BaseIbsCbs with type money, the column Grava_Dados_Nota inserts and CriaListaDados
    ''' reads.
    ''' </summary>
    Public Sub CriarCampos(ClAcesso As AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim Campos As New Dictionary(Of String, String) From {
            {"BaseIbsCbs", "money"}
            }
        VerificadorCampos.VerificaOuCriaMultiplosCampos(ClAcesso, "Alid052", Campos)
    End Sub
End Class
