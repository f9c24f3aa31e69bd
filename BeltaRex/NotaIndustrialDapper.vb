' Stores and reads outgoing invoice data in MySQL through Dapper, covering headers, item lines,
' correction letters, send history, numbering counters and stored XML files. It also keeps one
' protocol counter in a text file beside the executable. Every query passes the connection and
' transaction given to the constructor, so a caller's unit of work spans all the calls it makes on
' one instance. Most methods catch their own exceptions, copy the message into Erro and return an
' empty list, False, 0 or "1", so callers must read Erro to tell a failure apart from a real empty
' result. Several search methods also show the full exception in a message box before returning.
Imports MySql.Data.MySqlClient
Imports Dapper
Imports AcessoDados
Imports System.IO
Imports BeltaRex.Percistencia
Imports LordeRio
Partial Public Class NotaIndustrialDapper
    Inherits AdoBase
    Implements INotaFiscal

    ''' <summary>
    ''' Public project name field; nothing in this class reads or writes it, and the NomeProjeto
    ''' property uses GlNomeProjeto instead.
    ''' </summary>
    Public _Nomeprojeto As String
    ''' <summary>
    ''' Backing value for NomeProjeto, always copied from the shared UtilNFe.Gl_NomeProjeto after a
    ''' set, so it mirrors the global and not just what this instance was given.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Built from the UtilNFe globals as they stand when this instance is created, so later changes
    ''' to those globals through NomeProjeto do not reach this client DAO.
    ''' </summary>
    Dim Dao_CLiente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    Dim Dao_Vendedor As New DAOVendedor
    ''' <summary>
    ''' Overwritten with the full seller list at the start of most search methods; each search
    ''' issues that extra query before its own SELECT.
    ''' </summary>
    Dim List_Vendedor As New List(Of Vendedor)
    ''' <summary>
    ''' Holds the message of the last exception any method caught; a later success does not clear
    ''' it, so callers should reset it before a call they want to check.
    ''' </summary>
    Public Property Erro As String Implements INotaFiscal.Erro

    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or Nothing value leaves the shared global unchanged, so setting "" just
            ' re-reads whatever project name is already in UtilNFe.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            ' Always reads back from the global, so instances that share UtilNFe see the same name
            ' after any one of them sets it.
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Starts the base through Variaveis.IniciaBase and sends any failure to the TratamentoErro
    ''' handler instead of Erro.
    ''' </summary>
    Sub iniciabasea()
        Try
            Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim Erro As TratamentoErro = TratamentoErro.IniciaControleErro
            ' Splits the upper-cased exception text on "LINE" so the piece after the first match
            ' starts with the line number from the stack trace.
            Dim linhas() As String = Split(ex.ToString.ToUpper, "LINE")
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NotaIndustrialDapper.iniciabase" & vbCr
            ' Val reads leading digits and skips spaces, so a stack piece " 40 ..." gives 40; when
            ' no "LINE" appears the line number is left unset.
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the same connection and transaction the base class receives, so Dapper calls in this
    ''' class and base-class operations such as Commit act on one transaction.
    ''' </summary>
    Public Sub New(conn As MySqlConnection, trans As MySqlTransaction)
        MyBase.New(conn, trans)
        ' Stored before any query runs; every Dapper call below passes Dbt, and Dapper requires
        ' that transaction to belong to Dbc.
        Dbc = conn
        Dbt = trans
    End Sub
    ''' <summary>
    ''' ReadOnly after the constructor, so an instance cannot be moved to another connection; make a
    ''' new instance instead.
    ''' </summary>
    Private ReadOnly Dbc As MySqlConnection
    Private ReadOnly Dbt As MySqlTransaction


    ''' <param name="NumeroNota">numero</param>
    Public Function BuscaCarta(NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        ' Returned as is when the query fails, so an error gives an empty list with the message in
        ' Erro.
        Dim res As New List(Of CartaCorrecao)
        Try
            ' Newest letters come first because rows are ordered by id descending.
            Dim sql = "SELECT * FROM cartacorrecao WHERE notafiscal = @notafiscal ORDER BY id DESC"
            ' Dapper maps columns to CartaCorrecao properties by name; a column with no matching
            ' property is dropped.
            Dim data = Dbc.Query(Of CartaCorrecao)(sql, New With {.notafiscal = NumeroNota}, Dbt)
            For Each item In data
                ' Each mapped row is copied into a fresh object instead of being returned
                ' directly, which lets single fields be overridden as below.
                Dim Carta As New CartaCorrecao
                Carta.Chave = item.Chave
                Carta.Data = item.Data
                Carta.DescAutorizacao = item.DescAutorizacao
                Carta.Hora = item.Hora
                Carta.notaFiscal = item.notaFiscal
                Carta.Ocorrencia = item.Ocorrencia
                ' Protocolo is always returned empty, whatever the table holds.
                Carta.Protocolo = ""
                Carta.Sequencia = item.Sequencia
                res.Add(Carta)
            Next
        Catch ex As Exception
            ' Only the message is kept; the caller gets whatever res holds at that point.
            Erro = ex.Message
        End Try

        Return res
    End Function
    ''' <summary>
    ''' Grava o numero do protocolo da AUTORIZACAO DA NF Retornado do servidor, grava na pasta do sistema
    ''' </summary>
    ''' <param name="Protocolo">Número a ser gravado en gerador de protocolo</param>
    Public Function GravaProtocolo(Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo
        ' The protocol counter file lives in the executable's startup folder, the same path
        ' BuscaProtocolo reads.
        Dim caminho = System.Windows.Forms.Application.StartupPath
        ' StartupPath may or may not end in a backslash, so one is added only when missing before
        ' the file name is joined.
        If Right(caminho, 1) <> "\" Then
            caminho = caminho & "\"
        End If
        caminho = caminho & "protocolo.txt"
        Try
            ' Append is False, so the file is rewritten on each call and holds exactly one line,
            ' "Protocolo=<value>".
            Using Txtqrcode As New StreamWriter(caminho, False)
                Dim txt = "Protocolo=" & Protocolo
                Txtqrcode.WriteLine(txt)
                Txtqrcode.Close()
            End Using
            ' True only after the write and close succeed; any IO error yields False with the
            ' message in Erro.
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Faz a busca para mostrar qual é o protoco atual para nf, quando for a primeira dá 1
    ''' </summary>
    ''' <returns>Número do protocolo que a nota será gravado</returns>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo

        ' Stays empty if an exception occurs before a value is set, so an error returns "" and not
        ' "1".
        Dim res As String = ""
        Dim caminho = System.Windows.Forms.Application.StartupPath
        If Right(caminho, 1) <> "\" Then
            caminho = caminho & "\"
        End If
        caminho = caminho & "protocolo.txt"
        Try
            ' With no file yet, the numbering starts at "1".
            If File.Exists(caminho) Then

                Using Txtqrcode As New StreamReader(caminho)
                    Dim Strlinha As String
                    Strlinha = Txtqrcode.ReadLine
                    Txtqrcode.Close()
                    ' Reads only the first line; for "Protocolo=41" the text after "=" is 41 and
                    ' the result is "42", one past the value GravaProtocolo last wrote.
                    If Strlinha.Length > 0 Then
                        ' A first line without "=" or with a non-numeric value throws here and the
                        ' handler's message box path returns "".
                        res = CStr(CInt(Strlinha.Split("="c)(1)) + 1)
                    Else
                        res = "1"
                    End If

                    ' Exit Try leaves the Using block, so the reader is disposed and the res = "1"
                    ' below is skipped.
                    Exit Try
                End Using
            End If
            ' Reached only when the file does not exist, because the branch above always exits the
            ' Try.
            res = "1"

        Catch ex As Exception
            ' Unlike most methods here, errors are shown in a message box and not stored in Erro.
            MsgBox(ex.ToString)
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Grava a Carta de correção na tabela
    ''' </summary>
    ''' <param name="NotaFiscal">Codigo da Nota Fiscal</param>
    ''' <param name="Chave">Chave de Acesso da Nota Fiscal</param>
    ''' <param name="CodRecibo">Codigo do Recibo</param>
    ''' <param name="DescricaoRecibo">Descrição do Recibo</param>
    ''' <param name="Sequencia">Sequência</param>
    ''' <param name="data">Data emissão da Carta de Correção</param>
    ''' <param name="hora">Hora Emissão da Carta de Correção</param>
    ''' <param name="Motivo">Motivo da Correção</param>
    Public Function GravaCarta(NotaFiscal As String, Chave As String, CodRecibo As String, DescricaoRecibo As String, Sequencia As Integer, data As Date, hora As String, Motivo As String) As Boolean Implements INotaFiscal.GravaCarta
        Try
            Dim sql As String
            ' The column list is written out in full, so adding a column to cartacorrecao needs
            ' only this statement and its parameter object changed.
            sql = "INSERT INTO cartacorrecao (NotaFiscal, ChaveAcesso, CodigoRecibo, DescricaoRecibo, Sequencia, Data, Hora, Evento) VALUES (@notafiscal, @chave, @codrecibo, @descrecibo, @sequencia, @data, @hora, @motivo)"


            ' Dapper's Execute returns the affected row count, so True means the row was inserted;
            ' any database error yields False with the message in Erro.
            Return Dbc.Execute(sql, New With {.notafiscal = NotaFiscal, .chave = Chave, .codrecibo = CodRecibo, .descrecibo = DescricaoRecibo, .sequencia = Sequencia, .data = data, .hora = hora, .motivo = Motivo}, Dbt) > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Busca o numero da sequencia da Carta de Correção.
    ''' </summary>
    ''' <param name="NotaFiscal">Número da Nota Fiscal</param>
    ''' <returns>Próxima sequencia</returns>
    Public Function BuscaSequencia(NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Try
            ' MAX over no rows is NULL and NULL + 1 stays NULL, so a note with no letters comes
            ' back as Nothing; letters with sequences 1 and 2 give 3.
            Dim sql = "SELECT MAX(sequencia) + 1 as ProximaSequencia FROM cartacorrecao WHERE notafiscal = @notafiscal"
            Dim res = Dbc.QueryFirstOrDefault(Of Integer?)(sql, New With {.notafiscal = NotaFiscal}, Dbt)
            ' Nothing covers both no earlier letter and a NULL MAX, and both start the sequence at
            ' "1".
            If res Is Nothing Then
                Return "1"
            Else
                Return res.Value.ToString
            End If
        Catch ex As Exception
            Erro = ex.Message
            ' A failed query also returns "1", so a caller can't tell an error from a note with no
            ' letters without checking Erro.
            Return "1"

        End Try
    End Function


    ''' <summary>
    ''' Verifica se Numero da nota já foi utilizado
    ''' </summary>
    ''' <param name="NumeroNota">Número da nota Fiscal para Saida</param>
    ''' <returns>True ou False conforme número da nota já utilizado ou não.</returns>
    Public Function NumeroNF_Ja_Utilizado(NumeroNota As Long, Serie As String, Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Try
            ' A number counts as used only within the same series and model and only for rows of
            ' type 'Nfe'.
            Dim sql As String = "SELECT COUNT(*) as qtd FROM NotaFiscalSaida WHERE codnota = @codnota AND tiponota = 'Nfe' AND Serie = @serie AND Modelo = @modelo"
            Dim qtd = Dbc.QueryFirstOrDefault(Of Integer)(sql, New With {.codnota = NumeroNota, .serie = Serie, .modelo = Modelo}, Dbt)
            Return qtd > 0
        Catch ex As Exception
            Erro = ex.Message
            ' An error also reports "not used", so Erro must be checked before trusting False.
            Return False
        End Try
    End Function

    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Try
            ' COUNT(codigo) counts every row with a non-null codigo across all note types, series
            ' and models.
            Dim sql As String = "SELECT COUNT(codigo) as total FROM NotaFiscalSaida"
            Return Dbc.QueryFirstOrDefault(Of Integer)(sql, Nothing, Dbt)
        Catch ex As Exception
            Erro = ex.Message
            Return 0
        End Try
    End Function
    Public Function Pesquisa_NumeroNF(NumeroNota As Long, finalidade As String, serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            ' Reloads the seller list before the search; an error there skips the SELECT and the
            ' empty list is returned.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' Filters on number, type 'Nfe', purpose and model; the serie argument is not part of
            ' this query.
            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codnota = @codnota AND tiponota = 'Nfe' AND finalidadeEmissao = @finalidade AND Modelo = @modelo"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, New With {.codnota = NumeroNota, .finalidade = finalidade, .modelo = Modelo}, Dbt)
            res = data.ToList
        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Grava Chave de Acesso na nota
    ''' </summary>
    ''' <param name="Codigo">Número do Codigo</param>
    ''' <param name="chave">Chave de Acesso da Nota Fiscal</param>
    ''' <returns>Se certo ou errado</returns>
    Public Function GravaChaveAcesso(Codigo As Long, chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Try
            ' The key is normalized before storing, matching the normalization
            ' Pesquisa_ChaveAcesso applies before searching, so both sides compare the same form.
            chave = ValidadorChaveAcesso.Normalizar(chave)

            ' Writes only the access key of the row whose internal codigo matches; True means at
            ' least one row changed.
            Dim sql As String = "UPDATE NotaFiscalSaida SET ChaveAcesso = @chave WHERE codigo = @codigo"
            Return Dbc.Execute(sql, New With {.chave = chave, .codigo = Codigo}, Dbt) > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the authorization protocol, with the key normalized first so it matches stored keys.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(Codigo As Long, Protocolo As String, Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao
        Try

            Chave = ValidadorChaveAcesso.Normalizar(Chave)

            ' OR matches a row by internal code or by access key, so a caller with only the key
            ' can pass Codigo 0; every row matching either one is updated.
            Dim sql As String = "UPDATE NotaFiscalSaida SET ProtocoloNfe = @protocolo WHERE codigo = @codigo OR ChaveAcesso = @chave"

            Return Dbc.Execute(sql, New With {.protocolo = Protocolo, .codigo = Codigo, .chave = Chave}, Dbt) > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same matching rule as GravaProtocoloAutorizacao: internal code OR normalized access key.
    ''' </summary>
    Public Function GravaStatus(Codigo As Long, Status As String, Chave As String) As Boolean Implements INotaFiscal.GravaStatus
        Try
            Chave = ValidadorChaveAcesso.Normalizar(Chave)

            ' Status is stored as given; Pesquisa_Nota_Geral later filters on the prefix
            ' "Rejeitada", so that text must start the value to be found there.
            Dim sql As String = "UPDATE NotaFiscalSaida SET status = @status WHERE codigo = @codigo OR ChaveAcesso = @chave"

            Return Dbc.Execute(sql, New With {.status = Status, .codigo = Codigo, .chave = Chave}, Dbt) > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets the transmitted flag on one row by internal code; it is never cleared by this class.
    ''' </summary>
    Public Function GravaTransmitida(Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Try
            Dim sql As String = "UPDATE NotaFiscalSaida SET transmitida = true WHERE codigo = @codigo"
            Return Dbc.Execute(sql, New With {.Codigo = Codigo}, Dbt) > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads every item line of a note by internal header code; Grava_Dados_Nota calls it to learn
    ''' which stored lines to remove.
    ''' </summary>
    Public Function Busca_Dados_Nota(Codigo_Nota As Long, Optional NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Dim res As New List(Of NotaFiscalDados)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' The aliases give the ICMS ST columns the property names NotaFiscalDados uses, so
            ' Dapper fills AliquotaICMSST, BaseCalculoICMSST and ValorIcmsST, the same properties
            ' Grava_Dados_Nota writes back.
            Dim sql As String = "SELECT *, AliquotaIcmsSubst AS AliquotaICMSST, ValorBaseCalculoIcmsSubst AS BaseCalculoICMSST, ValorIcmsSubst AS ValorIcmsST FROM dadosNfSaida WHERE codnota = @codnota"
            Dim data = Dbc.Query(Of NotaFiscalDados)(sql, New With {.codnota = Codigo_Nota}, Dbt)
            res = data.ToList
        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Saves a note header and then its item lines; True only when the header write changed a row
    ''' and the item sync finished without an exception.
    ''' </summary>
    Public Function Grava_Nota(Nota As Percistencia.NotaFiscal, DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota
        Dim RES As Boolean = False
        Try
            ' Codigo 0 marks a note never saved; any other value is taken as the existing row's
            ' key.
            If Nota.Codigo = 0 Then
                Dim sql As String = "INSERT INTO NotaFiscalSaida (codnota, emissao, natureza, codcliente, transportadora, TIPOTRANS, " &
            "PLACATRANS, UFTRANS, CGCCPFTRAN, ENDTRANS, MUNICTRANS, UFMUNIC, INSCEST, valortotalproduto, " &
            "valortotalnota, Vendedor, fonetransp, cep, formapag, dias, CondPag, status, DESCONTO, " &
            "BASEICMS, VALORICMS, localentrega, oc, enderecoentrega, Acrescimo, baseicmssubstit, " &
            "ChaveAcesso, informacoes, valoricmssubst, Maquina, NomeCliente, QuantidadeParcela, " &
            "FomaEmissao, finalidadeEmissao, BasePIS, ValorPIS, BaseCOFINS, ValorCofins, valortotalipi," &
            " NumeroPedido, valorfrete, valorseguro, outrasdespacessorias, NumeroRecibo, numerolote, ProtocoloNfe, TipoNota," &
            " peso, volume, serie, modelo) " &
            "VALUES (@codnota, @emissao, @natureza, @codcliente, @transportadora, @tipotrans, " &
            "@placatrans, @uftrans, @cgccpftran, @endtrans, @munictrans, @ufmunic, @inscest, @valortotalproduto, " &
            "@valortotalnota, @vendedor, @fonetransp, @cep, @formapag, @dias, @condpag, @status, @desconto, " &
            "@baseicms, @valoricms, @localentrega, @oc, @enderecoentrega, @acrescimo, @baseicmssubstit, @chaveacesso, @informacoes, @valoricmssubst, @maquina, @nomecliente, @quantidadeparcela, @fomaeemissao, @finalidadeemissao, @basepis, @valorpis, @basecofins, @valorcofins, @valortotalipi, @numeropedido, @valorfrete, @valorseguro, @outrasdespacessorias, @numerorecibo, @numerolote, @protocolonfe, @tiponota, @peso, @volume, @serie, @modelo)"
                ' Machine name and series come from Variaveis, not from the Nota object, and the
                ' type is fixed to "Nfe"; the update path below leaves machine and series as first
                ' stored.
                Dim li1 = Dbc.Execute(sql, New With {.codnota = Nota.NumeroNota, .emissao = Nota.Emissao, .natureza = Nota.Natureza, .codcliente = Nota.Cliente,
                .transportadora = Nota.Transportadora, .tipotrans = Nota.TipoTrans, .placatrans = Nota.PlacaTrans, .uftrans = Nota.UFTrans,
                .cgccpftran = Nota.CNPJTrans, .endtrans = Nota.EndTrans, .munictrans = Nota.MunicipioTrans, .ufmunic = Nota.UFmunic,
                .inscest = Nota.InscricaoTransp,
                .valortotalproduto = Nota.ValorProduto, .valortotalnota = Nota.ValorNota, .vendedor = Nota.Vendedor, .fonetransp = Nota.FoneTransp,
                .cep = Nota.CepTransp, .formapag = Nota.FormaPagamanto, .dias = Nota.dias, .condpag = Nota.CodicaoPagamento,
                .status = Nota.Status,
                .desconto = Nota.Desconto, .baseicms = Nota.BaseCalculoIcms, .valoricms = Nota.ValorIcms,
                .localentrega = Nota.LocalEntrega,
                .oc = Nota.Oc, .enderecoentrega = Nota.EnderecoEntrega, .acrescimo = Nota.Acrescimo,
                .baseicmssubstit = Nota.BaseCalculoIcmsSubst,
                .chaveacesso = Nota.ChaveAcesso, .informacoes = Nota.InformacoesComplementares, .valoricmssubst = Nota.ValorIcmsSubst,
                .maquina = Variaveis.GlMaquina, .nomecliente = Nota.NomeCliente, .quantidadeparcela = Nota.QuantidadeParcela,
                .fomaeemissao = Nota.FomaEmissao, .finalidadeemissao = Nota.FinalidadeEmissao, .basepis = Nota.BasePIS,
                .valorpis = Nota.ValorPIS, .basecofins = Nota.BaseCOFINS, .valorcofins = Nota.ValorCofins, .valortotalipi = Nota.ValorIPI,
                .numeropedido = Nota.NumeroPedido, .valorfrete = Nota.frete, .valorseguro = Nota.seguro,
                .outrasdespacessorias = Nota.outrasdespesas,
                .numerorecibo = Nota.NumeroRecibo, .numerolote = Nota.NumeroLote, .protocolonfe = Nota.Protocolo, .tiponota = "Nfe",
                .peso = Nota.Peso, .volume = Nota.Volume, .serie = Variaveis.ConfigSoma.SerieNfe,
                .modelo = Nota.Modelo}, Dbt)


                'resultado de inclusão
                If li1 > 0 Then
                    ' LAST_INSERT_ID is per connection, so running it on the same Dbc right after
                    ' the insert returns this note's new key; it is written back into the caller's
                    ' Nota object.
                    Nota.Codigo = Dbc.QueryFirstOrDefault(Of Integer)("SELECT LAST_INSERT_ID()", Nothing, Dbt)
                    ' Items are written only after the header has a key, because each inserted
                    ' item stores Nota.Codigo as its codnota.
                    RES = Grava_Dados_Nota(DadosNota, Nota)
                End If
            Else
                Dim sql As String
                ' Updates every editable header field by internal codigo; Maquina and serie are
                ' not in the SET list, and TipoNota is reset to 'Nfe'.
                sql = "UPDATE NotaFiscalSaida SET codnota = @codnota, emissao = @emissao, natureza = @natureza, " &
                    "codcliente = @codcliente, transportadora = @transportadora, TIPOTRANS = @tipotrans, " &
                    "PLACATRANS = @placatrans, UFTRANS = @uftrans, CGCCPFTRAN = @cgccpftran, ENDTRANS = @endtrans," &
                    " MUNICTRANS = @munictrans, UFMUNIC = @ufmunic, INSCEST = @inscest, valortotalproduto = @valortotalproduto, " &
                    "valortotalnota = @valortotalnota, Vendedor = @vendedor, fonetransp = @fonetransp, cep = @cep," &
                    " formapag = @formapag, dias = @dias, CondPag = @condpag, status = @status, DESCONTO = @desconto, " &
                    "BASEICMS = @baseicms, VALORICMS = @valoricms, localentrega = @localentrega, oc = @oc, " &
                    "enderecoentrega = @enderecoentrega, Acrescimo = @acrescimo, baseicmssubstit = @baseicmssubstit, " &
                    "ChaveAcesso = @chaveacesso, informacoes = @informacoes, valoricmssubst = @valoricmssubst, " &
                    "NomeCliente = @nomecliente, NumeroRecibo = @numerorecibo, numerolote = @numerolote, FomaEmissao = @fomaeemissao, " &
                    "finalidadeEmissao = @finalidadeemissao, BasePIS = @basepis, ValorPIS = @valorpis, BaseCOFINS = @basecofins, " &
                    "ValorCofins = @valorcofins, valortotalipi = @valortotalipi, NumeroPedido = @numeropedido, valorfrete = @valorfrete," &
                    " valorseguro = @valorseguro, outrasdespacessorias = @outrasdespacessorias, ProtocoloNfe = @protocolonfe," &
                    " TipoNota = 'Nfe', Peso = @peso, Volume = @volume, Modelo = @modelo WHERE codigo = @codigo"
                Dim li1 = Dbc.Execute(sql, New With {.codnota = Nota.NumeroNota, .emissao = Nota.Emissao, .natureza = Nota.Natureza, .codcliente = Nota.Cliente,
                .transportadora = Nota.Transportadora, .tipotrans = Nota.TipoTrans, .placatrans = Nota.PlacaTrans, .uftrans = Nota.UFTrans,
                .cgccpftran = Nota.CNPJTrans, .endtrans = Nota.EndTrans, .munictrans = Nota.MunicipioTrans, .ufmunic = Nota.UFmunic,
                .inscest = Nota.InscricaoTransp,
                .valortotalproduto = Nota.ValorProduto, .valortotalnota = Nota.ValorNota, .vendedor = Nota.Vendedor, .fonetransp = Nota.FoneTransp,
                .cep = Nota.CepTransp, .formapag = Nota.FormaPagamanto, .dias = Nota.dias, .condpag = Nota.CodicaoPagamento,
                .status = Nota.Status,
                .desconto = Nota.Desconto, .baseicms = Nota.BaseCalculoIcms, .valoricms = Nota.ValorIcms,
                .localentrega = Nota.LocalEntrega,
                .oc = Nota.Oc, .enderecoentrega = Nota.EnderecoEntrega, .acrescimo = Nota.Acrescimo,
                .baseicmssubstit = Nota.BaseCalculoIcmsSubst,
                .chaveacesso = Nota.ChaveAcesso, .informacoes = Nota.InformacoesComplementares, .valoricmssubst = Nota.ValorIcmsSubst,
                  .nomecliente = Nota.NomeCliente, .numerorecibo = Nota.NumeroRecibo, .numerolote = Nota.NumeroLote, .fomaeemissao = Nota.FomaEmissao,
                 .finalidadeemissao = Nota.FinalidadeEmissao, .basepis = Nota.BasePIS,
                .valorpis = Nota.ValorPIS, .basecofins = Nota.BaseCOFINS, .valorcofins = Nota.ValorCofins, .valortotalipi = Nota.ValorIPI,
                .numeropedido = Nota.NumeroPedido, .valorfrete = Nota.frete, .valorseguro = Nota.seguro,
                .outrasdespacessorias = Nota.outrasdespesas,
                .protocolonfe = Nota.Protocolo, .peso = Nota.Peso, .volume = Nota.Volume, .modelo = Nota.Modelo, .codigo = Nota.Codigo}, Dbt)

                ' When no header row changes, items are not touched and the method returns False.
                If li1 > 0 Then
                    RES = Grava_Dados_Nota(DadosNota, Nota)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return RES
    End Function

    ''' <summary>
    ''' Makes the stored item lines of a note match DadosNota: removes lines missing from the list,
    ''' inserts those with Codigo 0 and updates the rest by codigo.
    ''' </summary>
    Private Function Grava_Dados_Nota(DadosNota As List(Of NotaFiscalDados), Nota As Percistencia.NotaFiscal) As Boolean
        Try
            ' A header with no key yet cannot have stored lines, so the delete pass is skipped.
            If Nota.Codigo > 0 Then
                Dim result As List(Of NotaFiscalDados) = Busca_Dados_Nota(Nota.Codigo)
                For itemNota = 0 To result.Count - 1 Step 1
                    If DadosNota.FindAll(Function(p) p.Codigo = result.Item(itemNota).Codigo).Count = 0 Then
                        Dim sqlExec = "DELETE FROM dadosNfSaida WHERE codigo = @codigo"
                        Dbc.Execute(sqlExec, New With {.Codigo = result.Item(itemNota).Codigo}, Dbt)
                    End If
                Next
            End If

            ' Deletion runs before this loop, so lines inserted here are never part of the stored
            ' list the delete pass compared against.
            For itemNota As Integer = 0 To DadosNota.Count - 1 Step 1
                ' Codigo 0 means a new line; continuing the example, the 0 line is inserted and 10
                ' and 12 are updated.
                If DadosNota.Item(itemNota).Codigo = 0 Then
                    'inclui
                    Dim sql As String = "INSERT INTO dadosNfSaida (ITEM, quantidade, valorunitario, UNIDADE, QTDUM, nomeproduto, codproduto, " &
                "emissao, cst, icms, CFOP, ClassificacaoFiscal, PercentualValorAgregado, ReducaoBaseIcms, codnota, Pis, confins, AliquotaIcmsSubst, " &
                "ModalidadeBaseIcmsSubst, ValorBaseCalculoIcmsSubst, ValorIcmsSubst, ImpostoGeral, desconto, frete, despAcessorias, " &
                "basePis, ValorPis, BaseCofins, ValorCofins, BaseIcms, ValorIcms, cstpis, cstcofins, SEGURO, ModoCalculo) " &
                "VALUES (@item, @quantidade, @valorunitario, @unidade, @qtdum, @nomeproduto, @codproduto, " &
                "@emissao, @cst, @icms, @cfop, @classificacaofiscal, @percentualvaloragregado, @reducaobaseicms, " &
                "@codnota, @pis, @confins, @aliquotaicmssubst, @modalidadebaseicmssubst, @valorbasecalculoicmssubst, " &
                "@valoricmssubst, @impostogeral, @desconto, @frete, @despAcessorias, @basepis, @valorpis, @basecofins, @valorcofins, @baseicms, " &
                "@valoricms, @cstpis, @cstcofins, @seguro, @modocalculo)"
                    ' Emission date is copied from the header for every line, and ModoCalculo goes
                    ' through CInt before storing; row counts from these statements are not
                    ' checked.
                    Dbc.Execute(sql, New With {.item = DadosNota.Item(itemNota).Item, .quantidade = DadosNota.Item(itemNota).Quantidade,
                .valorunitario = DadosNota.Item(itemNota).ValorUnitario,
                .unidade = DadosNota.Item(itemNota).Unidade, .qtdum = DadosNota.Item(itemNota).Com, .nomeproduto = DadosNota.Item(itemNota).NomeProduto,
                .codproduto = DadosNota.Item(itemNota).CodProduto, .emissao = Nota.Emissao, .cst = DadosNota.Item(itemNota).CST,
                .icms = DadosNota.Item(itemNota).Icms, .cfop = DadosNota.Item(itemNota).CFOP, .classificacaofiscal = DadosNota.Item(itemNota).ClassificacaoFiscal,
                .percentualvaloragregado = DadosNota.Item(itemNota).PercentualValorAgregado, .reducaobaseicms = DadosNota.Item(itemNota).ReducaoBase,
                .codnota = Nota.Codigo,
                .pis = DadosNota.Item(itemNota).Pis, .confins = DadosNota.Item(itemNota).confins,
                .aliquotaicmssubst = DadosNota.Item(itemNota).AliquotaICMSST, .modalidadebaseicmssubst = DadosNota.Item(itemNota).ModalidadeBaseICMSSubst,
                .valorbasecalculoicmssubst = DadosNota.Item(itemNota).BaseCalculoICMSST, .valoricmssubst = DadosNota.Item(itemNota).ValorIcmsST,
                .impostogeral = DadosNota.Item(itemNota).ImpostoGeral, .desconto = DadosNota.Item(itemNota).Desconto,
                .frete = DadosNota.Item(itemNota).Frete, .despAcessorias = DadosNota.Item(itemNota).Outras, .basepis = DadosNota.Item(itemNota).BasePis,
                .valorpis = DadosNota.Item(itemNota).ValorPis, .basecofins = DadosNota.Item(itemNota).BaseCofins, .valorcofins = DadosNota.Item(itemNota).ValorCofins,
                .baseicms = DadosNota.Item(itemNota).BaseIcms, .valoricms = DadosNota.Item(itemNota).ValorIcms, .cstpis = DadosNota.Item(itemNota).CstPis,
                .cstcofins = DadosNota.Item(itemNota).CstCofins, .seguro = DadosNota.Item(itemNota).Seguro, .modocalculo = CInt(DadosNota.Item(itemNota).ModoCalculo)}, Dbt)

                Else
                    'altera
                    Dim sql As String = "UPDATE dadosNfSaida SET ITEM = @item, quantidade = @quantidade, " &
                "valorunitario = @valorunitario, UNIDADE = @unidade, QTDUM = @qtdum, nomeproduto = @nomeproduto, codproduto = @codproduto, " &
                "emissao = @emissao, CST = @cst, icms = @icms, CFOP = @cfop, ClassificacaoFiscal = @classificacaofiscal, " &
                "PercentualValorAgregado = @percentualvaloragregado, ReducaoBaseIcms = @reducaobaseicms, Pis = @pis, " &
                "confins = @confins, AliquotaIcmsSubst = @aliquotaicmssubst, ModalidadeBaseIcmsSubst = @modalidadebaseicmssubst, " &
                "ValorBaseCalculoIcmsSubst = @valorbasecalculoicmssubst, ValorIcmsSubst = @valoricmssubst, ImpostoGeral = @impostogeral, " &
                "desconto = @desconto, frete = @frete, despAcessorias = @despAcessorias, basePis = @basepis, ValorPis = @valorpis, " &
                "BaseCofins = @basecofins, ValorCofins = @valorcofins, BaseIcms = @baseicms, ValorIcms = @valoricms, " &
                "cstpis = @cstpis, cstcofins = @cstcofins, Seguro = @seguro, ModoCalculo = @modocalculo WHERE codigo = @codigo"
                    ' The update keys on the line's own codigo and does not change codnota, so a
                    ' line stays with the note it was first saved under.
                    Dbc.Execute(sql, New With {.item = DadosNota.Item(itemNota).Item, .quantidade = DadosNota.Item(itemNota).Quantidade,
                .valorunitario = DadosNota.Item(itemNota).ValorUnitario,
                .unidade = DadosNota.Item(itemNota).Unidade, .qtdum = DadosNota.Item(itemNota).Com, .nomeproduto = DadosNota.Item(itemNota).NomeProduto,
                .codproduto = DadosNota.Item(itemNota).CodProduto, .emissao = Nota.Emissao, .cst = DadosNota.Item(itemNota).CST,
                .icms = DadosNota.Item(itemNota).Icms, .cfop = DadosNota.Item(itemNota).CFOP, .classificacaofiscal = DadosNota.Item(itemNota).ClassificacaoFiscal,
                .percentualvaloragregado = DadosNota.Item(itemNota).PercentualValorAgregado, .reducaobaseicms = DadosNota.Item(itemNota).ReducaoBase,
                 .pis = DadosNota.Item(itemNota).Pis, .confins = DadosNota.Item(itemNota).confins,
                .aliquotaicmssubst = DadosNota.Item(itemNota).AliquotaICMSST, .modalidadebaseicmssubst = DadosNota.Item(itemNota).ModalidadeBaseICMSSubst,
                .valorbasecalculoicmssubst = DadosNota.Item(itemNota).BaseCalculoICMSST, .valoricmssubst = DadosNota.Item(itemNota).ValorIcmsST,
                .impostogeral = DadosNota.Item(itemNota).ImpostoGeral, .desconto = DadosNota.Item(itemNota).Desconto,
                .frete = DadosNota.Item(itemNota).Frete, .despAcessorias = DadosNota.Item(itemNota).Outras, .basepis = DadosNota.Item(itemNota).BasePis,
                .valorpis = DadosNota.Item(itemNota).ValorPis, .basecofins = DadosNota.Item(itemNota).BaseCofins, .valorcofins = DadosNota.Item(itemNota).ValorCofins,
                .baseicms = DadosNota.Item(itemNota).BaseIcms, .valoricms = DadosNota.Item(itemNota).ValorIcms, .cstpis = DadosNota.Item(itemNota).CstPis,
                .cstcofins = DadosNota.Item(itemNota).CstCofins, .seguro = DadosNota.Item(itemNota).Seguro, .modocalculo = CInt(DadosNota.Item(itemNota).ModoCalculo),
                .codigo = DadosNota.Item(itemNota).Codigo}, Dbt)
                End If
            Next
            ' Reached when no statement threw; lines that matched no row still count as success.
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Finds notes by exact access key after normalizing the search value the same way
    ''' GravaChaveAcesso stores it.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(Chave As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            ' Normalizing first lets keys typed in another form still match the stored form.
            Chave = ValidadorChaveAcesso.Normalizar(Chave)

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE ChaveAcesso = @chave"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, New With {.chave = Chave}, Dbt)
            res = data.ToList

        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Lists every note of one client code, in the order the database returns them.
    ''' </summary>
    Public Function Pesquisa_Cliente(Codigo_Cliente As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codcliente = @codcliente"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, New With {.codcliente = Codigo_Cliente}, Dbt)
            res = data.ToList

        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Looks up by internal codigo; the list holds at most one row while codigo is unique.
    ''' </summary>
    Public Function Pesquisa_Codigo(Codigo As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE Codigo = @codigo"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, New With {.Codigo = Codigo}, Dbt)
            res = data.ToList
        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Both ends are inclusive and results are ordered by note number; unlike the other searches,
    ''' errors are rethrown after Erro is set.
    ''' </summary>
    Public Function Pesquisa_Periodo_Numero_NFe(NFe_Inicio As Integer, NFe_Final As Integer) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codnota BETWEEN @nfeinicio AND @nfefinal ORDER BY codnota"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, New With {.nfeinicio = NFe_Inicio, .nfefinal = NFe_Final}, Dbt)
            Return data.ToList
        Catch ex As Exception
            Erro = ex.Message
            ' Throw keeps the original stack, so the caller gets the database exception itself.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns notes whose emission falls between the two values, both ends inclusive, compared as
    ''' full date-time values.
    ''' </summary>
    Public Function Pesquisa_Periodo_Emissao(DataI As Date, DataF As Date) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' No ordering is requested, so row order is whatever MySQL returns.
            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE emissao BETWEEN @datai AND @dataf"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, New With {.datai = DataI, .dataf = DataF}, Dbt)
            res = data.ToList

        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Returns only notes that have at least one stored XML row, filtered by the optional number
    ''' prefix, client name prefix and date range.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "", Optional dataF As String = "") As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            ' DISTINCT collapses a note with several XML rows to one result; "WHERE 1=1" lets
            ' every optional filter start with AND.
            Dim sql As String = "SELECT DISTINCT NotaFiscalSaida.* FROM ArquivoXML INNER JOIN NotaFiscalSaida ON ArquivoXML.NF = NotaFiscalSaida.codnota WHERE 1=1 "
            Dim args As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            If Not String.IsNullOrWhiteSpace(NumeroNota) Then
                ' Prefix match: "12" finds notes 12, 120 and 1234.
                sql += " AND NotaFiscalSaida.codnota LIKE @numeroNota"
                args.Add("numeroNota", NumeroNota + "%")
            End If
            If Not String.IsNullOrWhiteSpace(CLiente) Then
                sql += " AND NotaFiscalSaida.NomeCliente LIKE @cliente"
                args.Add("cliente", CLiente + "%")
            End If
            ' The date filter is added only when both ends parse as dates; a single date is
            ' ignored.
            If IsDate(DataI) AndAlso IsDate(dataF) Then
                sql += " AND NotaFiscalSaida.emissao BETWEEN @datai AND @dataf"
                args.Add("datai", CDate(DataI))
                args.Add("dataf", CDate(dataF))
            End If
            sql += " ORDER BY NotaFiscalSaida.codnota"
            ' Dapper accepts the dictionary as named parameters, so only the keys added above are
            ' sent.
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, args, Dbt)
            res = data.ToList
        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res

    End Function

    ''' <summary>
    ''' Builds a header search from optional filters; of the flags, only SoNF and Rejeitadas change
    ''' the query.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional NumeroNota As String = "", Optional CLiente As String = "",
                                        Optional DataI As String = "", Optional dataF As String = "",
                                        Optional SoNF As Boolean = False, Optional Chave As String = "",
                                        Optional SoNaoCancelada As Boolean = False, Optional FalhaComunicacao As Boolean = False,
                                        Optional Rejeitadas As Boolean = False, Optional SomenteAutorizadas As Boolean = False, Optional SomenteInutilizadas As Boolean = False,
                                        Optional SomenteCanceladas As Boolean = False) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' "WHERE 1=1" lets each optional filter below append with AND, no matter which ones
            ' are present.
            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE 1=1"
            Dim args As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            If (Not String.IsNullOrWhiteSpace(NumeroNota)) Then
                sql += " AND codnota LIKE @numeroNota"
                args.Add("numeroNota", NumeroNota + "%")
            End If
            If (Not String.IsNullOrWhiteSpace(CLiente)) Then
                sql += " AND NomeCliente LIKE @cliente"
                args.Add("cliente", CLiente + "%")
            End If
            If (Not String.IsNullOrWhiteSpace(Chave)) Then
                sql += " AND ChaveAcesso LIKE @chave"
                args.Add("chave", Chave + "%")
            End If
            If IsDate(DataI) AndAlso IsDate(dataF) Then
                sql += " AND emissao BETWEEN @datai AND @dataf"
                args.Add("datai", CDate(DataI))
                args.Add("dataf", CDate(dataF))
            End If
            ' Limits results to rows whose type is 'Nfe'.
            If SoNF = True Then
                sql += " AND tiponota = 'Nfe'"
            End If
            ' Matches any status that begins with "Rejeitada", whatever text follows it.
            If Rejeitadas = True Then
                sql += " AND Status LIKE 'Rejeitada%'"
            End If
            ' Highest note number first.
            sql += " ORDER BY codnota DESC"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, args, Dbt)
            res = data.ToList
        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' True if any note has an emission later than the given moment; the comparison covers date and
    ''' time.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(dataEmissao As Date) As Boolean Implements INotaFiscal.JaEmitidaNotaComDataPosterior

        Try
            Dim sql As String = "SELECT COUNT(*) as qtd FROM NotaFiscalSaida WHERE emissao > @data"
            Dim qtd = Dbc.QueryFirstOrDefault(Of Integer)(sql, New With {.data = dataEmissao}, Dbt)
            Return qtd > 0

        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Marks a note cancelled by internal code, clears its totals and records reason, protocol and
    ''' the current local time.
    ''' </summary>
    Public Function Cancela_Nota(Codigo As Long, LcMotivo As String, LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota
        Try

            ' The status text is fixed to 'CANCELADA'; other code that tests for cancelled notes
            ' must use this exact value.
            Dim sql As String = "UPDATE NotaFiscalSaida SET status = 'CANCELADA', valorproduto = 0, valornota = 0, " &
            "MotivoCancelamento = @motivo, ProtocoloCancelamento = @protocolo, DataCancelamento = @data WHERE codigo = @codigo"

            ' Now is taken from the local machine clock, not from the database server.
            Return Dbc.Execute(sql, New With {.motivo = LcMotivo, .protocolo = LcPRotocolo, .data = Now, .codigo = Codigo}, Dbt) > 0

        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Equality on all three fields; the number is passed as text and compared with codnota by
    ''' MySQL.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(NumeroNota As String, Serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' Matches number, series and model.
            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE codnota = @codnota AND serie = @serie AND modelo = @modelo"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, New With {.codnota = NumeroNota, .serie = Serie, .modelo = Modelo}, Dbt)
            res = data.ToList

        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Writes one send-history entry and returns its key: Codigo 0 inserts a new row, any other
    ''' value updates that row and returns the same value.
    ''' </summary>
    Public Function GravaHistorico(Codigo As Long, Nota As String, Chave As String, Status As String, confirmado As Boolean, Cliente As String) As Long Implements INotaFiscal.GravaHistorico
        Try
            Dim sql As String
            ' On the insert path the date comes from the local clock and the machine from
            ' Variaveis.GlMaquina.
            If Codigo = 0 Then
                sql = "INSERT INTO HistoricoNFE (data, nf, chave, Retorno, Libera, maquina, Cliente) " &
        "VALUES (@data, @nf, @chave, @retorno, @libera, @maquina, @cliente)"
                ' Single quotes are stripped from the return text on both paths before it is
                ' stored.
                Dbc.Execute(sql, New With {.data = Now(), .nf = Nota, .chave = Chave, .retorno = Status.Replace("'", ""), .libera = confirmado,
                .maquina = Variaveis.GlMaquina, .cliente = Cliente}, Dbt)
                ' Same connection as the insert, so LAST_INSERT_ID gives this history row's key.
                Return Dbc.QueryFirstOrDefault(Of Integer)("SELECT LAST_INSERT_ID()", Nothing, Dbt)
            Else
                ' The update changes only return text, machine, client and the release flag; date,
                ' note number and key stay as first written.
                sql = "UPDATE HistoricoNFE SET Retorno = @retorno, Maquina = @maquina, Cliente = @cliente, Libera = @libera WHERE codigo = @codigo"
                Dbc.Execute(sql, New With {.retorno = Status.Replace("'", ""), .maquina = Variaveis.GlMaquina, .cliente = Cliente,
                .libera = confirmado, .codigo = Codigo}, Dbt)
                Return Codigo
            End If

        Catch ex As Exception
            Erro = ex.Message
            ' 0 is also the value that means "new entry", so passing it back in later inserts
            ' another row.
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Pesquisa o histórico das Notas Fisacal através de mais alguns filtros
    ''' </summary>
    Public Function PesquisaHistorico(Nf As String, Chave As String, dataI As String, DataF As String, Cliente As String) As List(Of HistoricoNota) Implements INotaFiscal.PesquisaHistorico
        Dim res As New List(Of HistoricoNota)
        Try

            ' "WHERE 1=1" lets each optional filter be appended with AND.
            Dim sql As String = "SELECT * FROM HistoricoNFE WHERE 1=1"
            Dim args As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

            If (Not String.IsNullOrWhiteSpace(Nf)) Then
                sql += " AND nf = @nf"
                args.Add("nf", Nf)
            End If
            If (Not String.IsNullOrWhiteSpace(Chave)) Then
                sql += " AND Chave = @chave"
                args.Add("chave", Chave)
            End If
            If (Not String.IsNullOrWhiteSpace(Cliente)) Then
                sql += " AND cliente LIKE @cliente"
                ' The client filter matches text anywhere in the name, while number and key must
                ' match exactly.
                args.Add("cliente", "%" & Cliente & "%")
            End If
            If IsDate(dataI) AndAlso IsDate(DataF) Then
                sql += " AND data BETWEEN @datai AND @dataf"
                args.Add("datai", CDate(dataI))
                args.Add("dataf", CDate(DataF))
            End If
            ' Oldest entries first, by key.
            sql += " ORDER BY codigo"
            Dim data = Dbc.Query(Of HistoricoNota)(sql, args, Dbt)
            res = data.ToList
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Busca o numero da próxima nota
    ''' </summary>
    ''' <param name="Contigencia">Se for falsado busca numero normal se for true o da contigencia</param>
    Public Function Busca_Numero_Atual_Nfe(Contigencia As Boolean) As String Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Try

            ' numeronota is treated as a single-row table; LIMIT 1 reads the first row if there
            ' are more.
            Dim sql = "SELECT * FROM numeronota LIMIT 1"
            ' Typed as Object, so Dapper returns a dynamic row whose columns are read below by
            ' name through late binding.
            Dim res = Dbc.QueryFirstOrDefault(Of Object)(sql, Nothing, Dbt)
            If res Is Nothing Then
                Return "0"
            Else
                If Contigencia = False Then
                    Return res.NumeroNFE.ToString
                Else
                    ' The contingency flag picks the NumeroNFEScan column instead of NumeroNFE;
                    ' with no row at all the result is "0".
                    Return res.NumeroNFEScan.ToString
                End If
            End If
        Catch ex As Exception
            Erro = ex.Message
            Return "0"
        End Try
    End Function
    ''' <summary>
    ''' Saves the current normal or contingency number in the single numeronota row, creating the
    ''' row on first use.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(Numero As String, Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Try
            ' Counts rows to choose between update and insert.
            Dim sql = "SELECT COUNT(*) as qtd FROM numeronota"
            Dim qtd = Dbc.QueryFirstOrDefault(Of Integer)(sql, Nothing, Dbt)
            If qtd > 0 Then
                If Contigencia = False Then
                    ' No WHERE clause, so every row of numeronota gets the value; only the column
                    ' for the chosen mode changes.
                    sql = "UPDATE numeronota SET numeronfe = @numero"
                    Dbc.Execute(sql, New With {.numero = Numero}, Dbt)
                Else
                    sql = "UPDATE numeronota SET NumeroNFEScan = @numero"
                    Dbc.Execute(sql, New With {.numero = Numero}, Dbt)
                End If
            Else
                If Contigencia = False Then
                    ' The first insert sets the other counters to '0' so later reads find numeric
                    ' text in every column.
                    sql = "INSERT INTO numeronota (numeronfe, numeronota, numerosd, NumeroNFEScan) VALUES (@numeronfe, '0', '0', '0')"
                    Dbc.Execute(sql, New With {.numeronfe = Numero}, Dbt)
                Else
                    sql = "INSERT INTO numeronota (numeronfe, numeronota, numerosd, NumeroNFEScan) VALUES ('0', '0', '0', @numeronfescan)"
                    Dbc.Execute(sql, New With {.numeronfescan = Numero}, Dbt)
                End If
            End If

            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes status, protocol, receipt number and access key in one statement by internal code;
    ''' the key is stored as given, without normalization.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(Codigo As Long, Status As String, NumeroNota As String, Protocolo As String, NumeroRecibo As String, ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Try

            Dim sql As String = "UPDATE NotaFiscalSaida SET status = @status, protocoloNfe = @protocolo, NumeroRecibo = @numerorecibo, " &
            "ChaveAcesso = @chave WHERE codigo = @codigo"

            Dim qtd = Dbc.Execute(sql, New With {.status = Status, .protocolo = Protocolo,
                                              .numerorecibo = NumeroRecibo, .chave = ChaveDeAcesso, .codigo = Codigo}, Dbt) > 0
            Return qtd
        Catch ex As Exception
            ' Unlike the other writers, this method ends the constructor's transaction itself; the
            ' ?. skips the call when no transaction was given.
            Dbt?.Rollback()

            Erro = ex.Message
            Return False
        Finally
            ' Finally runs after both the success and error paths.
            Dbt?.Commit()
        End Try
    End Function

    Public Function GravaNumeroEvento(Codigo As Long, NumeroEvento As Integer, chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Try
            chave = ValidadorChaveAcesso.Normalizar(chave)
            Dim sql As String = "UPDATE NotaFiscalSaida SET NumeroEvento = @numeroevento WHERE codigo = @codigo OR ChaveAcesso = @chave"

            Return Dbc.Execute(sql, New With {.numeroevento = NumeroEvento, .codigo = Codigo, .chave = chave}, Dbt) > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Goes through every XML row stored for a note number, in key order, and writes each one out
    ''' by its tipo.
    ''' </summary>
    Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Try
            Dim sql As String = "SELECT * FROM ArquivoXml WHERE nf = @nf ORDER BY codigo"
            ' Typed as Object so each row's tipo column can be read by name through late binding.
            Dim data = Dbc.Query(Of Object)(sql, New With {.nf = NumeroNFE}, Dbt)
            For Each Linha In data
                ' AgrupaMes is passed along; GeraArquivo does not use it when choosing the path.
                GeraArquivo(NumeroNFE, Pasta, Linha.tipo, AgrupaMes)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Writes the first stored XML blob for a note number and type to disk.
    ''' </summary>
    Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, AgrupaMes As Boolean)
        Try
            Dim sql As String = "SELECT Arquivo FROM ArquivoXml WHERE nf = @nf AND tipo = @tipo LIMIT 1"
            ' Dapper maps the single Arquivo column to a byte array; no matching row gives Nothing
            ' and nothing is written.
            Dim data = Dbc.QueryFirstOrDefault(Of Byte())(sql, New With {.nf = NumeroNFE, .tipo = tipo}, Dbt)
            If Not data Is Nothing Then
                ' Pasta is used as the full file path; File.WriteAllBytes creates the file or
                ' overwrites it.
                File.WriteAllBytes(Pasta, data)
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Loads several notes by internal code from a comma-separated text such as "'5', 7".
    ''' </summary>
    Public Function Pesquisa_Varios_Codigo(Codigos As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Dim res As New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim listaCodigos As New List(Of Long)
            If Not String.IsNullOrWhiteSpace(Codigos) Then
                ' Each piece is trimmed of spaces and single quotes and kept only if it parses as
                ' Long: "'5', 7,x" gives 5 and 7.
                For Each parte As String In Codigos.Split(","c)
                    Dim valorCodigo As Long
                    ' Because only parsed numbers reach the query, the text never becomes part of
                    ' the SQL itself.
                    If Long.TryParse(parte.Trim.Trim("'"c), valorCodigo) Then
                        listaCodigos.Add(valorCodigo)
                    End If
                Next
            End If
            ' Dapper expands the list parameter into one placeholder per value for the IN clause.
            Dim sql As String = "SELECT * FROM NotaFiscalSaida WHERE Codigo IN @codigos"
            Dim data = Dbc.Query(Of Percistencia.NotaFiscal)(sql, New With {.codigos = listaCodigos}, Dbt)
            res = data.ToList
        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Deletes every item line of a note by header code; True only when at least one line was
    ''' removed, so a note with no lines gives False.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Try
            ' Non-numeric text or a code of 0 or less is refused before any query; a value too
            ' large for CInt throws and is reported as False.
            If IsNumeric(CodigoNfe) = False OrElse CInt(CodigoNfe) <= 0 Then
                Return False
            End If
            Dim sql As String = "DELETE FROM dadosNfSaida WHERE codnota = @codnota"
            ' The original text, not the converted number, is sent as the parameter.
            Return Dbc.Execute(sql, New With {.codnota = CodigoNfe}, Dbt) > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Grava o caminho onde ficam os schema de xml para não dar erro de FileNotExist
    ''' </summary>
    ''' <param name="Local">Caminho do local dos Schemas baixados</param>
    ''' <returns>True para salvo ok e False se deu erro</returns>
    Public Function Salva_Local_Schema(Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        ' Keeps one schema path setting in configuracaotransmissao, inserting the row the first
        ' time.
        Try
            Dim sql = "SELECT COUNT(*) as qtd FROM configuracaotransmissao"
            Dim qtd = Dbc.QueryFirstOrDefault(Of Integer)(sql, Nothing, Dbt)
            If qtd > 0 Then
                ' No WHERE clause, so every row gets the path; both columns hold the same value.
                sql = "UPDATE configuracaotransmissao SET enderecoschema = @local, localarquivoschema = @local"
                Dbc.Execute(sql, New With {.local = Local}, Dbt)
            Else
                sql = "INSERT INTO configuracaotransmissao (enderecoschema, localarquivoschema) VALUES (@local, @local)"
                Dbc.Execute(sql, New With {.local = Local}, Dbt)
            End If

            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Recupera o caminho do local dos schemas na base de dados, se não configurado retorna vazio
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        ' Reads the schema path from the first row; an empty table gives "".
        Try
            Dim sql = "SELECT enderecoschema FROM configuracaotransmissao LIMIT 1"
            Dim res = Dbc.QueryFirstOrDefault(Of String)(sql, Nothing, Dbt)
            ' A NULL column also comes back as Nothing and is turned into "".
            Return If(res, "")
        Catch ex As Exception
            Erro = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of the most recently saved note for a model, series and emission mode, or
    ''' 0 when there is none.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql = "SELECT codnota FROM NotaFiscalSaida WHERE modelo = @modelo AND Serie = @serie"
            ' Only the first character of FomaEmissao is compared: '1' outside contingency, '9' in
            ' contingency for model "65" and '6' in contingency for any other model.
            If Not Contigencia Then
                sql += " AND SUBSTRING(FomaEmissao, 1, 1) = '1'"
            ElseIf modelo = "65" Then
                sql += " AND SUBSTRING(FomaEmissao, 1, 1) = '9'"
            Else
                sql += " AND SUBSTRING(FomaEmissao, 1, 1) = '6'"
            End If
            ' "Last" means the row saved most recently by internal codigo, which can differ from
            ' the highest note number.
            sql += " ORDER BY codigo DESC LIMIT 1"

            Dim codigo = Dbc.QueryFirstOrDefault(Of Integer?)(sql, New With {.modelo = modelo, .serie = Serie}, Dbt)

            ' No matching row gives Nothing, returned as 0; errors also return 0 after a message
            ' box.
            Return If(codigo, 0)
        Catch ex As Exception
            MsgBox(ex.ToString)
            Erro = ex.Message
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Private, so callers reach it only through the INotaFiscal interface; it hands off to the
    ''' inherited Commit for the shared transaction.
    ''' </summary>
    Private Sub INotaFiscal_commit() Implements INotaFiscal.commit
        Commit()
    End Sub

    ''' <summary>
    ''' Interface route to the inherited Rollback, matching INotaFiscal_commit above.
    ''' </summary>
    Private Sub INotaFiscal_rollback() Implements INotaFiscal.rollback
        Rollback()
    End Sub

    ''' <summary>
    ''' Makes sure the item table has the BaseIbsCbs column, with type "money" passed as text,
    ''' before code that uses it runs.
    ''' </summary>
    Public Sub CriarCampos(lAcesso As AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim lcampos As Dictionary(Of String, String) = New Dictionary(Of String, String)()
        lcampos.Add("BaseIbsCbs", "money")

        ' Table name and column definitions go to VerificadorCampos through the lAcesso argument,
        ' not through this class's Dapper connection.
        VerificadorCampos.VerificaOuCriaMultiplosCampos(lAcesso, "dadosNfSaida", lcampos)
    End Sub
End Class
