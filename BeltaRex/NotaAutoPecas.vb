Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports AcessoDados
''' <summary>
''' Stores outgoing invoices: headers in NotaFiscalSaida, their items in dadosNfSaida, plus
''' correction letters, send history, the number counters in numeronota and saved XML files. Almost
''' every method opens its own access object through Variaveis.IniciaBase(Nothing) and disposes it
''' at the end of the call. Only Pesquisa_Numero_Serie_Model and GeraArquivo run commands on the
''' SqlConnection given to the constructor. Header rows become objects through CriaLista and item
''' rows through CriaListaDados. Most header searches reload the seller list first, because
''' CriaLista uses it to fill NomeVendedor.
''' </summary>
Public Class NotaAutoPecas
    Inherits AdoBase
    Implements INotaFiscal
    Private Dao_CLiente As New DAOCliente(NomeProjeto, SistemaImplementado)
    ''' <summary>
    ''' Source of the seller list. Each header search loads it into List_Vendedor before calling
    ''' CriaLista.
    ''' </summary>
    Private Dao_Vendedor As New DAOVendedor()
    ''' <summary>
    ''' Seller cache read by CriaLista. It starts empty and is replaced, not merged, on each reload.
    ''' A search that does not reload it maps NomeVendedor from whatever list an earlier call left
    ''' here, or finds no names at all on a new instance.
    ''' </summary>
    Private List_Vendedor As New List(Of Vendedor)
    ''' <summary>
    ''' Holds the message of the last caught error from RegistraProtocolo_Status_Recibo, Grava_Nota
    ''' or Grava_Dados_Nota. A later success does not clear it, so read it only right after a call
    ''' that failed.
    ''' </summary>
    Private _Erro As String
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Public Property Erro() As String Implements INotaFiscal.Erro
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property
    ''' <summary>
    ''' Setting a name writes it to the shared UtilNFe.Gl_NomeProjeto, so every other reader of that
    ''' global sees the change as well.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or Nothing value skips the write. For example, setting "" after "ProjetoA"
            ' leaves the global as "ProjetoA".
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            ' The field is always reloaded from the shared global, so it mirrors
            ' UtilNFe.Gl_NomeProjeto rather than the value just passed in.
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' The connection and transaction go to AdoBase for commit and rollback. They are also kept in
    ''' the read-only fields below for the two members that build SqlClient commands directly.
    ''' </summary>
    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        MyBase.New(conn, trans)
        Me.conn = conn
        Me.trans = trans

    End Sub
    ''' <summary>
    ''' Used only by Pesquisa_Numero_Serie_Model and GeraArquivo. Every other method opens its own
    ''' access object and never touches this connection.
    ''' </summary>
    Private ReadOnly conn As SqlConnection
    ''' <summary>
    ''' Added to the adapter command in Pesquisa_Numero_Serie_Model when it is not Nothing, so that
    ''' read joins the caller's open transaction.
    ''' </summary>
    Private ReadOnly trans As SqlTransaction
    ''' <summary>
    ''' Returns the correction letters stored for one note number, newest id first. Protocolo is
    ''' always set to empty because the table is not read for it. Any failure is rethrown unchanged,
    ''' so callers must handle exceptions themselves.
    ''' </summary>
    Public Function BuscaCarta(NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        Dim Lista = New List(Of CartaCorrecao)
        Try
            Dim Sql As String = ""
            ' TextoSql doubles single quotes and turns Nothing into an empty string, so a Nothing
            ' number searches for notafiscal = ''.
            Sql = "Select * from cartacorrecao where notafiscal='" & TextoSql(NumeroNota) & "' order by id desc"
            ' Both the access object and the dataset are disposed when the loop ends, even if a
            ' row conversion throws.
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    For linha = 0 To ds.Tables(0).Rows.Count - 1
                        Dim carta = New CartaCorrecao
                        carta.Chave = ds.Tables(0).Rows(linha).Item("ChaveAcesso").ToString
                        ' The date goes through ToString and then CDate. A null column becomes ""
                        ' and CDate throws on it, which aborts the whole call, not just that row.
                        carta.Data = CDate(ds.Tables(0).Rows(linha).Item("data").ToString)
                        carta.DescAutorizacao = ds.Tables(0).Rows(linha).Item("DescricaoRecibo").ToString
                        carta.Hora = ds.Tables(0).Rows(linha).Item("Hora").ToString
                        carta.notaFiscal = ds.Tables(0).Rows(linha).Item("NotaFiscal").ToString
                        carta.Ocorrencia = ds.Tables(0).Rows(linha).Item("Evento").ToString
                        carta.Protocolo = ""
                        ' Sequencia is copied as text, so a null column becomes an empty string
                        ' rather than zero.
                        carta.Sequencia = ds.Tables(0).Rows(linha).Item("Sequencia").ToString
                        Lista.Add(carta)
                    Next

                End Using
            End Using
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace for the caller.
            Throw

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Keeps the latest protocol number in protocolo.txt in the program folder. BuscaProtocolo
    ''' reads the same file to work out the next number.
    ''' </summary>
    Public Function GravaProtocolo(Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo
        Dim Caminho As String = Application.StartupPath
        ' A backslash is added only when missing, so "C:\App" and "C:\App\" both lead to
        ' "C:\App\protocolo.txt".
        If Right(Caminho, 1) <> "\" Then
            Caminho += "\"
        End If
        Caminho += "protocolo.txt"
        Dim texto As String = ""
        Try

            ' The False argument overwrites instead of appending, so the file only ever holds the
            ' last protocol written.
            Using wr As New System.IO.StreamWriter(Caminho, False)
                ' The line format "Protocolo=<value>" is what BuscaProtocolo splits on '=' to read
                ' the value back.
                texto = "Protocolo=" & Protocolo
                wr.WriteLine(texto)
                wr.Close()
            End Using

        Catch ex As Exception
            Throw

        End Try
    End Function
    ''' <summary>
    ''' Returns the stored protocol plus one, as text. For example, "Protocolo=41" on the first line
    ''' gives "42". A missing file, a blank first line, no '=' or a non-integer value all give "1".
    ''' Only the first line of the file is read.
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim lcProtocolo As String = "1"
        ' Path.Combine builds the same path GravaProtocolo builds by hand, so the two methods
        ' share one file.
        Dim AquivoComprovante As String = Path.Combine(Application.StartupPath, "protocolo.txt")
        Try
            If File.Exists(AquivoComprovante) Then
                Dim linha As String
                Using sr As StreamReader = New StreamReader(AquivoComprovante)
                    linha = sr.ReadLine
                End Using
                If Not String.IsNullOrWhiteSpace(linha) Then
                    ' Split breaks at every '='. Only piece 1 is parsed, so "Protocolo=41=x" still
                    ' reads 41.
                    Dim Vet() = linha.Split("="c)
                    Dim lcContador As Integer
                    If Vet.Length > 1 Then
                        ' TryParse keeps bad text from throwing. Such text simply falls back to
                        ' the default "1".
                        If Integer.TryParse(Vet(1), lcContador) Then
                            ' A stored value of Integer.MaxValue would overflow here and the
                            ' exception is rethrown below.
                            lcProtocolo = (lcContador + 1).ToString
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
        Return lcProtocolo
    End Function

    ''' <summary>
    ''' Adds one correction-letter row. The date and time are stored as separate text columns, and
    ''' the motive goes into the Evento column that BuscaCarta reads back as Ocorrencia.
    ''' </summary>
    Public Function GravaCarta(NotaFiscal As String, Chave As String, CodRecibo As String, DescricaoRecibo As String, Sequencia As Integer,
                               data As DateTime, hora As String, Motivo As String) As Boolean Implements INotaFiscal.GravaCarta
        Dim Retorno As Boolean = False
        Dim LcSql As String
        LcSql = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values("
        LcSql &= "'" & NotaFiscal & "',"
        LcSql &= "'" & Chave & "',"
        LcSql &= "'" & CodRecibo & "',"
        LcSql &= "'" & DescricaoRecibo & "',"
        ' Sequencia is an Integer and is written unquoted as a number.
        LcSql &= Sequencia & ","
        ' The escaped slashes force a literal '/' whatever the culture's date separator, giving
        ' month/day/two-digit-year text.
        LcSql &= "'" & Format(data, "MM\/dd\/yy") & "',"
        LcSql &= "'" & hora & "',"
        LcSql &= "'" & Motivo & "')"

        ' The value ExecutaSql returns is converted to Boolean, so any nonzero result reads as
        ' True.
        Using lAcesso = Variaveis.IniciaBase(Nothing)
            Retorno = lAcesso.ExecutaSql(LcSql, False, 0, False)
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Works out the next correction-letter sequence for a note as the count of existing letters
    ''' plus one. For example, two stored letters give "3", and none give "1". The ORDER BY does not
    ''' affect the count.
    ''' </summary>
    Public Function BuscaSequencia(NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Dim Retorno As String = ""
        Dim Sql As String = "Select * from cartacorrecao where notafiscal='" & TextoSql(NotaFiscal) & "' order by sequencia desc"
        Using lAcesso = Variaveis.IniciaBase(Nothing)
            Using ds = lAcesso.ObtemDataset(Sql, "")
                If ds.Tables(0).Rows.Count > 0 Then
                    ' The Integer sum is converted to String when assigned, because Retorno is
                    ' declared as String.
                    Retorno = ds.Tables(0).Rows.Count + 1
                Else
                    Retorno = "1"
                End If
            End Using
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Counts every NotaFiscalSaida row, whatever its status, type or model, so cancelled and
    ''' rejected notes are included.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Dim retorno As Integer = 0
        Dim SqlCommand As String = "SELECT Count(NotaFiscalSaida.codigo) AS ContarDecodigo FROM NotaFiscalSaida;"
        Using laDespesas = Variaveis.IniciaBase(Nothing)
            Using ds = laDespesas.ObtemDataset(SqlCommand, "")
                ' COUNT always returns exactly one row, so Rows(0) exists whenever the query
                ' succeeds.
                If ds.Tables.Count > 0 Then
                    retorno = ds.Tables(0).Rows(0).Item("ContarDecodigo")
                End If
            End Using
        End Using
        Return retorno
    End Function
    ''' <summary>
    ''' Records the authority's answer on one note by its internal Codigo. Unlike most writers here,
    ''' it never throws: a failure leaves the message in Erro and returns False.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(Codigo As Long, Status As String, NumeroNota As String, Protocolo As String, NumeroRecibo As String, ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Dim Retorno As Boolean = False
        Try
            ' Status and Protocolo have their quotes doubled, and a Nothing in either throws
            ' inside the Try, which ends in the Catch. NumeroRecibo and ChaveDeAcesso are
            ' concatenated as given.
            Dim SqlCommand As String = "Update NotaFiscalSaida set status='" & Status.Replace("'", "''") & "',protocolonfe='" & Protocolo.Replace("'", "''") & "',NumeroRecibo='" & NumeroRecibo & "',ChaveAcesso='" & ChaveDeAcesso & "'"
            SqlCommand &= " Where codigo=" & Codigo
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Retorno = lAcesso.ExecutaSql(SqlCommand, False, 0, False)
            End Using
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Turns every NotaFiscalSaida row into a Percistencia.NotaFiscal. It needs List_Vendedor
    ''' filled beforehand to resolve seller names. Any failure, such as a missing column or a value
    ''' that will not convert, throws away the rows already built and returns Nothing, so callers
    ''' see either the full list or Nothing, never part of it.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of Percistencia.NotaFiscal)
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            For Linha = 0 To Dr.Tables(0).Rows.Count - 1
                Dim row As DataRow = Dr.Tables(0).Rows(Linha)
                Dim NotaFiscal As New Percistencia.NotaFiscal()
                ' Assigned without ToString, so the key column must not be null.
                NotaFiscal.Codigo = row.Item("Codigo")
                NotaFiscal.Modelo = row.Item("modelo").ToString
                NotaFiscal.Acrescimo = row.Item("Acrescimo").ToString
                NotaFiscal.BaseCalculoIcms = row.Item("BASEICMS").ToString
                NotaFiscal.BaseCalculoIcmsSubst = row.Item("baseicmssubstit").ToString
                NotaFiscal.ChaveAcesso = row.Item("ChaveAcesso").ToString
                NotaFiscal.BaseCOFINS = row.Item("BaseCOFINS").ToString
                NotaFiscal.ValorCofins = row.Item("ValorCofins").ToString
                NotaFiscal.BasePIS = row.Item("BasePIS").ToString
                NotaFiscal.ValorPIS = row.Item("ValorPIS").ToString
                ' The client code is kept as text here, while Grava_Nota writes it back unquoted
                ' as a number.
                NotaFiscal.Cliente = row.Item("codcliente").ToString
                NotaFiscal.Desconto = row.Item("DESCONTO").ToString
                NotaFiscal.Emissao = row.Item("emissao").ToString
                NotaFiscal.FormaPagamanto = row.Item("formapgto").ToString
                NotaFiscal.InformacoesComplementares = row.Item("informacoes").ToString
                NotaFiscal.Natureza = row.Item("natureza").ToString
                NotaFiscal.NomeCliente = row.Item("NomeCliente").ToString
                ' codnota is the printed note number. Codigo above is the internal key that item
                ' rows point to.
                NotaFiscal.NumeroNota = row.Item("codnota").ToString
                NotaFiscal.Status = row.Item("status").ToString
                NotaFiscal.ValorIcms = row.Item("VALORICMS").ToString
                NotaFiscal.ValorIcmsSubst = row.Item("valoricmssubst").ToString
                NotaFiscal.ValorNota = row.Item("valortotalnota").ToString
                NotaFiscal.ValorProduto = row.Item("valortotalproduto").ToString
                NotaFiscal.Vendedor = row.Item("Vendedor").ToString
                NotaFiscal.FomaEmissao = row.Item("FomaEmissao").ToString
                NotaFiscal.FinalidadeEmissao = row.Item("finalidadeEmissao").ToString
                NotaFiscal.ValorIPI = row.Item("valortotalipi").ToString
                NotaFiscal.NumeroPedido = row.Item("NumeroPedido").ToString
                NotaFiscal.frete = row.Item("valorfrete").ToString
                NotaFiscal.seguro = row.Item("valorseguro").ToString
                NotaFiscal.outrasdespesas = row.Item("outrasdespacessorias").ToString
                NotaFiscal.NumeroRecibo = If(row.Item("NumeroRecibo").ToString, "")
                NotaFiscal.NumeroLote = row.Item("NumeroLote").ToString
                NotaFiscal.ConsumidorFinal = row.Item("ConsumidorFinal").ToString
                NotaFiscal.DestinoOperacao = row.Item("DestinoOperacao").ToString
                NotaFiscal.TipoAtendimento = row.Item("TipoAtendimento").ToString
                ' A null flag reads as not transmitted. Otherwise the stored bit picks 1 or 0,
                ' which the Boolean property takes as True or False.
                If Not IsDBNull(row.Item("transmitida")) Then
                    NotaFiscal.Transmitida = IIf(row.Item("transmitida"), 1, 0)
                Else
                    NotaFiscal.Transmitida = False
                End If

                ' Reset before the seller lookup below, so a seller code with no match leaves the
                ' name empty.
                NotaFiscal.NomeVendedor = ""
                If IsNumeric(row.Item("ValorIPI").ToString) Then
                    NotaFiscal.ValorIPI = CDec(row.Item("ValorIPI").ToString)
                Else
                    NotaFiscal.ValorIPI = 0
                End If
                If IsNumeric(row.Item("ValorTotalIPI_Devolucao").ToString) Then
                    NotaFiscal.ValorTotalIPI_Devolucao = CDec(row.Item("ValorTotalIPI_Devolucao").ToString)
                Else
                    NotaFiscal.ValorTotalIPI_Devolucao = 0
                End If
                ' IsNumeric is given the raw value, and DBNull is not numeric, so a null event
                ' number becomes 0.
                If IsNumeric(row.Item("NumeroEvento")) Then
                    NotaFiscal.NumeroEvento = row.Item("NumeroEvento")
                Else
                    NotaFiscal.NumeroEvento = 0
                End If
                ' The carrier columns TRANSP to cep fill the transport block that Grava_Nota
                ' writes back under the same names.
                NotaFiscal.Transportadora = row.Item("TRANSP").ToString
                NotaFiscal.TipoTrans = row.Item("TIPOTRANS").ToString
                NotaFiscal.PlacaTrans = row.Item("PLACATRANS").ToString
                NotaFiscal.UFTrans = row.Item("UFTRANS").ToString
                NotaFiscal.CNPJTrans = row.Item("CGCCPFTRAN").ToString
                NotaFiscal.EndTrans = row.Item("ENDTRANS").ToString
                NotaFiscal.MunicipioTrans = row.Item("MUNICTRANS").ToString
                NotaFiscal.UFmunic = row.Item("UFMUNIC").ToString
                NotaFiscal.InscricaoTransp = row.Item("INSCEST").ToString
                NotaFiscal.FoneTransp = row.Item("fonetransp").ToString
                NotaFiscal.CepTransp = row.Item("cep").ToString
                NotaFiscal.FormaPagamanto = row.Item("formapag").ToString
                NotaFiscal.dias = row.Item("dias").ToString
                NotaFiscal.Vencimento1 = row.Item("vencimento1").ToString
                NotaFiscal.Vencimento2 = row.Item("vencimento2").ToString
                NotaFiscal.Vencimento3 = row.Item("vencimento3").ToString
                NotaFiscal.Vencimento4 = row.Item("vencimento4").ToString
                NotaFiscal.Vencimento5 = row.Item("vencimento5").ToString
                NotaFiscal.Condicao_Pagamento = row.Item("CondPag").ToString
                NotaFiscal.LocalEntrega = row.Item("localentrega").ToString
                NotaFiscal.Oc = row.Item("oc").ToString
                NotaFiscal.NomeCliente = row.Item("NomeCliente").ToString
                ' The five promissory values follow one rule each: numeric text becomes a Decimal,
                ' and null or other text becomes 0.
                If IsNumeric(row.Item("ValorPromissoria1").ToString) Then
                    NotaFiscal.ValorPromissoria1 = CDec(row.Item("ValorPromissoria1").ToString)
                Else
                    NotaFiscal.ValorPromissoria1 = 0
                End If
                If IsNumeric(row.Item("ValorPromissoria2").ToString) Then
                    NotaFiscal.ValorPromissoria2 = CDec(row.Item("ValorPromissoria2").ToString)
                Else
                    NotaFiscal.ValorPromissoria2 = 0
                End If
                If IsNumeric(row.Item("ValorPromissoria3").ToString) Then
                    NotaFiscal.ValorPromissoria3 = CDec(row.Item("ValorPromissoria3").ToString)
                Else
                    NotaFiscal.ValorPromissoria3 = 0
                End If
                If IsNumeric(row.Item("ValorPromissoria4").ToString) Then
                    NotaFiscal.ValorPromissoria4 = CDec(row.Item("ValorPromissoria4").ToString)
                Else
                    NotaFiscal.ValorPromissoria4 = 0
                End If
                If IsNumeric(row.Item("ValorPromissoria5").ToString) Then
                    NotaFiscal.ValorPromissoria5 = CDec(row.Item("ValorPromissoria5").ToString)
                Else
                    NotaFiscal.ValorPromissoria5 = 0
                End If
                ' The installment count defaults to 1, not 0, so a note without the column set
                ' still counts as paid in one installment.
                If IsNumeric(row.Item("QuantidadePArcela").ToString) Then
                    NotaFiscal.QuantidadeParcela = CDec(row.Item("QuantidadePArcela").ToString)
                Else
                    NotaFiscal.QuantidadeParcela = 1
                End If
                ' Assigned from the raw value, so this column must hold a value: a null makes the
                ' conversion fail and the whole list comes back Nothing.
                NotaFiscal.LiberadaSefaz = row.Item("LiberadaSefaz")
                NotaFiscal.NumeroLote = row.Item("NumeroLote").ToString
                NotaFiscal.Protocolo = row.Item("ProtocoloNfe").ToString
                NotaFiscal.Peso = row.Item("Peso").ToString
                NotaFiscal.Volume = row.Item("Volume").ToString
                NotaFiscal.UFVeiculo = row.Item("UFVeiculo").ToString
                NotaFiscal.RNTC = row.Item("RNTC").ToString
                NotaFiscal.Especie = row.Item("Especie").ToString
                NotaFiscal.DataSaida = row.Item("datasaida").ToString

                ' A parseable time is cut to hours and minutes. For example, "14:35:10" becomes
                ' "14:35", and anything unparseable becomes "".
                If IsDate(row.Item("horasaida").ToString) Then
                    NotaFiscal.HoraSaida = Format(CDate(row.Item("horasaida").ToString), "HH:mm")
                Else
                    NotaFiscal.HoraSaida = ""
                End If
                NotaFiscal.DataContigencia = row.Item("datacontigencia").ToString
                NotaFiscal.HoraContigencia = row.Item("horacontigencia").ToString
                NotaFiscal.Justificativa = row.Item("justificativa").ToString
                NotaFiscal.ChaveComplementar = row.Item("ChaveComplementar").ToString
                ' Rows with no stored operation type are treated as "1 - Saida".
                If Not IsDBNull(row.Item("TipoOperacao")) Then
                    NotaFiscal.TipoOperacao = row.Item("TipoOperacao").ToString
                Else
                    NotaFiscal.TipoOperacao = "1 - Saida"
                End If
                ' Scans the whole cached list with no early exit, so when two sellers share a code
                ' the last one wins, and no match keeps the empty name.
                For pos = 0 To List_Vendedor.Count - 1
                    If List_Vendedor.Item(pos).Codigo = NotaFiscal.Vendedor Then
                        NotaFiscal.NomeVendedor = List_Vendedor.Item(pos).Nome
                    End If
                Next
                ' The printed seller name falls back to the name found in the cache when the row's
                ' own override is empty.
                If row.Item("NomeVendedorImprimir").ToString.Length > 0 Then
                    NotaFiscal.NomeVendedorImprimir = row.Item("NomeVendedorImprimir").ToString
                Else
                    NotaFiscal.NomeVendedorImprimir = NotaFiscal.NomeVendedor
                End If
                If IsNumeric(row.Item("ValorTotalFCP").ToString) Then
                    NotaFiscal.ValorTotalFCP = CDec(row.Item("ValorTotalFCP").ToString)
                Else
                    NotaFiscal.ValorTotalFCP = 0
                End If
                If IsNumeric(row.Item("ValorTotalICMSDestino").ToString) Then
                    NotaFiscal.ValorTotalICMSDestino = CDec(row.Item("ValorTotalICMSDestino").ToString)
                Else
                    NotaFiscal.ValorTotalICMSDestino = 0
                End If
                If IsNumeric(row.Item("ValorTotalICMSEmitente").ToString) Then
                    NotaFiscal.ValorTotalICMSEmitente = CDec(row.Item("ValorTotalICMSEmitente").ToString)
                Else
                    NotaFiscal.ValorTotalICMSEmitente = 0
                End If
                ' A null stays 0. A numeric or bit value is assigned as stored.
                If IsNumeric(row.Item("efornecedor")) Then
                    NotaFiscal.efornecedor = row.Item("efornecedor")
                Else
                    NotaFiscal.efornecedor = 0
                End If
                If IsNumeric(row.Item("CalculaDifalPorDentro")) Then
                    NotaFiscal.CalculaDifalPorDentro = row.Item("CalculaDifalPorDentro")
                Else
                    NotaFiscal.CalculaDifalPorDentro = 0
                End If
                If IsNumeric(row.Item("ValorIcmsDesoneracao").ToString) Then
                    NotaFiscal.ValorIcmsDesoneracao = CDec(row.Item("ValorIcmsDesoneracao").ToString)
                Else
                    NotaFiscal.ValorIcmsDesoneracao = 0
                End If
                ' Recebedor
                NotaFiscal.Recebedor = row.Item("Recebedor").ToString
                NotaFiscal.Recebedor_CNPJ = row.Item("Recebedor_CNPJ").ToString
                NotaFiscal.Recebedor_IE = row.Item("Recebedor_IE").ToString
                NotaFiscal.Recebedor_Endereco = row.Item("Recebedor_Endereco").ToString
                NotaFiscal.Recebedor_Numero = row.Item("Recebedor_Numero").ToString
                NotaFiscal.Recebedor_Complemento = row.Item("Recebedor_Complemento").ToString
                NotaFiscal.Recebedor_Municipio = row.Item("Recebedor_Municipio").ToString
                NotaFiscal.Recebedor_CodMunicipio = row.Item("Recebedor_CodMunicipio").ToString
                NotaFiscal.Recebedor_UF = row.Item("Recebedor_UF").ToString
                NotaFiscal.Recebedor_CEP = row.Item("Recebedor_CEP").ToString
                NotaFiscal.Recebedor_Tel = row.Item("Recebedor_Tel").ToString
                NotaFiscal.Recebedor_Email = row.Item("Recebedor_Email").ToString
                NotaFiscal.Recebedor_Bairro = row.Item("Recebedor_Bairro").ToString

                ' Added only after every column has mapped, so a row that fails part-way is never
                ' in the list.
                Lista.Add(NotaFiscal)
                row = Nothing

            Next
        Catch ex As Exception
            ' The whole result becomes Nothing. Every caller treats Nothing as a failed search,
            ' while an empty list means no match.
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.crialista" & vbCr
                .ProcessaErro()
            End With
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Turns dadosNfSaida rows, joined with alid009 for codigopesquisa, into NotaFiscalDados items.
    ''' Numeric text columns that are not numbers default to 0 one by one. A failure anywhere
    ''' returns Nothing instead of a partial list.
    ''' </summary>
    Private Function CriaListaDados(Dr As DataSet) As List(Of NotaFiscalDados)
        Dim Lista As New List(Of NotaFiscalDados)
        Try
            For Linha = 0 To Dr.Tables(0).Rows.Count - 1
                Dim row As DataRow = Dr.Tables(0).Rows(Linha)
                Dim NotaFiscalDados As New NotaFiscalDados()
                NotaFiscalDados.Codigo = row.Item("Codigo")
                ' codnota holds the header's internal Codigo, which Grava_Dados_Nota writes there,
                ' not the printed note number.
                NotaFiscalDados.Codigo_Nota_Fiscal = row.Item("codnota")
                NotaFiscalDados.CFOP = row.Item("CFOP").ToString
                NotaFiscalDados.ClassificacaoFiscal = row.Item("ClassificacaoFiscal").ToString
                NotaFiscalDados.CodProduto = row.Item("codproduto").ToString
                NotaFiscalDados.CodigoUsuario = row.Item("codigopesquisa").ToString
                ' The QTDUM column is carried in the Com property, and Grava_Dados_Nota writes Com
                ' back into QTDUM.
                NotaFiscalDados.Com = row.Item("QTDUM").ToString
                NotaFiscalDados.CST = row.Item("cst").ToString
                NotaFiscalDados.Icms = row.Item("icms").ToString
                NotaFiscalDados.Item = row.Item("Item").ToString
                NotaFiscalDados.NomeProduto = row.Item("nomeproduto").ToString
                NotaFiscalDados.PercentualValorAgregado = row.Item("PercentualValorAgregado").ToString
                NotaFiscalDados.Quantidade = row.Item("quantidade").ToString
                NotaFiscalDados.ReducaoBase = row.Item("ReducaoBaseIcms").ToString
                NotaFiscalDados.Unidade = row.Item("UNIDADE").ToString
                NotaFiscalDados.ImpostoGeral = row.Item("ImpostoGeral").ToString
                NotaFiscalDados.ValorUnitario = row.Item("valorunitario").ToString
                ' The total is recomputed from unit price times quantity, not read from the
                ' valortotal column. For example, 3 × 12.50 gives 37.50.
                NotaFiscalDados.ValorTotal = NotaFiscalDados.ValorUnitario * NotaFiscalDados.Quantidade
                NotaFiscalDados.Pis = row.Item("Pis").ToString
                NotaFiscalDados.confins = row.Item("confins").ToString
                NotaFiscalDados.AliquotaICMSST = row.Item("AliquotaIcmsSubst").ToString
                NotaFiscalDados.ModalidadeBaseICMSSubst = row.Item("ModalidadeBaseIcmsSubst").ToString
                NotaFiscalDados.BaseCalculoICMSST = row.Item("ValorBaseCalculoIcmsSubst").ToString
                NotaFiscalDados.ValorIcmsST = row.Item("ValorIcmsSubst").ToString
                ' Each of the following guarded fields uses the same rule: the value is converted
                ' only when its text is numeric, and otherwise it is 0.
                If IsNumeric(row.Item("pFCPUFDest").ToString) Then
                    NotaFiscalDados.pFCPUFDest = CDec(row.Item("pFCPUFDest").ToString)
                Else
                    NotaFiscalDados.pFCPUFDest = 0
                End If
                NotaFiscalDados.pICMSInter = row.Item("pICMSInter").ToString
                If IsNumeric(row.Item("PerPartilhaInterestadual").ToString) Then
                    NotaFiscalDados.PerPartilhaInterestadual = CDec(row.Item("PerPartilhaInterestadual").ToString)
                Else
                    NotaFiscalDados.PerPartilhaInterestadual = 0
                End If
                If IsNumeric(row.Item("VIcmsFCPDestino").ToString) Then
                    NotaFiscalDados.VIcmsFCPDestino = CDec(row.Item("VIcmsFCPDestino").ToString)
                Else
                    NotaFiscalDados.VIcmsFCPDestino = 0
                End If
                If IsNumeric(row.Item("VIcmsDestino").ToString) Then
                    NotaFiscalDados.VIcmsDestino = CDec(row.Item("VIcmsDestino").ToString)
                Else
                    NotaFiscalDados.VIcmsDestino = 0
                End If
                If IsNumeric(row.Item("VIcmsRemetente").ToString) Then
                    NotaFiscalDados.VIcmsRemetente = CDec(row.Item("VIcmsRemetente").ToString)
                Else
                    NotaFiscalDados.VIcmsRemetente = 0
                End If
                If IsNumeric(row.Item("VIcmsRemetente").ToString) Then
                    NotaFiscalDados.CodigoImposto = CLng(row.Item("CodigoImposto").ToString)
                Else
                    NotaFiscalDados.CodigoImposto = 0
                End If
                NotaFiscalDados.CEST = row.Item("CEST").ToString
                NotaFiscalDados.OrdemCompra = row.Item("OrdemCompra").ToString
                NotaFiscalDados.NumeroOrdemCompra = row.Item("NumeroOrdemCompra").ToString
                If IsNumeric(row.Item("Desconto").ToString) Then
                    NotaFiscalDados.Desconto = CDec(row.Item("Desconto").ToString)
                Else
                    NotaFiscalDados.Desconto = CDec(0)
                End If
                If IsNumeric(row.Item("Frete").ToString) Then
                    NotaFiscalDados.Frete = CDec(row.Item("Frete").ToString)
                Else
                    NotaFiscalDados.Frete = CDec(0)
                End If
                If IsNumeric(row.Item("despAcessorias").ToString) Then
                    NotaFiscalDados.Outras = CDec(row.Item("despAcessorias").ToString)
                Else
                    NotaFiscalDados.Outras = CDec(0)
                End If
                If IsNumeric(row.Item("Seguro").ToString) Then
                    NotaFiscalDados.Seguro = CDec(row.Item("Seguro").ToString)
                Else
                    NotaFiscalDados.Seguro = CDec(0)
                End If
                If IsNumeric(row.Item("BaseIcms").ToString) Then
                    NotaFiscalDados.BaseIcms = CDec(row.Item("BaseIcms").ToString)
                Else
                    NotaFiscalDados.BaseIcms = CDec(0)
                End If
                If IsNumeric(row.Item("ValorIcms").ToString) Then
                    NotaFiscalDados.ValorIcms = CDec(row.Item("ValorIcms").ToString)
                Else
                    NotaFiscalDados.ValorIcms = CDec(0)
                End If
                If IsNumeric(row.Item("BasePis").ToString) Then
                    NotaFiscalDados.BasePis = CDec(row.Item("BasePis").ToString)
                Else
                    NotaFiscalDados.BasePis = CDec(0)
                End If
                If IsNumeric(row.Item("BaseCofins").ToString) Then
                    NotaFiscalDados.BaseCofins = CDec(row.Item("BaseCofins").ToString)
                Else
                    NotaFiscalDados.BaseCofins = CDec(0)
                End If
                If IsNumeric(row.Item("ValorPis").ToString) Then
                    NotaFiscalDados.ValorPis = CDec(row.Item("ValorPis").ToString)
                Else
                    NotaFiscalDados.ValorPis = CDec(0)
                End If
                If IsNumeric(row.Item("ValorCofins").ToString) Then
                    NotaFiscalDados.ValorCofins = CDec(row.Item("ValorCofins").ToString)
                Else
                    NotaFiscalDados.ValorCofins = CDec(0)
                End If
                NotaFiscalDados.CstPis = row.Item("CstPis").ToString
                NotaFiscalDados.CstCofins = row.Item("CstCofins").ToString
                If IsNumeric(row.Item("AliquotaInternaDestino").ToString) Then
                    NotaFiscalDados.AliquotaInternaDestino = CDec(row.Item("AliquotaInternaDestino").ToString)
                Else
                    NotaFiscalDados.AliquotaInternaDestino = CDec(0)
                End If
                If IsNumeric(row.Item("AliquotaInternaOrigem").ToString) Then
                    NotaFiscalDados.AliquotaInternaOrigem = CDec(row.Item("AliquotaInternaOrigem").ToString)
                Else
                    NotaFiscalDados.AliquotaInternaOrigem = CDec(0)
                End If
                If IsNumeric(row.Item("IPI_Devolucao").ToString) Then
                    NotaFiscalDados.IPI_Devolucao = CDec(row.Item("IPI_Devolucao").ToString)
                Else
                    NotaFiscalDados.IPI_Devolucao = CDec(0)
                End If

                ' These four retained-ST fields test for DBNull and then convert the raw value, so
                ' non-numeric text in them would throw instead of defaulting.
                If Not IsDBNull(row.Item("vBCSTRet")) Then
                    NotaFiscalDados.vBCSTRet = CDec(row.Item("vBCSTRet"))
                Else
                    NotaFiscalDados.vBCSTRet = CDec(0)
                End If
                If Not IsDBNull(row.Item("pST")) Then
                    NotaFiscalDados.pST = CDec(row.Item("pST"))
                Else
                    NotaFiscalDados.pST = CDec(0)
                End If
                If Not IsDBNull(row.Item("vICMSSubstituto")) Then
                    NotaFiscalDados.vICMSSubstituto = CDec(row.Item("vICMSSubstituto"))
                Else
                    NotaFiscalDados.vICMSSubstituto = CDec(0)
                End If
                If Not IsDBNull(row.Item("vICMSSTRet")) Then
                    NotaFiscalDados.vICMSSTRet = CDec(row.Item("vICMSSTRet"))
                Else
                    NotaFiscalDados.vICMSSTRet = CDec(0)
                End If
                If IsNumeric(row.Item("ValorIcmsDesoneracao")) Then
                    NotaFiscalDados.ValorIcmsDesoneracao = CDec(row.Item("ValorIcmsDesoneracao"))
                Else
                    NotaFiscalDados.ValorIcmsDesoneracao = CDec(0)
                End If
                NotaFiscalDados.MotivoDesoneracao = row.Item("MotivoDesoneracao").ToString
                NotaFiscalDados.CodANP = If(row.Item("CodANP").ToString, "")
                NotaFiscalDados.DescricaoANP = If(row.Item("DescricaoANP").ToString, "")
                NotaFiscalDados.UFANP = If(row.Item("UFANP").ToString, "")
                If IsNumeric(row.Item("BaseIbsCbs")) Then
                    NotaFiscalDados.BaseIbsCbs = CDec(row.Item("BaseIbsCbs"))
                Else
                    NotaFiscalDados.BaseIbsCbs = CDec(0)
                End If
                ' The column is read only when the result set has it, so a query that does not
                ' select ModoCalculo still maps, with ModoCalculoDe getting Nothing.
                NotaFiscalDados.ModoCalculo = NotaFiscalDados.ModoCalculoDe(If(row.Table.Columns.Contains("ModoCalculo"), row.Item("ModoCalculo"), Nothing))
                Lista.Add(NotaFiscalDados)
                row = Nothing
            Next
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.CriaListaDados" & vbCr
                If Texto.Length > 1 Then .LinhaErro = CInt(Val(Texto(1)))
                .ProcessaErro()
            End With
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Loads one note's items by its internal Codigo. The LEFT JOIN keeps items whose product is
    ''' missing from alid009, and their codigopesquisa comes back empty. On failure the error is
    ''' logged and Nothing is returned instead of throwing.
    ''' </summary>
    Public Function Busca_Dados_Nota(Codigo_Nota As Long, Optional NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Dim Lista As New List(Of NotaFiscalDados)
        Try
            ' Refreshes the seller cache as the header searches do.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String = "SELECT dadosNfSaida.ValorIcmsDesoneracao,dadosNfSaida.MotivoDesoneracao, dadosNfSaida.vBCSTRet,dadosNfSaida.pST,dadosNfSaida.vICMSSubstituto,dadosNfSaida.vICMSSTRet, dadosNfSaida.codigo,dadosNfSaida.OrdemCompra,dadosNfSaida.IPI_Devolucao, dadosNfSaida.NumeroOrdemCompra, dadosNfSaida.codnota, dadosNfSaida.ImpostoGeral, dadosNfSaida.codproduto, dadosNfSaida.nomeproduto, dadosNfSaida.cst, dadosNfSaida.UNIDADE, dadosNfSaida.quantidade, dadosNfSaida.valorunitario, dadosNfSaida.valortotal, dadosNfSaida.icms, dadosNfSaida.Serie, dadosNfSaida.CFOP, dadosNfSaida.ClassificacaoFiscal, dadosNfSaida.Item, dadosNfSaida.PercentualValorAgregado, dadosNfSaida.QTDUM, dadosNfSaida.ReducaoBaseIcms, dadosNfSaida.Pis, dadosNfSaida.confins, dadosNfSaida.Emissao, dadosNfSaida.NUMNF, dadosNfSaida.GALPAO, dadosNfSaida.QTDE, dadosNfSaida.VALUNIT, dadosNfSaida.CONTR, dadosNfSaida.UNIMED, dadosNfSaida.QTDE01, dadosNfSaida.QTDE02, dadosNfSaida.QTDE03, dadosNfSaida.descricao, dadosNfSaida.codProd, dadosNfSaida.CodigoNota, dadosNfSaida.CstIPI, dadosNfSaida.ValorIPi, dadosNfSaida.BaseCalculoIPI, dadosNfSaida.AliquotaIPI, dadosNfSaida.BaseCalculoIcmsSTRetido, dadosNfSaida.IcmsSTRetido, dadosNfSaida.ModalidadeBaseCalculo, dadosNfSaida.BaseCalculoICMSST, dadosNfSaida.CreditoIcmsAproveitado, dadosNfSaida.AliquotaIcmsSubst,dadosNfSaida.BaseIbsCbs, dadosNfSaida.ModalidadeBaseIcmsSubst, dadosNfSaida.ValorBaseCalculoIcmsSubst, dadosNfSaida.ValorIcmsSubst, Alid009.codigopesquisa,"
            Sql &= "dadosNfSaida.Desconto,dadosNfSaida.Frete,dadosNfSaida.despAcessorias,dadosNfSaida.Seguro,dadosNfSaida.CstPis,dadosNfSaida.CstCofins,dadosNfSaida.BaseIcms,dadosNfSaida.ValorIcms,dadosNfSaida.BasePis,dadosNfSaida.BaseCofins ,dadosNfSaida.ValorPis,dadosNfSaida.ValorCofins,dadosNfSaida.pFCPUFDest,dadosNfSaida.pICMSInter,"
            Sql &= "dadosNfSaida.PerPartilhaInterestadual,dadosNfSaida.VIcmsFCPDestino,dadosNfSaida.VIcmsDestino,dadosNfSaida.VIcmsRemetente,dadosNfSaida.CodigoImposto,dadosNfSaida.CEST,dadosNfSaida.AliquotaInternaDestino,dadosNfSaida.AliquotaInternaOrigem,"
            Sql &= "dadosNfSaida.ValorIcmsDesoneracao,dadosNfSaida.MotivoDesoneracao,dadosNfSaida.CodANP,dadosNfSaida.DescricaoANP,dadosNfSaida.UFANP,dadosNfSaida.ModoCalculo"
            ' Items and products are linked on codproduto = alid009.Codigo. Codigopesquisa is the
            ' only product column used afterwards.
            Sql &= " FROM dadosNfSaida LEFT JOIN alid009 ON dadosNfSaida.codproduto = alid009.Codigo "
            ' Codigo_Nota is a Long, so it is concatenated unquoted and needs no escaping.
            Sql &= " where dadosNfSaida.codnota=" & Codigo_Nota
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    ' CriaListaDados returns Nothing on a mapping error, and that Nothing is
                    ' passed on unchanged.
                    Lista = CriaListaDados(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Saves a note header and then its items. Codigo 0 inserts, takes a new number when NumeroNota
    ''' is empty, and stores the new key in Nota.Codigo. Any other Codigo updates that row. Errors
    ''' are logged, put in Erro and rethrown with a Portuguese prefix. Only an insert that yields no
    ''' key returns False without an exception.
    ''' </summary>
    Public Function Grava_Nota(Nota As Percistencia.NotaFiscal, DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota
        Dim Retorno As Boolean = False
        Dim Contigencia As Boolean = False
        ' The emission form looks like "1 - ...": the text before the first '-' is converted, and
        ' anything but 1 counts as contingency. For example, "6 - ..." gives 6. This runs before
        ' the Try, so a Nothing or non-numeric form throws unlogged and without the prefix.
        If CSng(Nota.FomaEmissao.Split("-"c)(0)) <> 1 Then
            Contigencia = True
        End If


        Try
            Dim SqlCommand As String = ""
            ' These fields are later used with .Replace or .ToString.Replace, which throw on
            ' Nothing, so each one is replaced by "" first.
            If Nota.LocalEntrega Is Nothing Then Nota.LocalEntrega = ""

            If Nota.UFmunic Is Nothing Then Nota.UFmunic = ""
            If Nota.CepTransp Is Nothing Then Nota.CepTransp = ""
            If Nota.FoneTransp Is Nothing Then Nota.FoneTransp = ""
            If Nota.ConsumidorFinal Is Nothing Then Nota.ConsumidorFinal = ""
            If Nota.DestinoOperacao Is Nothing Then Nota.DestinoOperacao = ""
            If Nota.TipoAtendimento Is Nothing Then Nota.TipoAtendimento = ""
            ' Recebedor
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

            ' Codigo 0 is the only sign of a new note. Any other value takes the UPDATE branch,
            ' and that branch throws if no row has that key.
            If Nota.Codigo = 0 Then
                ' NumeroNota must not be Nothing, because its Length is read. GeraNumeroNota saves
                ' the advanced counter before the header insert below runs, and nothing here puts
                ' it back if the insert later fails.
                If Nota.NumeroNota.Length = 0 Then
                    Nota.NumeroNota = GeraNumeroNota(Contigencia)
                End If
                ' The OUTPUT ... INTO table variable, followed by the final SELECT, returns the
                ' new identity as a result set. SQL Server allows OUTPUT INTO even when the target
                ' table has triggers, which a bare OUTPUT does not.
                SqlCommand = "DECLARE @Temp TABLE (Codigo INT);" & vbCrLf
                SqlCommand &= "insert into NotaFiscalSaida(codnota,emissao,natureza,codcliente,transportadora,TIPOTRANS,PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valortotalproduto,valortotalnota,Vendedor,fonetransp,cep,formapag,dias,"
                SqlCommand = SqlCommand & IIf(Nota.Vencimento1 IsNot Nothing, " Vencimento1,", "")
                SqlCommand = SqlCommand & IIf(Nota.Vencimento2 IsNot Nothing, "Vencimento2,", "")
                SqlCommand = SqlCommand & IIf(Nota.Vencimento3 IsNot Nothing, "Vencimento3,", "")
                SqlCommand = SqlCommand & IIf(Nota.Vencimento4 IsNot Nothing, "Vencimento4,", "")
                SqlCommand = SqlCommand & IIf(Nota.Vencimento5 IsNot Nothing, "Vencimento5,", "")

                SqlCommand = SqlCommand & "CondPag, status, DESCONTO, BASEICMS, VALORICMS,localentrega,oc,enderecoentrega,Acrescimo,baseicmssubstit,ChaveAcesso,informacoes,valoricmssubst,Maquina,NomeCliente,ValorDuplicata,ValorDuplicata1,ValorDuplicata2,ValorDuplicata3,ValorDuplicata4,VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao,finalidadeEmissao,BasePIS,ValorPIS,BaseCOFINS,ValorCofins,valortotalipi,NumeroPedido,valorfrete,valorseguro,outrasdespacessorias,NumeroRecibo,numerolote,ProtocoloNfe,TipoNota,peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,DataSaida,HoraSaida,DataContigencia,horaContigencia,justificativa,TipoOperacao,ChaveComplementar,ConsumidorFinal,DestinoOperacao,TipoAtendimento,NomeVendedorImprimir,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente,efornecedor,modelo,ValorTotalIPI_Devolucao,CalculaDifalPorDentro,ValorIcmsDesoneracao,Recebedor,Recebedor_CNPJ,Recebedor_IE,Recebedor_Endereco,Recebedor_Numero,Recebedor_Complemento,Recebedor_Municipio,Recebedor_CodMunicipio,Recebedor_UF,Recebedor_CEP,Recebedor_Tel,Recebedor_Email,Recebedor_Bairro)"
                SqlCommand &= vbCrLf & "OUTPUT INSERTED.Codigo INTO @Temp " & vbCrLf
                ' Money values go through ToString, then ',' becomes '.' and 'R' and '$' are
                ' dropped. For example, "R$12,50" becomes "12.50". Cliente and Vendedor are
                ' written unquoted as numbers.
                SqlCommand &= " values ('" & Replace(Nota.NumeroNota, "'", "''") & "','" & Format(Nota.Emissao, "yyyy-MM-dd") & "','" & Replace(Nota.Natureza, "'", "''") & "'," & Nota.Cliente & ",'" & Nota.Transportadora.ToString.Replace("'", "''") & "','" & Nota.TipoTrans.ToString.Replace("'", "''") & "','" & Nota.PlacaTrans.ToString.Replace("'", "''") & "','" & Nota.UFTrans.ToString.Replace("'", "''") & "','" & Replace(Nota.CNPJTrans, "'", "''") & "','" & Nota.EndTrans.ToString.Replace("'", "''") & "','" & Nota.MunicipioTrans.ToString.Replace("'", "''") & "','" & Nota.UFmunic.ToString.Replace("'", "''") & "','" & Nota.InscricaoTransp.ToString.Replace("'", "''") & "'," & Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.Vendedor & ",'" & Nota.FoneTransp.ToString.Replace("'", "''") & "','" & Nota.CepTransp.ToString.Replace("'", "''") & "','" & Nota.FormaPagamanto.ToString.Replace("'", "''") & "','" & Nota.dias.ToString.Replace("'", "''") & "',"
                If Nota.Vencimento1 IsNot Nothing Then SqlCommand &= "'" & Format(CDate(Nota.Vencimento1), "yyyy-MM-dd") & "',"
                If Nota.Vencimento2 IsNot Nothing Then SqlCommand &= "'" & Format(CDate(Nota.Vencimento2), "yyyy-MM-dd") & "',"
                If Nota.Vencimento3 IsNot Nothing Then SqlCommand &= "'" & Format(CDate(Nota.Vencimento3), "yyyy-MM-dd") & "',"
                If Nota.Vencimento4 IsNot Nothing Then SqlCommand &= "'" & Format(CDate(Nota.Vencimento4), "yyyy-MM-dd") & "',"
                If Nota.Vencimento5 IsNot Nothing Then SqlCommand &= "'" & Format(CDate(Nota.Vencimento5), "yyyy-MM-dd") & "',"
                ' Status is written as given, and the CodicaoPagamento property fills the CondPag
                ' column.
                SqlCommand &= "'" & Nota.CodicaoPagamento.ToString.Replace("'", "''") & "','" & Nota.Status.ToString & "'," & Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.LocalEntrega.ToString.Replace("'", "''") & "','" & Nota.Oc.ToString.Replace("'", "''") & "','" & Nota.EnderecoEntrega.ToString.Replace("'", "''") & "'," & Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.ChaveAcesso & "','" & Nota.InformacoesComplementares.Replace("'", "''") & "'," & Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Variaveis.GlMaquina & "','" & Nota.NomeCliente.Replace("'", "''") & "'," & Nota.ValorPromissoria1.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria2.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria3.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria4.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria5.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.VlIcmsdoDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.VlSemDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.QuantidadeParcela.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.FomaEmissao & "','" & Nota.FinalidadeEmissao & "',"
                ' The series always comes from Variaveis.ConfigSoma.SerieNfe, not from the note,
                ' and LiberadaSefaz is written as 1 or 0.
                SqlCommand &= Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.NumeroPedido.ToString.Replace("'", "''") & "'," & Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.NumeroRecibo & "','" & Nota.NumeroLote & "','" & Nota.Protocolo & "','Nfe','" & Replace(Nota.Peso, "'", "''") & "','" & Replace(Nota.Volume, "'", "''") & "'," & Variaveis.ConfigSoma.SerieNfe & "," & IIf(Nota.LiberadaSefaz, 1, 0) & ",'" & Nota.DataHoraRecibo & "','" & Replace(Nota.UFVeiculo, "'", "''") & "','" & Replace(Nota.RNTC, "'", "''") & "','" & Replace(Nota.Especie, "'", "''") & "',"
                ' Dates that do not parse are written as SQL null instead of failing the insert.
                If IsDate(Nota.DataSaida) Then
                    SqlCommand &= "'" & Format(CDate(Nota.DataSaida), "yyyy-MM-dd") & "',"
                Else
                    SqlCommand &= "null,"
                End If
                If IsDate(Nota.HoraSaida) Then
                    ' Only hours and minutes of the exit time are kept.
                    SqlCommand &= "'" & Format(CDate(Nota.HoraSaida), "HH:mm") & "',"
                Else
                    SqlCommand &= "null,"
                End If
                If IsDate(Nota.DataContigencia) Then
                    SqlCommand &= "'" & Format(CDate(Nota.DataContigencia), "yyyy-MM-dd") & "',"
                Else
                    SqlCommand &= "null,"
                End If

                SqlCommand &= "'" & Replace(Nota.HoraContigencia, "'", "''") & "',"
                SqlCommand &= "'" & Replace(Nota.Justificativa, "'", "''") & "',"
                SqlCommand &= "'" & Nota.TipoOperacao & "',"
                SqlCommand &= "'" & Replace(Nota.ChaveComplementar, "'", "''") & "',"
                SqlCommand &= "'" & Nota.ConsumidorFinal.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.DestinoOperacao.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.TipoAtendimento.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.NomeVendedorImprimir.Replace("'", "''") & "',"
                ' These totals only get the comma replaced, with no currency stripping, so they
                ' must already be plain numbers.
                SqlCommand &= Nota.ValorTotalFCP.ToString.Replace(",", ".") & ","
                SqlCommand &= Nota.ValorTotalICMSDestino.ToString.Replace(",", ".") & ","
                SqlCommand &= Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".") & ","
                SqlCommand &= IIf(Nota.efornecedor, 1, 0) & ","
                SqlCommand &= "'" & Nota.Modelo & "',"
                SqlCommand &= Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".") & ","
                SqlCommand &= IIf(Nota.CalculaDifalPorDentro, 1, 0) & ","
                SqlCommand &= Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                ' Recebedor
                SqlCommand &= "'" & Nota.Recebedor.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_CNPJ.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_IE.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_Endereco.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_Numero.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_Complemento.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_Municipio.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_CodMunicipio.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_UF.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_CEP.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_Tel.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_Email.Replace("'", "''") & "',"
                SqlCommand &= "'" & Nota.Recebedor_Bairro.Replace("'", "''") & "');" & vbCrLf
                ' Returns the one key captured by OUTPUT, which the ExecutaSql call below reads as
                ' the new Codigo.
                SqlCommand &= "                SELECT Codigo FROM @Temp"
            Else
                ' The update sets the same columns as the insert except Maquina, the
                ' ValorDuplicata columns, VlIcmsdoDesconto, VlSemDesconto, QuantidadeParcela and
                ' DataHoraRecibo, which keep the values written at insert.
                SqlCommand = "Update NotaFiscalSaida set codnota='" & Replace(Nota.NumeroNota, "'", "''") & "',NomeVendedorImprimir='" & Nota.NomeVendedorImprimir.Replace("'", "''") & "',emissao='" & Format(Nota.Emissao, "yyyy-MM-dd") & "',natureza='" & Replace(Nota.Natureza, "'", "''") & "',codcliente=" & Nota.Cliente & ",TipoOperacao='" & Nota.TipoOperacao & "',ChaveComplementar='" & Replace(Nota.ChaveComplementar, "'", "''") & "',transportadora='" & Nota.Transportadora.ToString.Replace("'", "''") & "',TIPOTRANS='" & Nota.TipoTrans.ToString.Replace("'", "''") & "',PLACATRANS='" & Nota.PlacaTrans.ToString.Replace("'", "''") & "',UFTRANS='" & Nota.UFTrans.ToString.Replace("'", "''") & "',CGCCPFTRAN='" & Replace(Nota.CNPJTrans, "'", "''") & "',ENDTRANS='" & Nota.EndTrans.ToString.Replace("'", "''") & "',MUNICTRANS='" & Nota.MunicipioTrans.ToString.Replace("'", "''") & "',UFMUNIC='" & Nota.UFmunic.ToString.Replace("'", "''") & "',INSCEST='" & Nota.InscricaoTransp.ToString.Replace("'", "''") & "',valortotalproduto=" & Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",valortotalnota=" & Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",Vendedor=" & Nota.Vendedor & ",fonetransp='" & Nota.FoneTransp.ToString.Replace("'", "''") & "',cep='" & Nota.CepTransp.ToString.Replace("'", "''") & "',formapag='" & Nota.FormaPagamanto.ToString.Replace("'", "''") & "',dias='" & Nota.dias.ToString.Replace("'", "''") & "',"
                ' A due date left as Nothing keeps its stored value, because the column is simply
                ' left out of the SET list.
                If Nota.Vencimento1 IsNot Nothing Then SqlCommand &= "Vencimento1='" & Format(CDate(Nota.Vencimento1), "yyyy-MM-dd") & "',"
                If Nota.Vencimento2 IsNot Nothing Then SqlCommand &= "vencimento2='" & Format(CDate(Nota.Vencimento2), "yyyy-MM-dd") & "',"
                If Nota.Vencimento3 IsNot Nothing Then SqlCommand &= "vencimento3='" & Format(CDate(Nota.Vencimento3), "yyyy-MM-dd") & "',"
                If Nota.Vencimento4 IsNot Nothing Then SqlCommand &= "vencimento4='" & Format(CDate(Nota.Vencimento4), "yyyy-MM-dd") & "',"
                If Nota.Vencimento5 IsNot Nothing Then SqlCommand &= "vencimento5='" & Format(CDate(Nota.Vencimento5), "yyyy-MM-dd") & "',"
                SqlCommand &= "CondPag='" & Nota.CodicaoPagamento.ToString.Replace("'", "''") & "',status='" & Nota.Status.ToString & "',DESCONTO=" & Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BASEICMS=" & Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",VALORICMS=" & Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",localentrega='" & Nota.LocalEntrega.ToString.Replace("'", "''") & "',oc='" & Nota.Oc.ToString.Replace("'", "''") & "',enderecoentrega='" & Nota.EnderecoEntrega.ToString.Replace("'", "''") & "',Acrescimo=" & Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",baseicmssubstit=" & Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ChaveAcesso='" & Nota.ChaveAcesso & "',informacoes='" & Nota.InformacoesComplementares.Replace("'", "''") & "',NomeCliente='" & Nota.NomeCliente.Replace("'", "''") & "',NumeroRecibo='" & Nota.NumeroRecibo.Replace("'", "''") & "',numerolote='" & Nota.NumeroLote.Replace("'", "''") & "',FomaEmissao='" & Nota.FomaEmissao & "',finalidadeEmissao='" & Nota.FinalidadeEmissao & "',valoricmssubst=" & Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BasePIS=" & Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorPIS=" & Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BaseCOFINS=" & Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",valortotalipi=" & Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",NumeroPedido='" & Nota.NumeroPedido.ToString.Replace("'", "''") & "',valorfrete=" & Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",valorseguro=" & Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",outrasdespacessorias=" & Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorCofins=" & Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",Peso='" & Replace(Nota.Peso, "'", "''") & "',Volume='" & Replace(Nota.Volume, "'", "''") & "',ProtocoloNfe='" & Nota.Protocolo & "',TipoNota='Nfe',UFVeiculo='" & Replace(Nota.UFVeiculo, "'", "''") & "',rntc='" & Replace(Nota.RNTC, "'", "''") & " ',"
                If IsDate(Nota.DataContigencia) Then
                    SqlCommand &= "datacontigencia='" & Format(CDate(Nota.DataContigencia), "yyyy-MM-dd") & "',"
                Else
                    SqlCommand &= "datacontigencia=null,"
                End If
                SqlCommand &= "CalculaDifalPorDentro=" & IIf(Nota.CalculaDifalPorDentro, 1, 0) & ","
                SqlCommand &= "ConsumidorFinal='" & Nota.ConsumidorFinal.Replace("'", "''") & "',"
                SqlCommand &= "DestinoOperacao='" & Nota.DestinoOperacao.Replace("'", "''") & "',"
                SqlCommand &= "TipoAtendimento='" & Nota.TipoAtendimento.Replace("'", "''") & "',"
                SqlCommand &= "horacontigencia='" & Replace(Nota.HoraContigencia, "'", "''") & "',justificativa='" & Replace(Nota.Justificativa, "'", "''") & "',Especie='" & Replace(Nota.Especie, "'", "''") & " ',LiberadaSefaz=" & IIf(Nota.LiberadaSefaz, 1, 0) & ","

                If IsDate(Nota.DataSaida) Then
                    SqlCommand &= "DataSaida='" & Format(CDate(Nota.DataSaida), "yyyy-MM-dd") & "',"
                Else
                    SqlCommand &= "DataSaida=null,"
                End If
                If IsDate(Nota.HoraSaida) Then
                    SqlCommand &= "HoraSaida='" & Format(CDate(Nota.HoraSaida), "HH:mm") & "',"
                Else
                    SqlCommand &= "HoraSaida=null,"
                End If
                SqlCommand &= "ValorTotalIPI_Devolucao=" & Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".") & ","
                SqlCommand &= "ValorTotalFCP=" & Nota.ValorTotalFCP.ToString.Replace(",", ".") & ","
                SqlCommand &= "ValorTotalICMSDestino=" & Nota.ValorTotalICMSDestino.ToString.Replace(",", ".") & ","
                SqlCommand &= "ValorTotalICMSEmitente=" & Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".") & ","
                SqlCommand &= "efornecedor=" & IIf(Nota.efornecedor, 1, 0) & ","
                SqlCommand &= "Modelo='" & Nota.Modelo & "',"
                ' Recebedor
                SqlCommand &= "Recebedor='" & Nota.Recebedor.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_CNPJ='" & Nota.Recebedor_CNPJ.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_IE='" & Nota.Recebedor_IE.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_Endereco='" & Nota.Recebedor_Endereco.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_Numero='" & Nota.Recebedor_Numero.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_Complemento='" & Nota.Recebedor_Complemento.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_Municipio='" & Nota.Recebedor_Municipio.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_CodMunicipio='" & Nota.Recebedor_CodMunicipio.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_UF='" & Nota.Recebedor_UF.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_CEP='" & Nota.Recebedor_CEP.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_Tel='" & Nota.Recebedor_Tel.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_Bairro='" & Nota.Recebedor_Bairro.Replace("'", "''") & "',"
                SqlCommand &= "Recebedor_Email='" & Nota.Recebedor_Email.Replace("'", "''") & "',"
                SqlCommand &= "ValorIcmsDesoneracao=" & Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                ' The series is rewritten from the current configuration on every update.
                SqlCommand &= "serie=" & Variaveis.ConfigSoma.SerieNfe & " Where codigo=" & Nota.Codigo
            End If
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                If Nota.Codigo = 0 Then
                    Dim Codigo As Long = 0
                    ' When Codigo is still 0 after this call, Retorno stays False, the items are
                    ' skipped and the method returns False without an exception.
                    lAcesso.ExecutaSql(SqlCommand, True, Codigo, False)
                    If Codigo > 0 Then
                        ' The key arrives as a Long and is narrowed with CInt, so it must fit in
                        ' an Integer.
                        Nota.Codigo = CInt(Codigo)
                        Retorno = True
                    End If
                Else
                    ' Zero affected rows means the key no longer exists. The exception goes to the
                    ' Catch, which logs and rethrows it.
                    If lAcesso.ExecutaSql(SqlCommand, False, 0, False) = 0 Then
                        Throw New Exception("Nenhum registro atualizado.")
                    Else
                        Retorno = True
                    End If

                End If
                ' Items are saved only after the header, because Grava_Dados_Nota writes
                ' Nota.Codigo into each item's codnota.
                If Retorno Then
                    If Not Grava_Dados_Nota(DadosNota, Nota) Then
                        Retorno = False
                        Throw New Exception(Erro)
                    End If
                End If
            End Using
        Catch ex As Exception
            ' Erro gets the inner message before the wrap, so it holds the cause without the
            ' prefix added below.
            Erro = ex.Message
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Grava_Nota" & vbCr
                .ProcessaErro()
            End With
            ' Callers get a plain Exception with a prefixed message, not the original type. An
            ' item failure is already prefixed by Grava_Dados_Nota, so it shows the prefix twice.
            Throw New Exception("Ocorreu o seguinte erro Gravando Nota Fiscal:" & vbCr & ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Reserves the next note number. It reads the counter row, picks NumeroNFE for normal emission
    ''' or NumeroNFEScan for contingency, adds one, saves the result and returns it. For example, a
    ''' stored "120" saves and returns 121. Errors are rethrown unchanged to Grava_Nota.
    ''' </summary>
    Private Function GeraNumeroNota(contigencia As Boolean) As String
        Dim Retorno As Long

        Dim numero As String = ""
        Try
            Dim sql As String = "Select * from numeronota"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(sql, "")
                    Dim numerostr As String
                    If ds.Tables(0).Rows.Count <> 0 Then
                        numerostr = ""
                        If contigencia = False Then
                            numerostr = ds.Tables(0).Rows(0).Item("NumeroNFE").ToString
                        Else
                            numerostr = ds.Tables(0).Rows(0).Item("NumeroNFEScan").ToString
                        End If
                        If numerostr.Length = 0 Then
                            ' An empty counter is treated as "0", so the first number given out is
                            ' 1.
                            numerostr = 0
                        End If
                        numero = numerostr
                        If numero.Length > 0 Then
                            ' CInt throws on text that is not numeric or does not fit in an
                            ' Integer, and the Throw below passes that to Grava_Nota.
                            Retorno = CInt(numero) + 1
                        Else
                            Retorno = 1
                        End If
                    Else
                        Retorno = 1
                    End If

                    Dim sql1 As String = ""

                    If ds.Tables(0).Rows.Count = 0 Then
                        ' With an empty numeronota table, the counter row is inserted.
                        If contigencia = False Then
                            sql1 = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('" & Retorno & "','0','0','0')"
                        Else
                            sql1 = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0','" & Retorno & "')"
                        End If
                    ElseIf contigencia = False Then
                        ' The update has no WHERE, so it sets the counter on every row of
                        ' numeronota. The code expects a single row.
                        sql1 = "Update numeronota set NumeroNFE='" & Retorno & "'"
                    Else
                        sql1 = "Update numeronota set NumeroNFEScan='" & Retorno & "'"
                    End If
                    lAcesso.ExecutaSql(sql1, False, 0, False)
                End Using

            End Using
        Catch ex As Exception
            Throw
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Makes the stored items of one note match DadosNota, with items matched by CodProduto. Stored
    ''' items whose product is no longer listed are deleted. Listed products that already have a
    ''' stored item update it, and the rest are inserted with their new key written back into
    ''' DadosNota. Returns True only when every item is saved, and throws on any failure.
    ''' </summary>
    Private Function Grava_Dados_Nota(DadosNota As List(Of NotaFiscalDados), Nota As Percistencia.NotaFiscal) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim comando As String = ""
            ' Loads the items as stored before this save. Busca_Dados_Nota also reloads the seller
            ' cache and returns Nothing on a read error.
            Dim ListaDadosNota = Busca_Dados_Nota(Nota.Codigo)
            For Linha = 0 To DadosNota.Count - 1
                ' The CST is normalised to its code. "ICMS 00 - Tributada" keeps the text before
                ' '-', which is "ICMS 00 ", then "ICMS" and the spaces are removed, leaving "00".
                Dim cst As String = DadosNota.Item(Linha).CST.Split("-"c)(0).ToUpper.Replace("ICMS", "").Replace(" ", "")
                Dim Inserir As Boolean = True

                ' These strings are written inside quotes, so Nothing is replaced by "" first.
                If DadosNota(Linha).OrdemCompra Is Nothing Then DadosNota(Linha).OrdemCompra = ""
                If DadosNota(Linha).NumeroOrdemCompra Is Nothing Then DadosNota(Linha).NumeroOrdemCompra = ""
                If DadosNota(Linha).ModalidadeBaseICMSSubst Is Nothing Then DadosNota(Linha).ModalidadeBaseICMSSubst = ""
                If DadosNota(Linha).pICMSInter Is Nothing Then DadosNota(Linha).pICMSInter = ""
                If DadosNota(Linha).CEST Is Nothing Then DadosNota(Linha).CEST = ""

                ' A non-numeric base is stored as 0, so the insert and update always get a number
                ' in that column.
                If Not IsNumeric(DadosNota(Linha).BaseIbsCbs) Then DadosNota(Linha).BaseIbsCbs = 0

                ' Verifica Se Não foi excluido um item da Tabela temporaria
                If ListaDadosNota IsNot Nothing Then
                    ' Each stored row whose product is missing from the new list is deleted by its
                    ' own codigo, with a separate access object for each delete.
                    For Pos = 0 To ListaDadosNota.Count - 1
                        If DadosNota.FindAll(Function(p) p.CodProduto = ListaDadosNota(Pos).CodProduto).Count = 0 Then
                            Dim SqlDeleta = "Delete From dadosNfSaida where codigo=" & ListaDadosNota(Pos).Codigo
                            Using lAcesso = Variaveis.IniciaBase(Nothing)
                                lAcesso.ExecutaSql(SqlDeleta, False, 0, False)
                            End Using
                        End If
                    Next
                End If
                ' Fim
                Dim ListaItens = ListaDadosNota.FindAll(Function(p) p.CodProduto = DadosNota(Linha).CodProduto)
                ' A stored item with the same product switches this line to an UPDATE aimed at the
                ' first match's codigo.
                If ListaItens.Count > 0 Then Inserir = False
                If Inserir Then
                    ' Same OUTPUT INTO table-variable pattern as the header insert, so the new
                    ' item key comes back as a result set.
                    comando = "DECLARE @Temp TABLE (Codigo INT);" & vbCrLf
                    comando &= "INSERT INTO dadosNfSaida(ITEM,quantidade,valorunitario,UNIDADE,QTDUM,nomeproduto,codproduto,emissao,cst,icms,CFOP,ClassificacaoFiscal,PercentualValorAgregado,ReducaoBaseIcms,codnota,Pis,confins,AliquotaIcmsSubst,ModalidadeBaseIcmsSubst,ValorBaseCalculoIcmsSubst,ValorIcmsSubst,ImpostoGeral,OrdemCompra,NumeroOrdemCompra,desconto,frete,despAcessorias,basePis,ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis,cstcofins,SEGURO,pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente,CodigoImposto,CEST,AliquotaInternaDestino,AliquotaInternaOrigem,IPI_Devolucao,vBCSTRet,pST,vICMSSubstituto,vICMSSTRet,ValorIcmsDesoneracao,MotivoDesoneracao,CodANP,DescricaoANP,UFANP,BaseIbsCbs,ModoCalculo) " & vbCrLf
                    comando &= "OUTPUT INSERTED.Codigo INTO @Temp " & vbCrLf
                    ' The values must stay in the same order as the column list above. Numbers use
                    ' '.' as the decimal separator, codnota gets Nota.Codigo in quotes, and
                    ' ModoCalculo is stored as its integer value.
                    comando &= "VALUES('" & DadosNota.Item(Linha).Item.ToString &
                                           "'," &
                                        DadosNota.Item(Linha).Quantidade.ToString.Replace(",", ".") &
                                           "," &
                                        DadosNota.Item(Linha).ValorUnitario.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                                           ",'" &
                                        DadosNota.Item(Linha).Unidade.ToString &
                                           "'," &
                                        DadosNota.Item(Linha).Com.ToString.Replace(",", ".") &
                                           ",'" &
                                        DadosNota.Item(Linha).NomeProduto.Replace("'", "''") &
                                           "'," &
                                        DadosNota.Item(Linha).CodProduto &
                                           ",'" &
                                        Format(Nota.Emissao, "yyyy-MM-dd") &
                                           "','" &
                                        cst &
                                           "'," &
                                        DadosNota.Item(Linha).Icms.ToString.Replace(",", ".") &
                                           ",'" &
                                        DadosNota.Item(Linha).CFOP &
                                           "','" &
                                        DadosNota.Item(Linha).ClassificacaoFiscal &
                                           "'," &
                                        DadosNota.Item(Linha).PercentualValorAgregado.ToString.Replace(",", ".") &
                                           "," &
                                        DadosNota.Item(Linha).ReducaoBase.ToString.Replace(",", ".") &
                                           ",'" &
                                        Nota.Codigo &
                                           "'," &
                                        DadosNota.Item(Linha).Pis.ToString.Replace(",", ".") &
                                           "," &
                                        DadosNota.Item(Linha).confins.ToString.Replace(",", ".") &
                                           "," &
                                        DadosNota.Item(Linha).AliquotaICMSST.ToString.Replace(",", ".") &
                                           ",'" &
                                        DadosNota.Item(Linha).ModalidadeBaseICMSSubst &
                                           "'," &
                                        DadosNota.Item(Linha).BaseCalculoICMSST.ToString.Replace(",", ".") &
                                           "," &
                                        DadosNota.Item(Linha).ValorIcmsST.ToString.Replace(",", ".") &
                                           "," &
                                        DadosNota.Item(Linha).ImpostoGeral.ToString.Replace(",", ".") &
                                           ",'" &
                                        DadosNota.Item(Linha).OrdemCompra &
                                        "','" &
                                        DadosNota.Item(Linha).NumeroOrdemCompra &
                                        "'," &
                                        DadosNota.Item(Linha).Desconto.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).Frete.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).Outras.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).BasePis.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).ValorPis.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).BaseCofins.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).ValorCofins.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).BaseIcms.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).ValorIcms.ToString.Replace(",", ".") &
                                        ",'" &
                                        DadosNota.Item(Linha).CstPis &
                                        "','" &
                                        DadosNota.Item(Linha).CstCofins &
                                        "'," &
                                        DadosNota.Item(Linha).Seguro.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).pFCPUFDest.ToString.Replace(",", ".") &
                                        ",'" &
                                        DadosNota.Item(Linha).pICMSInter.ToString &
                                        "'," &
                                        DadosNota.Item(Linha).PerPartilhaInterestadual.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).VIcmsFCPDestino.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).VIcmsDestino.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).VIcmsRemetente.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).CodigoImposto.ToString.Replace(",", ".") &
                                        ",'" &
                                        DadosNota.Item(Linha).CEST &
                                        "'," &
                                        DadosNota.Item(Linha).AliquotaInternaDestino.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).AliquotaInternaOrigem.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).IPI_Devolucao.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).vBCSTRet.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).pST.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).vICMSSubstituto.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).vICMSSTRet.ToString.Replace(",", ".") &
                                        "," &
                                        DadosNota.Item(Linha).ValorIcmsDesoneracao.ToString.Replace(",", ".") &
                                        ",'" &
                                        DadosNota.Item(Linha).MotivoDesoneracao &
                                        "','" &
                                        DadosNota.Item(Linha).CodANP &
                                        "','" &
                                        DadosNota.Item(Linha).DescricaoANP &
                                        "','" &
                                        DadosNota.Item(Linha).UFANP &
                                        "'," &
                                        DadosNota.Item(Linha).BaseIbsCbs.ToString.Replace(",", ".") &
                                        "," &
                                        CInt(DadosNota.Item(Linha).ModoCalculo).ToString &
                                        "); SELECT Codigo FROM @Temp"
                Else
                    ' The update rewrites every item column, including codproduto and codnota, and
                    ' keeps the row's own codigo.
                    comando = "UPDATE dadosNfSaida SET ITEM='" & DadosNota.Item(Linha).Item.ToString &
                                        "',quantidade=" & DadosNota.Item(Linha).Quantidade.ToString.Replace(",", ".") &
                                        ",valorunitario=" & DadosNota.Item(Linha).ValorUnitario.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                                        ",UNIDADE='" & DadosNota.Item(Linha).Unidade &
                                        "',QTDUM=" & DadosNota.Item(Linha).Com.ToString.Replace(",", ".") &
                                        ",nomeproduto='" & DadosNota.Item(Linha).NomeProduto.Replace("'", "''") &
                                        "',codproduto=" & DadosNota.Item(Linha).CodProduto &
                                        ",emissao='" & Format(Nota.Emissao, "yyyy-MM-dd") &
                                        "',cst='" & cst &
                                        "',icms=" & DadosNota.Item(Linha).Icms.ToString.Replace(",", ".") &
                                        ",CFOP='" & DadosNota.Item(Linha).CFOP &
                                        "',ClassificacaoFiscal='" & DadosNota.Item(Linha).ClassificacaoFiscal &
                                        "',PercentualValorAgregado=" & DadosNota.Item(Linha).PercentualValorAgregado.ToString.Replace(",", ".") &
                                        ",ReducaoBaseIcms=" & DadosNota.Item(Linha).ReducaoBase.ToString.Replace(",", ".") &
                                        ",codnota='" & Nota.Codigo &
                                        "',Pis=" & DadosNota.Item(Linha).Pis.ToString.Replace(",", ".") &
                                        ",confins=" & DadosNota.Item(Linha).confins.ToString.Replace(",", ".") &
                                        ",AliquotaIcmsSubst=" & DadosNota.Item(Linha).AliquotaICMSST.ToString.Replace(",", ".") &
                                        ",ModalidadeBaseIcmsSubst='" & DadosNota.Item(Linha).ModalidadeBaseICMSSubst &
                                        "',ValorBaseCalculoIcmsSubst=" & DadosNota.Item(Linha).BaseCalculoICMSST.ToString.Replace(",", ".") &
                                        ",ValorIcmsSubst=" & DadosNota.Item(Linha).ValorIcmsST.ToString.Replace(",", ".") &
                                        ",ImpostoGeral=" & DadosNota.Item(Linha).ImpostoGeral.ToString.Replace(",", ".") &
                                        ",OrdemCompra='" &
                                        DadosNota.Item(Linha).OrdemCompra &
                                        "',NumeroOrdemCompra='" &
                                        DadosNota.Item(Linha).NumeroOrdemCompra &
                                        "',desconto=" & DadosNota.Item(Linha).Desconto.ToString.Replace(",", ".") &
                                        ",frete=" & DadosNota.Item(Linha).Frete.ToString.Replace(",", ".") &
                                        ",despAcessorias=" & DadosNota.Item(Linha).Outras.ToString.Replace(",", ".") &
                                        ",basePis=" & DadosNota.Item(Linha).BasePis.ToString.Replace(",", ".") &
                                        ",ValorPis=" & DadosNota.Item(Linha).ValorPis.ToString.Replace(",", ".") &
                                        ",BaseCofins=" & DadosNota.Item(Linha).BaseCofins.ToString.Replace(",", ".") &
                                        ",ValorCofins=" & DadosNota.Item(Linha).ValorCofins.ToString.Replace(",", ".") &
                                        ",BaseIcms=" & DadosNota.Item(Linha).BaseIcms.ToString.Replace(",", ".") &
                                        ",ValorIcms=" & DadosNota.Item(Linha).ValorIcms.ToString.Replace(",", ".") &
                                        ",cstpis='" & DadosNota.Item(Linha).CstPis &
                                        "',cstcofins='" & DadosNota.Item(Linha).CstCofins &
                                        "',SEGURO=" & DadosNota.Item(Linha).Seguro.ToString.Replace(",", ".") &
                                        ",pFCPUFDest=" & DadosNota.Item(Linha).pFCPUFDest.ToString.Replace(",", ".") &
                                        ",pICMSInter='" & DadosNota.Item(Linha).pICMSInter &
                                        "',PerPartilhaInterestadual=" & DadosNota.Item(Linha).PerPartilhaInterestadual.ToString.Replace(",", ".") &
                                        ",VIcmsFCPDestino=" & DadosNota.Item(Linha).VIcmsFCPDestino.ToString.Replace(",", ".") &
                                        ",VIcmsDestino=" & DadosNota.Item(Linha).VIcmsDestino.ToString.Replace(",", ".") &
                                        ",VIcmsRemetente=" & DadosNota.Item(Linha).VIcmsRemetente.ToString.Replace(",", ".") &
                                        ",CodigoImposto=" & DadosNota.Item(Linha).CodigoImposto.ToString.Replace(",", ".") &
                                        ",CEST='" & DadosNota.Item(Linha).CEST &
                                        "',AliquotaInternaDestino=" & DadosNota.Item(Linha).AliquotaInternaDestino.ToString.Replace(",", ".") &
                                        ",AliquotaInternaOrigem=" & DadosNota.Item(Linha).AliquotaInternaOrigem.ToString.Replace(",", ".") &
                                        ",IPI_Devolucao=" & DadosNota.Item(Linha).IPI_Devolucao.ToString.Replace(",", ".") &
                                        ",vBCSTRet=" & DadosNota.Item(Linha).vBCSTRet.ToString.Replace(",", ".") &
                                        ",pST=" & DadosNota.Item(Linha).pST.ToString.Replace(",", ".") &
                                        ",vICMSSubstituto=" & DadosNota.Item(Linha).vICMSSubstituto.ToString.Replace(",", ".") &
                                        ",vICMSSTRet=" & DadosNota.Item(Linha).vICMSSTRet.ToString.Replace(",", ".") &
                                        ",ValorIcmsDesoneracao=" & DadosNota.Item(Linha).ValorIcmsDesoneracao.ToString.Replace(",", ".") &
                                        ",MotivoDesoneracao='" & DadosNota.Item(Linha).MotivoDesoneracao &
                                        "',CodANP='" & DadosNota.Item(Linha).CodANP &
                                        "',DescricaoANP='" & DadosNota.Item(Linha).DescricaoANP &
                                        "',UFANP='" & DadosNota.Item(Linha).UFANP &
                                        "',BaseIbsCbs=" & DadosNota.Item(Linha).BaseIbsCbs.ToString.Replace(",", ".") &
                                        ",ModoCalculo=" & CInt(DadosNota.Item(Linha).ModoCalculo).ToString &
                                        " WHERE codigo=" & ListaItens.Item(0).Codigo

                End If
                ' Reset for each line, so an insert that returns no key leaves 0 in that item's
                ' Codigo.
                Dim CodigoInsert = 0
                Using lAcesso = Variaveis.IniciaBase(Nothing)
                    If Inserir Then
                        Dim Codigo As Long = 0
                        lAcesso.ExecutaSql(comando, True, Codigo, False)
                        If Codigo > 0 Then
                            CodigoInsert = Codigo
                        End If
                        ' Writing the key back lets the caller's list match the stored rows on the
                        ' next save.
                        DadosNota.Item(Linha).Codigo = CodigoInsert
                    Else
                        ' An update that touches no row means the stored item vanished during the
                        ' save, and the item loop is stopped with an exception.
                        If lAcesso.ExecutaSql(comando, False, 0, False) = 0 Then
                            Throw New Exception("Nenhum registro atualizado.")
                        End If
                    End If
                End Using
            Next
            ' Reached only after every line is written. Before that, any failure goes to the
            ' Catch.
            Retorno = True
        Catch ex As Exception
            Erro = ex.Message
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Grava_Nota" & vbCr
                .ProcessaErro()
            End With
            ' The rethrown message also carries the stack trace text, which Grava_Nota then wraps
            ' again.
            Throw New Exception(String.Format("Ocorreu o seguinte erro Gravando Nota Fiscal:{0}Mensagem:{1}{2}Caminho:{3}", vbCr, ex.Message, vbCr, ex.StackTrace))
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Finds notes whose access key equals Chave exactly. An error is logged and gives Nothing. An
    ''' empty result means no match.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(Chave As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            ' Refreshes the seller cache that CriaLista reads.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String = "Select * from NotaFiscalSaida where ChaveAcesso='" & TextoSql(Chave) & "'"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Lists every note of one client code. Codigo_Cliente is a Long and goes into the SQL
    ''' unquoted.
    ''' </summary>
    Public Function Pesquisa_Cliente(Codigo_Cliente As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String = "Select * from NotaFiscalSaida where codcliente=" & Codigo_Cliente
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Pesquisa_Cliente" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Finds a note by internal key. The result has one element at most, since Codigo identifies a
    ''' single row.
    ''' </summary>
    Public Function Pesquisa_Codigo(Codigo As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String = "Select * from NotaFiscalSaida where Codigo=" & Codigo
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' BETWEEN includes both ends, so notes issued on DataF itself are returned. Only the date part
    ''' of each bound is used.
    ''' </summary>
    Public Function Pesquisa_Periodo_Emissao(DataI As Date, DataF As Date) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String = "Select * from NotaFiscalSaida WHERE (emissao Between '" & Format(DataI, "yyyy-MM-dd") & "' And '" & Format(DataF, "yyyy-MM-dd") & "')"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Lists notes that have at least one saved XML, matched by ArquivoXML.NF = codnota. A note
    ''' with several XML rows appears once per row. The seller cache is not reloaded here.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "") As System.Collections.Generic.List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            Dim sql As String = ""

            sql = "SELECT NotaFiscalSaida.* FROM ArquivoXML INNER JOIN NotaFiscalSaida ON ArquivoXML.NF = NotaFiscalSaida.codnota"
            ' The number is a prefix match, so an empty NumeroNota matches every note, and "12"
            ' also matches "120".
            Dim Where As String = " Where NotaFiscalSaida.codnota like '" & TextoSql(NumeroNota) & "%' "

            ' CLiente must not be Nothing, because its Length is read. The name is matched as a
            ' prefix.
            If CLiente.Length > 0 Then
                Where &= " And "
                Where &= " (NotaFiscalSaida.NomeCliente like '" & TextoSql(CLiente) & "%')"
            End If
            ' With only DataI valid, the search is for that exact emission day. With both dates
            ' valid, it is the inclusive range. An invalid DataI ignores dataF.
            If IsDate(DataI) Then
                If IsDate(dataF) Then
                    Where &= " And  "
                    Where &= " (NotaFiscalSaida.emissao between '" & Format(CDate(DataI), "yyyy-MM-dd") & "' And '" & Format(CDate(dataF), "yyyy-MM-dd") & "')"
                Else
                    Where &= " And  "
                    Where &= " (NotaFiscalSaida.emissao = '" & Format(CDate(DataI), "yyyy-MM-dd") & "')"
                End If
            End If
            sql = sql & Where & " order by NotaFiscalSaida.codnota"
            Using laDespesas = Variaveis.IniciaBase(Nothing)
                Using ds = laDespesas.ObtemDataset(sql, "")
                    Lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "Notascae.Pesquisa_Para_Recuperar_XML" & vbCr
                .ProcessaErro()
            End With
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' A general note search: every filter given is joined with And, and the newest numbers come
    ''' first. Unlike most searches here, an error is logged and then rethrown instead of returning
    ''' Nothing.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "", Optional SoNF As Boolean = False, Optional Chave As String = "", Optional SoNaoCancelada As Boolean = False, Optional FalhaComunicacao As Boolean = False, Optional Rejeitadas As Boolean = False, Optional SomenteAutorizadas As Boolean = False, Optional SomenteInutilizadas As Boolean = False, Optional SomenteCanceladas As Boolean = False) As System.Collections.Generic.List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        ' Built before the Try, so a Nothing NumeroNota is turned into "" by TextoSql and the
        ' number filter always appears, with an empty prefix matching all notes.
        Dim Where As String = "Where codnota like '" & TextoSql(NumeroNota) & "%' "
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim sql As String = "Select * from NotaFiscalSaida "

            ' CLiente and Chave must not be Nothing, because their Length is read. Both are prefix
            ' matches.
            If CLiente.Length > 0 Then
                Where &= " And "
                Where &= " (NomeCliente like '" & TextoSql(CLiente) & "%')"
            End If
            If Chave.Length > 0 Then
                Where &= " And "
                Where &= " (ChaveAcesso like '" & TextoSql(Chave) & "%')"
            End If

            ' The date range applies only when both dates parse. A single date is ignored, unlike
            ' in Pesquisa_Para_Recuperar_XML.
            If IsDate(DataI) And IsDate(dataF) Then
                Where &= " And  "
                Where &= " (emissao Between '" & Format(CDate(DataI), "yyyy-MM-dd") & "' And '" & Format(CDate(dataF), "yyyy-MM-dd") & "')"
            End If
            ' The status flags add separate conditions joined with And, so combining, for example,
            ' SomenteAutorizadas with SomenteCanceladas returns nothing, since no status matches
            ' both.
            If SomenteAutorizadas Then
                Where &= " And "
                Where &= " (Status like 'AUTORIZ%')"
            End If
            If SomenteInutilizadas Then
                Where &= " And "
                Where &= " (Status like '%INUTILIZ%')"
            End If
            ' 'CANCELADA' is the text Cancela_Nota writes.
            If SomenteCanceladas Then
                Where &= " And "
                Where &= " (Status='CANCELADA')"
            ElseIf SoNaoCancelada Then
                Where &= " And "
                Where &= " (Status <> 'CANCELADA')"
            End If
            ' With both flags, a note of either status group is returned.
            If FalhaComunicacao And Rejeitadas Then
                Where &= " And ("
                Where &= " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
                Where &= " Or "
                Where &= " (Status like 'Rejeitada%'))"
            ElseIf FalhaComunicacao Then
                Where &= " And "
                Where &= " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
            ElseIf Rejeitadas Then
                Where &= " And "
                Where &= " (Status like 'Rejeitada%')"
            End If

            ' Grava_Nota always writes 'Nfe' to tiponota, so this keeps notes saved through that
            ' method.
            If SoNF Then
                Where &= " And "
                Where &= " (tiponota='Nfe')"
            End If

            sql = sql & Where & " order by codnota desc"
            Using laDespesas = Variaveis.IniciaBase(Nothing)
                Using ds = laDespesas.ObtemDataset(sql, "")
                    Lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "Notascae.Pesquisa_Nota_Geral" & vbCr
                .ProcessaErro()
                Throw
            End With
        Finally
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Returns True when any note has an emission date strictly after the given day. The time part
    ''' of dataEmissao is dropped by the format. On error it logs and returns False.
    ''' </summary>
    Function JaEmitidaNotaComDataPosterior(dataEmissao As DateTime) As Boolean Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Dim retorno As Boolean = False
        Try
            Dim Sql As String = "Select * from NotaFiscalSaida where emissao>'" & Format(dataEmissao, "yyyy-MM-dd") & "'"
            ' Reloads the seller cache, although only the row count is used here.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    retorno = IIf(ds.Tables(0).Rows.Count > 0, True, False)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            retorno = False
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Overwrites the normal or contingency counter with Numero instead of adding to it.
    ''' GeraNumeroNota later returns that value plus one. When numeronota is empty, the row is
    ''' created with the other counters at '0'.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(Numero As String, Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Dim Retorno As Boolean = False

        Dim SqlCommand As String = "Select * from numeronota"
        Dim SqlComandoInsert As String = ""
        Dim Tem As Boolean = False
        Using lAcesso = Variaveis.IniciaBase(Nothing)
            Using Ds = lAcesso.ObtemDataset(SqlCommand, "")
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Tem = True
                End If

                If Tem Then
                    If Not Contigencia Then
                        ' No WHERE clause, so every counter row gets the value.
                        SqlComandoInsert = "Update numeronota set numeronfe='" & Numero & "'"
                    Else
                        SqlComandoInsert = "Update numeronota set NumeroNFEScan='" & Numero & "'"
                    End If
                Else
                    If Not Contigencia Then
                        SqlComandoInsert = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('" & Numero & "','0','0','0')"
                    Else
                        SqlComandoInsert = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0','" & Numero & "')"
                    End If
                End If

                Retorno = lAcesso.ExecutaSql(SqlComandoInsert, False, 0, False)
            End Using
        End Using
        Return Retorno
    End Function

    ''' <summary>
    ''' Marks a note 'CANCELADA', zeroes its valorproduto and valornota, and stores the reason, the
    ''' protocol and today's date. The status text is the one Pesquisa_Nota_Geral filters on.
    ''' </summary>
    Public Function Cancela_Nota(Codigo As Long, LcMotivo As String, LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota
        Dim Retorno As Boolean = False
        Dim SQlCancela As String = "UPDATE NotaFiscalSaida set status='CANCELADA', valorproduto=0, valornota=0,MotivoCancelamento='" & LcMotivo & "',ProtocoloCancelamento='" & LcPRotocolo & "',DataCancelamento='" & Format(Date.Now, "yyyy-MM-dd") & "' where codigo=" & Codigo
        Using lAcesso = Variaveis.IniciaBase(Nothing)
            Retorno = lAcesso.ExecutaSql(SQlCancela, False, 0, False)
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Finds notes by number, series and model with SQL parameters on the constructor's connection.
    ''' Nothing arguments become "", and an error is logged and gives Nothing.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(NumeroNota As String, Serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            Dim sql As String = "Select * from NotaFiscalSaida where codnota=@NumeroNota and serie=@Serie and Modelo=@Modelo"
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Using ds As New DataSet
                Using da As New SqlClient.SqlDataAdapter(sql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", If(NumeroNota, ""))
                    da.SelectCommand.Parameters.AddWithValue("@Serie", If(Serie, ""))
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", If(Modelo, ""))
                    ' SqlClient requires a command on a connection with an open transaction to
                    ' carry that transaction, so it is attached whenever one was supplied.
                    If trans IsNot Nothing Then da.SelectCommand.Transaction = trans
                    ' Fill opens the connection itself when it is closed and closes it again
                    ' afterwards.
                    da.Fill(ds)
                End Using
                Lista = CriaLista(ds)
                ds.Dispose()
            End Using

        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Codigo 0 inserts a history row and returns the new key. Any other Codigo updates that row
    ''' and returns it, throwing when nothing was updated. The insert stores only today's date and
    ''' the configured machine name. Errors are rethrown unchanged.
    ''' </summary>
    Public Function GravaHistorico(Codigo As Long, Nota As String, Chave As String, Status As String, confirmado As Boolean, cliente As String) As Long Implements INotaFiscal.GravaHistorico
        Dim Retorno As Integer = 0
        Dim Sql As String = ""
        Try
            If Codigo = 0 Then
                ' Here OUTPUT INSERTED returns the key directly, without the table variable used
                ' for the note tables.
                Sql = "insert into HistoricoNFE (data,nf,chave,Retorno,Libera,maquina,cliente)" & vbCrLf &
                              "OUTPUT INSERTED.Codigo " & vbCrLf &
                              "values("
                Sql &= "'" & Format(Date.Now, "yyyy-MM-dd") & "',"
                Sql &= "'" & Nota & "',"
                Sql &= "'" & Chave & "',"
                Sql &= "'" & Status.Replace("'", "''") & "',"
                Sql &= IIf(confirmado, 1, 0) & ","
                Sql &= "'" & Variaveis.GlMaquina & "',"
                Sql &= "'" & cliente & "')"
            Else
                Sql = "Update HistoricoNFE set "
                Sql &= "Retorno='" & Status.Replace("'", "''") & "',"
                Sql &= "Maquina='" & Variaveis.GlMaquina & "',"
                Sql &= "cliente='" & cliente & "',"
                Sql &= "Libera=" & IIf(confirmado, 1, 0)
                Sql &= " where codigo=" & Codigo
            End If
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                If Codigo = 0 Then
                    Dim codigoRetorno As Long = 0
                    lAcesso.ExecutaSql(Sql, True, codigoRetorno, False)
                    ' A key that is not read back leaves the return value at 0, with no exception.
                    If codigoRetorno > 0 Then
                        Retorno = codigoRetorno
                    End If
                Else
                    Dim Codigos = lAcesso.ExecutaSql(Sql, False, 0, False)
                    Retorno = Codigo
                    If Codigos = 0 Then
                        Throw New Exception("Nenhum registro atualizado.")
                    End If
                End If

            End Using
        Catch ex As Exception
            Throw
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Turns HistoricoNFE rows into HistoricoNota objects. Chave, data and libera are assigned raw,
    ''' so a null in any of them fails the mapping and the whole result becomes Nothing.
    ''' </summary>
    Private Function CriaListaHistorico(dr As Data.DataSet) As List(Of HistoricoNota)

        Dim Lista As New List(Of HistoricoNota)
        Try
            For Linha = 0 To dr.Tables(0).Rows.Count - 1
                Dim row As DataRow = dr.Tables(0).Rows(Linha)
                Dim Nota As New HistoricoNota
                Nota.Codigo = row.Item("Codigo")
                Nota.ChaveAcesso = row.Item("Chave")
                Nota.Data = row.Item("data")
                Nota.Libera = row.Item("libera")
                Nota.nf = row.Item("nf").ToString
                Nota.Cliente = row.Item("cliente").ToString
                Nota.Retorno = row.Item("Retorno").ToString
                Lista.Add(Nota)
                row = Nothing
            Next
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.CriaListaDados" & vbCr
                If Texto.Length > 1 Then .LinhaErro = CInt(Val(Texto(1)))
                .ProcessaErro()
            End With
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Searches the history with any mix of number, key, client fragment and date range, joined
    ''' with and, in key order. No filter returns every row. Errors are swallowed: the caller gets
    ''' an empty list, or Nothing when the mapping failed.
    ''' </summary>
    Public Function PesquisaHistorico(Nf As String, Chave As String, dataI As String, DataF As String, cliente As String) As List(Of HistoricoNota) Implements INotaFiscal.PesquisaHistorico
        Dim Lista As New List(Of HistoricoNota)
        Dim Where = ""
        Try
            Dim sql As String = "Select * from HistoricoNFE "
            ' Nf, Chave and cliente must not be Nothing, because their Length is read. A Nothing
            ' ends in the empty Catch, and the method returns the empty list.
            If Nf.Length > 0 Then
                If Where.Length > 0 Then Where &= " and "
                Where &= " nf='" & TextoSql(Nf) & "'"
            End If

            If Chave.Length > 0 Then
                If Where.Length > 0 Then Where &= " and "
                Where &= " Chave='" & TextoSql(Chave) & "'"
            End If
            ' The client name is matched anywhere in the text, unlike the exact number and key
            ' filters.
            If cliente.Length > 0 Then
                If Where.Length > 0 Then Where &= " and "
                Where &= " cliente like'%" & TextoSql(cliente) & "%'"
            End If

            ' The date filter applies only when both dates parse, and includes both ends.
            If IsDate(dataI) And IsDate(DataF) Then
                If Where.Length > 0 Then Where &= " and "
                Where &= "((HistoricoNFE.data) Between '" & Format(CDate(dataI), "yyyy-MM-dd") & "' And '" & Format(CDate(DataF), "yyyy-MM-dd") & "')"
            End If
            If Where.Length > 0 Then
                sql &= " Where " & Where
            End If
            sql &= " Order by codigo"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using dr = lAcesso.ObtemDataset(sql, "")
                    Lista = CriaListaHistorico(dr)
                    dr.Dispose()
                End Using
            End Using

        Catch ex As Exception

        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Returns the last used normal or contingency number as text. A missing row or an empty value
    ''' gives "0", so the result is never empty.
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(Contigencia As Boolean) As String Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Dim Retorno As String = ""
        ' UPDLOCK and ROWLOCK hold the row lock only until the surrounding transaction ends. With
        ' no open transaction, that is the end of this SELECT.
        Dim SqlCommand As String = "Select * from numeronota WITH (UPDLOCK, ROWLOCK)"
        Using lAcesso = Variaveis.IniciaBase(Nothing)
            Using dr = lAcesso.ObtemDataset(SqlCommand, "")
                If dr.Tables(0).Rows.Count > 0 Then
                    If Not Contigencia Then
                        Retorno = dr.Tables(0).Rows(0).Item("NumeroNFE").ToString
                    Else
                        Retorno = dr.Tables(0).Rows(0).Item("NumeroNFEScan").ToString
                    End If
                Else
                    Retorno = "0"
                End If
            End Using
        End Using
        If Retorno.Length = 0 Then Retorno = "0"
        Return Retorno
    End Function
    ''' <summary>
    ''' Saves the access key on one note. Codigo 0 or less skips the update and returns False.
    ''' Otherwise a nonzero result from ExecutaSql converts to True.
    ''' </summary>
    Public Function GravaChaveAcesso(Codigo As Long, chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Dim Retorno As Integer = 0
        If IsNumeric(Codigo) AndAlso Codigo > 0 Then
            Using LAcesso = Variaveis.IniciaBase(Nothing)
                Dim sql As String = "UPDATE NotaFiscalSaida set ChaveAcesso='" & TextoSql(chave) & "' where codigo=" & Codigo
                Retorno = LAcesso.ExecutaSql(sql, False, 0, False)
            End Using
        End If
        Return IIf(Retorno, True, False)
    End Function

    ''' <summary>
    ''' Sets the status by internal key when Codigo is positive, and otherwise by access key. With
    ''' Codigo 0 and an empty chave, that targets rows whose ChaveAcesso is ''.
    ''' </summary>
    Public Function GravaStatus(Codigo As Long, Status As String, chave As String) As Boolean Implements INotaFiscal.GravaStatus
        Dim Retorno As Boolean = False
        Dim sql As String = "UPDATE NotaFiscalSaida set status='" & TextoSql(Status) & "'"
        If Codigo > 0 Then
            sql &= " where Codigo = " & Codigo
        Else
            sql &= " where ChaveAcesso = '" & TextoSql(chave) & "'"
        End If
        Using LAcesso = Variaveis.IniciaBase(Nothing)
            Retorno = LAcesso.ExecutaSql(sql, False, 0, False)
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Flags one note as transmitted. CriaLista reads this flag back into Transmitida.
    ''' </summary>
    Public Function GravaTransmitida(Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Dim Retorno As Boolean = False
        Dim sql As String = "UPDATE NotaFiscalSaida set transmitida=1 where codigo=" & Codigo
        Using LAcesso = Variaveis.IniciaBase(Nothing)
            Retorno = LAcesso.ExecutaSql(sql, False, 0, False)
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Finds an NFe by number, purpose and model. The number is compared as quoted text, and
    ''' purpose and model must match exactly. Errors are logged and then rethrown.
    ''' </summary>
    Public Function Pesquisa_NumeroNF(NumeroNota As Long, finalidade As String, serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String = "Select * from NotaFiscalSaida where codnota='" & NumeroNota & "' and tiponota='Nfe' and finalidadeEmissao='" & TextoSql(finalidade) & "' and Modelo='" & TextoSql(Modelo) & "'"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
                .ProcessaErro()
                Throw
            End With
        Finally
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Same key-or-chave targeting as GravaStatus, writing the authorization protocol.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(Codigo As Long, Protocolo As String, Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao
        Dim Retorno As Integer = 0
        Dim sql As String = "UPDATE NotaFiscalSaida set ProtocoloNfe='" & TextoSql(Protocolo) & "'"
        If Codigo > 0 Then
            sql &= " where Codigo = " & Codigo
        Else
            sql &= " where ChaveAcesso = '" & TextoSql(Chave) & "'"
        End If
        Using LAcesso = Variaveis.IniciaBase(Nothing)
            Retorno = LAcesso.ExecutaSql(sql, False, 0, False)
        End Using
        Return IIf(Retorno, True, False)
    End Function
    ''' <summary>
    ''' Same key-or-chave targeting, writing the event number that CriaLista reads back, or 0 when
    ''' it is null.
    ''' </summary>
    Public Function GravaNumeroEvento(Codigo As Long, NumeroEvento As Integer, chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Dim Retorno As Boolean = False
        Dim sql As String = "UPDATE NotaFiscalSaida set NumeroEvento=" & NumeroEvento
        If Codigo > 0 Then
            sql &= " where Codigo = " & Codigo
        Else
            sql &= " where ChaveAcesso = '" & TextoSql(chave) & "'"
        End If
        Using LAcesso = Variaveis.IniciaBase(Nothing)
            Retorno = LAcesso.ExecutaSql(sql, False, 0, False)
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Writes to Pasta every XML saved for a note, in ArquivoXml key order, by calling GeraArquivo
    ''' with each row's tipo and Evento. Errors are rethrown unchanged.
    ''' </summary>
    Public Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Try
            Dim sql As String = "Select * from ArquivoXml where nf='" & TextoSql(NumeroNFE) & "' order by codigo"
            Using LAcesso = Variaveis.IniciaBase(Nothing)
                Using drArquivo = LAcesso.ObtemDataset(sql, "")
                    For Linha = 0 To drArquivo.Tables(0).Rows.Count - 1
                        GeraArquivo(NumeroNFE, Pasta, drArquivo.Tables(0).Rows(Linha).Item("tipo"), drArquivo.Tables(0).Rows(Linha).Item("Evento"), AgrupaMes)
                    Next
                End Using
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes one saved XML to disk under a name built from the note. tipo 0 is the note itself, 1
    ''' a cancellation and 2 a correction letter with its event. It needs the constructor's
    ''' connection already open, because ExecuteScalar does not open it as Fill does.
    ''' </summary>
    Public Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, Optional Evento As String = "", Optional AgrupaMes As Boolean = False)
        Using conexao As SqlConnection = conn
            Using dsnota As New DataSet
                ' The header row gives the emission date for the month folder and the client name
                ' for the file name.
                Using nota As New SqlDataAdapter("Select * from NotaFiscalSaida where codnota=@NumeroNFE", conexao)
                    nota.SelectCommand.Parameters.AddWithValue("@NumeroNFE", If(NumeroNFE, ""))
                    nota.Fill(dsnota)
                End Using
                Dim Arquivo As Byte()
                ' Takes the first XML for that number and type, whichever row the server returns
                ' first.
                Using cmd = New SqlCommand("Select Top 1 Arquivo From ArquivoXml where nf=@NumeroNFE and tipo=@tipo", conexao)
                    cmd.Parameters.AddWithValue("@NumeroNFE", If(NumeroNFE, ""))
                    cmd.Parameters.AddWithValue("@tipo", If(tipo, ""))
                    Arquivo = CType(cmd.ExecuteScalar, Byte())
                End Using
                If dsnota.Tables(0).Rows.Count > 0 Then
                    If Right(Pasta, 1) <> "\" Then
                        Pasta = Pasta & "\"
                    End If
                    ' With AgrupaMes set, files go into a yyyyMM subfolder of the emission month,
                    ' created when missing.
                    If AgrupaMes Then
                        Pasta &= Format(CDate(dsnota.Tables(0).Rows(0).Item("Emissao").ToString), "yyyyMM")
                        If Directory.Exists(Pasta) = False Then
                            Directory.CreateDirectory(Pasta)
                        End If
                        Pasta &= "\"
                    End If
                    If tipo = 0 Then
                        ' #, %, / and \ are removed from the client name to keep it usable as a
                        ' file name. For example, note 123 for "Loja Azul/Centro" gives "123 -
                        ' Loja AzulCentro.XML".
                        Pasta = Pasta & NumeroNFE & " - " & dsnota.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                    ElseIf tipo = 1 Then
                        Pasta = Pasta & NumeroNFE & " - " & "CANCELAMENTO -" & dsnota.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                    ElseIf tipo = 2 Then
                        Pasta = Pasta & NumeroNFE & " - " & "CARTA CORRECAO " & Evento & " -" & dsnota.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                    End If

                End If
                File.WriteAllBytes(Pasta, Arquivo)
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Codigos is a comma-separated list put into IN (...) as given, such as "10,11,15". An empty
    ''' string makes invalid SQL, which is logged and gives Nothing.
    ''' </summary>
    Public Function Pesquisa_Varios_Codigo(Codigos As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Dim Lista As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String = "Select * from NotaFiscalSaida where Codigo in (" & Codigos & ")"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Deletes every item of one note by internal key. Text that is not numeric becomes 0 and
    ''' deletes nothing, returning False.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Dim Retorno As Boolean = False
        Dim SqlCommand As String
        If Not IsNumeric(CodigoNfe) Then CodigoNfe = 0
        ' CInt throws on a numeric value beyond the Integer range, and that is not caught here.
        If CInt(CodigoNfe) > 0 Then
            SqlCommand = "Delete from dadosNfSaida where codnota=" & CodigoNfe
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Retorno = lAcesso.ExecutaSql(SqlCommand, False, 0, False)
            End Using
        End If
        Return Retorno
    End Function

    ''' <summary>
    ''' Saves one schema folder into both enderecoschema and localarquivoschema, updating every
    ''' config row or creating one. True means at least one row changed.
    ''' </summary>
    Public Function Salva_Local_Schema(Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Dim Retorno As Boolean = False
        Try
            Dim Sql As String = "Select enderecoschema from configuracaotransmissao"
            Dim SqlComandoInsert As String = ""
            Dim Tem As Boolean = False
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using Ds = lAcesso.ObtemDataset(Sql, "")
                    If Ds.Tables(0).Rows.Count > 0 Then
                        Tem = True
                    End If
                    If Tem Then

                        SqlComandoInsert = "Update configuracaotransmissao set enderecoschema='" & Local & "',localarquivoschema='" & Local & "'"
                    Else
                        SqlComandoInsert = "insert into configuracaotransmissao(enderecoschema,localarquivoschema)Values('" & Local & "','" & Local & "')"
                    End If

                    Retorno = lAcesso.ExecutaSql(SqlComandoInsert, False, 0, False) > 0
                End Using
            End Using
        Catch ex As Exception
            Retorno = False
            Throw
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the first config row's schema folder, or "" when the table is empty.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Dim Retorno As String = ""
        Try
            Dim Sql As String = "Select enderecoschema from configuracaotransmissao"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using Ds = lAcesso.ObtemDataset(Sql, "")
                    If Ds.Tables(0).Rows.Count > 0 Then
                        Retorno = Ds.Tables(0).Rows(0).Item("enderecoschema").ToString
                    End If
                End Using
            End Using
        Catch ex As Exception
            Throw
        End Try
        Return Retorno
    End Function
    Public Function Pesquisa_Periodo_Numero_NFe(NFe_Inicio As Integer, NFe_Final As Integer) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the number of the most recently inserted note, by key and not by highest number, for
    ''' a model and series. Normal emission matches forms starting with '1'. Contingency matches '9'
    ''' for model 65 and '6' otherwise. For example, model "55" in contingency looks for '6'. It
    ''' returns 0 when none is found or on error.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Dim retorno As Integer = 0
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String = "Select top 1 codnota from NotaFiscalSaida where modelo='" & TextoSql(modelo) & "' and Serie='" & TextoSql(Serie) & "'"
            If Not Contigencia Then
                Sql = Sql & " and SUBSTRING (FomaEmissao,1,1)= 1"
            Else
                If modelo = "65" Then
                    Sql &= " and SUBSTRING (FomaEmissao,1,1)= 9"
                Else
                    Sql &= " and SUBSTRING (FomaEmissao,1,1)= 6"
                End If
            End If
            Sql &= " order by codigo desc"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' The number is converted from the stored value to Integer, so a codnota
                        ' that is not numeric fails, and the handler logs it and returns 0.
                        retorno = ds.Tables(0).Rows(0).Item("codnota")
                    End If
                    ds.Dispose()
                End Using
            End Using
        Catch ex As Exception
            retorno = 0
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.ObtemUltimoNumeroNfeLancado" & vbCr
                .ProcessaErro()
            End With
        Finally
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' As a Private interface implementation, it is reached only through an INotaFiscal reference,
    ''' and it hands the commit to AdoBase.
    ''' </summary>
    Private Sub INotaFiscal_commit() Implements INotaFiscal.commit
        MyBase.Commit()
    End Sub

    ''' <summary>
    ''' Reached the same way through INotaFiscal, and it hands the rollback to AdoBase.
    ''' </summary>
    Private Sub INotaFiscal_rollback() Implements INotaFiscal.rollback
        MyBase.Rollback()
    End Sub

    ''' <summary>
    ''' True when an NFe with this number, series and model already exists. Unlike
    ''' Pesquisa_NumeroNF, finalidade is not checked, so any purpose counts. Errors are logged and
    ''' rethrown.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(NumeroNota As Long, Serie As String, Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Dim retorno As Boolean = False
        Try
            Dim Sql As String = "Select codnota from NotaFiscalSaida where codnota='" & NumeroNota & "' and tiponota='Nfe' and Serie='" & TextoSql(Serie) & "' and Modelo='" & TextoSql(Modelo) & "'"
            Using lAcesso = Variaveis.IniciaBase(Nothing)
                Using ds = lAcesso.ObtemDataset(Sql, "")
                    retorno = IIf(ds.Tables(0).Rows.Count > 0, True, False)
                End Using
            End Using
        Catch ex As Exception
            With TratamentoErro.IniciaControleErro()
                Dim Texto() As String = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
                .ProcessaErro()
                Throw
            End With
        Finally
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Makes text fit inside a quoted SQL literal: Nothing becomes "" and each quote is doubled.
    ''' For example, D'AGUA becomes D''AGUA.
    ''' </summary>
    Private Shared Function TextoSql(valor As String) As String
        Return If(valor, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Makes sure dadosNfSaida has the BaseIbsCbs money column, which Grava_Dados_Nota writes and
    ''' Busca_Dados_Nota selects. Run it on the database before those methods.
    ''' </summary>
    Public Sub CriarCampos(lAcesso As AcessoDados.AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim lista As New Dictionary(Of String, String)
        lista.Add("BaseIbsCbs", "money")
        Call VerificadorCampos.VerificaOuCriaMultiplosCampos(lAcesso, "dadosNfSaida", lista)
    End Sub

End Class
