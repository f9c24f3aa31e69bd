' Reads and writes outgoing invoice data through one SqlClient connection and an optional shared
' transaction: headers in NotaFiscalSaida, items in dadosNfSaida, correction letters, issue
' history, the numeronota counters, stored XML files and the schema path setting. Each query is
' built as text with single quotes doubled, and any active transaction is attached to the adapter
' or command before it runs. Read methods fill a DataSet and hand the first table to CriaLista,
' CriaListaDados or CriaListaHistorico. Most of them first reload List_Vendedor, which CriaLista
' uses to resolve seller names. Grava_Nota writes a header, may draw a new number through
' GeraNumeroNota, and then replaces the items through Grava_Dados_Nota on the same transaction.
' Failures are handled in three ways depending on the method: sent to TratamentoErro with Nothing
' returned, swallowed, or rethrown.
Imports System.Data.Common
Imports System.IO
Imports System.Windows.Forms
Imports AcessoDados
Imports DecisaoControleErros
Imports Dapper

Public Class NotaFenravan
    Inherits AdoBase
    Implements INotaFiscal
    ''' <summary>
    ''' Set only through the NomeProjeto setter, which always copies UtilNFe.Gl_NomeProjeto into it,
    ''' so it mirrors that global after any assignment.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Filled in the constructor from _acesso.TipoBanco. Every statement that goes through
    ''' UtilNFe.AcertaSql passes this value along with it.
    ''' </summary>
    Dim TipoBase As AcessoDados.AcessoAdoNet.TipodoBanco
    Dim Dao_CLiente As DAOCliente = New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    ''' <summary>
    ''' Supplies PesquisaVendedor_Todos, which the search methods call to refresh List_Vendedor
    ''' before mapping rows.
    ''' </summary>
    Dim Dao_Vendedor As DAOVendedor = New DAOVendedor()
    ''' <summary>
    ''' Seller cache read by CriaLista to turn the numeric Vendedor code into NomeVendedor. It stays
    ''' empty until a search method reloads it, so mapping without a reload leaves NomeVendedor
    ''' blank.
    ''' </summary>
    Dim List_Vendedor As List(Of Vendedor) = New List(Of Vendedor)

    ''' <summary>
    ''' Hands conn and trans to AdoBase and also keeps them in SqlClient-typed fields for the
    ''' queries below. The assignment to those fields is a runtime narrowing conversion, so a
    ''' connection or transaction of another provider type raises InvalidCastException here, while
    ''' Nothing passes through.
    ''' </summary>
    Public Sub New(conn As IDbConnection, trans As IDbTransaction)
        MyBase.New(conn, trans)
        _conexao = conn
        _transacao = trans
        ' _acesso has no initializer and nothing sets it before this point, so IniciaBase runs on
        ' every construction. TipoBase is then read from the result. The caller's connection, not
        ' _acesso, is what most methods query.
        If _acesso Is Nothing OrElse _acesso.ConexaoBase Is Nothing Then
            _acesso = Variaveis.IniciaBase(Nothing)
        End If
        TipoBase = _acesso.TipoBanco
    End Sub
    ''' <summary>
    ''' Fallback data-access object. Busca_Dados_Nota, Pesquisa_ChaveAcesso and GravaHistorico
    ''' replace it (and _conexao) when they find no usable connection. GeraArquivo and
    ''' Grava_Dados_Nota read from it directly.
    ''' </summary>
    Private _acesso As AcessoDadosST
    ''' <summary>
    ''' Connection used by every query in this class; it may be swapped for a new one by the methods
    ''' that reopen access.
    ''' </summary>
    Private _conexao As SqlClient.SqlConnection
    ''' <summary>
    ''' May be Nothing. When set, each adapter and command receives it, because SqlClient refuses to
    ''' run a command on a connection with a pending local transaction unless the command carries
    ''' that transaction.
    ''' </summary>
    Private _transacao As SqlClient.SqlTransaction
    ''' <summary>
    ''' Backing field for Erro. It holds the last message stored by RegistraProtocolo_Status_Recibo,
    ''' Grava_Nota or Grava_Dados_Nota. It is never cleared, so a success leaves an earlier message
    ''' in place.
    ''' </summary>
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
    ''' The getter returns the cached copy. The setter changes the shared UtilNFe.Gl_NomeProjeto
    ''' only for non-blank text and then copies the global back, so assigning "" or spaces keeps the
    ''' previous project name rather than blanking it.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' Returns the correction letters of one invoice number, newest first by id. Data and Hora come
    ''' back as the text of the stored values, and Protocolo is always blank. Any exception is
    ''' swallowed, so the caller gets whatever letters were added before the failure, or an empty
    ''' list.
    ''' </summary>
    Public Function BuscaCarta(ByVal NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta

        Dim ListaCarta As New List(Of CartaCorrecao)
        Try

            ' Doubling quotes keeps the number inside the literal: an input of 12'3 becomes
            ' '12''3' in the WHERE clause.
            Dim strSql As String = "Select * from cartacorrecao where notafiscal='" & Replace(NumeroNota, "'", "''") & "' order by id desc"
            Using ds As New DataSet

                Using da As New SqlClient.SqlDataAdapter(strSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(ds)
                End Using
                ' Columns are read by name, so a renamed column in cartacorrecao throws inside the
                ' loop and ends the list at the letters already added.
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    Dim Carta As New CartaCorrecao

                    Carta.Chave = ds.Tables(0).Rows(i).Item("ChaveAcesso").ToString
                    Carta.Data = ds.Tables(0).Rows(i).Item("data").ToString
                    Carta.DescAutorizacao = ds.Tables(0).Rows(i).Item("DescricaoRecibo").ToString
                    Carta.Hora = ds.Tables(0).Rows(i).Item("Hora").ToString
                    Carta.notaFiscal = ds.Tables(0).Rows(i).Item("NotaFiscal").ToString
                    Carta.Ocorrencia = ds.Tables(0).Rows(i).Item("Evento").ToString
                    Carta.Protocolo = ""
                    Carta.Sequencia = ds.Tables(0).Rows(i).Item("Sequencia").ToString
                    ListaCarta.Add(Carta)

                Next

            End Using

        Catch ex As Exception

        End Try
        Return ListaCarta

    End Function
    ''' <summary>
    ''' Overwrites protocolo.txt in the application folder with a single line of the form
    ''' Protocolo=value. BuscaProtocolo reads that same line back. File errors are rethrown to the
    ''' caller unchanged.
    ''' </summary>
    Public Function GravaProtocolo(ByVal Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo

        Dim LcCaminho As String = Application.StartupPath
        ' Appends the separator only when missing, so both a startup path ending in a backslash
        ' and one without it yield the same file name.
        If Right(LcCaminho, 1) <> "\" Then LcCaminho &= "\"

        LcCaminho &= "protocolo.txt"
        Dim sString As String = ""
        Try
            Using objStreamWriter As New StreamWriter(LcCaminho, False)
                sString = "Protocolo=" & Protocolo
                objStreamWriter.WriteLine(sString)
                objStreamWriter.Close()
            End Using
        Catch e As Exception
            Throw

        End Try


    End Function

    ''' <summary>
    ''' Reads the first line of protocolo.txt and returns the number after the first "=" plus one,
    ''' so "Protocolo=41" yields "42". A missing file yields "1". An empty file, a line without "="
    ''' or a non-numeric value ends in the empty Catch and yields "".
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim LcProtocolo As String = ""
        Dim LcCaminho As String = Application.StartupPath
        If Right(LcCaminho, 1) <> "\" Then LcCaminho &= "\"

        LcCaminho &= "protocolo.txt"

        Try
            Dim linha As String = ""
            If File.Exists(LcCaminho) Then

                Using objStreamReader As New StreamReader(LcCaminho)
                    linha = objStreamReader.ReadLine
                    objStreamReader.Close()

                End Using
            End If
            ' linha stays "" when the file does not exist, which routes to "1". ReadLine returns
            ' Nothing for an empty file, and then Length throws into the Catch.
            If linha.Length > 0 Then

                ' The Integer sum is converted implicitly back to String to fit LcProtocolo.
                LcProtocolo = CInt(linha.Split("=")(1)) + 1


            Else
                LcProtocolo = "1"
            End If

        Catch ex As Exception

        End Try

        Return LcProtocolo
    End Function

    ''' <summary>
    ''' Inserts one correction-letter row. Text fields are quoted with doubled single quotes,
    ''' Sequencia goes in unquoted as a number, and the date goes in as yyyy-MM-dd. There is no Try,
    ''' so database errors reach the caller directly.
    ''' </summary>
    Public Function GravaCarta(ByVal NotaFiscal As String, ByVal Chave As String, CodRecibo As String, ByVal DescricaoRecibo As String, ByVal Sequencia As Integer, ByVal data As Date, ByVal hora As String, ByVal Motivo As String) As Boolean Implements INotaFiscal.GravaCarta

        Dim Salvou As Boolean = False

        Dim strSql As String
        strSql = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values("
        strSql = strSql & "'" & Replace(NotaFiscal, "'", "''") & "',"
        strSql = strSql & "'" & Replace(Chave, "'", "''") & "',"
        strSql = strSql & "'" & Replace(CodRecibo, "'", "''") & "',"
        strSql = strSql & "'" & Replace(DescricaoRecibo, "'", "''") & "',"
        strSql = strSql & Sequencia & ","
        ' Format with yyyy-MM-dd gives the same text whatever the current culture, which keeps the
        ' literal readable by the database.
        strSql = strSql & "'" & Format(data, "yyyy-MM-dd") & "',"
        strSql = strSql & "'" & Replace(hora, "'", "''") & "',"
        strSql = strSql & "'" & Replace(Motivo, "'", "''") & "')"

        strSql = UtilNFe.AcertaSql(strSql, TipoBase)

        Using comm As SqlClient.SqlCommand = _conexao.CreateCommand()

            comm.Transaction = _transacao
            comm.CommandText = strSql

            ' ExecuteNonQuery's row count is converted to Boolean, so one inserted row gives True
            ' and zero gives False.
            Salvou = comm.ExecuteNonQuery
        End Using
        Return Salvou


    End Function

    ''' <summary>
    ''' Returns the next letter sequence as text by counting existing letters for the number: two
    ''' stored letters give "3", none gives "1". The ORDER BY does not affect the result, and query
    ''' errors propagate because there is no Try.
    ''' </summary>
    Public Function BuscaSequencia(ByVal NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Dim LcSequencia As String = ""
        Dim strSql As String = "Select * from cartacorrecao where notafiscal='" & Replace(NotaFiscal, "'", "''") & "' order by sequencia desc"
        Using ds As New DataSet

            Using da As New SqlClient.SqlDataAdapter(strSql, _conexao)
                If _transacao IsNot Nothing Then
                    da.SelectCommand.Transaction = _transacao
                End If
                da.Fill(ds)
            End Using
            If ds.Tables(0).Rows.Count > 0 Then
                ' The count plus one is an Integer stored into a String variable by implicit
                ' conversion.
                LcSequencia = ds.Tables(0).Rows.Count + 1
            Else
                LcSequencia = "1"
            End If

        End Using
        Return LcSequencia
    End Function

    ''' <summary>
    ''' Calls IniciaBase only to check that access can be set up. The returned object is discarded,
    ''' and a failure goes to TratamentoErro instead of the caller.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try

            Dim clAces As AcessoDadosST = Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()


            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Linha.Length > 1 Then trat.LinhaErro = CInt(Val(Linha(1)))
            trat.ProcessaErro()

        End Try
    End Sub
    ''' <summary>
    ''' Updates status, protocolonfe, NumeroRecibo and ChaveAcesso of one header row by Codigo. It
    ''' returns True when at least one row changed. On any error it stores the message in Erro and
    ''' returns False instead of throwing.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(Codigo As Long, Status As String, NumeroNota As String, Protocolo As String, NumeroRecibo As String, ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Dim Ok As Boolean = False

        Dim Tran As SqlClient.SqlTransaction = Nothing
        Try
            Dim LcSql As String = "Update NotaFiscalSaida set status='" & Status.Replace("'", "''") & "',protocolonfe='" & Protocolo.Replace("'", "''") & "',NumeroRecibo='" & Replace(NumeroRecibo, "'", "''") & "',ChaveAcesso='" & Replace(ChaveDeAcesso, "'", "''") & "'"
            LcSql += " Where codigo=" & Codigo


            ' Opens the connection when needed, since this method may be the first to use it.
            If _conexao.State <> ConnectionState.Open Then _conexao.Open()

            Using commIns As SqlClient.SqlCommand = _conexao.CreateCommand

                ' SqlTransaction.Connection becomes Nothing once the transaction is committed or
                ' rolled back. This test therefore only reuses a shared transaction that is still
                ' live, and otherwise starts a local one.
                If _transacao IsNot Nothing AndAlso _transacao.Connection IsNot Nothing Then
                    commIns.Transaction = _transacao
                Else
                    Tran = _conexao.BeginTransaction()
                    commIns.Transaction = Tran

                End If


                commIns.CommandText = LcSql
                ' The row count is converted to Boolean, so an unknown Codigo gives False without
                ' raising an error.
                Ok = commIns.ExecuteNonQuery()

                ' Only the local transaction is committed here; a shared one stays open for the
                ' caller to finish through commit or rollback.
                If Tran IsNot Nothing Then Tran.Commit()
            End Using
        Catch ex As Exception
            ' Rolls back only the transaction this method began; a failure on the shared
            ' transaction is left for its owner to undo.
            If Tran IsNot Nothing Then Tran.Rollback()
            Erro = ex.Message
        End Try
        Return Ok
    End Function

    ''' <summary>
    ''' Maps every row of the first table into a Percistencia.NotaFiscal. It expects the full column
    ''' set of NotaFiscalSaida, as returned by SELECT *. A missing column or a failed conversion
    ''' ends in the Catch, which returns Nothing instead of a partial list.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Percistencia.NotaFiscal)
        Dim Lista As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try
            For Each row As DataRow In Dr.Tables(0).Rows
                Dim Nfs As Percistencia.NotaFiscal = New Percistencia.NotaFiscal
                ' Codigo is assigned from the raw value, so a NULL here fails the conversion and
                ' the whole result becomes Nothing.
                Nfs.Codigo = row.Item("Codigo")
                Nfs.Modelo = row.Item("Modelo").ToString
                ' CDec over ToString reads the value back as text in the current culture. A NULL
                ' becomes "" and CDec throws, so every column read this way must be non-null for
                ' the list to be built.
                Nfs.Acrescimo = CDec(row.Item("Acrescimo").ToString)
                Nfs.BaseCalculoIcms = CDec(row.Item("BASEICMS").ToString)
                Nfs.BaseCalculoIcmsSubst = CDec(row.Item("baseicmssubstit").ToString)
                Nfs.ChaveAcesso = row.Item("ChaveAcesso").ToString
                Nfs.BaseCOFINS = CDec(row.Item("BaseCOFINS").ToString)
                Nfs.ValorCofins = CDec(row.Item("ValorCofins").ToString)
                Nfs.BasePIS = CDec(row.Item("BasePIS").ToString)
                Nfs.ValorPIS = CDec(row.Item("ValorPIS").ToString)
                ' codcliente must hold an integer value, because CLng over its text throws for
                ' NULL or non-numeric content.
                Nfs.Cliente = CLng(row.Item("codcliente").ToString)
                Nfs.Desconto = CDec(row.Item("DESCONTO").ToString)
                Nfs.Emissao = CDate(row.Item("emissao").ToString)
                ' FormaPagamanto is assigned again further down from the formapag column, and that
                ' later value is the one kept.
                Nfs.FormaPagamanto = row.Item("formapgto").ToString
                Nfs.InformacoesComplementares = row.Item("informacoes").ToString
                Nfs.Natureza = row.Item("natureza").ToString
                ' NomeCliente is read again further down from the same column, so both assignments
                ' end with the same value.
                Nfs.NomeCliente = row.Item("NomeCliente").ToString
                Nfs.NumeroNota = row.Item("codnota").ToString
                Nfs.Status = row.Item("status").ToString
                Nfs.ValorIcms = CDec(row.Item("VALORICMS").ToString)

                Nfs.ValorIcmsSubst = CDec(row.Item("valoricmssubst").ToString)
                Nfs.ValorNota = CDec(row.Item("valortotalnota").ToString)
                Nfs.ValorProduto = CDec(row.Item("valortotalproduto").ToString)
                Nfs.Vendedor = CInt(row.Item("Vendedor").ToString)
                Nfs.FomaEmissao = row.Item("FomaEmissao").ToString
                Nfs.FinalidadeEmissao = row.Item("finalidadeEmissao").ToString
                ' ValorIPI set here from valortotalipi is replaced further down by the ValorIPI
                ' column, or by 0 when that column is not numeric.
                Nfs.ValorIPI = CDec(row.Item("valortotalipi").ToString)
                Nfs.NumeroPedido = row.Item("NumeroPedido").ToString
                Nfs.frete = CDec(row.Item("valorfrete").ToString)
                Nfs.seguro = CDec(row.Item("valorseguro").ToString)
                Nfs.outrasdespesas = CDec(row.Item("outrasdespacessorias").ToString)
                Nfs.NumeroRecibo = row.Item("NumeroRecibo").ToString & ""
                Nfs.NumeroLote = row.Item("NumeroLote").ToString
                Nfs.MotivoCancelamento = row.Item("MotivoCancelamento").ToString
                Nfs.ProtocoloCancelamento = row.Item("ProtocoloCancelamento").ToString
                Nfs.ConsumidorFinal = row.Item("ConsumidorFinal").ToString
                Nfs.DestinoOperacao = row.Item("DestinoOperacao").ToString
                Nfs.TipoAtendimento = row.Item("TipoAtendimento").ToString
                ' A NULL transmitida is read as False, so notes saved before GravaTransmitida ran
                ' show as not transmitted.
                If Not IsDBNull(row.Item("transmitida")) Then
                    Nfs.Transmitida = row.Item("transmitida")
                Else
                    Nfs.Transmitida = False
                End If
                ' Starts blank so that a seller code missing from List_Vendedor leaves an empty
                ' name instead of one carried over.
                Nfs.NomeVendedor = ""
                If IsNumeric(row.Item("ValorIPI").ToString) Then
                    Nfs.ValorIPI = CDbl(row.Item("ValorIPI").ToString)
                Else
                    Nfs.ValorIPI = 0
                End If
                ' IsNumeric is False for DBNull, so a NULL NumeroEvento becomes 0.
                If IsNumeric(row.Item("NumeroEvento")) Then
                    Nfs.NumeroEvento = row.Item("NumeroEvento")
                Else
                    Nfs.NumeroEvento = 0
                End If
                Nfs.Transportadora = row.Item("TRANSP").ToString
                Nfs.TipoTrans = row.Item("TIPOTRANS").ToString
                Nfs.PlacaTrans = row.Item("PLACATRANS").ToString
                Nfs.UFTrans = row.Item("UFTRANS").ToString
                Nfs.CNPJTrans = row.Item("CGCCPFTRAN").ToString
                Nfs.EndTrans = row.Item("ENDTRANS").ToString
                Nfs.MunicipioTrans = row.Item("MUNICTRANS").ToString
                Nfs.UFmunic = row.Item("UFMUNIC").ToString
                Nfs.InscricaoTransp = row.Item("INSCEST").ToString
                Nfs.FoneTransp = row.Item("fonetransp").ToString
                Nfs.CepTransp = row.Item("cep").ToString

                Nfs.FormaPagamanto = row.Item("formapag").ToString
                ' dias and the five Vencimento fields are kept as the text of the stored values.
                ' Grava_Nota later converts that text back with CDate.
                Nfs.dias = row.Item("dias").ToString

                Nfs.Vencimento1 = row.Item("vencimento1").ToString
                Nfs.Vencimento2 = row.Item("vencimento2").ToString
                Nfs.Vencimento3 = row.Item("vencimento3").ToString
                Nfs.Vencimento4 = row.Item("vencimento4").ToString
                Nfs.Vencimento5 = row.Item("vencimento5").ToString
                Nfs.Condicao_Pagamento = row.Item("CondPag").ToString
                Nfs.LocalEntrega = row.Item("localentrega").ToString
                Nfs.Oc = row.Item("oc").ToString
                Nfs.NomeCliente = row.Item("NomeCliente").ToString


                ' ValorDuplicata through ValorDuplicata4 fill ValorPromissoria1 to 5 in order, the
                ' same pairing Grava_Nota uses when inserting. Any non-numeric or NULL value
                ' becomes 0.
                If IsNumeric(row.Item("ValorDuplicata").ToString) Then
                    Nfs.ValorPromissoria1 = CDec(row.Item("ValorDuplicata").ToString)
                Else
                    Nfs.ValorPromissoria1 = 0
                End If

                If IsNumeric(row.Item("ValorDuplicata1").ToString) Then
                    Nfs.ValorPromissoria2 = CDec(row.Item("ValorDuplicata1").ToString)
                Else
                    Nfs.ValorPromissoria2 = 0
                End If

                If IsNumeric(row.Item("ValorDuplicata2").ToString) Then
                    Nfs.ValorPromissoria3 = CDec(row.Item("ValorDuplicata2").ToString)
                Else
                    Nfs.ValorPromissoria3 = 0
                End If

                If IsNumeric(row.Item("ValorDuplicata3").ToString) Then
                    Nfs.ValorPromissoria4 = CDec(row.Item("ValorDuplicata3").ToString)
                Else
                    Nfs.ValorPromissoria4 = 0
                End If
                If IsNumeric(row.Item("ValorDuplicata4").ToString) Then
                    Nfs.ValorPromissoria5 = CDec(row.Item("ValorDuplicata4").ToString)
                Else
                    Nfs.ValorPromissoria5 = 0
                End If
                ' A non-numeric installment count defaults to 1, not 0, so a note always reports
                ' at least one installment.
                If IsNumeric(row.Item("QuantidadePArcela").ToString) Then
                    Nfs.QuantidadeParcela = CDec(row.Item("QuantidadePArcela").ToString)
                Else
                    Nfs.QuantidadeParcela = 1
                End If
                ' LiberadaSefaz is taken directly without a DBNull check, unlike transmitida, so a
                ' NULL here can fail the conversion and turn the result into Nothing.
                Nfs.LiberadaSefaz = row.Item("LiberadaSefaz")
                Nfs.NumeroLote = row.Item("NumeroLote").ToString
                Nfs.Protocolo = row.Item("ProtocoloNfe").ToString
                Nfs.Peso = row.Item("Peso").ToString
                Nfs.Volume = row.Item("Volume").ToString
                Nfs.UFVeiculo = row.Item("UFVeiculo").ToString
                Nfs.RNTC = row.Item("RNTC").ToString
                Nfs.Especie = row.Item("Especie").ToString

                Nfs.DataSaida = row.Item("datasaida").ToString
                ' Only the time part is kept: a stored value with time 14:35:00 gives "14:35".
                ' Anything that is not a date gives "".
                If IsDate(row.Item("horasaida").ToString) Then
                    Nfs.HoraSaida = Format(CDate(row.Item("horasaida").ToString), "HH:mm")
                Else
                    Nfs.HoraSaida = ""
                End If

                ' DataContigencia and HoraContigencia stay as stored text; Grava_Nota tests
                ' DataContigencia with IsDate before writing it back.
                Nfs.DataContigencia = row.Item("datacontigencia").ToString


                Nfs.HoraContigencia = row.Item("horacontigencia").ToString

                Nfs.Justificativa = row.Item("justificativa").ToString

                Nfs.ChaveComplementar = row.Item("ChaveComplementar").ToString
                ' A NULL TipoOperacao defaults to "1 - Saida".
                If Not IsDBNull(row.Item("TipoOperacao")) Then
                    Nfs.TipoOperacao = row.Item("TipoOperacao").ToString
                Else
                    Nfs.TipoOperacao = "1 - Saida"
                End If
                ' Scans every cached seller, so when two entries share a code the later one wins.
                ' An empty cache leaves NomeVendedor blank.
                For i = 0 To List_Vendedor.Count - 1

                    If List_Vendedor(i).Codigo = Nfs.Vendedor Then
                        Nfs.NomeVendedor = List_Vendedor(i).Nome
                    End If

                Next
                ' An empty NomeVendedorImprimir falls back to the seller name just resolved,
                ' mirroring the fallback Grava_Nota applies before saving.
                If row.Item("NomeVendedorImprimir").ToString.Length > 0 Then
                    Nfs.NomeVendedorImprimir = row.Item("NomeVendedorImprimir").ToString
                Else
                    Nfs.NomeVendedorImprimir = Nfs.NomeVendedor
                End If

                If IsNumeric(row.Item("ValorTotalFCP").ToString) Then
                    Nfs.ValorTotalFCP = CDec(row.Item("ValorTotalFCP").ToString)
                Else
                    Nfs.ValorTotalFCP = 0
                End If
                If IsNumeric(row.Item("ValorTotalICMSDestino").ToString) Then
                    Nfs.ValorTotalICMSDestino = CDec(row.Item("ValorTotalICMSDestino").ToString)
                Else
                    Nfs.ValorTotalICMSDestino = 0
                End If

                If IsNumeric(row.Item("ValorTotalICMSEmitente").ToString) Then
                    Nfs.ValorTotalICMSEmitente = CDec(row.Item("ValorTotalICMSEmitente").ToString)
                Else
                    Nfs.ValorTotalICMSEmitente = 0
                End If
                ' VB's IsNumeric accepts Boolean values as well as numbers, so a bit column is
                ' copied as is, while NULL becomes False.
                If IsNumeric(row.Item("efornecedor")) Then
                    Nfs.efornecedor = row.Item("efornecedor")
                Else
                    Nfs.efornecedor = False
                End If

                If IsNumeric(row.Item("ValorTotalIPI_Devolucao").ToString) Then
                    Nfs.ValorTotalIPI_Devolucao = CDec(row.Item("ValorTotalIPI_Devolucao").ToString)
                Else
                    Nfs.ValorTotalIPI_Devolucao = 0
                End If
                If IsNumeric(row.Item("CalculaDifalPorDentro").ToString) Then
                    Nfs.CalculaDifalPorDentro = CBool(row.Item("CalculaDifalPorDentro").ToString)
                Else
                    Nfs.CalculaDifalPorDentro = False
                End If

                If IsNumeric(row.Item("ValorIcmsDesoneracao").ToString) Then
                    Nfs.ValorIcmsDesoneracao = CDec(row.Item("ValorIcmsDesoneracao").ToString)
                Else
                    Nfs.ValorIcmsDesoneracao = 0
                End If
                Nfs.Recebedor = row.Item("Recebedor").ToString
                Nfs.Recebedor_CNPJ = row.Item("Recebedor_CNPJ").ToString
                Nfs.Recebedor_IE = row.Item("Recebedor_IE").ToString
                Nfs.Recebedor_Endereco = row.Item("Recebedor_Endereco").ToString
                Nfs.Recebedor_Numero = row.Item("Recebedor_Numero").ToString
                Nfs.Recebedor_Complemento = row.Item("Recebedor_Complemento").ToString
                Nfs.Recebedor_Municipio = row.Item("Recebedor_Municipio").ToString
                Nfs.Recebedor_CodMunicipio = row.Item("Recebedor_CodMunicipio").ToString
                Nfs.Recebedor_UF = row.Item("Recebedor_UF").ToString
                Nfs.Recebedor_CEP = row.Item("Recebedor_CEP").ToString
                Nfs.Recebedor_Tel = row.Item("Recebedor_Tel").ToString
                Nfs.Recebedor_Email = row.Item("Recebedor_Email").ToString
                Nfs.Recebedor_Bairro = row.Item("Recebedor_Bairro").ToString

                Lista.Add(Nfs)
                ' Clearing the local variable does not affect the object, which the list still
                ' holds.
                Nfs = Nothing
            Next
        Catch ex As Exception
            ' Replacing the list with Nothing means callers get Nothing, never the rows mapped
            ' before the failure.
            Lista = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.crialista" & vbCr
            trat.ProcessaErro()

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Maps the item rows produced by Busca_Dados_Nota into NotaFiscalDados. Required numeric
    ''' columns go through CDec on their text, and optional ones default to 0 when non-numeric. Any
    ''' failure returns Nothing after reporting through TratamentoErro.
    ''' </summary>
    Private Function CriaListaDados(ByVal Dr As DataSet) As List(Of NotaFiscalDados)
        Dim Lista As List(Of NotaFiscalDados) = New List(Of NotaFiscalDados)
        Try
            For Each row As DataRow In Dr.Tables(0).Rows
                Dim Nfs As NotaFiscalDados = New NotaFiscalDados
                ' Codigo and codnota are taken raw, so NULL in either fails the row and the list
                ' becomes Nothing.
                Nfs.Codigo = row.Item("Codigo")
                Nfs.Codigo_Nota_Fiscal = row.Item("codnota")
                Nfs.CFOP = row.Item("CFOP").ToString
                Nfs.ClassificacaoFiscal = row.Item("ClassificacaoFiscal").ToString
                Nfs.CodProduto = CLng(row.Item("codproduto").ToString)
                Nfs.CodigoUsuario = row.Item("CodFabricante").ToString
                ' QTDUM feeds the Com property, which Grava_Dados_Nota writes back into QTDUM.
                Nfs.Com = CDec(row.Item("QTDUM").ToString)
                Nfs.CST = row.Item("cst").ToString
                Nfs.Icms = CDec(row.Item("icms").ToString)
                Nfs.Item = CShort(row.Item("Item").ToString)
                Nfs.NomeProduto = row.Item("nomeproduto").ToString
                Nfs.PercentualValorAgregado = CDec(row.Item("PercentualValorAgregado").ToString)
                Nfs.Quantidade = CDec(row.Item("quantidade").ToString)
                Nfs.ReducaoBase = CDec(row.Item("ReducaoBaseIcms").ToString)
                Nfs.Unidade = row.Item("UNIDADE").ToString
                Nfs.ImpostoGeral = CDec(row.Item("ImpostoGeral").ToString)
                Nfs.ValorUnitario = CDec(row.Item("valorunitario").ToString)
                If IsNumeric(row.Item("valortotal").ToString) Then
                    Nfs.ValorTotal = CDec(row.Item("valortotal").ToString)
                Else
                    Nfs.ValorTotal = 0
                End If

                ' A zero stored total is rebuilt from unit price times quantity, rounded to two
                ' places with VB's default banker's rounding: unit 0.125 and quantity 1 give 0.12.
                ' A nonzero total is kept, and the unit price is re-derived from it: total 10 over
                ' quantity 4 gives 2.5.
                If Nfs.ValorTotal = 0 Then

                    Nfs.ValorTotal = Math.Round(Nfs.ValorUnitario * Nfs.Quantidade, 2)
                Else

                    Nfs.ValorUnitario = Nfs.ValorTotal / Nfs.Quantidade
                End If
                Nfs.Pis = CDec(row.Item("Pis").ToString)
                ' confins is the item column name; it is written back to the same column by
                ' Grava_Dados_Nota.
                Nfs.confins = CDec(row.Item("confins").ToString)

                If IsNumeric(row.Item("AliquotaIcmsSubst").ToString) Then
                    Nfs.AliquotaICMSST = CDec(row.Item("AliquotaIcmsSubst").ToString)
                Else
                    Nfs.AliquotaICMSST = 0
                End If


                ' ModalidadeBaseIcmsSubst stays as text and is written back quoted.
                Nfs.ModalidadeBaseICMSSubst = row.Item("ModalidadeBaseIcmsSubst").ToString
                If IsNumeric(row.Item("ValorBaseCalculoIcmsSubst").ToString) Then
                    Nfs.BaseCalculoICMSST = CDec(row.Item("ValorBaseCalculoIcmsSubst").ToString)
                Else
                    Nfs.BaseCalculoICMSST = 0
                End If

                If IsNumeric(row.Item("ValorIcmsSubst").ToString) Then
                    Nfs.ValorIcmsST = CDec(row.Item("ValorIcmsSubst").ToString)
                Else
                    Nfs.ValorIcmsST = 0
                End If
                Nfs.OrdemCompra = row.Item("OrdemCompra").ToString
                Nfs.NumeroOrdemCompra = row.Item("NumeroOrdemCompra").ToString


                If IsNumeric(row.Item("Desconto").ToString) Then
                    Nfs.Desconto = CDec(row.Item("Desconto").ToString)
                Else
                    Nfs.Desconto = 0
                End If
                If IsNumeric(row.Item("Frete").ToString) Then
                    Nfs.Frete = CDec(row.Item("Frete").ToString)
                Else
                    Nfs.Frete = 0
                End If

                If IsNumeric(row.Item("despAcessorias").ToString) Then
                    Nfs.Outras = CDec(row.Item("despAcessorias").ToString)
                Else
                    Nfs.Outras = 0
                End If
                If IsNumeric(row.Item("Seguro").ToString) Then
                    Nfs.Seguro = CDec(row.Item("Seguro").ToString)

                Else
                    Nfs.Seguro = 0
                End If

                If IsNumeric(row.Item("BaseIcms").ToString) Then
                    Nfs.BaseIcms = CDec(row.Item("BaseIcms").ToString)

                Else
                    Nfs.BaseIcms = 0
                End If
                If IsNumeric(row.Item("ValorIcms").ToString) Then
                    Nfs.ValorIcms = CDec(row.Item("ValorIcms").ToString)
                Else
                    Nfs.ValorIcms = 0
                End If
                If IsNumeric(row.Item("BasePis").ToString) Then
                    Nfs.BasePis = CDec(row.Item("BasePis").ToString)
                Else
                    Nfs.BasePis = 0
                End If
                If IsNumeric(row.Item("BaseCofins").ToString) Then
                    Nfs.BaseCofins = CDec(row.Item("BaseCofins").ToString)
                Else
                    Nfs.BaseCofins = 0
                End If
                If IsNumeric(row.Item("ValorPis").ToString) Then
                    Nfs.ValorPis = CDec(row.Item("ValorPis").ToString)
                Else
                    Nfs.ValorPis = 0
                End If

                If IsNumeric(row.Item("ValorCofins").ToString) Then
                    Nfs.ValorCofins = CDec(row.Item("ValorCofins").ToString)
                Else
                    Nfs.ValorCofins = 0
                End If
                Nfs.CstPis = row.Item("CstPis").ToString
                Nfs.CstCofins = row.Item("CstCofins").ToString

                If IsNumeric(row.Item("pFCPUFDest").ToString) Then
                    Nfs.pFCPUFDest = CDec(row.Item("pFCPUFDest").ToString)
                Else
                    Nfs.pFCPUFDest = 0
                End If
                ' pICMSInter stays text and is quoted on insert, unlike the other rates, which are
                ' numeric.
                Nfs.pICMSInter = row.Item("pICMSInter").ToString
                If IsNumeric(row.Item("PerPartilhaInterestadual").ToString) Then
                    Nfs.PerPartilhaInterestadual = CDec(row.Item("PerPartilhaInterestadual").ToString)
                Else
                    Nfs.PerPartilhaInterestadual = 0
                End If

                If IsNumeric(row.Item("VIcmsFCPDestino").ToString) Then
                    Nfs.VIcmsFCPDestino = CDec(row.Item("VIcmsFCPDestino").ToString)
                Else
                    Nfs.VIcmsFCPDestino = 0
                End If

                If IsNumeric(row.Item("VIcmsDestino").ToString) Then
                    Nfs.VIcmsDestino = CDec(row.Item("VIcmsDestino").ToString)
                Else
                    Nfs.VIcmsDestino = 0
                End If

                If IsNumeric(row.Item("VIcmsRemetente").ToString) Then
                    Nfs.VIcmsRemetente = CDec(row.Item("VIcmsRemetente").ToString)
                Else
                    Nfs.VIcmsRemetente = 0
                End If

                If IsNumeric(row.Item("CodigoImposto").ToString) Then
                    Nfs.CodigoImposto = CLng(row.Item("CodigoImposto").ToString)
                Else
                    Nfs.CodigoImposto = 0
                End If
                Nfs.CEST = row.Item("CEST").ToString

                If IsNumeric(row.Item("AliquotaInternaDestino").ToString) Then
                    Nfs.AliquotaInternaDestino = CDec(row.Item("AliquotaInternaDestino").ToString)
                Else
                    Nfs.AliquotaInternaDestino = 0
                End If

                If IsNumeric(row.Item("AliquotaInternaOrigem").ToString) Then
                    Nfs.AliquotaInternaOrigem = CDec(row.Item("AliquotaInternaOrigem").ToString)
                Else
                    Nfs.AliquotaInternaOrigem = 0
                End If
                If IsNumeric(row.Item("IPI_Devolucao").ToString) Then
                    Nfs.IPI_Devolucao = CDec(row.Item("IPI_Devolucao").ToString)
                Else
                    Nfs.IPI_Devolucao = 0
                End If
                ' These four columns are converted directly from the raw value rather than its
                ' text, so only NULL needs the guard.
                If Not IsDBNull(row.Item("vBCSTRet")) Then Nfs.vBCSTRet = CDec(row.Item("vBCSTRet")) Else Nfs.vBCSTRet = 0
                If Not IsDBNull(row.Item("pST")) Then Nfs.pST = CDec(row.Item("pST")) Else Nfs.pST = 0
                If Not IsDBNull(row.Item("vICMSSubstituto")) Then Nfs.vICMSSubstituto = CDec(row.Item("vICMSSubstituto")) Else Nfs.vICMSSubstituto = 0
                If Not IsDBNull(row.Item("vICMSSTRet")) Then Nfs.vICMSSTRet = CDec(row.Item("vICMSSTRet")) Else Nfs.vICMSSTRet = 0
                ' IsNumeric on the raw value treats DBNull as non-numeric, giving 0.
                If IsNumeric(row.Item("ValorIcmsDesoneracao")) Then Nfs.ValorIcmsDesoneracao = CDec(row.Item("ValorIcmsDesoneracao")) Else Nfs.ValorIcmsDesoneracao = 0
                Nfs.MotivoDesoneracao = row.Item("MotivoDesoneracao").ToString

                Nfs.CodANP = row.Item("CodANP").ToString
                Nfs.DescricaoANP = row.Item("DescricaoANP").ToString
                Nfs.UFANP = row.Item("UFANP").ToString
                ' BaseIbsCbs is created by CriarCampos, and the query in Busca_Dados_Nota selects
                ' it, so that method fails into Nothing where the column does not exist yet.
                If IsNumeric(row.Item("BaseIbsCbs")) Then
                    Nfs.BaseIbsCbs = CDec(row.Item("BaseIbsCbs"))
                Else
                    Nfs.BaseIbsCbs = 0
                End If

                ' The ModoCalculo column is read only when the result set has it; otherwise
                ' ModoCalculoDe receives Nothing, so item rows from a query without that column
                ' still map.
                Nfs.ModoCalculo = NotaFiscalDados.ModoCalculoDe(If(row.Table.Columns.Contains("ModoCalculo"), row.Item("ModoCalculo"), Nothing))
                Lista.Add(Nfs)
                Nfs = Nothing
            Next
        Catch ex As Exception
            Lista = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            If Linha.Length > 1 Then trat.LinhaErro = CInt(Val(Linha(1)))
            trat.ProcessaErro()

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Loads the items of one header through CriaListaDados. dadosNfSaida.codnota holds the
    ''' header's Codigo, since Grava_Dados_Nota writes Nota.Codigo there, so Codigo_Nota must be
    ''' that key and not the printed invoice number. Errors yield Nothing.
    ''' </summary>
    Public Function Busca_Dados_Nota(ByVal Codigo_Nota As Long, Optional ByVal NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Dim Listagem As List(Of NotaFiscalDados) = New List(Of NotaFiscalDados)

        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sql As String
            ' Each column CriaListaDados reads must appear in this list; leaving one out makes the
            ' mapper throw and the method return Nothing.
            sql = "SELECT dadosNfSaida.vBCSTRet,dadosNfSaida.pST,dadosNfSaida.vICMSSubstituto,dadosNfSaida.vICMSSTRet,dadosNfSaida.codigo,dadosNfSaida.OrdemCompra,dadosNfSaida.IPI_Devolucao, dadosNfSaida.NumeroOrdemCompra, dadosNfSaida.codnota, dadosNfSaida.ImpostoGeral, dadosNfSaida.codproduto, dadosNfSaida.nomeproduto, dadosNfSaida.cst, dadosNfSaida.UNIDADE, dadosNfSaida.quantidade, dadosNfSaida.valorunitario, dadosNfSaida.valortotal, dadosNfSaida.icms, dadosNfSaida.Serie, dadosNfSaida.CFOP, dadosNfSaida.ClassificacaoFiscal, dadosNfSaida.Item, dadosNfSaida.PercentualValorAgregado, dadosNfSaida.QTDUM, dadosNfSaida.ReducaoBaseIcms, dadosNfSaida.Pis, dadosNfSaida.confins, dadosNfSaida.Emissao, dadosNfSaida.NUMNF, dadosNfSaida.GALPAO, dadosNfSaida.QTDE, dadosNfSaida.VALUNIT, dadosNfSaida.CONTR, dadosNfSaida.UNIMED, dadosNfSaida.QTDE01, dadosNfSaida.QTDE02, dadosNfSaida.QTDE03, dadosNfSaida.descricao, dadosNfSaida.codProd, dadosNfSaida.CodigoNota, dadosNfSaida.CstIPI, dadosNfSaida.ValorIPi, dadosNfSaida.BaseCalculoIPI, dadosNfSaida.AliquotaIPI,dadosNfSaida.BaseIbsCbs, dadosNfSaida.BaseCalculoIcmsSTRetido, dadosNfSaida.IcmsSTRetido, dadosNfSaida.ModalidadeBaseCalculo, dadosNfSaida.BaseCalculoICMSST, dadosNfSaida.CreditoIcmsAproveitado, dadosNfSaida.AliquotaIcmsSubst, dadosNfSaida.ModalidadeBaseIcmsSubst, dadosNfSaida.ValorBaseCalculoIcmsSubst, dadosNfSaida.ValorIcmsSubst, tblMercadoria.CodFabricante,"
            sql += "dadosNfSaida.Desconto,dadosNfSaida.Frete,dadosNfSaida.despAcessorias,dadosNfSaida.Seguro,dadosNfSaida.CstPis,dadosNfSaida.CstCofins,dadosNfSaida.BaseIcms,dadosNfSaida.ValorIcms,dadosNfSaida.BasePis,dadosNfSaida.BaseCofins ,dadosNfSaida.ValorPis,dadosNfSaida.ValorCofins,dadosNfSaida.pICMSInter,"
            sql += "dadosNfSaida.pFCPUFDest,dadosNfSaida.PerPartilhaInterestadual,dadosNfSaida.VIcmsFCPDestino,dadosNfSaida.VIcmsDestino,dadosNfSaida.VIcmsRemetente,dadosNfSaida.CodigoImposto,dadosNfSaida.CEST,dadosNfSaida.AliquotaInternaDestino,dadosNfSaida.AliquotaInternaOrigem,"
            sql += "dadosNfSaida.ValorIcmsDesoneracao,dadosNfSaida.MotivoDesoneracao,dadosNfSaida.CodANP,dadosNfSaida.DescricaoANP,dadosNfSaida.UFANP,dadosNfSaida.ModoCalculo"
            ' LEFT JOIN keeps items whose product is missing from tblMercadoria; CodFabricante
            ' then comes back NULL and maps to "".
            sql += " FROM dadosNfSaida LEFT JOIN tblMercadoria ON dadosNfSaida.codproduto = tblMercadoria.CodMercadoria "

            sql &= " where codnota=" & Codigo_Nota

            Using dr As New DataSet
                ' With no connection or an empty connection string, it opens a new connection
                ' through AcessoDadosST and keeps it in _conexao for later calls on this instance.
                If _conexao Is Nothing OrElse String.IsNullOrEmpty(_conexao.ConnectionString) Then
                    _acesso = AcessoDadosST.GetClasseConexao(False)
                    _acesso.AbreConexao(False, True)
                    _conexao = _acesso.ConexaoBase
                End If
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(sql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                Listagem = CriaListaDados(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            Listagem = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return Listagem
    End Function

    ''' <summary>
    ''' Saves a header and its items. Codigo 0 means insert (with an optional new number), any other
    ''' value means update by Codigo. After the header, Grava_Dados_Nota replaces the items on the
    ''' same transaction. Every exception is recorded in Erro, reported and rethrown, so True means
    ''' both steps succeeded.
    ''' </summary>
    Public Function Grava_Nota(ByVal Nota As Percistencia.NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota

        Dim _Resultado As Boolean = False
        Dim GeraNumero As Boolean = False
        Dim contigencia As Boolean = False
        ' FomaEmissao is expected as "code - description": "1 - Normal" splits into "1 ", and CSng
        ' reads 1. The conversion runs before the Try, so text without a numeric prefix throws
        ' straight to the caller without Erro being set.
        Dim EmissaoLiberada() As String = Nota.FomaEmissao.Split("-")

        Dim StrSql As String = ""
        ' Any leading value other than 1 (normal issue) selects the contingency counter
        ' NumeroNFEScan when a number has to be generated; 1 keeps the NumeroNFE counter.
        If CSng(EmissaoLiberada(0)) <> 1 Then
            contigencia = True
        End If

        Try
            ' A missing or empty print name falls back to the seller name, or to a single space
            ' when that is Nothing too, so the later instance Replace calls never see Nothing.
            If Nota.NomeVendedorImprimir Is Nothing Then
                If Not Nota.NomeVendedor Is Nothing Then Nota.NomeVendedorImprimir = Nota.NomeVendedor Else Nota.NomeVendedorImprimir = " "
            ElseIf Nota.NomeVendedorImprimir.Length = 0 Then
                If Not Nota.NomeVendedor Is Nothing Then Nota.NomeVendedorImprimir = Nota.NomeVendedor Else Nota.NomeVendedorImprimir = " "
            End If
            ' These fields are escaped further down with instance .Replace, which throws on
            ' Nothing; blanking them first lets the statement be built.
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

            ' GeraNumero remembers that this call is inserting, so the Catch can reset Codigo. A
            ' number is drawn only when the caller left NumeroNota empty, and the counter update
            ' runs on the same transaction as the insert.
            If Nota.Codigo = 0 Then
                GeraNumero = True
                If Nota.NumeroNota.Length = 0 Then
                    Nota.NumeroNota = GeraNumeroNota(contigencia)
                End If

                ' Sending the new identity through OUTPUT INTO a table variable and selecting it
                ' afterwards lets ExecuteScalar return Codigo. This form is also accepted on
                ' tables that have triggers, where SQL Server rejects a bare OUTPUT clause.
                StrSql = "DECLARE @Temp TABLE (Codigo INT);" & vbCrLf &
"insert into NotaFiscalSaida(codnota,emissao,natureza,codcliente,transportadora,TIPOTRANS,PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valortotalproduto,valortotalnota,Vendedor,fonetransp,cep,formapag,dias,"

                ' Vencimento columns are listed only when the property is not Nothing. The value
                ' part adds the matching dates under the same tests in the same order, and the two
                ' must stay in lockstep or values shift into the wrong columns.
                StrSql &= IIf(Nota.Vencimento1 IsNot Nothing, " Vencimento1,", "")
                StrSql &= IIf(Nota.Vencimento2 IsNot Nothing, "Vencimento2,", "")
                StrSql &= IIf(Nota.Vencimento3 IsNot Nothing, "Vencimento3,", "")
                StrSql &= IIf(Nota.Vencimento4 IsNot Nothing, "Vencimento4,", "")
                StrSql &= IIf(Nota.Vencimento5 IsNot Nothing, "Vencimento5,", "")


                ' Money values are written unquoted after ToString, with commas turned into points
                ' and "R" and "$" removed: a pt-BR value of 1234,56 becomes 1234.56. Carrier name,
                ' address and city are cut to 60 characters before escaping.
                StrSql &=
   "CondPag, status, DESCONTO, BASEICMS, VALORICMS,localentrega,oc,enderecoentrega,Acrescimo,baseicmssubstit,ChaveAcesso,informacoes,valoricmssubst,Maquina,NomeCliente,ValorDuplicata,ValorDuplicata1,ValorDuplicata2,ValorDuplicata3,ValorDuplicata4,VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao,finalidadeEmissao,BasePIS,ValorPIS,BaseCOFINS,ValorCofins,valortotalipi,NumeroPedido,valorfrete,valorseguro,outrasdespacessorias,NumeroRecibo,numerolote,ProtocoloNfe,TipoNota,peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,DataSaida,HoraSaida,DataContigencia,horaContigencia,justificativa,TipoOperacao,ChaveComplementar,ConsumidorFinal,DestinoOperacao,TipoAtendimento,NomeVendedorImprimir,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente,efornecedor,modelo,ValorTotalIPI_Devolucao,CalculaDifalPorDentro,ValorIcmsDesoneracao,Recebedor,Recebedor_CNPJ,Recebedor_IE,Recebedor_Endereco,Recebedor_Numero,Recebedor_Complemento,Recebedor_Municipio,Recebedor_CodMunicipio,Recebedor_UF,Recebedor_CEP,Recebedor_Tel,Recebedor_Email,Recebedor_Bairro )" & vbCrLf &
   "OUTPUT INSERTED.Codigo INTO @Temp " & vbCrLf &
    " values ('" & Replace(Nota.NumeroNota, "'", "''") & "','" & Format(Nota.Emissao, "yyyy-MM-dd") & "','" & Replace(Nota.Natureza, "'", "''") & "'," & Nota.Cliente & ",'" &
        Replace(Microsoft.VisualBasic.Left(Nota.Transportadora.ToString, 60), "'", "''") & "','" &
        Replace(Nota.TipoTrans.ToString, "'", "''") & "','" &
        Replace(Nota.PlacaTrans.ToString, "'", "''") & "','" &
        Replace(Nota.UFTrans.ToString, "'", "''") & "','" &
        Replace(Nota.CNPJTrans, "'", "''") & "','" &
        Replace(Microsoft.VisualBasic.Left(Nota.EndTrans.ToString, 60), "'", "''") & "','" &
        Replace(Microsoft.VisualBasic.Left(Nota.MunicipioTrans.ToString, 60), "'", "''") & "','" &
        Replace(Nota.UFmunic.ToString, "'", "''") & "','" &
        Replace(Nota.InscricaoTransp.ToString, "'", "''") & "'," &
        Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.Vendedor & ",'" &
        Replace(Nota.FoneTransp.ToString, "'", "''") & "','" &
        Replace(Nota.CepTransp.ToString, "'", "''") & "','" &
        Replace(Nota.FormaPagamanto.ToString, "'", "''") & "','" &
        Replace(Nota.dias.ToString, "'", "''") & "',"

                ' CDate parses the stored text in the current culture and yyyy-MM-dd fixes the
                ' output; text that is not a date throws, and the Catch turns that into a rethrown
                ' error.
                If Not Nota.Vencimento1 Is Nothing Then
                    StrSql &= "'" & Format(CDate(Nota.Vencimento1), "yyyy-MM-dd") & "',"
                End If
                If Not Nota.Vencimento2 Is Nothing Then
                    StrSql &= "'" & Format(CDate(Nota.Vencimento2), "yyyy-MM-dd") & "',"
                End If
                If Not Nota.Vencimento3 Is Nothing Then
                    StrSql &= "'" & Format(CDate(Nota.Vencimento3), "yyyy-MM-dd") & "',"
                End If
                If Not Nota.Vencimento4 Is Nothing Then
                    StrSql &= "'" & Format(CDate(Nota.Vencimento4), "yyyy-MM-dd") & "',"
                End If
                If Not Nota.Vencimento5 Is Nothing Then
                    StrSql &= "'" & Format(CDate(Nota.Vencimento5), "yyyy-MM-dd") & "',"
                End If

                ' ValorPromissoria1 to 5 fill ValorDuplicata through ValorDuplicata4 in that
                ' order, matching how CriaLista reads them back. Variaveis.GlMaquina records the
                ' machine that inserted the row.
                StrSql = StrSql & "'" &
                Replace(Nota.CodicaoPagamento.ToString, "'", "''") & "','" &
        Replace(Nota.Status.ToString, "'", "''") & "'," &
        Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" &
        Replace(Nota.LocalEntrega.ToString, "'", "''") & "','" &
        Replace(Nota.Oc.ToString, "'", "''") & "','" &
        Replace(Nota.EnderecoEntrega.ToString, "'", "''") & "'," &
        Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" &
        Replace(Nota.ChaveAcesso, "'", "''") & "','" &
        Nota.InformacoesComplementares.Replace("'", "''") & "'," &
        Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" &
        Replace(Variaveis.GlMaquina, "'", "''") & "','" & Nota.NomeCliente.Replace("'", "''") & "'," &
        Nota.ValorPromissoria1.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.ValorPromissoria2.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.ValorPromissoria3.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.ValorPromissoria4.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.ValorPromissoria5.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.VlIcmsdoDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.VlSemDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
        Nota.QuantidadeParcela.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" &
        Replace(Nota.FomaEmissao, "'", "''") & "','" &
        Replace(Nota.FinalidadeEmissao, "'", "''") & "',"

                ' The series comes from Variaveis.ConfigSoma.SerieNfe, not from the note, and
                ' TipoNota is always 'Nfe', the value that the SoNF, Pesquisa_NumeroNF and
                ' NumeroNF_Ja_Utilizado filters match. LiberadaSefaz is concatenated as VB Boolean
                ' text.
                StrSql = StrSql &
            Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
            Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
            Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
            Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
            Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" &
            Replace(Nota.NumeroPedido.ToString, "'", "''") & "'," &
            Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
            Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," &
            Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" &
            Replace(Nota.NumeroRecibo, "'", "''") & "','" &
            Replace(Nota.NumeroLote, "'", "''") & "','" &
            Replace(Nota.Protocolo, "'", "''") & "','" & "Nfe','" &
            Replace(Nota.Peso, "'", "''") & "','" &
            Replace(Nota.Volume, "'", "''") & "'," &
            Variaveis.ConfigSoma.SerieNfe & "," & Nota.LiberadaSefaz & ",'" & Replace(Nota.DataHoraRecibo, "'", "''") & "','" & Replace(Nota.UFVeiculo, "'", "''") & "','" & Replace(Nota.RNTC, "'", "''") & "','" & Replace(Nota.Especie, "'", "''") & "',"
                ' DataSaida, HoraSaida and DataContigencia are written as NULL when they do not
                ' parse as dates, instead of failing the insert.
                If IsDate(Nota.DataSaida) Then
                    StrSql = StrSql & "'" & Format(CDate(Nota.DataSaida), "yyyy-MM-dd") & "',"
                Else
                    StrSql = StrSql & "null" & ","
                End If

                If IsDate(Nota.HoraSaida) Then
                    StrSql = StrSql & "'" & Format(CDate(Nota.HoraSaida), "HH:mm") & "',"
                Else
                    StrSql = StrSql & "null" & ","
                End If

                If IsDate(Nota.DataContigencia) Then
                    StrSql = StrSql & "'" & Format(CDate(Nota.DataContigencia), "yyyy-MM-dd") & "',"
                Else
                    StrSql = StrSql & "null" & ","
                End If

                ' HoraContigencia is stored as given, while HoraSaida is normalised to HH:mm.
                StrSql = StrSql & "'" & Replace(Nota.HoraContigencia, "'", "''") & "',"

                StrSql = StrSql & "'" & Replace(Nota.Justificativa, "'", "''") & "',"
                StrSql = StrSql & "'" & Replace(Nota.TipoOperacao, "'", "''") & "',"
                StrSql = StrSql & "'" & Replace(Nota.ChaveComplementar, "'", "''") & "',"
                StrSql = StrSql & "'" & Nota.ConsumidorFinal.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.DestinoOperacao.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.TipoAtendimento.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.NomeVendedorImprimir.Replace("'", "''") & "',"
                ' These totals only have commas swapped for points; unlike the money fields above,
                ' "R" and "$" are not stripped.
                StrSql = StrSql & Nota.ValorTotalFCP.ToString.Replace(",", ".") & ","
                StrSql = StrSql & Nota.ValorTotalICMSDestino.ToString.Replace(",", ".") & ","
                StrSql = StrSql & Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".") & ","
                ' efornecedor and CalculaDifalPorDentro are concatenated as VB Boolean text and
                ' left unquoted, like LiberadaSefaz, before UtilNFe.AcertaSql processes the
                ' statement.
                StrSql = StrSql & Nota.efornecedor & ","
                StrSql = StrSql & "'" & Replace(Nota.Modelo, "'", "''") & "',"
                StrSql = StrSql & Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".") & ","
                StrSql = StrSql & Nota.CalculaDifalPorDentro & ","
                StrSql = StrSql & Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                StrSql = StrSql & "'" & Nota.Recebedor.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_CNPJ.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_IE.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_Endereco.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_Numero.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_Complemento.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_Municipio.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_CodMunicipio.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_UF.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_CEP.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_Tel.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Nota.Recebedor_Email.Replace("'", "''") & "',"
                ' The closing SELECT returns the single Codigo captured by OUTPUT, which becomes
                ' the scalar read below.
                StrSql = StrSql & "'" & Nota.Recebedor_Bairro.Replace("'", "''") & "');" & vbCrLf &
                    "                SELECT Codigo FROM @Temp"
            Else


                ' Rewrites the existing row selected by Nota.Codigo. Maquina, ValorDuplicata to
                ' ValorDuplicata4, VlIcmsdoDesconto, VlSemDesconto, QuantidadeParcela and
                ' DataHoraRecibo are not in this update and keep the values written at insert.
                StrSql = "Update NotaFiscalSaida set codnota='" & Replace(Nota.NumeroNota, "'", "''") & "'" &
                ",NomeVendedorImprimir='" & Nota.NomeVendedorImprimir.Replace("'", "''") & "'" &
                ",emissao='" & Format(Nota.Emissao, "yyyy-MM-dd") & "'" &
                ",natureza='" & Replace(Nota.Natureza, "'", "''") & "'" &
                ",codcliente=" & Nota.Cliente &
                ",TipoOperacao='" & Replace(Nota.TipoOperacao, "'", "''") & "'" &
                ",ChaveComplementar='" & Replace(Nota.ChaveComplementar, "'", "''") & "'" &
                ",transportadora='" & Replace(Microsoft.VisualBasic.Left(Nota.Transportadora.ToString, 60), "'", "''") & "'" &
                ",TIPOTRANS='" & Replace(Nota.TipoTrans.ToString, "'", "''") & "'" &
                ",PLACATRANS='" & Replace(Nota.PlacaTrans.ToString, "'", "''") & "'" &
                ",UFTRANS='" & Replace(Nota.UFTrans.ToString, "'", "''") & "'" &
                ",CGCCPFTRAN='" & Replace(Nota.CNPJTrans, "'", "''") & "'" &
                ",ENDTRANS='" & Replace(Microsoft.VisualBasic.Left(Nota.EndTrans.ToString, 60), "'", "''") & "'" &
                ",MUNICTRANS='" & Replace(Microsoft.VisualBasic.Left(Nota.MunicipioTrans.ToString, 60), "'", "''") & "'" &
                ",UFMUNIC='" & Replace(Nota.UFmunic.ToString, "'", "''") & "'" &
                ",INSCEST='" & Replace(Nota.InscricaoTransp.ToString, "'", "''") & "'" &
                ",valortotalproduto=" & Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",valortotalnota=" & Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",Vendedor=" & Nota.Vendedor &
                ",fonetransp='" & Replace(Nota.FoneTransp.ToString, "'", "''") & "'" &
                ",cep='" & Replace(Nota.CepTransp.ToString, "'", "''") & "'" &
                ",formapag='" & Replace(Nota.FormaPagamanto.ToString, "'", "''") & "'" &
                ",dias='" & Replace(Nota.dias.ToString, "'", "''") & "'" &
                ",CalculaDifalPorDentro=" & Nota.CalculaDifalPorDentro & ","

                ' A Vencimento left as Nothing is omitted from the SET list, so the stored date
                ' stays unchanged instead of being cleared.
                If Not Nota.Vencimento1 Is Nothing Then
                    StrSql = StrSql & "Vencimento1='" & Format(CDate(Nota.Vencimento1), "yyyy-MM-dd") & "',"
                End If
                If Not Nota.Vencimento2 Is Nothing Then
                    StrSql = StrSql & "vencimento2='" & Format(CDate(Nota.Vencimento2), "yyyy-MM-dd") & "',"
                End If
                If Not Nota.Vencimento3 Is Nothing Then
                    StrSql = StrSql & "vencimento3='" & Format(CDate(Nota.Vencimento3), "yyyy-MM-dd") & "',"
                End If
                If Not Nota.Vencimento4 Is Nothing Then
                    StrSql = StrSql & "vencimento4='" & Format(CDate(Nota.Vencimento4), "yyyy-MM-dd") & "',"
                End If
                If Not Nota.Vencimento5 Is Nothing Then
                    StrSql = StrSql & "vencimento5='" & Format(CDate(Nota.Vencimento5), "yyyy-MM-dd") & "',"
                End If


                StrSql = StrSql & "CondPag='" & Replace(Nota.CodicaoPagamento.ToString, "'", "''") & "'" &
                ",status='" & Replace(Nota.Status.ToString, "'", "''") & "'" &
                ",DESCONTO=" & Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",BASEICMS=" & Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",VALORICMS=" & Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",localentrega='" & Replace(Nota.LocalEntrega.ToString, "'", "''") & "'" &
                ",oc='" & Replace(Nota.Oc.ToString, "'", "''") & "'" &
                ",enderecoentrega='" & Replace(Nota.EnderecoEntrega.ToString, "'", "''") & "'" &
                ",Acrescimo=" & Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",baseicmssubstit=" & Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",ChaveAcesso='" & Replace(Nota.ChaveAcesso, "'", "''") & "'" &
                ",informacoes='" & Nota.InformacoesComplementares.Replace("'", "''") & "'" &
                ",NomeCliente='" & Nota.NomeCliente.Replace("'", "''") & "'" &
                ",NumeroRecibo='" & Nota.NumeroRecibo.Replace("'", "''") & "'" &
                ",numerolote='" & Nota.NumeroLote.Replace("'", "''") & "'" &
                ",FomaEmissao='" & Replace(Nota.FomaEmissao, "'", "''") & "'" &
                ",finalidadeEmissao='" & Replace(Nota.FinalidadeEmissao, "'", "''") & "'" &
                ",valoricmssubst=" & Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",BasePIS=" & Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",ValorPIS=" & Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",BaseCOFINS=" & Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",valortotalipi=" & Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",NumeroPedido='" & Replace(Nota.NumeroPedido.ToString, "'", "''") & "'" &
                ",valorfrete=" & Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",valorseguro=" & Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",outrasdespacessorias=" & Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",ValorCofins=" & Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                ",Peso='" & Replace(Nota.Peso, "'", "''") & "'" &
                ",Volume='" & Replace(Nota.Volume, "'", "''") & "'" &
                ",ProtocoloNfe='" & Replace(Nota.Protocolo, "'", "''") & "'" &
                ",TipoNota='" & "Nfe'" &
                ",UFVeiculo='" & Replace(Nota.UFVeiculo, "'", "''") & "'" &
                ",rntc='" & Replace(Nota.RNTC, "'", "''") & " '" & ","

                ' DataContigencia is set to NULL when it is not a date, so clearing it on the note
                ' clears the column.
                If IsDate(Nota.DataContigencia) Then
                    StrSql = StrSql & "datacontigencia='" & Format(CDate(Nota.DataContigencia), "yyyy-MM-dd") & "',"
                Else
                    StrSql = StrSql & "datacontigencia=null" & ","
                End If

                StrSql = StrSql & "ConsumidorFinal='" & Nota.ConsumidorFinal.Replace("'", "''") & "',"
                StrSql = StrSql & "DestinoOperacao='" & Nota.DestinoOperacao.Replace("'", "''") & "',"
                StrSql = StrSql & "TipoAtendimento='" & Nota.TipoAtendimento.Replace("'", "''") & "',"
                StrSql = StrSql & "horacontigencia='" & Replace(Nota.HoraContigencia, "'", "''") & "',"
                StrSql = StrSql & "justificativa='" & Replace(Nota.Justificativa, "'", "''") & "',"
                StrSql = StrSql & "Especie='" & Replace(Nota.Especie, "'", "''") & " ',LiberadaSefaz=" & Nota.LiberadaSefaz & ","

                ' DataSaida and HoraSaida follow the insert rules: NULL when unparsable,
                ' yyyy-MM-dd and HH:mm otherwise.
                If IsDate(Nota.DataSaida) Then
                    StrSql = StrSql & "DataSaida='" & Format(CDate(Nota.DataSaida), "yyyy-MM-dd") & "',"
                Else
                    StrSql = StrSql & "DataSaida=null" & ","
                End If

                If IsDate(Nota.HoraSaida) Then
                    StrSql = StrSql & "HoraSaida='" & Format(CDate(Nota.HoraSaida), "HH:mm") & "',"
                Else
                    StrSql = StrSql & "HoraSaida=null" & ","
                End If

                StrSql = StrSql & "ValorTotalIPI_Devolucao=" & Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".") & ","
                StrSql = StrSql & "ValorTotalFCP=" & Nota.ValorTotalFCP.ToString.Replace(",", ".") & ","
                StrSql = StrSql & "ValorTotalICMSDestino=" & Nota.ValorTotalICMSDestino.ToString.Replace(",", ".") & ","
                StrSql = StrSql & "ValorTotalICMSEmitente=" & Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".") & ","
                StrSql = StrSql & "efornecedor=" & Nota.efornecedor & ","
                StrSql = StrSql & "modelo='" & Replace(Nota.Modelo, "'", "''") & "',"

                StrSql = StrSql & "Recebedor='" & Nota.Recebedor.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_CNPJ='" & Nota.Recebedor_CNPJ.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_IE='" & Nota.Recebedor_IE.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_Endereco='" & Nota.Recebedor_Endereco.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_Numero='" & Nota.Recebedor_Numero.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_Complemento='" & Nota.Recebedor_Complemento.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_Municipio='" & Nota.Recebedor_Municipio.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_CodMunicipio='" & Nota.Recebedor_CodMunicipio.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_UF='" & Nota.Recebedor_UF.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_CEP='" & Nota.Recebedor_CEP.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_Tel='" & Nota.Recebedor_Tel.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_Bairro='" & Nota.Recebedor_Bairro.Replace("'", "''") & "',"
                StrSql = StrSql & "Recebedor_Email='" & Nota.Recebedor_Email.Replace("'", "''") & "',"
                StrSql = StrSql & "ValorIcmsDesoneracao=" & Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                ' serie is taken again from the current configuration, so an update moves the row
                ' to the configured series, and the WHERE on codigo limits the change to this
                ' note.
                StrSql = StrSql & "serie=" & Variaveis.ConfigSoma.SerieNfe & " Where codigo=" & Nota.Codigo

            End If

            ' Both the insert and the update pass through UtilNFe.AcertaSql with TipoBase before
            ' execution.
            StrSql = UtilNFe.AcertaSql(StrSql, TipoBase)
            Using comm As SqlClient.SqlCommand = _conexao.CreateCommand()
                comm.Transaction = _transacao
                ' 120 seconds allows for the long statement and any triggers; other commands here
                ' keep the provider default.
                comm.CommandTimeout = 120
                comm.CommandText = StrSql

                ' A missing or non-numeric scalar leaves _Resultado False. The items are then
                ' skipped and the method returns False without raising an error, which is the only
                ' path to a False result.
                If Nota.Codigo = 0 Then

                    Dim retorno As Object = comm.ExecuteScalar()

                    If retorno IsNot Nothing AndAlso IsNumeric(retorno) Then
                        ' Writing the key back into Nota lets Grava_Dados_Nota tag the items and
                        ' lets the caller reuse the object for an update.
                        Nota.Codigo = CInt(retorno)
                        _Resultado = True
                    End If

                Else

                    ' Zero updated rows means the Codigo does not exist. Raising an error makes
                    ' the Catch report it instead of silently inserting nothing.
                    Dim rowsUpdated = comm.ExecuteNonQuery()


                    Dim codigoAfetado = CInt(Nota.Codigo)

                    If rowsUpdated = 0 Then
                        Throw New Exception("Nenhum registro atualizado.")

                    End If
                    _Resultado = True
                End If


                ' Items are saved only after the header succeeded. Their failure is turned into an
                ' exception carrying the Erro text set by Grava_Dados_Nota.
                If _Resultado AndAlso Not Grava_Dados_Nota(DadosNota, Nota) Then
                    _Resultado = False
                    Throw New Exception(Erro)
                End If
            End Using
        Catch ex As Exception

            ' Only inserts reset Codigo to 0, so a retry with the same object takes the insert
            ' path again. NumeroNota keeps any number already drawn, so the retry reuses it.
            If GeraNumero Then Nota.Codigo = 0
            Erro = ex.Message
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Grava_Nota" & vbCr
            trat.ProcessaErro()
            ' Throw without an argument keeps the original stack trace, so callers always see the
            ' exception after it has been logged.
            Throw


        End Try
        Return _Resultado

    End Function

    ''' <summary>
    ''' Reads the first numeronota row, takes NumeroNFE or, in contingency, NumeroNFEScan, adds one,
    ''' stores it back and returns it: "1500" gives 1501. An empty value or a missing row gives 1.
    ''' Any error returns 0, which Grava_Nota then uses as the number.
    ''' </summary>
    Private Function GeraNumeroNota(ByVal contigencia As Boolean) As String
        Dim NumeroGerado As Long
        Dim LcNumeroNota As String = ""
        Dim Erro As String
        Try
            Dim StrSql As String = "Select * from numeronota"

            Using ds As New DataSet
                Dim sqlupd As String
                Using da As New SqlClient.SqlDataAdapter(StrSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(ds)
                End Using


                If ds.Tables(0).Rows.Count > 0 Then
                    Dim numero As String = ""
                    If contigencia = False Then
                        numero = ds.Tables(0).Rows(0).Item("NumeroNFE").ToString
                    Else
                        numero = ds.Tables(0).Rows(0).Item("NumeroNFEScan").ToString
                    End If
                    ' An empty counter is treated as zero; the Integer 0 is converted to the
                    ' string "0".
                    If numero.Length = 0 Then numero = 0
                    LcNumeroNota = numero
                    If LcNumeroNota.Length > 0 Then
                        ' CInt throws above the Integer range, and the Catch then returns 0.
                        NumeroGerado = CInt(LcNumeroNota) + 1
                    Else
                        NumeroGerado = 1
                    End If
                Else
                    NumeroGerado = 1

                End If
                sqlupd = ""

                ' The UPDATE branches below run without a row count check, so the insert is needed
                ' to create the first counter row.
                If ds.Tables(0).Rows.Count = 0 Then
                    ' With no row yet, the row is inserted as Salva_Numero_Atual_Nfe does.
                    If contigencia = False Then
                        sqlupd = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('" & NumeroGerado & "','0','0','0')"
                    Else
                        sqlupd = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0','" & NumeroGerado & "')"
                    End If
                ElseIf contigencia = False Then
                    ' The UPDATE has no WHERE clause, so every row of numeronota receives the
                    ' value.
                    sqlupd = "Update numeronota set NumeroNFE='" & NumeroGerado & "'"
                Else
                    sqlupd = "Update numeronota set NumeroNFEScan='" & NumeroGerado & "'"
                End If
                ' Runs on the shared transaction, so rolling back the note also reverts the
                ' counter advance.
                Using comm As SqlClient.SqlCommand = _conexao.CreateCommand()
                    comm.Transaction = _transacao
                    comm.CommandText = sqlupd
                    Dim retorno As String = comm.ExecuteNonQuery
                End Using


            End Using
        Catch ex As Exception
            Erro = ex.Message
            NumeroGerado = 0

        End Try
        Return NumeroGerado


    End Function

    ''' <summary>
    ''' Replaces all items of a saved header: deletes the rows tagged with Nota.Codigo, then inserts
    ''' one row per list entry. Each insert must report a changed row, or the method fails. On error
    ''' it stores Erro, reports, and returns False without throwing.
    ''' </summary>
    Private Function Grava_Dados_Nota(ByVal DadosNota As List(Of NotaFiscalDados), ByVal Nota As Percistencia.NotaFiscal) As Boolean
        Dim salvo As Boolean = False

        Try
            Dim StrSql As String = ""
            Using comm As SqlClient.SqlCommand = _conexao.CreateCommand()
                comm.Transaction = _transacao
                ' Codigo is already set by Grava_Nota on both paths, so the delete always runs;
                ' after an insert it simply finds nothing.
                If Nota.Codigo > 0 Then
                    StrSql = "Delete from dadosNfSaida where codnota=" & Nota.Codigo
                    comm.CommandText = StrSql
                    ' With an empty DadosNota the result is this delete's outcome, so a note that
                    ' had no items returns False and Grava_Nota treats the save as failed.
                    salvo = comm.ExecuteNonQuery
                End If


                For i As Integer = 0 To DadosNota.Count - 1
                    ' Keeps only the code before the first hyphen, upper-cased, with "ICMS" and
                    ' spaces removed: "ICMS 00 - Tributada" becomes "00".
                    Dim Cst As String = DadosNota(i).CST.Split("-")(0).ToUpper.Replace("ICMS", "").Replace(" ", "")
                    ' Nothing values are blanked because the statement below escapes them with
                    ' Replace and instance calls.
                    If DadosNota(i).OrdemCompra Is Nothing Then DadosNota(i).OrdemCompra = ""
                    If DadosNota(i).NumeroOrdemCompra Is Nothing Then DadosNota(i).NumeroOrdemCompra = ""
                    If DadosNota(i).ModalidadeBaseICMSSubst Is Nothing Then DadosNota(i).ModalidadeBaseICMSSubst = ""
                    If DadosNota(i).pICMSInter Is Nothing Then DadosNota(i).pICMSInter = ""
                    If DadosNota(i).CEST Is Nothing Then DadosNota(i).CEST = ""
                    If Not IsNumeric(DadosNota(i).BaseIbsCbs) Then DadosNota(i).BaseIbsCbs = 0
                    ' Item and codnota are written as quoted text, and codnota receives
                    ' Nota.Codigo, which is what Busca_Dados_Nota and ExcluiItensNfe filter on.
                    ' ModoCalculo is stored as its integer value.
                    StrSql = "Insert into dadosNfSaida(ITEM,quantidade,valorunitario,UNIDADE,QTDUM,nomeproduto,codproduto,emissao,cst,icms,CFOP,ClassificacaoFiscal,PercentualValorAgregado,ReducaoBaseIcms,codnota,Pis,confins,AliquotaIcmsSubst,ModalidadeBaseIcmsSubst,ValorBaseCalculoIcmsSubst,ValorIcmsSubst,ImpostoGeral,OrdemCompra,NumeroOrdemCompra,desconto,frete,despAcessorias,basePis,ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis,cstcofins,seguro,pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente,CodigoImposto,CEST,AliquotaInternaDestino,AliquotaInternaOrigem,IPI_Devolucao," & vbCrLf &
                        "                           vBCSTRet,pST,vICMSSubstituto,vICMSSTRet,ValorIcmsDesoneracao,MotivoDesoneracao,CodANP,DescricaoANP,UFANP,BaseIbsCbs,ModoCalculo)" &
                        "Values('" & DadosNota(i).Item.ToString & "'," & DadosNota(i).Quantidade.ToString.Replace(",", ".") & "," &
                    DadosNota(i).ValorUnitario.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" &
                    Replace(DadosNota(i).Unidade.ToString, "'", "''") & "'," & DadosNota(i).Com.ToString.Replace(",", ".") & ",'" &
                    DadosNota(i).NomeProduto.Replace("'", "''") & "'," &
                    CStr(DadosNota(i).CodProduto) & ",'" & Format(Nota.Emissao, "yyyy-MM-dd") & "','" & Replace(Cst, "'", "''") & "'," &
                    DadosNota(i).Icms.ToString.Replace(",", ".") & ",'" &
                    Replace(DadosNota(i).CFOP, "'", "''") & "','" &
                    Replace(DadosNota(i).ClassificacaoFiscal, "'", "''") & "'," &
                    DadosNota(i).PercentualValorAgregado.ToString.Replace(",", ".") & "," &
                    DadosNota(i).ReducaoBase.ToString.Replace(",", ".") & ",'" & Nota.Codigo & "'," &
                    DadosNota(i).Pis.ToString.Replace(",", ".") & "," &
                    DadosNota(i).confins.ToString.Replace(",", ".") & "," &
                    DadosNota(i).AliquotaICMSST.ToString.Replace(",", ".") & ",'" &
                    Replace(DadosNota(i).ModalidadeBaseICMSSubst, "'", "''") & "'," &
                    DadosNota(i).BaseCalculoICMSST.ToString.Replace(",", ".") & "," &
                    DadosNota(i).ValorIcmsST.ToString.Replace(",", ".") & "," &
                    DadosNota(i).ImpostoGeral.ToString.Replace(",", ".") & ",'" &
                    DadosNota(i).OrdemCompra.ToString.Replace(",", ".").Replace("'", "''") & "','" &
                    DadosNota(i).NumeroOrdemCompra.ToString.Replace(",", ".").Replace("'", "''") & "'," &
                    DadosNota(i).Desconto.ToString.Replace(",", ".") & "," &
                    DadosNota(i).Frete.ToString.Replace(",", ".") & "," &
                    DadosNota(i).Outras.ToString.Replace(",", ".") & "," &
                    DadosNota(i).BasePis.ToString.Replace(",", ".") & "," &
                    DadosNota(i).ValorPis.ToString.Replace(",", ".") & "," &
                    DadosNota(i).BaseCofins.ToString.Replace(",", ".") & "," &
                    DadosNota(i).ValorCofins.ToString.Replace(",", ".") & "," &
                    DadosNota(i).BaseIcms.ToString.Replace(",", ".") & "," &
                    DadosNota(i).ValorIcms.ToString.Replace(",", ".") & ",'" &
                    Replace(DadosNota(i).CstPis, "'", "''") & "','" &
                    Replace(DadosNota(i).CstCofins, "'", "''") & "'," &
                    DadosNota(i).Seguro.ToString.Replace(",", ".") & "," &
                    DadosNota(i).pFCPUFDest.ToString.Replace(",", ".") & ",'" &
                    Replace(DadosNota(i).pICMSInter.ToString, "'", "''") & "'," &
                    DadosNota(i).PerPartilhaInterestadual.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).VIcmsFCPDestino.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).VIcmsDestino.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).VIcmsRemetente.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).CodigoImposto.ToString.Replace(",", ".") & ",'" &
                                        Replace(DadosNota(i).CEST, "'", "''") & "'," &
                                        DadosNota(i).AliquotaInternaDestino.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).AliquotaInternaOrigem.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).IPI_Devolucao.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).vBCSTRet.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).pST.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).vICMSSubstituto.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).vICMSSTRet.ToString.Replace(",", ".") & "," &
                                        DadosNota(i).ValorIcmsDesoneracao.ToString.Replace(",", ".") & ",'" &
                                        Replace(DadosNota(i).MotivoDesoneracao, "'", "''") & "','" &
                                        Replace(DadosNota(i).CodANP, "'", "''") & "','" &
                                        Replace(DadosNota(i).DescricaoANP, "'", "''") & "','" &
                                        Replace(DadosNota(i).UFANP, "'", "''") & "'," &
                                        DadosNota(i).BaseIbsCbs.ToString.Replace(",", ".") & "," &
                                        CInt(DadosNota(i).ModoCalculo).ToString & ")"
                    comm.CommandText = StrSql
                    salvo = comm.ExecuteNonQuery
                    ' ExecuteNonQuery's count is read as Boolean; a zero count raises an error
                    ' with the message held by _acesso.
                    If Not salvo Then Throw New Exception(_acesso.ErroOcorrido)

                Next


            End Using
        Catch ex As Exception
            Erro = ex.Message
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Grava_Nota" & vbCr
            trat.ProcessaErro()


        End Try
        Return salvo
    End Function

    ''' <summary>
    ''' Returns the headers whose ChaveAcesso equals the given key exactly, with seller names
    ''' refreshed first. Any failure returns Nothing after reporting.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(ByVal Chave As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' A missing or closed connection is replaced by a new one from AcessoDadosST, which is
            ' kept in _conexao for later calls.
            If _conexao Is Nothing OrElse _conexao.State = ConnectionState.Closed Then
                _acesso = AcessoDadosST.GetClasseConexao(False)
                _acesso.AbreConexao(False, True)
                _conexao = _acesso.ConexaoBase
            End If
            Dim LcSql As String = "Select * from NotaFiscalSaida where ChaveAcesso='" & Replace(Chave, "'", "''") & "'"
            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    ' 120 seconds allows a search on ChaveAcesso that has to scan many rows.
                    da.SelectCommand.CommandTimeout = 120
                    da.Fill(dr)
                End Using

                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return DrNotas
    End Function

    ''' <summary>
    ''' Returns every header for one client code, mapped by CriaLista after the seller cache is
    ''' reloaded; failures give Nothing.
    ''' </summary>
    Public Function Pesquisa_Cliente(ByVal Codigo_Cliente As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim LcSql As String = "Select * from NotaFiscalSaida where codcliente=" & Codigo_Cliente
            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Pesquisa_Cliente" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return DrNotas
    End Function

    ''' <summary>
    ''' Looks up one header by its Codigo key; the list holds at most one note, and failures give
    ''' Nothing.
    ''' </summary>
    Public Function Pesquisa_Codigo(ByVal Codigo As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim LcSql As String = "Select * from NotaFiscalSaida where Codigo=" & Codigo
            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return DrNotas
    End Function

    ''' <summary>
    ''' BETWEEN includes both ends, so notes emitted on DataI and on DataF are both returned. The
    ''' dates are written as yyyy-MM-dd text.
    ''' </summary>
    Public Function Pesquisa_Periodo_Emissao(ByVal DataI As Date, ByVal DataF As Date) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim LcSql As String = "Select * from NotaFiscalSaida " &
            "WHERE (emissao Between '" & Format(DataI, "yyyy-MM-dd") &
            "' And '" & Format(DataF, "yyyy-MM-dd") & "')"

            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)

            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return DrNotas
    End Function

    ''' <summary>
    ''' Searches notes that have stored XML: the INNER JOIN drops notes without an ArquivoXML row
    ''' and repeats a note once per matching XML row. The number and client filters are prefix
    ''' matches, so empty values match every row.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional NumeroNota As String = "", Optional CLiente As String = "", Optional DataI As String = "",
                                       Optional dataF As String = "") As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try

            Dim LcSql As String = "SELECT NotaFiscalSaida.* FROM ArquivoXML INNER JOIN NotaFiscalSaida ON ArquivoXML.NF = NotaFiscalSaida.codnota"
            ' LIKE with a trailing % turns the number into a prefix: "15" matches 15, 150 and
            ' 1501.
            Dim LcWhere As String = " Where NotaFiscalSaida.codnota like '" & Replace(NumeroNota, "'", "''") & "%' "
            If CLiente.Length > 0 Then
                LcWhere &= " And "
                LcWhere &= " (NotaFiscalSaida.NomeCliente like '" & Replace(CLiente, "'", "''") & "%')"
            End If
            ' With only a valid DataI the search is limited to that single emission day; an
            ' invalid DataI ignores both dates.
            If IsDate(DataI) Then
                If IsDate(dataF) Then
                    LcWhere &= " And  "
                    LcWhere &= " (NotaFiscalSaida.emissao between '" & Format(CDate(DataI), "yyyy-MM-dd") & "' And '" & Format(CDate(dataF), "yyyy-MM-dd") & "')"
                Else
                    LcWhere &= " And  "
                    LcWhere &= " (NotaFiscalSaida.emissao = '" & Format(CDate(DataI), "yyyy-MM-dd") & "')"
                End If

            End If
            LcSql = LcSql & LcWhere & " order by NotaFiscalSaida.codnota "

            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)

            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "Notascae.Pesquisa_Para_Recuperar_XML" & vbCr
            trat.ProcessaErro()

        End Try

        Return DrNotas
    End Function


    ''' <summary>
    ''' Builds a combined filter over NotaFiscalSaida. A numeric NumeroNota is matched exactly;
    ''' anything else becomes a LIKE '%' that keeps every row with a non-null codnota, giving later
    ''' clauses a WHERE to extend with And. Results are newest number first.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "",
                                        Optional ByVal dataF As String = "", Optional ByVal SoNF As Boolean = False, Optional ByVal Chave As String = "",
                                        Optional ByVal SoNaoCancelada As Boolean = False, Optional ByVal FalhaComunicacao As Boolean = False, Optional ByVal Rejeitadas As Boolean = False,
                                        Optional ByVal SomenteAutorizadas As Boolean = False, Optional ByVal SomenteInutilizadas As Boolean = False, Optional ByVal SomenteCanceladas As Boolean = False) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)

        Dim LcWhere As String = ""
        If NumeroNota Is Nothing Then NumeroNota = ""
        If IsNumeric(NumeroNota) Then
            LcWhere = "Where codnota='" & NumeroNota & "' "
        Else
            LcWhere = "Where codnota like '%' "
        End If

        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            ' The nolock hint makes the read skip shared locks, so it can return rows from
            ' transactions that are not yet committed.
            Dim LcSql As String = "Select * from NotaFiscalSaida (nolock)"
            If CLiente.Length > 0 Then
                LcWhere &= " And "
                LcWhere &= " (NomeCliente like '" & Replace(CLiente, "'", "''") & "%')"
            End If
            If Chave.Length > 0 Then
                LcWhere &= " And "
                LcWhere &= " (ChaveAcesso like '" & Replace(Chave, "'", "''") & "%')"
            End If
            ' Status filters combine with And, so asking for both authorized and disabled notes
            ' needs a status matching both patterns.
            If SomenteAutorizadas Then
                LcWhere &= " And "
                LcWhere &= " (Status like 'AUTORIZ%')"
            End If
            If SomenteInutilizadas Then
                LcWhere &= " And "
                LcWhere &= " (Status like '%INUTILIZ%')"
            End If

            ' SomenteCanceladas wins over SoNaoCancelada when both are set, and the match is exact
            ' on 'CANCELADA', the value Cancela_Nota writes.
            If SomenteCanceladas Then
                LcWhere &= " And "
                LcWhere &= " (Status='CANCELADA')"
            ElseIf SoNaoCancelada Then
                LcWhere &= " And "
                LcWhere &= " (Status <> 'CANCELADA')"
            End If

            ' When both flags are set, the two status groups are joined with Or inside one
            ' parenthesis, so either kind of note qualifies.
            If FalhaComunicacao And Rejeitadas Then
                LcWhere &= " And ("
                LcWhere &= " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
                LcWhere &= " Or "
                LcWhere &= " (Status like 'Rejeitada%'))"

            ElseIf FalhaComunicacao Then
                LcWhere &= " And "
                LcWhere &= " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
            ElseIf Rejeitadas Then
                LcWhere &= " and "
                LcWhere &= " (Status like 'Rejeitada%')"
            End If
            ' The date range applies only when both dates parse; one valid date alone adds no
            ' filter.
            If IsDate(DataI) And IsDate(dataF) Then

                LcWhere &= " And  "
                LcWhere &= " (emissao Between '" & Format(CDate(DataI), "yyyy-MM-dd") & "' And '" & Format(CDate(dataF), "yyyy-MM-dd") & "')"


            End If
            If SoNF = True Then
                LcWhere &= " And "
                LcWhere &= " (tiponota='Nfe')"
            End If
            LcSql = LcSql & LcWhere & " order by codnota desc"
            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)
            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    ' 120 seconds leaves room for wide unfiltered searches, which return every
                    ' column of every matching note.
                    da.SelectCommand.CommandTimeout = 120
                    da.Fill(dr)
                End Using

                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "Notascae.Pesquisa_Nota_Geral" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return DrNotas
    End Function
    ''' <summary>
    ''' Searches for notes emitted after the given date. The escaped slashes in MM\/dd\/yy stay
    ''' literal whatever the culture's date separator, and the # delimiters go through
    ''' UtilNFe.AcertaSql before the query runs.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(ByVal dataEmissao As Date) As Boolean Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Try

            Dim LcSql As String = "Select * from NotaFiscalSaida where emissao>#" & Format(dataEmissao, "MM\/dd\/yy") & "#"

            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)

            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            trat.ProcessaErro()
            Return False

        Finally


        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Sets a counter in numeronota directly: it updates every row when one exists, or inserts a
    ''' first row with the other counters at '0'. The result is True whenever no exception occurs.
    ''' Errors propagate because there is no Try.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(Numero As String, Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Dim salvou As Boolean
        Dim strSql As String = "Select * from numeronota"
        Dim ok As Boolean


        Using ds As New DataSet

            Using da As New SqlClient.SqlDataAdapter(strSql, _conexao)
                If _transacao IsNot Nothing Then
                    da.SelectCommand.Transaction = _transacao
                End If
                da.Fill(ds)
            End Using


            ' The row count is converted to Boolean, so any existing row selects the UPDATE path.
            ok = ds.Tables(0).Rows.Count
            ds.Dispose()

            strSql = ""
            If ok Then
                If Contigencia = False Then
                    strSql = "Update numeronota set numeronfe='" & Replace(Numero, "'", "''") & "'"
                Else
                    strSql = "Update numeronota set NumeroNFEScan='" & Replace(Numero, "'", "''") & "'"
                End If
            Else
                If Contigencia = False Then
                    strSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('" & Replace(Numero, "'", "''") & "','0','0','0')"
                Else
                    strSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0','" & Replace(Numero, "'", "''") & "')"
                End If
            End If
            Using comm As SqlClient.SqlCommand = _conexao.CreateCommand()
                comm.Transaction = _transacao
                comm.CommandText = strSql
                salvou = comm.ExecuteNonQuery()

            End Using


        End Using
        Return True

    End Function

    ''' <summary>
    ''' Marks one header cancelled by Codigo. It zeroes valorproduto and valornota and records the
    ''' reason, the protocol and today's date. It returns True when a row changed. The 'CANCELADA'
    ''' status is what the cancellation filters in Pesquisa_Nota_Geral compare against.
    ''' </summary>
    Public Function Cancela_Nota(Codigo As Long, LcMotivo As String, LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota
        Dim salvo As Boolean = False
        Dim stsql As String = "UPDATE NotaFiscalSaida set status='CANCELADA', valorproduto=0, valornota=0,MotivoCancelamento='" & Replace(LcMotivo, "'", "''") & "',ProtocoloCancelamento='" & Replace(LcPRotocolo, "'", "''") & "',DataCancelamento='" & Format(Date.Now, "yyyy-MM-dd") & "'" &
            " where codigo=" & Codigo
        stsql = UtilNFe.AcertaSql(stsql, TipoBase)
        Using comm As SqlClient.SqlCommand = _conexao.CreateCommand()

            comm.Transaction = _transacao
            comm.CommandText = stsql

            salvo = comm.ExecuteNonQuery
        End Using
        Return salvo

    End Function

    ''' <summary>
    ''' Returns the headers matching number, series and model exactly, all compared as quoted text;
    ''' failures give Nothing after reporting.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(ByVal NumeroNota As String, ByVal Serie As String, ByVal Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try

            Dim LcSql As String = "Select * from NotaFiscalSaida where codnota='" & Replace(NumeroNota, "'", "''") & "' and serie='" & Replace(Serie, "'", "''") & "'" & " and Modelo='" & Replace(Modelo, "'", "''") & "'"
            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                ' List_Vendedor is not reloaded here either, so seller names depend on an
                ' earlier search on this instance.
                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return DrNotas
    End Function

    ''' <summary>
    ''' Inserts a history row when Codigo is 0 and returns the new key through OUTPUT
    ''' INSERTED.Codigo; otherwise it updates Retorno, Maquina, cliente and Libera of that row and
    ''' returns its Codigo. Exceptions are swallowed, so an insert failure returns 0.
    ''' </summary>
    Public Function GravaHistorico(ByVal Codigo As Long, ByVal Nota As String, ByVal Chave As String, ByVal Status As String, ByVal confirmado As Boolean, ByVal cliente As String) As Long Implements INotaFiscal.GravaHistorico
        Dim Salvou As Integer = 0
        Try


            Dim strSql As String
            strSql = ""
            If Codigo = 0 Then


                strSql = "insert into HistoricoNFE (data,nf,chave,Retorno,Libera,maquina,cliente) OUTPUT INSERTED.Codigo values("
                strSql = strSql & "'" & Format(Date.Now, "yyyy-MM-dd") & "',"
                strSql = strSql & "'" & Replace(Nota, "'", "''") & "',"
                strSql = strSql & "'" & Replace(Chave, "'", "''") & "',"
                strSql = strSql & "'" & Status.Replace("'", "''") & "',"
                ' confirmado is concatenated as VB Boolean text and left unquoted, so
                ' UtilNFe.AcertaSql below handles it.
                strSql = strSql & confirmado & ","
                strSql = strSql & "'" & Replace(Variaveis.GlMaquina, "'", "''") & "',"
                strSql = strSql & "'" & Replace(cliente, "'", "''") & "')"
            Else

                strSql = "Update HistoricoNFE set "
                strSql = strSql & "Retorno='" & Status.Replace("'", "''") & "',"
                strSql = strSql & "Maquina='" & Replace(Variaveis.GlMaquina, "'", "''") & "',"
                strSql = strSql & "cliente='" & Replace(cliente, "'", "''") & "',"
                strSql = strSql & "Libera=" & confirmado
                strSql = strSql & " where codigo=" & Codigo

            End If

            strSql = UtilNFe.AcertaSql(strSql, TipoBase)
            ' A missing or closed connection is replaced by a new one from AcessoDadosST and kept
            ' for later calls.
            If _conexao Is Nothing OrElse _conexao.State = ConnectionState.Closed Then
                _acesso = AcessoDadosST.GetClasseConexao(False)
                _acesso.AbreConexao(False, True)
                _conexao = _acesso.ConexaoBase
            End If


            Using comm As IDbCommand = _conexao.CreateCommand()
                comm.Transaction = _transacao
                comm.CommandText = strSql

                If Codigo = 0 Then

                    Dim retorno As Object = comm.ExecuteScalar()

                    If retorno IsNot Nothing AndAlso IsNumeric(retorno) Then
                        Salvou = CInt(retorno)
                    End If

                Else

                    Dim rowsUpdated = comm.ExecuteNonQuery()


                    Salvou = CInt(Codigo)

                    If rowsUpdated = 0 Then
                        Throw New Exception("Nenhum registro atualizado.")

                    End If
                End If
            End Using
        Catch ex As Exception

        End Try
        Return Salvou

    End Function

    ''' <summary>
    ''' Maps HistoricoNFE rows. Codigo, Chave, data and libera are taken raw, so a NULL in any of
    ''' them makes the whole result Nothing after reporting.
    ''' </summary>
    Private Function CriaListaHistorico(ByVal dr As DataSet) As List(Of HistoricoNota)
        Dim Lista As List(Of HistoricoNota) = New List(Of HistoricoNota)
        Try
            For Each row As DataRow In dr.Tables(0).Rows
                Dim Nfs As HistoricoNota = New HistoricoNota
                Nfs.Codigo = row.Item("Codigo")
                Nfs.ChaveAcesso = row.Item("Chave")
                Nfs.Data = row.Item("data")
                Nfs.Libera = row.Item("libera")
                Nfs.nf = row.Item("nf").ToString
                Nfs.Cliente = row.Item("cliente").ToString
                Nfs.Retorno = row.Item("Retorno").ToString

                Lista.Add(Nfs)
                Nfs = Nothing
            Next
        Catch ex As Exception
            Lista = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            If Linha.Length > 1 Then trat.LinhaErro = CInt(Val(Linha(1)))
            trat.ProcessaErro()

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Each non-empty argument adds one condition, joined with and: nf and Chave match exactly,
    ''' cliente matches anywhere in the name, and the dates apply only when both parse. With no
    ''' conditions every row is returned in codigo order. Query errors yield an empty list; mapping
    ''' errors yield Nothing.
    ''' </summary>
    Public Function PesquisaHistorico(ByVal Nf As String, ByVal Chave As String, ByVal dataI As String, ByVal DataF As String, ByVal cliente As String) As List(Of HistoricoNota) Implements INotaFiscal.PesquisaHistorico
        Dim Lista As List(Of HistoricoNota) = New List(Of HistoricoNota)
        Dim strSql As String = ""
        Try
            Dim LcSql As String = "Select * from HistoricoNFE "
            If Nf.Length > 0 Then
                If strSql.Length > 0 Then strSql &= " and "
                strSql &= " nf='" & Replace(Nf, "'", "''") & "'"
            End If

            If Chave.Length > 0 Then
                If strSql.Length > 0 Then strSql &= " and "
                strSql &= " Chave='" & Replace(Chave, "'", "''") & "'"
            End If
            If cliente.Length > 0 Then
                If strSql.Length > 0 Then strSql &= " and "
                strSql &= " cliente like'%" & Replace(cliente, "'", "''") & "%'"
            End If
            If IsDate(dataI) And IsDate(DataF) Then
                If strSql.Length > 0 Then strSql &= " and "
                strSql &= "((HistoricoNFE.data) Between '" & Format(CDate(dataI), "yyyy-MM-dd") & "' And '" & Format(CDate(DataF), "yyyy-MM-dd") & "')"
            End If
            If strSql.Length > 0 Then
                LcSql = LcSql & " Where " & strSql
            End If

            LcSql = LcSql & " Order by codigo"
            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)

            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using
                Lista = CriaListaHistorico(dr)
                dr.Dispose()
            End Using

        Catch ex As Exception

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Returns the number of the most recently inserted note (highest Codigo, not highest number)
    ''' for a model and series. Normal issue matches FomaEmissao starting with 1; contingency
    ''' matches 9 for model 65 and 6 for other models. No match or any error gives 0.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(ByVal modelo As String, ByVal Contigencia As Boolean, ByVal Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Dim Numero As Integer = 0
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim LcSql As String = "SELECT TOP 1 NotaFiscalSaida.codnota FROM NotaFiscalSaida"
            LcSql = LcSql & " where modelo ='" & Replace(modelo, "'", "''") & "' and Serie='" & Replace(Serie, "'", "''") & "'"
            If Contigencia = False Then
                LcSql &= " and SUBSTRING (FomaEmissao,1,1)= 1"
            Else
                If modelo = "65" Then
                    LcSql &= " and SUBSTRING (FomaEmissao,1,1)= 9"
                Else
                    LcSql &= " and SUBSTRING (FomaEmissao,1,1)= 6"
                End If

            End If

            LcSql = LcSql & " order by codigo desc"
            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)

            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using
                If dr.Tables(0).Rows.Count > 0 Then
                    ' CInt over codnota requires the stored number to be numeric and within
                    ' Integer range; otherwise the Catch returns 0.
                    Numero = CInt(dr.Tables(0).Rows(0).Item("codnota"))
                End If
                dr.Dispose()
            End Using
        Catch ex As Exception
            Numero = 0
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr

            trat.Metodo = "NotaFenravan.ObtemUltimoNumeroNfeLancado" & vbCr
            trat.ProcessaErro()

        End Try
        Return Numero
    End Function
    ''' <summary>
    ''' Reads the current counter without advancing it, unlike GeraNumeroNota. A missing row or an
    ''' empty value gives "0". Query errors propagate because there is no Try.
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(ByVal Contigencia As Boolean) As String Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Dim Numero As String = ""
        Dim strSql As String = "Select * from numeronota"

        Using ds As New DataSet

            Using da As New SqlClient.SqlDataAdapter(strSql, _conexao)
                If _transacao IsNot Nothing Then
                    da.SelectCommand.Transaction = _transacao
                End If
                da.Fill(ds)
            End Using

            If ds.Tables(0).Rows.Count > 0 Then
                If Contigencia = False Then
                    Numero = ds.Tables(0).Rows(0).Item("NumeroNFE").ToString
                Else
                    Numero = ds.Tables(0).Rows(0).Item("NumeroNFEScan").ToString
                End If
            Else
                Numero = "0"

            End If
            If Numero.Length = 0 Then Numero = "0"
            ds.Dispose()
        End Using
        Return Numero
    End Function

    ''' <summary>
    ''' Overwrites ChaveAcesso of one header by Codigo and returns True when a row changed; errors
    ''' propagate.
    ''' </summary>
    Public Function GravaChaveAcesso(ByVal Codigo As Long, ByVal chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Dim Salvou As Boolean = False
        Dim stsql As String = "UPDATE NotaFiscalSaida set ChaveAcesso='" & Replace(chave, "'", "''") & "' where codigo=" & Codigo
        Using comm As SqlClient.SqlCommand = _conexao.CreateCommand
            comm.Transaction = _transacao
            comm.CommandText = stsql
            Salvou = comm.ExecuteNonQuery
        End Using

        Return Salvou
    End Function

    ''' <summary>
    ''' Sets the status of the row with the given Codigo, or, when Codigo is 0 or less, of every row
    ''' with the given access key. It opens the connection first if needed and returns True when any
    ''' row changed.
    ''' </summary>
    Public Function GravaStatus(ByVal Codigo As Long, ByVal Status As String, ByVal chave As String) As Boolean Implements INotaFiscal.GravaStatus
        Dim Salvou As Boolean = False
        Dim stsql As String = "UPDATE NotaFiscalSaida set status='" & Replace(Status, "'", "''") & "'"
        If Codigo > 0 Then
            stsql = stsql & " where Codigo = " & Codigo
        Else
            stsql = stsql & " where ChaveAcesso = '" & Replace(chave, "'", "''") & "'"
        End If
        If _conexao IsNot Nothing AndAlso _conexao.State <> ConnectionState.Open Then
            _conexao.Open()
        End If
        Using comm As SqlClient.SqlCommand = _conexao.CreateCommand
            comm.Transaction = _transacao
            comm.CommandText = stsql
            Salvou = comm.ExecuteNonQuery
        End Using
        Return Salvou

    End Function

    ''' <summary>
    ''' Sets transmitida to 1 for one header; CriaLista reads this back as Transmitida True.
    ''' </summary>
    Public Function GravaTransmitida(ByVal Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Dim Salvou As Boolean = False
        Dim stsql As String = "UPDATE NotaFiscalSaida set transmitida=1 where codigo=" & Codigo
        Using comm As SqlClient.SqlCommand = _conexao.CreateCommand
            comm.Transaction = _transacao
            comm.CommandText = stsql
            Salvou = comm.ExecuteNonQuery
        End Using
        Return Salvou
    End Function
    ''' <summary>
    ''' Exact lookup by number, purpose and model among rows saved with TipoNota 'Nfe'; the series
    ''' is not part of the filter.
    ''' </summary>
    Public Function Pesquisa_NumeroNF(ByVal NumeroNota As Long, ByVal finalidade As String, ByVal serie As String, ByVal Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim LcSql As String = "Select * from NotaFiscalSaida where codnota='" & NumeroNota & "' and tiponota='Nfe' and finalidadeEmissao='" & Replace(finalidade, "'", "''") & "' and Modelo='" & Replace(Modelo, "'", "''") & "'"
            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return DrNotas
    End Function

    ''' <summary>
    ''' Writes the authorisation protocol by Codigo, or by access key when Codigo is 0 or less, and
    ''' returns True when any row changed.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(ByVal Codigo As Long, ByVal Protocolo As String, ByVal Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao
        Dim Salvou As Boolean = False
        Dim stsql As String = "UPDATE NotaFiscalSaida set ProtocoloNfe='" & Replace(Protocolo, "'", "''") & "'"
        If Codigo > 0 Then
            stsql = stsql & " where Codigo = " & Codigo
        Else
            stsql = stsql & " where ChaveAcesso = '" & Replace(Chave, "'", "''") & "'"
        End If
        Using comm As SqlClient.SqlCommand = _conexao.CreateCommand
            comm.Transaction = _transacao
            comm.CommandText = stsql
            Salvou = comm.ExecuteNonQuery
        End Using
        Return Salvou
    End Function

    ''' <summary>
    ''' Writes the event counter by Codigo, or by access key when Codigo is 0 or less; CriaLista
    ''' reads it back as NumeroEvento.
    ''' </summary>
    Public Function GravaNumeroEvento(ByVal Codigo As Long, ByVal NumeroEvento As Integer, ByVal chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Dim Salvou As Boolean = False
        Dim stsql As String = "UPDATE NotaFiscalSaida set NumeroEvento=" & NumeroEvento
        If Codigo > 0 Then
            stsql = stsql & " where Codigo = " & Codigo
        Else
            stsql = stsql & " where ChaveAcesso = '" & Replace(chave, "'", "''") & "'"
        End If

        Using comm As SqlClient.SqlCommand = _conexao.CreateCommand
            comm.Transaction = _transacao
            comm.CommandText = stsql
            Salvou = comm.ExecuteNonQuery
        End Using
        Return Salvou

    End Function

    ''' <summary>
    ''' COUNT always returns exactly one row, so the first row's value is the number of headers, 0
    ''' for an empty table.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Dim Total As Integer = 0
        Dim strSql As String = "SELECT Count(NotaFiscalSaida.codigo) AS ContarDecodigo FROM NotaFiscalSaida;"
        Using ds As New DataSet

            Using da As New SqlClient.SqlDataAdapter(strSql, _conexao)
                If _transacao IsNot Nothing Then
                    da.SelectCommand.Transaction = _transacao
                End If
                da.Fill(ds)
            End Using

            If ds.Tables.Count > 0 Then
                Total = ds.Tables(0).Rows(0).Item("ContarDecodigo")
            End If


        End Using


        Return Total
    End Function
    ''' <summary>
    ''' Writes one file for every ArquivoXml row of the invoice number, handing each row's tipo to
    ''' GeraArquivo. Errors are swallowed, so files written before a failure remain and the rest are
    ''' skipped.
    ''' </summary>
    Public Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Try
            Dim strSql As String = "Select * from ArquivoXml where nf='" & Replace(NumeroNFE, "'", "''") & "' order by codigo"
            Using ds As New DataSet

                Using da As New SqlClient.SqlDataAdapter(strSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(ds)
                End Using


                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    GeraArquivo(NumeroNFE, Pasta, ds.Tables(0).Rows(i).Item("tipo"), AgrupaMes)

                Next


            End Using

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Loads the header for the number to build the file name, reads the stored bytes of the first
    ''' ArquivoXml row with that number and tipo, and writes them into Pasta. AgrupaMes adds a
    ''' yyyyMM subfolder from the emission date and creates it when absent.
    ''' </summary>
    Public Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, AgrupaMes As Boolean, Optional Evento As String = "")
        Dim strSQL As String = "Select * from NotaFiscalSaida where codnota='" & Replace(NumeroNFE, "'", "''") & "'"

        Using ds As DataSet = _acesso.ObtemDataset(strSQL, "")

            Using da As New SqlClient.SqlDataAdapter(strSQL, _conexao)
                If _transacao IsNot Nothing Then
                    da.SelectCommand.Transaction = _transacao
                End If
                da.Fill(ds)
            End Using

            Dim Arquivo() As Byte
            Using cn As SqlClient.SqlConnection = _acesso.ConexaoBase
                Using cm As New SqlClient.SqlCommand("Select Top 1 Arquivo From ArquivoXml where nf='" & Replace(NumeroNFE, "'", "''") & "' and tipo='" & Replace(tipo, "'", "''") & "'", cn)


                    Arquivo = cm.ExecuteScalar()
                End Using
            End Using
            If ds.Tables(0).Rows.Count > 0 Then

                ' Appends the platform separator only when missing, so the folder and file name
                ' join correctly either way.
                If Microsoft.VisualBasic.Right(Pasta, 1) <> IO.Path.DirectorySeparatorChar Then
                    Pasta &= IO.Path.DirectorySeparatorChar
                End If
                If AgrupaMes Then
                    Pasta &= Format(CDate(ds.Tables(0).Rows(0).Item("Emissao").ToString), "yyyyMM")
                    If Directory.Exists(Pasta) = False Then Directory.CreateDirectory(Pasta)

                    Pasta &= IO.Path.DirectorySeparatorChar



                End If
                ' tipo is text compared with numbers, so VB converts it: "1" selects the
                ' cancellation name, and non-numeric text throws InvalidCastException. Removing #,
                ' %, / and \ from the client name keeps it a valid file name: "A/B Ltda" with
                ' number 1501 gives "1501 - AB Ltda.XML".
                If tipo = 0 Then
                    Pasta &= NumeroNFE & " - " & ds.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                ElseIf tipo = 1 Then
                    Pasta &= NumeroNFE & " - CANCELAMENTO -" & ds.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                ElseIf tipo = 2 Then
                    Pasta &= NumeroNFE & " - CARTA CORRECAO " & "" & Evento & " -" & ds.Tables(0).Rows(0).Item("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "") & ".XML"
                End If
            End If
            File.WriteAllBytes(Pasta, Arquivo)


        End Using

    End Sub

    ''' <summary>
    ''' Accepts a comma-separated list of keys and parses each non-blank piece as Long with the
    ''' invariant culture, so "12, 7,,30" becomes IN (12,7,30). A non-numeric piece throws
    ''' FormatException, and an input with no keys leaves IN () empty; both end in Nothing.
    ''' </summary>
    Public Function Pesquisa_Varios_Codigo(ByVal Codigos As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Dim DrNotas As List(Of Percistencia.NotaFiscal) = New List(Of Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim LcCodigos As New List(Of String)
            For Each LcItem As String In Codigos.Split(","c)
                If LcItem.Trim.Length > 0 Then
                    LcCodigos.Add(Long.Parse(LcItem.Trim, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            Dim LcSql As String = "Select * from NotaFiscalSaida where Codigo in (" & String.Join(",", LcCodigos) & ")"
            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using

                DrNotas = CriaLista(dr)


                dr.Dispose()

            End Using

        Catch ex As Exception
            DrNotas = Nothing
            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            trat.ProcessaErro()

        Finally


        End Try

        Return DrNotas
    End Function
    ''' <summary>
    ''' Deletes all items tagged with the given header Codigo. Non-numeric input becomes 0 and
    ''' deletes nothing. The result is True only when at least one row was removed.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Dim salvou As Boolean = False
        If Not IsNumeric(CodigoNfe) Then CodigoNfe = 0
        If CInt(CodigoNfe) > 0 Then
            Dim StrSql As String = "Delete from dadosNfSaida where codnota=" & CodigoNfe
            Using comm As SqlClient.SqlCommand = _conexao.CreateCommand()
                comm.Transaction = _transacao
                comm.CommandText = StrSql
                salvou = comm.ExecuteNonQuery
            End Using

        End If

        Return salvou
    End Function

    ''' <summary>
    ''' Writes the same path into enderecoschema and localarquivoschema, updating every existing row
    ''' or inserting the first one. It returns True whenever no exception occurred, whatever the row
    ''' count, and False on any error.
    ''' </summary>
    Public Function Salva_Local_Schema(ByVal Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Dim salvo As Boolean = False
        Try
            Dim Sqlpar As String = "Select enderecoschema from configuracaotransmissao"
            Using ds As New DataSet

                Using da As New SqlClient.SqlDataAdapter(Sqlpar, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(ds)
                End Using

                Dim Achou As Boolean = False

                If ds.Tables(0).Rows.Count > 0 Then
                    Achou = True
                End If

                Dim strSql As String = ""

                If Achou Then
                    strSql = "Update configuracaotransmissao set enderecoschema='" & Replace(Local, "'", "''") & "',localarquivoschema='" & Replace(Local, "'", "''") & "'"
                Else
                    strSql = "insert into configuracaotransmissao(enderecoschema,localarquivoschema)" &
                        "Values('" & Replace(Local, "'", "''") & "','" & Replace(Local, "'", "''") & "')"

                End If

                Using comm As SqlClient.SqlCommand = _conexao.CreateCommand()
                    comm.Transaction = _transacao
                    comm.CommandText = strSql

                    salvo = comm.ExecuteNonQuery

                End Using

            End Using
            salvo = True
        Catch ex As Exception
            salvo = False
        End Try
        Return salvo
    End Function

    ''' <summary>
    ''' Returns enderecoschema from the first configuration row, or "" when the table is empty or
    ''' the query fails.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Dim local As String = ""
        Try
            Dim Sqlpar As String = "Select enderecoschema from configuracaotransmissao"
            Using ds As New DataSet

                Using da As New SqlClient.SqlDataAdapter(Sqlpar, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(ds)
                End Using


                If ds.Tables(0).Rows.Count > 0 Then
                    local = ds.Tables(0).Rows(0).Item("enderecoschema").ToString
                End If


            End Using
        Catch ex As Exception

        End Try
        Return local
    End Function
    ''' <summary>
    ''' Checks whether a number is already used in the series and model among 'Nfe' rows. Unlike the
    ''' other searches, it rethrows after reporting, so callers never get a false "not used" from a
    ''' failed query.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(ByVal NumeroNota As Long, ByVal Serie As String, ByVal Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Dim Achou As Boolean = False
        Try
            Dim LcSql As String = "Select codnota from NotaFiscalSaida where codnota='" & NumeroNota & "' and tiponota='Nfe' and Serie='" & Replace(Serie, "'", "''") & "'" & " and Modelo='" & Replace(Modelo, "'", "''") & "'"
            Using dr As New DataSet
                Using da As DbDataAdapter = New SqlClient.SqlDataAdapter(LcSql, _conexao)
                    If _transacao IsNot Nothing Then
                        da.SelectCommand.Transaction = _transacao
                    End If
                    da.Fill(dr)
                End Using
                Achou = dr.Tables(0).Rows.Count > 0

            End Using

        Catch ex As Exception

            Dim trat As TratamentoErro = TratamentoErro.IniciaControleErro()

            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            trat.DescricaoErro = ex.ToString & vbCr & vbCr
            trat.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            trat.ProcessaErro()
            Throw

        Finally


        End Try
        Return Achou
    End Function

    Public Function Pesquisa_Periodo_Numero_NFe(NFe_Inicio As Integer, NFe_Final As Integer) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Return New List(Of Percistencia.NotaFiscal)
    End Function
    ''' <summary>
    ''' Picks the data adapter class by the runtime type of the connection and throws
    ''' NotSupportedException for any other provider.
    ''' </summary>
    Private Function CreateAdapter(ByVal sql As String, ByVal conn As IDbConnection) As IDataAdapter
        If TypeOf conn Is SqlClient.SqlConnection Then
            Return New SqlClient.SqlDataAdapter(sql, DirectCast(conn, SqlClient.SqlConnection))
        ElseIf TypeOf conn Is OleDb.OleDbConnection Then
            Return New OleDb.OleDbDataAdapter(sql, DirectCast(conn, OleDb.OleDbConnection))
        Else
            '' Outros tipos de conexão ainda não foram suportados
            Throw New NotSupportedException("Tipo de conexão não suportado: " & conn.GetType().Name)
        End If
    End Function
    ''' <summary>
    ''' Forwards the interface's commit to the Commit inherited from AdoBase, so callers finish the
    ''' shared transaction through INotaFiscal.
    ''' </summary>
    Private Sub INotaFiscal_commit() Implements INotaFiscal.commit
        Commit()
    End Sub

    ''' <summary>
    ''' Forwards the interface's rollback to the inherited Rollback.
    ''' </summary>
    Private Sub INotaFiscal_rollback() Implements INotaFiscal.rollback
        Rollback()
    End Sub

    ''' <summary>
    ''' Makes sure dadosNfSaida has a BaseIbsCbs money column. Busca_Dados_Nota selects it and
    ''' Grava_Dados_Nota inserts it, so this must run on a database lacking the column before those
    ''' methods are used.
    ''' </summary>
    Public Sub CriarCampos(ByVal clAcesso As AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim Campos As New Dictionary(Of String, String) From {
            {"BaseIbsCbs", "money"}
        }
        VerificadorCampos.VerificaOuCriaMultiplosCampos(clAcesso, "dadosNfSaida", Campos)
    End Sub
End Class
