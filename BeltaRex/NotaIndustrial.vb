' Reads and writes outgoing invoice data in MySQL: NotaFiscalSaida headers and their dadosNfSaida
' item rows, correction letters in cartacorrecao, HistoricoNFE entries, the numeronota counter
' row, ArquivoXml files and the schema path in configuracaotransmissao. Every database command
' uses the connection given to the constructor, and writes join its transaction, which callers
' normally end through commit or rollback, although RegistraProtocolo_Status_Recibo commits it
' itself. Most searches refresh List_Vendedor before CriaLista turns rows into NotaFiscal objects,
' because CriaLista resolves seller names from that list. Grava_Nota numbers a blank nota through
' GeraNumeroNota, writes the header, then hands the items to Grava_Dados_Nota.
Imports System.Windows.Forms
Imports BeltaRex.Percistencia
Imports MySql.Data.MySqlClient

''' <summary>
''' Each instance is bound to one connection and one transaction for its whole life. The DAOs and
''' the seller list created in the constructor are reused by every later call, so all searches on
''' one instance share the same List_Vendedor. A search that does not refresh the list maps seller
''' names from whatever an earlier call loaded.
''' </summary>
Public Class NotaIndustrial
    Inherits AdoBase
    Implements INotaFiscal
    Public _Nomeprojeto As String
    ''' <summary>
    ''' Backing value of NomeProjeto. After any assignment to NomeProjeto it holds the shared
    ''' UtilNFe.Gl_NomeProjeto value, not necessarily the value that was assigned.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Dim Dao_CLiente As DAOCliente
    Dim Dao_Vendedor As DAOVendedor
    ''' <summary>
    ''' Seller cache read by CriaLista to fill NomeVendedor. Search methods reload it from
    ''' Dao_Vendedor just before calling CriaLista; it starts as an empty list, so without a reload
    ''' every nota gets an empty seller name.
    ''' </summary>
    Dim List_Vendedor As List(Of Vendedor)
    ''' <summary>
    ''' In the shown code this is set only by RegistraProtocolo_Status_Recibo, with the message of
    ''' the exception that made it roll back.
    ''' </summary>
    Public Property Erro As String Implements INotaFiscal.Erro

    ''' <summary>
    ''' The setter writes a non-blank value into the shared UtilNFe.Gl_NomeProjeto and then copies
    ''' that global back into GlNomeProjeto. Assigning "" or spaces leaves the global untouched and
    ''' just resynchronises the field: with the global holding "A", setting "" makes the property
    ''' return "A".
    ''' </summary>
    Public Property NomeProjeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)
            If String.IsNullOrWhiteSpace(value) = False Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' Runs Variaveis.IniciaBase with no argument. A failure is reported through TratamentoErro and
    ''' is not rethrown, so callers cannot tell from this method whether initialisation worked.
    ''' </summary>
    Public Sub iniciabasea()
        Try
            Variaveis.IniciaBase(Nothing)
        Catch Exception As Exception
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() + vbCrLf & vbCr
            lErro.Metodo = "Fornecedor.iniciabase" & vbCr
            If PartesErro.Length > 1 Then lErro.LinhaErro = CInt(Val(PartesErro(1)))
            lErro.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' The connection and transaction go both to AdoBase and to this class's own read-only fields,
    ''' and every command built here uses the local copies. DAOCliente receives the UtilNFe project
    ''' and system globals as they stand when the instance is created.
    ''' </summary>
    Sub New(conn As MySqlConnection, trans As MySqlTransaction)
        MyBase.New(conn, trans)
        Me.conn = conn
        Me.trans = trans
        Dao_CLiente = New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        ' Used by the search methods to reload List_Vendedor with all sellers before rows are
        ' mapped.
        Dao_Vendedor = New DAOVendedor()
        List_Vendedor = New List(Of Vendedor)
    End Sub
    ''' <summary>
    ''' Every query and command in this class runs on this connection. GeraArquivo wraps it in a
    ''' Using block, which disposes this same object.
    ''' </summary>
    Private ReadOnly conn As MySqlConnection
    ''' <summary>
    ''' May be Nothing: NumeroNF_Ja_Utilizado checks for that before enlisting. Write commands
    ''' assign it to Transaction unconditionally, and RegistraProtocolo_Status_Recibo commits or
    ''' rolls it back.
    ''' </summary>
    Private ReadOnly trans As MySqlTransaction

    ''' <summary>
    ''' Returns the correction letters stored for one nota number, newest id first. Errors are
    ''' swallowed, so a failure partway through returns the letters built up to that row, and never
    ''' Nothing. Protocolo is always set to an empty string here.
    ''' </summary>
    Public Function BuscaCarta(ByVal NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        Dim Lista As New List(Of CartaCorrecao)
        Try
            Dim sql As String = "Select * from cartacorrecao where notafiscal=@NotaFiscal order by id desc"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(sql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@NotaFiscal", NumeroNota)
                    da.Fill(ds)
                End Using
                For l As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    Dim carta As New CartaCorrecao()
                    carta.Chave = ds.Tables(0).Rows(l)("ChaveAcesso").ToString()
                    ' The date column goes through its text form and CDate, so it parses with the
                    ' current culture. A NULL data gives "", CDate throws, and the list stops at
                    ' the letters read before that row.
                    carta.Data = CDate(ds.Tables(0).Rows(l)("data").ToString())
                    carta.DescAutorizacao = ds.Tables(0).Rows(l)("DescricaoRecibo").ToString()
                    carta.Hora = ds.Tables(0).Rows(l)("Hora").ToString()
                    carta.notaFiscal = ds.Tables(0).Rows(l)("NotaFiscal").ToString()
                    carta.Ocorrencia = ds.Tables(0).Rows(l)("Evento").ToString()
                    carta.Protocolo = ""
                    carta.Sequencia = ds.Tables(0).Rows(l)("Sequencia").ToString()
                    Lista.Add(carta)
                Next
            End Using
        Catch ex As Exception

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Overwrites protocolo.txt in the application start-up folder with the single line
    ''' "Protocolo=&lt;value&gt;", which is the format BuscaProtocolo parses. I/O errors are
    ''' swallowed.
    ''' </summary>
    Public Function GravaProtocolo(ByVal Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo
        Dim StPasta As String = Application.StartupPath
        ' Adds the separator only when missing, so both "C:\App" and "C:\App\" become
        ' "C:\App\protocolo.txt".
        If Right(StPasta, 1) <> "\" Then
            StPasta &= "\"
        End If
        StPasta &= "protocolo.txt"
        Dim Conteudo As String = ""
        Try
            Using Sw As New System.IO.StreamWriter(StPasta, False)
                Conteudo = "Protocolo=" & Protocolo
                Sw.WriteLine(Conteudo)
                Sw.Close()
            End Using
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns the next protocol number, one above the value saved by GravaProtocolo. A file
    ''' holding "Protocolo=41" gives "42". A missing file or an empty first line gives "1". An empty
    ''' file makes ReadLine return Nothing, and a line without "=" or with non-numeric text makes
    ''' the parse throw; in these cases the exception is swallowed and "" is returned.
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim Protocolo As String = ""
        Dim StPasta As String = Application.StartupPath
        If Right(StPasta, 1) <> "\" Then
            StPasta &= "\"
        End If
        StPasta &= "protocolo.txt"
        Try
            Dim Conteudo As String = ""

            If System.IO.File.Exists(StPasta) Then
                Using Sw As New System.IO.StreamReader(StPasta)
                    Conteudo = Sw.ReadLine()
                    Sw.Close()
                End Using
            End If
            If Conteudo.Length > 0 Then
                ' The text after the first "=" is converted with CInt, incremented, and the
                ' Integer result is converted implicitly to the String variable.
                Protocolo = CInt(Conteudo.Split("=")(1)) + 1
            Else
                Protocolo = "1"
            End If
        Catch ex As Exception
        End Try
        Return Protocolo
    End Function
    ''' <summary>
    ''' Inserts one correction-letter row inside the transaction. Text arguments are bound as
    ''' parameters with Nothing replaced by "". Sequencia and the date, formatted yyyy-MM-dd, are
    ''' written as literals. There is no Try, so database errors reach the caller.
    ''' </summary>
    Public Function GravaCarta(ByVal NotaFiscal As String, ByVal Chave As String, ByVal CodRecibo As String, ByVal DescricaoRecibo As String, ByVal Sequencia As Integer, ByVal data As Date, ByVal hora As String, ByVal Motivo As String) As Boolean Implements INotaFiscal.GravaCarta
        Dim Retorno As Boolean = False
        Dim StInsert As String
        StInsert = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values("
        StInsert &= "@NotaFiscal,"
        StInsert &= "@Chave,"
        StInsert &= "@CodRecibo,"
        StInsert &= "@DescricaoRecibo,"
        StInsert &= Sequencia & ","
        StInsert &= "'" & Format(data, "yyyy-MM-dd") & "',"
        StInsert &= "@Hora,"
        StInsert &= "@Motivo)"

        Using comm As MySqlCommand = conn.CreateCommand
            comm.Transaction = trans
            comm.CommandText = StInsert
            comm.Parameters.AddWithValue("@NotaFiscal", If(NotaFiscal, ""))
            comm.Parameters.AddWithValue("@Chave", If(Chave, ""))
            comm.Parameters.AddWithValue("@CodRecibo", If(CodRecibo, ""))
            comm.Parameters.AddWithValue("@DescricaoRecibo", If(DescricaoRecibo, ""))
            comm.Parameters.AddWithValue("@Hora", If(hora, ""))
            comm.Parameters.AddWithValue("@Motivo", If(Motivo, ""))
            ' ExecuteNonQuery returns an Integer, which VB converts to Boolean: one inserted row
            ' gives True and zero gives False.
            Retorno = comm.ExecuteNonQuery()
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Computes the next letter sequence from the number of letters already stored for the nota,
    ''' not from their Sequencia values. Two stored letters give "3", and none give "1". The ORDER
    ''' BY has no effect on the result because only the row count is used.
    ''' </summary>
    Public Function BuscaSequencia(ByVal NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia
        Dim StRetorno As String = ""
        Dim lSql As String = "Select * from cartacorrecao where notafiscal=@NotaFiscal order by sequencia desc"
        Using ds As New DataSet
            Using da As New MySqlDataAdapter(lSql, conn)
                da.SelectCommand.Parameters.AddWithValue("@NotaFiscal", NotaFiscal)
                da.Fill(ds)
            End Using
            If ds.Tables(0).Rows.Count > 0 Then
                StRetorno = ds.Tables(0).Rows.Count + 1
            Else
                StRetorno = "1"
            End If
        End Using
        Return StRetorno
    End Function
    ''' <summary>
    ''' Returns True when a NotaFiscalSaida row of type 'Nfe' already has this number, series and
    ''' model. Unlike the other lookups here, it logs the error and then rethrows it, so the caller
    ''' sees the failure instead of getting False.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(ByVal NumeroNota As Long, ByVal Serie As String, ByVal Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Dim Retorno As Boolean = False
        Try
            Dim lSql As String = "Select codnota from NotaFiscalSaida where codnota=@NumeroNota and tiponota='" & "Nfe" & "' and Serie=@Serie and Modelo=@Modelo"
            Using Ds As New DataSet
                Using da As New MySqlDataAdapter(lSql, conn)
                    ' Enlisting the select in the open transaction lets the check see rows written
                    ' earlier in the same uncommitted transaction.
                    If Not trans Is Nothing Then
                        da.SelectCommand.Transaction = trans
                    End If
                    ' The number is bound as its decimal text, e.g. 1520 becomes "1520".
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota.ToString)
                    da.SelectCommand.Parameters.AddWithValue("@Serie", Serie)
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", Modelo)
                    da.Fill(Ds)
                End Using
                If Ds.Tables(0).Rows.Count > 0 Then
                    Retorno = True
                End If
            End Using
        Catch Exception As Exception
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            lErro.ProcessaErro()
            Throw
        Finally

        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Counts every NotaFiscalSaida row, whatever its type or status. COUNT always returns one row,
    ''' so Rows(0) exists whenever the query succeeds. Exceptions are not caught here.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Dim Total As Integer = 0
        Dim SqlLC As String = "SELECT Count(NotaFiscalSaida.codigo) AS ContarDecodigo FROM NotaFiscalSaida;"
        Using ds As New DataSet
            Using da As New MySqlDataAdapter(SqlLC, conn)
                da.Fill(ds)
            End Using
            If ds.Tables.Count > 0 Then
                Total = CInt(ds.Tables(0).Rows(0)("ContarDecodigo"))
            End If
        End Using
        Return Total
    End Function

    ''' <summary>
    ''' Pesquisa nota pelo numero
    ''' </summary>
    Public Function Pesquisa_NumeroNF(ByVal NumeroNota As Long, ByVal finalidade As String, ByVal serie As String, ByVal Modelo As String) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim List_Nota As List(Of BeltaRex.Percistencia.NotaFiscal)
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            ' Reloads the seller cache first, because CriaLista looks up NomeVendedor from it.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            ' The type is fixed to 'Nfe', the value Grava_Nota writes into tiponota. Number,
            ' purpose and model are bound as parameters, and the number is bound as text.
            Dim lsql As String = "Select * from NotaFiscalSaida where codnota=@NumeroNota and tiponota='" & "Nfe" & "' and finalidadeEmissao=@Finalidade and Modelo=@Modelo"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota.ToString)
                    da.SelectCommand.Parameters.AddWithValue("@Finalidade", finalidade)
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", Modelo)
                    da.Fill(ds)
                End Using
                ' CriaLista returns Nothing if any row fails to map, and the catch below also
                ' returns Nothing. Callers must therefore handle both Nothing and an empty list
                ' (no match).
                List_Nota = CriaLista(ds)
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            lErro.ProcessaErro()
        Finally

        End Try
        Return List_Nota
    End Function
    ''' <summary>
    ''' Sets the access key of the header with this codigo, inside the transaction. Codigo is
    ''' written as a literal and the key as a parameter, with Nothing stored as "". The statement's
    ''' reported row count is converted to the Boolean result.
    ''' </summary>
    Public Function GravaChaveAcesso(ByVal Codigo As Long, ByVal chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Dim Retorno As Boolean = False
        Dim StInsert As String
        StInsert = "UPDATE NotaFiscalSaida set ChaveAcesso=@Chave where codigo=" & Codigo
        Using comm As MySqlCommand = conn.CreateCommand
            comm.Transaction = trans
            comm.CommandText = StInsert
            comm.Parameters.AddWithValue("@Chave", If(chave, ""))
            Retorno = comm.ExecuteNonQuery()
        End Using
        Return Retorno
    End Function
    Public Function GravaProtocoloAutorizacao(ByVal Codigo As Long, ByVal Protocolo As String, ByVal Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao
        Dim Retorno As Boolean = False
        Dim StInsert As String
        StInsert = "UPDATE NotaFiscalSaida set ProtocoloNfe=@Protocolo"
        If Codigo > 0 Then
            StInsert &= " where Codigo = " & Codigo
        Else
            StInsert &= " where ChaveAcesso = @Chave"
        End If
        Using comm As MySqlCommand = conn.CreateCommand
            comm.Transaction = trans
            comm.CommandText = StInsert
            comm.Parameters.AddWithValue("@Protocolo", If(Protocolo, ""))
            comm.Parameters.AddWithValue("@Chave", If(Chave, ""))
            Retorno = comm.ExecuteNonQuery()
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Uses the same choice of key as GravaProtocoloAutorizacao: codigo when it is positive,
    ''' otherwise ChaveAcesso. The status text is bound with Nothing stored as "". Exceptions go to
    ''' the caller.
    ''' </summary>
    Public Function GravaStatus(ByVal Codigo As Long, ByVal Status As String, ByVal Chave As String) As Boolean Implements INotaFiscal.GravaStatus
        Dim Retorno As Boolean = False
        Dim StInsert As String
        StInsert = "UPDATE NotaFiscalSaida set status=@Status"
        If Codigo > 0 Then
            StInsert &= " where Codigo = " & Codigo
        Else
            StInsert &= " where ChaveAcesso = @Chave"
        End If
        Using comm As MySqlCommand = conn.CreateCommand
            comm.Transaction = trans
            comm.CommandText = StInsert
            comm.Parameters.AddWithValue("@Status", If(Status, ""))
            comm.Parameters.AddWithValue("@Chave", If(Chave, ""))
            Retorno = comm.ExecuteNonQuery()
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Marks the header as sent. CriaLista reads this flag back and maps NULL to False.
    ''' </summary>
    Public Function GravaTransmitida(ByVal Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Dim Retorno As Boolean = False
        Dim StInsert As String
        StInsert = "UPDATE NotaFiscalSaida set transmitida=true where codigo=" & Codigo
        Using comm As MySqlCommand = conn.CreateCommand
            comm.Transaction = trans
            comm.CommandText = StInsert
            Retorno = comm.ExecuteNonQuery()
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Maps each row of the first table to a NotaFiscal. It expects the full NotaFiscalSaida column
    ''' set that SELECT * returns. Columns converted without a numeric check must be non-null: a
    ''' NULL becomes "", CDec("") throws, and the whole result becomes Nothing. Guarded columns
    ''' default to 0 or a stated value instead.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of BeltaRex.Percistencia.NotaFiscal)
        Dim List_Nota As List(Of BeltaRex.Percistencia.NotaFiscal)
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try

            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim nota As New BeltaRex.Percistencia.NotaFiscal
                ' A NULL transmitida, for rows never passed to GravaTransmitida, maps to False.
                If Not IsDBNull(Dr.Tables(0).Rows(i)("transmitida")) Then
                    nota.Transmitida = CBool(Dr.Tables(0).Rows(i)("transmitida"))
                Else
                    nota.Transmitida = False
                End If
                nota.Modelo = Dr.Tables(0).Rows(i)("Modelo").ToString
                nota.Codigo = CLng(Dr.Tables(0).Rows(i)("Codigo").ToString)
                nota.Acrescimo = CDec(Dr.Tables(0).Rows(i)("Acrescimo").ToString)
                nota.BaseCalculoIcms = CDec(Dr.Tables(0).Rows(i)("BASEICMS").ToString)
                nota.BaseCalculoIcmsSubst = CDec(Dr.Tables(0).Rows(i)("baseicmssubstit").ToString)
                nota.ChaveAcesso = Dr.Tables(0).Rows(i)("ChaveAcesso").ToString
                nota.BaseCOFINS = CDec(Dr.Tables(0).Rows(i)("BaseCOFINS").ToString)
                nota.ValorCofins = CDec(Dr.Tables(0).Rows(i)("ValorCofins").ToString)
                nota.BasePIS = CDec(Dr.Tables(0).Rows(i)("BasePIS").ToString)
                nota.ValorPIS = CDec(Dr.Tables(0).Rows(i)("ValorPIS").ToString)
                nota.Cliente = CLng(Dr.Tables(0).Rows(i)("codcliente").ToString)
                nota.Desconto = CDec(Dr.Tables(0).Rows(i)("DESCONTO").ToString)
                ' The emission date is parsed from its text form with CDate, so it follows the
                ' current culture.
                nota.Emissao = CDate(Dr.Tables(0).Rows(i)("emissao").ToString)
                nota.FormaPagamanto = Dr.Tables(0).Rows(i)("formapgto").ToString
                nota.InformacoesComplementares = Dr.Tables(0).Rows(i)("informacoes").ToString
                nota.Natureza = Dr.Tables(0).Rows(i)("natureza").ToString
                nota.NomeCliente = Dr.Tables(0).Rows(i)("NomeCliente").ToString
                nota.NumeroNota = Dr.Tables(0).Rows(i)("codnota").ToString
                nota.Status = Dr.Tables(0).Rows(i)("status").ToString
                nota.ValorIcms = CDec(Dr.Tables(0).Rows(i)("VALORICMS").ToString)
                nota.ValorIcmsSubst = CDec(Dr.Tables(0).Rows(i)("valoricmssubst").ToString)
                nota.ValorNota = CDec(Dr.Tables(0).Rows(i)("valortotalnota").ToString)
                nota.ValorProduto = CDec(Dr.Tables(0).Rows(i)("valortotalproduto").ToString)
                nota.Vendedor = CInt(Dr.Tables(0).Rows(i)("Vendedor").ToString)
                nota.FomaEmissao = Dr.Tables(0).Rows(i)("FomaEmissao").ToString
                nota.FinalidadeEmissao = Dr.Tables(0).Rows(i)("finalidadeEmissao").ToString
                nota.ValorIPI = CDec(Dr.Tables(0).Rows(i)("valortotalipi").ToString)
                nota.NumeroPedido = Dr.Tables(0).Rows(i)("NumeroPedido").ToString
                nota.frete = CDec(Dr.Tables(0).Rows(i)("valorfrete").ToString)
                nota.seguro = CDec(Dr.Tables(0).Rows(i)("valorseguro").ToString)
                nota.outrasdespesas = CDec(Dr.Tables(0).Rows(i)("outrasdespacessorias").ToString)
                ' DBNull.ToString yields an empty string rather than Nothing, so a NULL
                ' NumeroRecibo ends up as "" by way of the second branch.
                nota.NumeroRecibo = If(Dr.Tables(0).Rows(i)("NumeroRecibo").ToString Is Nothing, "", Dr.Tables(0).Rows(i)("NumeroRecibo").ToString)
                nota.NumeroLote = Dr.Tables(0).Rows(i)("NumeroLote").ToString
                nota.ChaveComplementar = Dr.Tables(0).Rows(i)("ChaveComplementar").ToString
                nota.ConsumidorFinal = Dr.Tables(0).Rows(i)("ConsumidorFinal").ToString
                nota.DestinoOperacao = Dr.Tables(0).Rows(i)("DestinoOperacao").ToString
                nota.TipoAtendimento = Dr.Tables(0).Rows(i)("TipoAtendimento").ToString
                ' Cleared here and filled by the seller loop further down, so a seller code
                ' missing from List_Vendedor leaves an empty name.
                nota.NomeVendedor = ""
                If IsNumeric(Dr.Tables(0).Rows(i)("NumeroEvento").ToString) Then
                    nota.NumeroEvento = CInt(Dr.Tables(0).Rows(i)("NumeroEvento").ToString)
                Else
                    nota.NumeroEvento = 0
                End If
                ' Assigns ValorIPI a second time: the ValorIPI column replaces the valortotalipi
                ' value read earlier, and a non-numeric or NULL value becomes 0.
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorIPI").ToString) Then
                    nota.ValorIPI = CDbl(Dr.Tables(0).Rows(i)("ValorIPI").ToString)
                Else
                    nota.ValorIPI = 0
                End If
                nota.Transportadora = Dr.Tables(0).Rows(i)("TRANSP").ToString
                nota.TipoTrans = Dr.Tables(0).Rows(i)("TIPOTRANS").ToString
                nota.PlacaTrans = Dr.Tables(0).Rows(i)("PLACATRANS").ToString
                nota.UFTrans = Dr.Tables(0).Rows(i)("UFTRANS").ToString
                nota.CNPJTrans = Dr.Tables(0).Rows(i)("CGCCPFTRAN").ToString
                nota.EndTrans = Dr.Tables(0).Rows(i)("ENDTRANS").ToString
                nota.MunicipioTrans = Dr.Tables(0).Rows(i)("MUNICTRANS").ToString
                nota.UFmunic = Dr.Tables(0).Rows(i)("UFMUNIC").ToString
                nota.InscricaoTransp = Dr.Tables(0).Rows(i)("INSCEST").ToString
                nota.FoneTransp = Dr.Tables(0).Rows(i)("fonetransp").ToString
                nota.CepTransp = Dr.Tables(0).Rows(i)("cep").ToString
                ' FormaPagamanto was first read from formapgto; the formapag column read here
                ' replaces it.
                nota.FormaPagamanto = Dr.Tables(0).Rows(i)("formapag").ToString
                nota.dias = Dr.Tables(0).Rows(i)("dias").ToString
                nota.Vencimento1 = Dr.Tables(0).Rows(i)("vencimento1").ToString
                nota.Vencimento2 = Dr.Tables(0).Rows(i)("vencimento2").ToString
                nota.Vencimento3 = Dr.Tables(0).Rows(i)("vencimento3").ToString
                nota.Vencimento4 = Dr.Tables(0).Rows(i)("vencimento4").ToString
                nota.Vencimento5 = Dr.Tables(0).Rows(i)("vencimento5").ToString
                nota.Condicao_Pagamento = Dr.Tables(0).Rows(i)("CondPag").ToString
                nota.LocalEntrega = Dr.Tables(0).Rows(i)("localentrega").ToString
                nota.Oc = Dr.Tables(0).Rows(i)("oc").ToString
                nota.NomeCliente = Dr.Tables(0).Rows(i)("NomeCliente").ToString
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorPromissoria1").ToString) Then
                    nota.ValorPromissoria1 = CDec(Dr.Tables(0).Rows(i)("ValorPromissoria1").ToString)
                Else
                    nota.ValorPromissoria1 = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorPromissoria2").ToString) Then
                    nota.ValorPromissoria2 = CDec(Dr.Tables(0).Rows(i)("ValorPromissoria2").ToString)
                Else
                    nota.ValorPromissoria2 = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorPromissoria3").ToString) Then
                    nota.ValorPromissoria3 = CDec(Dr.Tables(0).Rows(i)("ValorPromissoria3").ToString)
                Else
                    nota.ValorPromissoria3 = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorPromissoria4").ToString) Then
                    nota.ValorPromissoria4 = CDec(Dr.Tables(0).Rows(i)("ValorPromissoria4").ToString)
                Else
                    nota.ValorPromissoria4 = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorPromissoria5").ToString) Then
                    nota.ValorPromissoria5 = CDec(Dr.Tables(0).Rows(i)("ValorPromissoria5").ToString)
                Else
                    nota.ValorPromissoria5 = 0
                End If
                ' A missing or non-numeric installment count defaults to 1, not 0, unlike the
                ' promissory values above.
                If IsNumeric(Dr.Tables(0).Rows(i)("QuantidadePArcela").ToString) Then
                    nota.QuantidadeParcela = CDec(Dr.Tables(0).Rows(i)("QuantidadePArcela").ToString)
                Else
                    nota.QuantidadeParcela = 1
                End If
                ' CBool is applied to the raw value, so a NULL LiberadaSefaz throws and makes the
                ' whole result Nothing.
                nota.LiberadaSefaz = CBool(Dr.Tables(0).Rows(i)("LiberadaSefaz"))
                nota.NumeroLote = Dr.Tables(0).Rows(i)("NumeroLote").ToString
                nota.Protocolo = Dr.Tables(0).Rows(i)("ProtocoloNfe").ToString
                nota.Peso = Dr.Tables(0).Rows(i)("Peso").ToString
                nota.Volume = Dr.Tables(0).Rows(i)("Volume").ToString
                nota.UFVeiculo = Dr.Tables(0).Rows(i)("UFVeiculo").ToString
                nota.RNTC = Dr.Tables(0).Rows(i)("RNTC").ToString
                nota.Especie = Dr.Tables(0).Rows(i)("Especie").ToString
                nota.DataSaida = Dr.Tables(0).Rows(i)("datasaida").ToString
                nota.HoraSaida = Dr.Tables(0).Rows(i)("horasaida").ToString
                nota.DataContigencia = Dr.Tables(0).Rows(i)("datacontigencia").ToString
                nota.HoraContigencia = Dr.Tables(0).Rows(i)("horacontigencia").ToString
                nota.Justificativa = Dr.Tables(0).Rows(i)("justificativa").ToString
                ' A NULL operation type maps to the text "1 - Saida".
                If Not IsDBNull(Dr.Tables(0).Rows(i)("TipoOperacao")) Then
                    nota.TipoOperacao = Dr.Tables(0).Rows(i)("TipoOperacao").ToString
                Else
                    nota.TipoOperacao = "1 - Saida"
                End If

                ' Linear scan of the cached sellers. If several sellers share a code, the last one
                ' wins; with an empty cache the name stays "".
                For j As Integer = 0 To List_Vendedor.Count - 1
                    If List_Vendedor(j).Codigo = nota.Vendedor Then
                        nota.NomeVendedor = List_Vendedor(j).Nome
                    End If
                Next
                ' An empty stored print name falls back to the seller name just resolved.
                If Dr.Tables(0).Rows(i)("NomeVendedorImprimir").ToString.Length > 0 Then
                    nota.NomeVendedorImprimir = Dr.Tables(0).Rows(i)("NomeVendedorImprimir").ToString
                Else
                    nota.NomeVendedorImprimir = nota.NomeVendedor
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorTotalFCP").ToString) Then
                    nota.ValorTotalFCP = CDec(Dr.Tables(0).Rows(i)("ValorTotalFCP").ToString)
                Else
                    nota.ValorTotalFCP = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorTotalICMSDestino").ToString) Then
                    nota.ValorTotalICMSDestino = CDec(Dr.Tables(0).Rows(i)("ValorTotalICMSDestino").ToString)
                Else
                    nota.ValorTotalICMSDestino = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorTotalICMSEmitente").ToString) Then
                    nota.ValorTotalICMSEmitente = CDec(Dr.Tables(0).Rows(i)("ValorTotalICMSEmitente").ToString)
                Else
                    nota.ValorTotalICMSEmitente = 0
                End If
                ' IsNumeric is applied to the raw value here, not to its text. A non-numeric or
                ' NULL value gives False; a numeric value goes through CBool, where any non-zero
                ' value is True.
                If IsNumeric(Dr.Tables(0).Rows(i)("efornecedor")) Then
                    nota.efornecedor = CBool(Dr.Tables(0).Rows(i)("efornecedor"))
                Else
                    nota.efornecedor = False
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorTotalIPI_Devolucao").ToString) Then
                    nota.ValorTotalIPI_Devolucao = CDec(Dr.Tables(0).Rows(i)("ValorTotalIPI_Devolucao").ToString)
                Else
                    nota.ValorTotalIPI_Devolucao = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("CalculaDifalPorDentro").ToString) Then
                    ' The flag is stored as a number: "1" becomes CDec 1 and then True, "0"
                    ' becomes False, and NULL or text becomes False.
                    nota.CalculaDifalPorDentro = Convert.ToBoolean(CDec(Dr.Tables(0).Rows(i)("CalculaDifalPorDentro").ToString))
                Else
                    nota.CalculaDifalPorDentro = False
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorIcmsDesoneracao").ToString) Then
                    nota.ValorIcmsDesoneracao = CDec(Dr.Tables(0).Rows(i)("ValorIcmsDesoneracao").ToString)
                Else
                    nota.ValorIcmsDesoneracao = 0
                End If
                nota.Recebedor = Dr.Tables(0).Rows(i)("Recebedor").ToString
                nota.Recebedor_CNPJ = Dr.Tables(0).Rows(i)("Recebedor_CNPJ").ToString
                nota.Recebedor_IE = Dr.Tables(0).Rows(i)("Recebedor_IE").ToString
                nota.Recebedor_Endereco = Dr.Tables(0).Rows(i)("Recebedor_Endereco").ToString
                nota.Recebedor_Numero = Dr.Tables(0).Rows(i)("Recebedor_Numero").ToString
                nota.Recebedor_Complemento = Dr.Tables(0).Rows(i)("Recebedor_Complemento").ToString
                nota.Recebedor_Municipio = Dr.Tables(0).Rows(i)("Recebedor_Municipio").ToString
                nota.Recebedor_CodMunicipio = Dr.Tables(0).Rows(i)("Recebedor_CodMunicipio").ToString
                nota.Recebedor_UF = Dr.Tables(0).Rows(i)("Recebedor_UF").ToString
                nota.Recebedor_CEP = Dr.Tables(0).Rows(i)("Recebedor_CEP").ToString
                nota.Recebedor_Tel = Dr.Tables(0).Rows(i)("Recebedor_Tel").ToString
                nota.Recebedor_Email = Dr.Tables(0).Rows(i)("Recebedor_Email").ToString
                nota.Recebedor_Bairro = Dr.Tables(0).Rows(i)("Recebedor_Bairro").ToString

                List_Nota.Add(nota)
            Next
        Catch Exception As Exception
            ' Any failure discards the rows already mapped and returns Nothing after logging, so
            ' callers never get a partial list from this method.
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.crialista" & vbCr
            lErro.ProcessaErro()
        End Try

        Return List_Nota
    End Function
    ''' <summary>
    ''' Maps dadosNfSaida rows to NotaFiscalDados. Codigo, codnota and the unguarded numeric columns
    ''' must hold values; a NULL in one of them makes the whole result Nothing. Most tax columns
    ''' fall back to 0 when not numeric.
    ''' </summary>
    Private Function CriaListaDados(ByVal Dr As DataSet) As List(Of BeltaRex.NotaFiscalDados)
        Dim List_Dados As New List(Of BeltaRex.NotaFiscalDados)
        Try
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim DadosNota As New BeltaRex.NotaFiscalDados
                ' CLng is applied to the raw object, so a NULL here throws instead of becoming 0.
                DadosNota.Codigo = CLng(Dr.Tables(0).Rows(i)("Codigo"))
                DadosNota.Codigo_Nota_Fiscal = CLng(Dr.Tables(0).Rows(i)("codnota"))
                DadosNota.CFOP = Dr.Tables(0).Rows(i)("CFOP").ToString
                DadosNota.ClassificacaoFiscal = Dr.Tables(0).Rows(i)("ClassificacaoFiscal").ToString
                DadosNota.CodProduto = CLng(Dr.Tables(0).Rows(i)("codproduto").ToString)
                DadosNota.Com = CDec(Dr.Tables(0).Rows(i)("QTDUM").ToString)
                DadosNota.CST = Dr.Tables(0).Rows(i)("cst").ToString
                DadosNota.Icms = CDec(Dr.Tables(0).Rows(i)("icms").ToString)
                DadosNota.Item = CShort(Dr.Tables(0).Rows(i)("Item").ToString)
                DadosNota.NomeProduto = Dr.Tables(0).Rows(i)("nomeproduto").ToString
                DadosNota.PercentualValorAgregado = CDec(Dr.Tables(0).Rows(i)("PercentualValorAgregado").ToString)
                DadosNota.Quantidade = CDec(Dr.Tables(0).Rows(i)("quantidade").ToString)
                DadosNota.ReducaoBase = CDec(Dr.Tables(0).Rows(i)("ReducaoBaseIcms").ToString)
                DadosNota.Unidade = Dr.Tables(0).Rows(i)("UNIDADE").ToString
                DadosNota.ValorUnitario = CDec(Dr.Tables(0).Rows(i)("valorunitario").ToString)
                ' The line total is not read from the table but recomputed as unit price times
                ' quantity: 2.5 × 4 gives 10.
                DadosNota.ValorTotal = DadosNota.ValorUnitario * DadosNota.Quantidade
                DadosNota.Pis = CDec(Dr.Tables(0).Rows(i)("Pis").ToString)
                DadosNota.confins = CDec(Dr.Tables(0).Rows(i)("confins").ToString)
                DadosNota.ImpostoGeral = CDec(Dr.Tables(0).Rows(i)("ImpostoGeral").ToString)
                ' The four substitution-tax fields are read only when the result has the
                ' AliquotaIcmsSubst column. Otherwise they keep the values the new NotaFiscalDados
                ' already holds.
                If Dr.Tables(0).Columns.Contains("AliquotaIcmsSubst") Then
                    If IsNumeric(Dr.Tables(0).Rows(i)("AliquotaIcmsSubst").ToString) Then
                        DadosNota.AliquotaICMSST = CDec(Dr.Tables(0).Rows(i)("AliquotaIcmsSubst").ToString)
                    Else
                        DadosNota.AliquotaICMSST = 0
                    End If
                    DadosNota.ModalidadeBaseICMSSubst = Dr.Tables(0).Rows(i)("ModalidadeBaseIcmsSubst").ToString
                    If IsNumeric(Dr.Tables(0).Rows(i)("ValorBaseCalculoIcmsSubst").ToString) Then
                        DadosNota.BaseCalculoICMSST = CDec(Dr.Tables(0).Rows(i)("ValorBaseCalculoIcmsSubst").ToString)
                    Else
                        DadosNota.BaseCalculoICMSST = 0
                    End If
                    If IsNumeric(Dr.Tables(0).Rows(i)("ValorIcmsSubst").ToString) Then
                        DadosNota.ValorIcmsST = CDec(Dr.Tables(0).Rows(i)("ValorIcmsSubst").ToString)
                    Else
                        DadosNota.ValorIcmsST = 0
                    End If
                End If
                DadosNota.OrdemCompra = Dr.Tables(0).Rows(i)("OrdemCompra").ToString
                DadosNota.NumeroOrdemCompra = Dr.Tables(0).Rows(i)("NumeroOrdemCompra").ToString
                If IsNumeric(Dr.Tables(0).Rows(i)("Desconto").ToString) Then
                    DadosNota.Desconto = CDec(Dr.Tables(0).Rows(i)("Desconto").ToString)
                Else
                    DadosNota.Desconto = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("Frete").ToString) Then
                    DadosNota.Frete = CDec(Dr.Tables(0).Rows(i)("Frete").ToString)
                Else
                    DadosNota.Frete = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("despAcessorias").ToString) Then
                    DadosNota.Outras = CDec(Dr.Tables(0).Rows(i)("despAcessorias").ToString)
                Else
                    DadosNota.Outras = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("Seguro").ToString) Then
                    DadosNota.Seguro = CDec(Dr.Tables(0).Rows(i)("Seguro").ToString)
                Else
                    DadosNota.Seguro = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("BaseIcms").ToString) Then
                    DadosNota.BaseIcms = CDec(Dr.Tables(0).Rows(i)("BaseIcms").ToString)
                Else
                    DadosNota.BaseIcms = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorIcms").ToString) Then
                    DadosNota.ValorIcms = CDec(Dr.Tables(0).Rows(i)("ValorIcms").ToString)
                Else
                    DadosNota.ValorIcms = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("BasePis").ToString) Then
                    DadosNota.BasePis = CDec(Dr.Tables(0).Rows(i)("BasePis").ToString)
                Else
                    DadosNota.BasePis = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("BaseCofins").ToString) Then
                    DadosNota.BaseCofins = CDec(Dr.Tables(0).Rows(i)("BaseCofins").ToString)
                Else
                    DadosNota.BaseCofins = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorPis").ToString) Then
                    DadosNota.ValorPis = CDec(Dr.Tables(0).Rows(i)("ValorPis").ToString)
                Else
                    DadosNota.ValorPis = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorCofins").ToString) Then
                    DadosNota.ValorCofins = CDec(Dr.Tables(0).Rows(i)("ValorCofins").ToString)
                Else
                    DadosNota.ValorCofins = 0
                End If
                DadosNota.CstPis = Dr.Tables(0).Rows(i)("CstPis").ToString
                DadosNota.CstCofins = Dr.Tables(0).Rows(i)("CstCofins").ToString
                If IsNumeric(Dr.Tables(0).Rows(i)("pFCPUFDest").ToString) Then
                    DadosNota.pFCPUFDest = CDec(Dr.Tables(0).Rows(i)("pFCPUFDest").ToString)
                Else
                    DadosNota.pFCPUFDest = 0
                End If
                ' Kept as text here. Grava_Dados_Nota later replaces a non-numeric value with 0
                ' before writing.
                DadosNota.pICMSInter = Dr.Tables(0).Rows(i)("pICMSInter").ToString
                If IsNumeric(Dr.Tables(0).Rows(i)("PerPartilhaInterestadual").ToString) Then
                    DadosNota.PerPartilhaInterestadual = CDec(Dr.Tables(0).Rows(i)("PerPartilhaInterestadual").ToString)
                Else
                    DadosNota.PerPartilhaInterestadual = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("VIcmsFCPDestino").ToString) Then
                    DadosNota.VIcmsFCPDestino = CDec(Dr.Tables(0).Rows(i)("VIcmsFCPDestino").ToString)
                Else
                    DadosNota.VIcmsFCPDestino = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("VIcmsDestino").ToString) Then
                    DadosNota.VIcmsDestino = CDec(Dr.Tables(0).Rows(i)("VIcmsDestino").ToString)
                Else
                    DadosNota.VIcmsDestino = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("VIcmsRemetente").ToString) Then
                    DadosNota.VIcmsRemetente = CDec(Dr.Tables(0).Rows(i)("VIcmsRemetente").ToString)
                Else
                    DadosNota.VIcmsRemetente = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("CodigoImposto").ToString) Then
                    DadosNota.CodigoImposto = CLng(Dr.Tables(0).Rows(i)("CodigoImposto").ToString)
                Else
                    DadosNota.CodigoImposto = 0
                End If
                DadosNota.CEST = Dr.Tables(0).Rows(i)("CEST").ToString
                If IsNumeric(Dr.Tables(0).Rows(i)("AliquotaInternaDestino").ToString) Then
                    DadosNota.AliquotaInternaDestino = CDec(Dr.Tables(0).Rows(i)("AliquotaInternaDestino").ToString)
                Else
                    DadosNota.AliquotaInternaDestino = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("AliquotaInternaOrigem").ToString) Then
                    DadosNota.AliquotaInternaOrigem = CDec(Dr.Tables(0).Rows(i)("AliquotaInternaOrigem").ToString)
                Else
                    DadosNota.AliquotaInternaOrigem = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("IPI_Devolucao").ToString) Then
                    DadosNota.IPI_Devolucao = CDec(Dr.Tables(0).Rows(i)("IPI_Devolucao").ToString)
                Else
                    DadosNota.IPI_Devolucao = 0
                End If
                ' These four columns are guarded against NULL only. A non-null value that is not
                ' numeric still makes CDec throw.
                If Not IsDBNull(Dr.Tables(0).Rows(i)("vBCSTRet")) Then
                    DadosNota.vBCSTRet = CDec(Dr.Tables(0).Rows(i)("vBCSTRet"))
                Else
                    DadosNota.vBCSTRet = 0
                End If
                If Not IsDBNull(Dr.Tables(0).Rows(i)("pST")) Then
                    DadosNota.pST = CDec(Dr.Tables(0).Rows(i)("pST"))
                Else
                    DadosNota.pST = 0
                End If
                If Not IsDBNull(Dr.Tables(0).Rows(i)("vICMSSubstituto")) Then
                    DadosNota.vICMSSubstituto = CDec(Dr.Tables(0).Rows(i)("vICMSSubstituto"))
                Else
                    DadosNota.vICMSSubstituto = 0
                End If
                If Not IsDBNull(Dr.Tables(0).Rows(i)("vICMSSTRet")) Then
                    DadosNota.vICMSSTRet = CDec(Dr.Tables(0).Rows(i)("vICMSSTRet"))
                Else
                    DadosNota.vICMSSTRet = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i)("ValorIcmsDesoneracao")) Then
                    DadosNota.ValorIcmsDesoneracao = CDec(Dr.Tables(0).Rows(i)("ValorIcmsDesoneracao"))
                Else
                    DadosNota.ValorIcmsDesoneracao = 0
                End If
                DadosNota.MotivoDesoneracao = Dr.Tables(0).Rows(i)("MotivoDesoneracao").ToString
                If IsNumeric(Dr.Tables(0).Rows(i)("BaseIbsCbs")) Then
                    DadosNota.BaseIbsCbs = CDec(Dr.Tables(0).Rows(i)("BaseIbsCbs"))
                Else
                    DadosNota.BaseIbsCbs = 0
                End If
                ' When the column is absent, Nothing is passed to NotaFiscalDados.ModoCalculoDe,
                ' and that method decides the resulting mode.
                DadosNota.ModoCalculo = NotaFiscalDados.ModoCalculoDe(If(Dr.Tables(0).Columns.Contains("ModoCalculo"), Dr.Tables(0).Rows(i)("ModoCalculo"), Nothing))
                List_Dados.Add(DadosNota)
            Next
        Catch Exception As Exception
            ' As in CriaLista, one bad row discards the whole list and returns Nothing.
            List_Dados = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            ' PartesErro(1) is the text after the first "LINE" in the uppercased exception text. The split
            ' needs at least one occurrence.
            If PartesErro.Length > 1 Then lErro.LinhaErro = CInt(Val(PartesErro(1)))
            lErro.ProcessaErro()
        End Try


        Return List_Dados
    End Function
    ''' <summary>
    ''' Loads all item rows of a header, matching codnota to the header's codigo. Grava_Dados_Nota
    ''' relies on this method to learn which items are already stored. It returns Nothing on any
    ''' failure, either its own or one inside CriaListaDados.
    ''' </summary>
    Public Function Busca_Dados_Nota(ByVal Codigo_Nota As Long, Optional ByVal NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Dim Lista As New List(Of NotaFiscalDados)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            ' The header code is concatenated as a quoted literal, e.g. 35 becomes codnota='35'.
            Dim sqlCmd As String = "Select * from dadosNfSaida where codnota='" & Codigo_Nota & "'"

            Using ds As New DataSet
                Using da As New MySqlDataAdapter(sqlCmd, conn)
                    da.Fill(ds)
                End Using
                Lista = CriaListaDados(ds)
                ds.Dispose()
            End Using

        Catch Exception As Exception
            Lista = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
            lErro.ProcessaErro()
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Saves a header and its items in the current transaction and returns True only when both the
    ''' header write and Grava_Dados_Nota succeed. Errors after the emission-form check are logged
    ''' and turned into False without a rollback, so the caller must decide whether to commit or
    ''' roll back.
    ''' </summary>
    Public Function Grava_Nota(ByVal Nota As BeltaRex.Percistencia.NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota
        Dim Retorno As Boolean = False
        Dim Contigencia As Boolean = False
        ' For a form such as "1 - X", separado(0) is "1 ", which CInt reads as 1 because
        ' surrounding spaces are ignored. A Nothing FomaEmissao throws here, outside the Try.
        Dim separado As String() = Nota.FomaEmissao.Split("-")
        Dim StSql As String = ""
        ' This conversion runs before the Try. A FomaEmissao whose text before the first "-" is
        ' not an integer therefore throws straight to the caller. Any prefix other than 1 (normal
        ' emission) makes GeraNumeroNota draw from the NumeroNFEScan counter instead of NumeroNFE.
        If CInt(separado(0)) <> 1 Then
            Contigencia = True
        End If
        Try
            ' Several of these fields are later bound with .ToString, which would throw on
            ' Nothing, so they are replaced by "" first. Other fields bound with .ToString, such
            ' as Transportadora or Oc, are not normalised; if they are Nothing, the exception is
            ' caught and the method returns False.
            If Nota.Recebedor_CodMunicipio Is Nothing Then Nota.Recebedor_CodMunicipio = ""
            If Nota.Recebedor_CodMunicipio Is Nothing Then Nota.Recebedor_CodMunicipio = ""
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

            ' A blank number takes the next value of the counter and advances that counter in the
            ' same transaction. With NumeroNFE holding "120", the nota gets "121" and the counter
            ' row is updated to 121. The Long result is converted to text; a counter failure
            ' yields "0".
            If Nota.NumeroNota.Length = 0 Then
                Nota.NumeroNota = GeraNumeroNota(Contigencia)
            End If

            ' Codigo 0 marks a new header, which gets an INSERT. Any other value rewrites the
            ' existing row with that codigo.
            If Nota.Codigo = 0 Then 'Novo registro
                If Nota.NumeroNota.Length = 0 Then
                    Nota.NumeroNota = GeraNumeroNota(Contigencia)
                End If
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
                ' Each Vencimento column appears in the list only when its property is not
                ' Nothing. The values appended further down use the same five checks in the same
                ' order, which keeps columns and values aligned; changing one side without the
                ' other shifts every later value.
                StSql = "insert into NotaFiscalSaida(codnota,emissao,natureza,codcliente,transportadora,TIPOTRANS,PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valortotalproduto,valortotalnota,Vendedor,fonetransp,cep,formapag,dias,"
                StSql &= IIf(Nota.Vencimento1 IsNot Nothing, " Vencimento1,", "")
                StSql &= IIf(Nota.Vencimento2 IsNot Nothing, "Vencimento2,", "")
                StSql &= IIf(Nota.Vencimento3 IsNot Nothing, "Vencimento3,", "")
                StSql &= IIf(Nota.Vencimento4 IsNot Nothing, "Vencimento4,", "")
                StSql &= IIf(Nota.Vencimento5 IsNot Nothing, "Vencimento5,", "")
                StSql &= "CondPag, status, DESCONTO, BASEICMS, VALORICMS,localentrega,oc,enderecoentrega,Acrescimo,baseicmssubstit,ChaveAcesso,informacoes,valoricmssubst,Maquina,NomeCliente,ValorDuplicata,ValorDuplicata1,ValorDuplicata2,ValorDuplicata3,ValorDuplicata4,VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao,finalidadeEmissao,BasePIS,ValorPIS,BaseCOFINS,ValorCofins,valortotalipi,NumeroPedido,valorfrete,valorseguro,outrasdespacessorias,NumeroRecibo,numerolote,ProtocoloNfe,TipoNota,peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,DataSaida,HoraSaida,DataContigencia,horaContigencia,justificativa,TipoOperacao,ChaveComplementar,ConsumidorFinal,DestinoOperacao,TipoAtendimento,NomeVendedorImprimir,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente,efornecedor,modelo,ValorTotalIPI_Devolucao,CalculaDifalPorDentro,ValorIcmsDesoneracao,Recebedor,Recebedor_CNPJ,Recebedor_IE,Recebedor_Endereco,Recebedor_Numero,Recebedor_Complemento,Recebedor_Municipio,Recebedor_CodMunicipio,Recebedor_UF,Recebedor_CEP,Recebedor_Tel,Recebedor_Email,Recebedor_Bairro) values "
                ' Amounts are written as literals. ToString uses the current culture, so the comma
                ' is turned into a dot and any "R" or "$" is removed: 1234,56 becomes 1234.56.
                ' Client, seller and the emission date, formatted yyyy-MM-dd, are also inlined.
                StSql &= "(@codnota,'" & Format(Nota.Emissao, "yyyy-MM-dd") & "',@natureza," & Nota.Cliente & ",@transportadora,@tipotrans,@placatrans,@uftrans,@cnpjtrans,@endtrans,@municipiotrans,@ufmunic,@inscricaotransp," & Nota.ValorProduto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorNota.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.Vendedor & ",@fonetransp,@cep,@formapag,@dias,"
                If Nota.Vencimento1 IsNot Nothing Then
                    ' Due dates are text parsed by CDate with the current culture. An unparseable
                    ' value throws, and the save returns False.
                    StSql &= "'" & Format(CDate(Nota.Vencimento1), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento2 IsNot Nothing Then
                    StSql &= "'" & Format(CDate(Nota.Vencimento2), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento3 IsNot Nothing Then
                    StSql &= "'" & Format(CDate(Nota.Vencimento3), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento4 IsNot Nothing Then
                    StSql &= "'" & Format(CDate(Nota.Vencimento4), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento5 IsNot Nothing Then
                    StSql &= "'" & Format(CDate(Nota.Vencimento5), "yyyy-MM-dd") & "',"
                End If
                StSql &= "@condpag,@status," & Nota.Desconto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorIcms.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",@localentrega,@oc,@enderecoentrega," & Nota.Acrescimo.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCalculoIcmsSubst.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",@chaveacesso,@informacoes," & Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",@maquina,@nomecliente," & Nota.ValorPromissoria1.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria2.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria3.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria4.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria5.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.VlIcmsdoDesconto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.VlSemDesconto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.QuantidadeParcela.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",@fomaemissao,@finalidadeemissao,"
                ' The series comes from ConfigSoma.SerieNfe, not from the nota. The type is fixed
                ' to 'Nfe'. LiberadaSefaz is concatenated as True or False, which MySQL accepts as
                ' boolean literals.
                StSql &= Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPIS.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",@numeropedido," & Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.seguro.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",@numerorecibo,@numerolote,@protocolo,'" & "Nfe" & "',@peso,@volume," & ConfigSoma.SerieNfe & "," & Nota.LiberadaSefaz & ",@datahorarecibo,@ufveiculo,@rntc,@especie,"
                ' An exit date that IsDate rejects is stored as NULL instead of failing.
                If IsDate(Nota.DataSaida) Then
                    StSql &= "'" & Format(CDate(Nota.DataSaida), "yyyy-MM-dd") & "',"
                Else
                    StSql &= "null,"
                End If
                If IsDate(Nota.HoraSaida) Then
                    StSql &= "'" & Format(CDate(Nota.HoraSaida), "yyyy-MM-dd") & "',"
                Else
                    StSql &= "null,"
                End If
                StSql &= "@datacontigencia,"
                StSql &= "@horacontigencia,"
                StSql &= "@justificativa,"
                StSql &= "@tipooperacao,"
                StSql &= "@chavecomplementar,"
                StSql &= "@consumidorfinal,"
                StSql &= "@destinooperacao,"
                StSql &= "@tipoatendimento,"
                StSql &= "@nomevendedorimprimir,"
                ' These amounts only get the comma-to-dot replacement, without the currency-symbol
                ' stripping used above.
                StSql &= Nota.ValorTotalFCP.ToString().Replace(",", ".") & ","
                StSql &= Nota.ValorTotalICMSDestino.ToString().Replace(",", ".") & ","
                StSql &= Nota.ValorTotalICMSEmitente.ToString().Replace(",", ".") & ","
                ' The Boolean is inlined as True or False, like LiberadaSefaz.
                StSql &= Nota.efornecedor & ","
                StSql &= "@modelo,"
                StSql &= Nota.ValorTotalIPI_Devolucao.ToString().Replace(",", ".") & ","
                StSql &= Nota.CalculaDifalPorDentro & ","
                StSql &= Nota.ValorIcmsDesoneracao.ToString().Replace(",", ".") & ","
                StSql &= "@recebedor,"
                StSql &= "@recebedor_cnpj,"
                StSql &= "@recebedor_ie,"
                StSql &= "@recebedor_endereco,"
                StSql &= "@recebedor_numero,"
                StSql &= "@recebedor_complemento,"
                StSql &= "@recebedor_municipio,"
                StSql &= "@recebedor_codmunicipio,"
                StSql &= "@recebedor_uf,"
                StSql &= "@recebedor_cep,"
                StSql &= "@recebedor_tel,"
                StSql &= "@recebedor_email,"
                StSql &= "@recebedor_bairro)"
            Else
                ' The UPDATE also rewrites codnota, so a number changed on the object is saved.
                ' Due dates whose property is Nothing are left out of the SET list, so the stored
                ' value stays as it was instead of being cleared.
                StSql = "Update NotaFiscalSaida set codnota=@codnota,emissao='" & Format(Nota.Emissao, "yyyy-MM-dd") & "',NomeVendedorImprimir=@nomevendedorimprimir,natureza=@natureza,codcliente=" & Nota.Cliente & ",transportadora=@transportadora,TIPOTRANS=@tipotrans,PLACATRANS=@placatrans,UFTRANS=@uftrans,CGCCPFTRAN=@cnpjtrans,TipoOperacao=@tipooperacao,ENDTRANS=@endtrans,MUNICTRANS=@municipiotrans,UFMUNIC=@ufmunic,INSCEST=@inscricaotransp,valortotalproduto=" & Nota.ValorProduto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",valortotalnota=" & Nota.ValorNota.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",Vendedor=" & Nota.Vendedor & ",fonetransp=@fonetransp,ChaveComplementar=@chavecomplementar,cep=@cep,formapag=@formapag,dias=@dias,"
                If Nota.Vencimento1 IsNot Nothing Then
                    StSql &= "Vencimento1='" & Format(CDate(Nota.Vencimento1), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento2 IsNot Nothing Then
                    StSql &= "vencimento2='" & Format(CDate(Nota.Vencimento2), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento3 IsNot Nothing Then
                    StSql &= "vencimento3='" & Format(CDate(Nota.Vencimento3), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento4 IsNot Nothing Then
                    StSql &= "vencimento4='" & Format(CDate(Nota.Vencimento4), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento5 IsNot Nothing Then
                    StSql &= "vencimento5='" & Format(CDate(Nota.Vencimento5), "yyyy-MM-dd") & "',"
                End If
                StSql &= "CalculaDifalPorDentro=" & Nota.CalculaDifalPorDentro & ","
                StSql &= "ValorTotalIPI_Devolucao=" & Nota.ValorTotalIPI_Devolucao.ToString().Replace(",", ".") & ","
                StSql &= "ConsumidorFinal=@consumidorfinal,"
                StSql &= "DestinoOperacao=@destinooperacao,"
                StSql &= "TipoAtendimento=@tipoatendimento,"
                ' RNTC and Especie are stored through CONCAT with a single space appended, so
                ' "ABC" is sent to the server as "ABC ".
                StSql &= "CondPag=@condpag,status=@status,DESCONTO=" & Nota.Desconto.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",BASEICMS=" & Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",VALORICMS=" & Nota.ValorIcms.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",localentrega=@localentrega,oc=@oc,enderecoentrega=@enderecoentrega,Acrescimo=" & Nota.Acrescimo.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",baseicmssubstit=" & Nota.BaseCalculoIcmsSubst.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",ChaveAcesso=@chaveacesso,informacoes=@informacoes,NomeCliente=@nomecliente,NumeroRecibo=@numerorecibo,numerolote=@numerolote,FomaEmissao=@fomaemissao,finalidadeEmissao=@finalidadeemissao,valoricmssubst=" & Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BasePIS=" & Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorPIS=" & Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BaseCOFINS=" & Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",valortotalipi=" & Nota.ValorIPI.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",NumeroPedido=@numeropedido,valorfrete=" & Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",valorseguro=" & Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",outrasdespacessorias=" & Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorCofins=" & Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",Peso=@peso,Volume=@volume,ProtocoloNfe=@protocolo,TipoNota='Nfe',UFVeiculo=@ufveiculo,rntc=CONCAT(@rntc,' '),Especie=CONCAT(@especie,' '),LiberadaSefaz=" & Nota.LiberadaSefaz & ","
                If IsDate(Nota.DataSaida) Then
                    StSql &= "DataSaida='" & Format(CDate(Nota.DataSaida), "yyyy-MM-dd") & "',"
                Else
                    StSql &= "DataSaida=null,"
                End If
                If IsDate(Nota.HoraSaida) Then
                    StSql &= "HoraSaida='" & Format(CDate(Nota.HoraSaida), "yyyy-MM-dd") & "',"
                Else
                    StSql &= "HoraSaida=null,"
                End If
                StSql &= "ValorTotalFCP=" & Nota.ValorTotalFCP.ToString().Replace(",", ".") & ","
                StSql &= "ValorTotalICMSDestino=" & Nota.ValorTotalICMSDestino.ToString().Replace(",", ".") & ","
                StSql &= "ValorTotalICMSEmitente=" & Nota.ValorTotalICMSEmitente.ToString().Replace(",", ".") & ","
                StSql &= "efornecedor=" & Nota.efornecedor & ","
                StSql &= "Modelo=@modelo,"
                StSql &= "Recebedor=@recebedor,"
                StSql &= "Recebedor_CNPJ=@recebedor_cnpj,"
                StSql &= "Recebedor_IE=@recebedor_ie,"
                StSql &= "Recebedor_Endereco=@recebedor_endereco,"
                StSql &= "Recebedor_Numero=@recebedor_numero,"
                StSql &= "Recebedor_Complemento=@recebedor_complemento,"
                StSql &= "Recebedor_Municipio=@recebedor_municipio,"
                StSql &= "Recebedor_CodMunicipio=@recebedor_codmunicipio,"
                StSql &= "Recebedor_Bairro=@recebedor_bairro,"
                StSql &= "Recebedor_UF=@recebedor_uf,"
                StSql &= "Recebedor_CEP=@recebedor_cep,"
                StSql &= "Recebedor_Tel=@recebedor_tel,"
                StSql &= "Recebedor_Email=@recebedor_email,"
                StSql &= "ValorIcmsDesoneracao=" & Nota.ValorIcmsDesoneracao.ToString().Replace(",", ".") & ","
                ' The UPDATE ends with the series from ConfigSoma and targets the row by codigo.
                StSql &= "serie=" & ConfigSoma.SerieNfe & " Where codigo=" & Nota.Codigo
            End If
            ' INSERT and UPDATE share this one parameter set, so every placeholder used in either
            ' SQL text must be bound here. A new @name in one statement needs a matching
            ' AddWithValue.
            Using comm As MySqlCommand = conn.CreateCommand
                comm.Transaction = trans
                comm.CommandText = StSql
                comm.Parameters.AddWithValue("@codnota", TextoSql(Nota.NumeroNota))
                comm.Parameters.AddWithValue("@natureza", TextoSql(Nota.Natureza))
                ' These .ToString calls throw on Nothing. The exception is caught below and the
                ' save returns False.
                comm.Parameters.AddWithValue("@transportadora", Nota.Transportadora.ToString)
                comm.Parameters.AddWithValue("@tipotrans", Nota.TipoTrans.ToString)
                comm.Parameters.AddWithValue("@placatrans", Nota.PlacaTrans.ToString)
                comm.Parameters.AddWithValue("@uftrans", Nota.UFTrans.ToString)
                comm.Parameters.AddWithValue("@cnpjtrans", TextoSql(Nota.CNPJTrans))
                comm.Parameters.AddWithValue("@endtrans", Nota.EndTrans.ToString)
                comm.Parameters.AddWithValue("@municipiotrans", Nota.MunicipioTrans.ToString)
                comm.Parameters.AddWithValue("@ufmunic", Nota.UFmunic.ToString)
                comm.Parameters.AddWithValue("@inscricaotransp", Nota.InscricaoTransp.ToString)
                comm.Parameters.AddWithValue("@fonetransp", Nota.FoneTransp.ToString)
                comm.Parameters.AddWithValue("@cep", Nota.CepTransp.ToString)
                comm.Parameters.AddWithValue("@formapag", Nota.FormaPagamanto.ToString)
                comm.Parameters.AddWithValue("@dias", Nota.dias.ToString)
                comm.Parameters.AddWithValue("@condpag", Nota.CodicaoPagamento.ToString)
                comm.Parameters.AddWithValue("@status", Nota.Status.ToString)
                comm.Parameters.AddWithValue("@localentrega", Nota.LocalEntrega.ToString)
                comm.Parameters.AddWithValue("@oc", Nota.Oc.ToString)
                comm.Parameters.AddWithValue("@enderecoentrega", Nota.EnderecoEntrega.ToString)
                comm.Parameters.AddWithValue("@chaveacesso", TextoSql(Nota.ChaveAcesso))
                comm.Parameters.AddWithValue("@informacoes", TextoSql(Nota.InformacoesComplementares))
                ' The machine value is the external GlMaquina, not a property of the nota.
                comm.Parameters.AddWithValue("@maquina", TextoSql(GlMaquina))
                comm.Parameters.AddWithValue("@nomecliente", TextoSql(Nota.NomeCliente))
                comm.Parameters.AddWithValue("@fomaemissao", TextoSql(Nota.FomaEmissao))
                comm.Parameters.AddWithValue("@finalidadeemissao", TextoSql(Nota.FinalidadeEmissao))
                comm.Parameters.AddWithValue("@numeropedido", Nota.NumeroPedido.ToString)
                comm.Parameters.AddWithValue("@numerorecibo", TextoSql(Nota.NumeroRecibo))
                comm.Parameters.AddWithValue("@numerolote", TextoSql(Nota.NumeroLote))
                comm.Parameters.AddWithValue("@protocolo", TextoSql(Nota.Protocolo))
                comm.Parameters.AddWithValue("@peso", TextoSql(Nota.Peso))
                comm.Parameters.AddWithValue("@volume", TextoSql(Nota.Volume))
                comm.Parameters.AddWithValue("@datahorarecibo", TextoSql(Nota.DataHoraRecibo))
                comm.Parameters.AddWithValue("@ufveiculo", TextoSql(Nota.UFVeiculo))
                comm.Parameters.AddWithValue("@rntc", TextoSql(Nota.RNTC))
                comm.Parameters.AddWithValue("@especie", TextoSql(Nota.Especie))
                comm.Parameters.AddWithValue("@datacontigencia", TextoSql(Nota.DataContigencia))
                comm.Parameters.AddWithValue("@horacontigencia", TextoSql(Nota.HoraContigencia))
                comm.Parameters.AddWithValue("@justificativa", TextoSql(Nota.Justificativa))
                comm.Parameters.AddWithValue("@tipooperacao", TextoSql(Nota.TipoOperacao))
                comm.Parameters.AddWithValue("@chavecomplementar", TextoSql(Nota.ChaveComplementar))
                comm.Parameters.AddWithValue("@consumidorfinal", TextoSql(Nota.ConsumidorFinal))
                comm.Parameters.AddWithValue("@destinooperacao", TextoSql(Nota.DestinoOperacao))
                comm.Parameters.AddWithValue("@tipoatendimento", TextoSql(Nota.TipoAtendimento))
                comm.Parameters.AddWithValue("@nomevendedorimprimir", TextoSql(Nota.NomeVendedorImprimir))
                comm.Parameters.AddWithValue("@modelo", TextoSql(Nota.Modelo))
                comm.Parameters.AddWithValue("@recebedor", TextoSql(Nota.Recebedor))
                comm.Parameters.AddWithValue("@recebedor_cnpj", TextoSql(Nota.Recebedor_CNPJ))
                comm.Parameters.AddWithValue("@recebedor_ie", TextoSql(Nota.Recebedor_IE))
                comm.Parameters.AddWithValue("@recebedor_endereco", TextoSql(Nota.Recebedor_Endereco))
                comm.Parameters.AddWithValue("@recebedor_numero", TextoSql(Nota.Recebedor_Numero))
                comm.Parameters.AddWithValue("@recebedor_complemento", TextoSql(Nota.Recebedor_Complemento))
                comm.Parameters.AddWithValue("@recebedor_municipio", TextoSql(Nota.Recebedor_Municipio))
                comm.Parameters.AddWithValue("@recebedor_codmunicipio", TextoSql(Nota.Recebedor_CodMunicipio))
                comm.Parameters.AddWithValue("@recebedor_uf", TextoSql(Nota.Recebedor_UF))
                comm.Parameters.AddWithValue("@recebedor_cep", TextoSql(Nota.Recebedor_CEP))
                comm.Parameters.AddWithValue("@recebedor_tel", TextoSql(Nota.Recebedor_Tel))
                comm.Parameters.AddWithValue("@recebedor_email", TextoSql(Nota.Recebedor_Email))
                comm.Parameters.AddWithValue("@recebedor_bairro", TextoSql(Nota.Recebedor_Bairro))
                ' After the INSERT, LAST_INSERT_ID on the same command and connection returns the
                ' auto-increment codigo of this row. A missing or non-numeric answer leaves 0.
                ' Nota.Codigo must be set before Grava_Dados_Nota, which links the items to it.
                If Nota.Codigo = 0 Then
                    comm.ExecuteNonQuery()
                    comm.CommandText = "SELECT LAST_INSERT_ID();"
                    Dim obj As Object = comm.ExecuteScalar()
                    Dim resultado As Integer = 0
                    If obj IsNot Nothing AndAlso IsNumeric(obj) Then
                        resultado = CInt(obj)
                    End If
                    Nota.Codigo = resultado
                Else
                    Dim linhasAfetadas As Integer = comm.ExecuteNonQuery()
                    ' An UPDATE that reports no rows, for example a codigo that no longer exists,
                    ' is turned into an exception, so the method ends with False.
                    If linhasAfetadas = 0 Then
                        Throw New Exception("Nenhum registro atualizado.")
                    End If
                End If


            End Using
            ' The header alone counts as success until the item save reports otherwise.
            Retorno = True
            If Not Grava_Dados_Nota(DadosNota, Nota) Then
                Retorno = False
            End If

        Catch Exception As Exception
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Grava_Nota" & vbCr
            lErro.ProcessaErro()
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Converts a value to text for binding, with Nothing becoming "", e.g. Nothing gives "" and 42
    ''' gives "42".
    ''' </summary>
    Private Shared Function TextoSql(ByVal valor As Object) As String
        If valor Is Nothing Then Return ""
        Return CStr(valor)
    End Function
    ''' <summary>
    ''' Returns the next number for the normal counter (NumeroNFE) or the contingency counter
    ''' (NumeroNFEScan) and stores it back in the transaction, so each successful call advances the
    ''' counter by one. Only the first row of numeronota is read. Any exception makes it return 0
    ''' with no new number stored.
    ''' </summary>
    Private Function GeraNumeroNota(ByVal contigencia As Boolean) As String
        Dim valor_retorno As String = ""
        Dim Numero As Long
        Try
            Dim lSql As String = "Select * from numeronota"
            Using Ds As New DataSet
                Using da As New MySqlDataAdapter(lSql, conn)
                    da.Fill(Ds)
                End Using
                If Ds.Tables(0).Rows.Count > 0 Then
                    Dim Campo As String = ""
                    If contigencia = False Then
                        Campo = Ds.Tables(0).Rows(0)("NumeroNFE").ToString
                    Else
                        Campo = Ds.Tables(0).Rows(0)("NumeroNFEScan").ToString
                    End If
                    ' An empty counter column is treated as 0, so the first number handed out is
                    ' 1.
                    If Campo.Length = 0 Then
                        Campo = 0
                    End If
                    valor_retorno = Campo

                    If valor_retorno.Length > 0 Then
                        ' Example: a stored "120" gives 121, which is both written back and
                        ' returned.
                        Numero = CInt(valor_retorno) + 1
                    Else
                        Numero = 1
                    End If
                Else
                    ' With an empty numeronota table, 1 is returned and the counter row is
                    ' inserted below.
                    Numero = 1
                End If
                Dim StrSql As String = ""
                If Ds.Tables(0).Rows.Count = 0 Then
                    If contigencia = False Then
                        StrSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(@Numero,'0','0','0')"
                    Else
                        StrSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',@Numero)"
                    End If
                ElseIf contigencia = False Then
                    ' These updates have no WHERE clause, so every row of numeronota receives the
                    ' new value.
                    StrSql = "Update numeronota set NumeroNFE='" & Numero & "'"
                Else
                    StrSql = "Update numeronota set NumeroNFEScan='" & Numero & "'"
                End If
                Using comm As MySqlCommand = conn.CreateCommand
                    comm.Transaction = trans
                    comm.CommandText = StrSql
                    comm.Parameters.AddWithValue("@Numero", Numero.ToString)
                    valor_retorno = comm.ExecuteNonQuery
                End Using
            End Using
        Catch Exception As Exception
            Numero = 0
        End Try
        Return Numero
    End Function
    ''' <summary>
    ''' Synchronises the stored items with the list passed in. For an existing header, stored items
    ''' whose codigo is absent from the list are deleted. Items with Codigo 0 are then inserted and
    ''' the others updated by codigo. The result reflects only the last statement. An empty list
    ''' with nothing to delete returns False, and any exception returns False after logging.
    ''' </summary>
    Private Function Grava_Dados_Nota(ByVal DadosNota As List(Of NotaFiscalDados), ByVal Nota As BeltaRex.Percistencia.NotaFiscal) As Boolean
        Dim Retorno As Boolean = False
        Dim Stsql As String = ""
        Try
            If Nota.Codigo > 0 Then
                ' Busca_Dados_Nota returns Nothing when it fails. ListaBusca.Count then throws,
                ' and the catch turns that into False.
                Dim ListaBusca As List(Of NotaFiscalDados) = Busca_Dados_Nota(Nota.Codigo)

                For i As Integer = 0 To ListaBusca.Count - 1
                    ' Example: stored codigos 10, 11 and 12 with incoming items 10, 12 and a new
                    ' item with codigo 0. Item 11 is deleted, 10 and 12 are updated and the new
                    ' item is inserted.
                    If DadosNota.FindAll(Function(p As NotaFiscalDados) p.Codigo = ListaBusca(i).Codigo).Count = 0 Then
                        Dim sqlCMD As String = "Delete from dadosNfSaida where codigo=" & ListaBusca(i).Codigo
                        Using comm As MySqlCommand = conn.CreateCommand
                            comm.Transaction = trans
                            comm.CommandText = sqlCMD
                            Retorno = comm.ExecuteNonQuery()
                        End Using
                    End If
                Next
            End If
            For i As Integer = 0 To DadosNota.Count - 1
                ' A non-numeric rate is replaced by 0. The UPDATE writes pICMSInter unquoted, so
                ' it must be numeric text there.
                If IsNumeric(DadosNota.Item(i).pICMSInter.ToString) = False Then
                    DadosNota.Item(i).pICMSInter = 0
                End If
                If DadosNota.Item(i).ModalidadeBaseICMSSubst Is Nothing Then
                    DadosNota.Item(i).ModalidadeBaseICMSSubst = ""
                End If
                If DadosNota.Item(i).Codigo = 0 Then
                    If DadosNota.Item(i).pICMSInter Is Nothing Then
                        DadosNota.Item(i).pICMSInter = ""
                    End If
                    If DadosNota.Item(i).CEST Is Nothing Then
                        DadosNota.Item(i).CEST = ""
                    End If

                    ' pICMSInter is quoted in the INSERT, while codnota holds the header's codigo
                    ' as text. The mode is stored as its integer value through CInt.
                    Stsql = "Insert into dadosNfSaida(ITEM,quantidade,valorunitario,UNIDADE,QTDUM,nomeproduto,codproduto,emissao,cst,icms,CFOP,ClassificacaoFiscal,PercentualValorAgregado,ReducaoBaseIcms,codnota,Pis,confins,AliquotaIcmsSubst,ModalidadeBaseIcmsSubst,ValorBaseCalculoIcmsSubst,ValorIcmsSubst,ImpostoGeral,OrdemCompra,NumeroOrdemCompra,desconto,frete,despAcessorias,basePis,ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis,cstcofins,SEGURO,pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente,CodigoImposto,CEST,AliquotaInternaDestino,AliquotaInternaOrigem,IPI_Devolucao,
                              vBCSTRet,pST,vICMSSubstituto,vICMSSTRet,ValorIcmsDesoneracao,MotivoDesoneracao,BaseIbsCbs,ModoCalculo)Values('" & DadosNota(i).Item.ToString & "'," & DadosNota(i).Quantidade.ToString().Replace(",", ".") & "," & DadosNota(i).ValorUnitario.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",@unidade," & DadosNota(i).Com.ToString().Replace(",", ".") & ",@nomeproduto," & DadosNota(i).CodProduto & ",'" & Format(Nota.Emissao, "yyyy-MM-dd") & "',@cst," & DadosNota(i).Icms.ToString().Replace(",", ".") & ",@cfop,@classificacaofiscal," & DadosNota(i).PercentualValorAgregado.ToString().Replace(",", ".") & "," & DadosNota(i).ReducaoBase.ToString().Replace(",", ".") & ",'" & Nota.Codigo & "'," & DadosNota(i).Pis.ToString().Replace(",", ".") & "," & DadosNota(i).confins.ToString().Replace(",", ".") & "," & DadosNota(i).AliquotaICMSST.ToString.Replace(",", ".") & ",@modalidadebaseicmssubst," & DadosNota(i).BaseCalculoICMSST.ToString().Replace(",", ".") & "," & DadosNota(i).ValorIcmsST.ToString().Replace(",", ".") & "," & DadosNota(i).ImpostoGeral.ToString().Replace(",", ".") & ",@ordemcompra,@numeroordemcompra," &
                        DadosNota(i).Desconto.ToString.Replace(",", ".") & "," & DadosNota(i).Frete.ToString.Replace(",", ".") & "," & DadosNota(i).Outras.ToString.Replace(",", ".") & "," & DadosNota(i).BasePis.ToString.Replace(",", ".") & "," & DadosNota(i).ValorPis.ToString().Replace(",", ".") & "," & DadosNota(i).BaseCofins.ToString.Replace(",", ".") & "," & DadosNota(i).ValorCofins.ToString.Replace(",", ".") & "," & DadosNota(i).BaseIcms.ToString.Replace(",", ".") & "," & DadosNota(i).ValorIcms.ToString.Replace(",", ".") & ",@cstpis,@cstcofins," & DadosNota(i).Seguro.ToString.Replace(",", ".") & "," &
                        DadosNota(i).pFCPUFDest.ToString.Replace(",", ".") & ",'" & DadosNota(i).pICMSInter.ToString & "'," & DadosNota(i).PerPartilhaInterestadual.ToString.Replace(",", ".") & "," & DadosNota(i).VIcmsFCPDestino.ToString.Replace(",", ".") & "," & DadosNota(i).VIcmsDestino.ToString.Replace(",", ".") & "," & DadosNota(i).VIcmsRemetente.ToString.Replace(",", ".") & "," & DadosNota(i).CodigoImposto.ToString.Replace(",", ".") & ",@cest," & DadosNota(i).AliquotaInternaDestino.ToString.Replace(",", ".") & "," & DadosNota(i).AliquotaInternaOrigem.ToString.Replace(",", ".") & "," & DadosNota(i).IPI_Devolucao.ToString.Replace(",", ".") & "," &
                        DadosNota(i).vBCSTRet.ToString.Replace(",", ".") & "," & DadosNota(i).pST.ToString.Replace(",", ".") & "," & DadosNota(i).vICMSSubstituto.ToString.Replace(",", ".") & "," & DadosNota(i).vICMSSTRet.ToString.Replace(",", ".") & "," & DadosNota(i).ValorIcmsDesoneracao.ToString.Replace(",", ".") & ",@motivodesoneracao," & DadosNota(i).BaseIbsCbs.ToString.Replace(",", ".") & "," & CInt(DadosNota(i).ModoCalculo).ToString & ")"

                Else
                    ' Rows are updated by their own codigo. The header link codnota is rewritten
                    ' with the current Nota.Codigo and the emission date with the header's date.
                    Stsql = "Update dadosNfSaida set ITEM='" & DadosNota(i).Item.ToString & "',quantidade=" & DadosNota(i).Quantidade.ToString().Replace(",", ".") & ",valorunitario=" & DadosNota(i).ValorUnitario.ToString().Replace(",", ".").Replace("R", "").Replace("$", "") & ",UNIDADE=@unidade,QTDUM=" & DadosNota(i).Com.ToString().Replace(",", ".") & ",nomeproduto=@nomeproduto,codproduto=" & DadosNota(i).CodProduto & ",emissao='" & Format(Nota.Emissao, "yyyy-MM-dd") & "',CST=@cst,icms=" & DadosNota(i).Icms.ToString().Replace(",", ".") & ",CFOP=@cfop,ClassificacaoFiscal=@classificacaofiscal,PercentualValorAgregado=" & DadosNota(i).PercentualValorAgregado.ToString().Replace(",", ".") & ",ReducaoBaseIcms=" & DadosNota(i).ReducaoBase.ToString().Replace(",", ".") & ",AliquotaIcmsSubst=" & DadosNota(i).AliquotaICMSST.ToString().Replace(",", ".") & ",ModalidadeBaseIcmsSubst=@modalidadebaseicmssubst,ValorBaseCalculoIcmsSubst=" & DadosNota(i).BaseCalculoICMSST.ToString().Replace(",", ".") & ",ValorIcmsSubst=" & DadosNota(i).ValorIcmsST.ToString().Replace(",", ".") & ",codnota='" & Nota.Codigo & "', ImpostoGeral=" & DadosNota(i).ImpostoGeral.ToString.Replace(",", ".") & ",Pis=" &
                        DadosNota(i).Pis.ToString.Replace(",", ".") & ",OrdemCompra=@ordemcompra,NumeroOrdemCompra=@numeroordemcompra,Desconto=" & DadosNota(i).Desconto.ToString.Replace(",", ".") & ",Frete=" & DadosNota(i).Frete.ToString.Replace(",", ".") & ",despAcessorias=" & DadosNota(i).Outras.ToString.Replace(",", ".") & ",BasePis=" & DadosNota(i).BasePis.ToString.Replace(",", ".") & ",ValorPis=" & DadosNota(i).ValorPis.ToString.Replace(",", ".") & ",BaseCofins=" & DadosNota(i).BaseCofins.ToString.Replace(",", ".") & ",ValorCofins=" & DadosNota(i).ValorCofins.ToString.Replace(",", ".") & ",BaseIcms=" & DadosNota(i).BaseIcms.ToString.Replace(",", ".") & ",ValorIcms=" & DadosNota(i).ValorIcms.ToString.Replace(",", ".") & ",CstPis=@cstpis,CstCofins=@cstcofins,Seguro=" & DadosNota(i).Seguro.ToString.Replace(",", ".") & "," & "pFCPUFDest=" & DadosNota(i).pFCPUFDest.ToString.Replace(",", ".") & ",pICMSInter=" & DadosNota(i).pICMSInter.ToString & ",AliquotaInternaDestino=" & DadosNota(i).AliquotaInternaDestino.ToString.Replace(",", ".") & ",IPI_Devolucao=" & DadosNota(i).IPI_Devolucao.ToString.Replace(",", ".") & ",AliquotaInternaOrigem=" & DadosNota(i).AliquotaInternaOrigem.ToString.Replace(",", ".") & ",vBCSTRet=" & DadosNota(i).vBCSTRet.ToString.Replace(",", ".") & ",pST=" & DadosNota(i).pST.ToString.Replace(",", ".") & ",vICMSSubstituto=" & DadosNota(i).vICMSSubstituto.ToString.Replace(",", ".") & ",vICMSSTRet=" & DadosNota(i).vICMSSTRet.ToString.Replace(",", ".") & ",ValorIcmsDesoneracao=" & DadosNota(i).ValorIcmsDesoneracao.ToString.Replace(",", ".") & ",MotivoDesoneracao=@motivodesoneracao,BaseIbsCbs=" & DadosNota(i).BaseIbsCbs.ToString.Replace(",", ".") & ",ModoCalculo=" & CInt(DadosNota(i).ModoCalculo).ToString & ",confins=" & DadosNota(i).confins.ToString.Replace(",", ".") & " Where codigo=" & DadosNota(i).Codigo
                End If
                Using comm As MySqlCommand = conn.CreateCommand
                    comm.Transaction = trans
                    comm.CommandText = Stsql
                    comm.Parameters.AddWithValue("@unidade", DadosNota(i).Unidade.ToString)
                    comm.Parameters.AddWithValue("@nomeproduto", TextoSql(DadosNota(i).NomeProduto))
                    comm.Parameters.AddWithValue("@cst", TextoSql(DadosNota(i).CST))
                    comm.Parameters.AddWithValue("@cfop", TextoSql(DadosNota(i).CFOP))
                    comm.Parameters.AddWithValue("@classificacaofiscal", TextoSql(DadosNota(i).ClassificacaoFiscal))
                    comm.Parameters.AddWithValue("@modalidadebaseicmssubst", TextoSql(DadosNota(i).ModalidadeBaseICMSSubst))
                    comm.Parameters.AddWithValue("@ordemcompra", DadosNota(i).OrdemCompra.ToString.Replace(",", "."))
                    comm.Parameters.AddWithValue("@numeroordemcompra", DadosNota(i).NumeroOrdemCompra.ToString.Replace(",", "."))
                    comm.Parameters.AddWithValue("@cstpis", TextoSql(DadosNota(i).CstPis))
                    comm.Parameters.AddWithValue("@cstcofins", TextoSql(DadosNota(i).CstCofins))
                    comm.Parameters.AddWithValue("@cest", TextoSql(DadosNota(i).CEST))
                    comm.Parameters.AddWithValue("@motivodesoneracao", TextoSql(DadosNota(i).MotivoDesoneracao))
                    Retorno = comm.ExecuteNonQuery()
                End Using
                ' After a write, the item's codigo is looked up by product and header and copied
                ' back into the list, so a newly inserted item carries its database key. If the
                ' nota holds several items with the same codproduto, the row returned first is
                ' taken, and no ORDER BY fixes which one that is.
                If Retorno Then
                    Dim sqlbusca As String = "Select codigo from dadosNfSaida where codproduto=" & DadosNota(i).CodProduto & " And codnota='" & Nota.Codigo & "'"
                    Using ds As New DataSet
                        Using da As New MySqlDataAdapter(sqlbusca, conn)
                            da.Fill(ds)
                        End Using
                        If ds.Tables(0).Rows.Count > 0 Then
                            DadosNota(i).Codigo = ds.Tables(0).Rows(0)("codigo").ToString
                        End If
                    End Using
                    Retorno = True
                End If
            Next
        Catch Exception As Exception
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Grava_Nota" & vbCr
            lErro.ProcessaErro()
        End Try

        Return Retorno
    End Function


    ''' <summary>
    ''' Exact match on the access key. Sellers are refreshed for CriaLista. It returns Nothing on
    ''' failure and an empty list when nothing matches.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(ByVal Chave As String) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim List_Nota As New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim lsql As String = "Select * from NotaFiscalSaida where ChaveAcesso=@Chave"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@Chave", Chave)
                    da.Fill(ds)
                End Using
                List_Nota = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
            lErro.ProcessaErro()
        End Try
        Return List_Nota
    End Function
    Public Function Pesquisa_Cliente(ByVal Codigo_Cliente As Long) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim List_Nota As New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            ' The client code is inlined as a numeric literal. All types and statuses of that
            ' client are returned.
            Dim lsql As String = "Select * from NotaFiscalSaida where codcliente=" & Codigo_Cliente
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    da.Fill(ds)
                End Using
                List_Nota = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Pesquisa_Cliente" & vbCr
            lErro.ProcessaErro()
        End Try
        Return List_Nota
    End Function
    Public Function Pesquisa_Codigo(ByVal Codigo As Long) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Dim List_Nota As List(Of BeltaRex.Percistencia.NotaFiscal)
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            ' Normally one row, since it matches the header's own codigo. The result is still a
            ' list, which is empty when the code does not exist.
            Dim lsql As String = "Select * from NotaFiscalSaida where Codigo=" & Codigo
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    da.Fill(ds)
                End Using
                List_Nota = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            lErro.ProcessaErro()
        End Try
        Return List_Nota
    End Function

    Public Function Pesquisa_Periodo_Emissao(DataI As Date, DataF As Date) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim List_Nota As List(Of BeltaRex.Percistencia.NotaFiscal)
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            ' BETWEEN includes both end dates. Both are formatted yyyy-MM-dd and compared against
            ' emissao.
            Dim lsql As String = "Select * from NotaFiscalSaida WHERE (emissao Between '" & Format(DataI, "yyyy-MM-dd") & "' And '" & Format(DataF, "yyyy-MM-dd") & "')"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    da.Fill(ds)
                End Using
                List_Nota = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            lErro.ProcessaErro()
        End Try
        Return List_Nota
    End Function

    ''' <summary>
    ''' Finds headers that have stored XML by joining ArquivoXML.NF to codnota. A nota with several
    ''' XML rows appears once per row. This method does not reload List_Vendedor, so CriaLista uses
    ''' whatever sellers an earlier call loaded.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim List_Nota As List(Of BeltaRex.Percistencia.NotaFiscal)
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            Dim lsql As String = "SELECT NotaFiscalSaida.* FROM ArquivoXML INNER JOIN NotaFiscalSaida ON ArquivoXML.NF = NotaFiscalSaida.codnota"
            ' The number is a prefix match: "" is bound as "%", which matches every codnota, and
            ' "12" matches every number starting with 12.
            Dim lWhere As String = " Where NotaFiscalSaida.codnota like @NumeroNota "
            If CLiente.Length > 0 Then
                lWhere &= " And "
                lWhere &= " (NotaFiscalSaida.NomeCliente like @Cliente)"
            End If
            ' With both dates valid, the range is inclusive. With only a valid start date, just
            ' that single day is matched. An invalid start date disables the date filter.
            If IsDate(DataI) Then
                If IsDate(dataF) Then
                    lWhere &= " And  "
                    lWhere &= " (NotaFiscalSaida.emissao between '" & Format(CDate(DataI), "yyyy-MM-dd") & "' And '" & Format(CDate(dataF), "yyyy-MM-dd") & "')"
                Else
                    lWhere &= " And  "
                    lWhere &= " (NotaFiscalSaida.emissao = '" & Format(CDate(DataI), "yyyy-MM-dd") & "')"
                End If
            End If
            lsql &= lWhere & " order by NotaFiscalSaida.codnota "
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota & "%")
                    If CLiente.Length > 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@Cliente", CLiente & "%")
                    End If
                    da.Fill(ds)
                End Using
                List_Nota = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "Notascae.Pesquisa_Para_Recuperar_XML" & vbCr
            lErro.ProcessaErro()
        End Try
        Return List_Nota
    End Function
    ''' <summary>
    ''' Builds a dynamic filter over NotaFiscalSaida. Number, client and key are prefix LIKE matches
    ''' bound as parameters; the other conditions are fixed literals. Results are ordered by codnota
    ''' descending. Failures return Nothing after logging.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "", Optional ByVal dataF As String = "", Optional ByVal SoNF As Boolean = False, Optional ByVal Chave As String = "",
                                        Optional ByVal SoNaoCancelada As Boolean = False, Optional ByVal FalhaComunicacao As Boolean = False, Optional ByVal Rejeitadas As Boolean = False,
                                        Optional ByVal SomenteAutorizadas As Boolean = False, Optional ByVal SomenteInutilizadas As Boolean = False, Optional ByVal SomenteCanceladas As Boolean = False) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Dim List_Nota As List(Of BeltaRex.Percistencia.NotaFiscal)
        Dim lWhere As String = "Where codnota like @NumeroNota "
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim lsql As String = "Select * from NotaFiscalSaida "
            If CLiente.Length > 0 Then
                lWhere &= " And "
                lWhere &= " (NomeCliente like @Cliente)"
            End If
            If Chave.Length > 0 Then
                lWhere &= " And "
                lWhere &= " (ChaveAcesso like @Chave)"
            End If
            ' Both dates must parse for the range to apply; one valid date alone adds no date
            ' condition.
            If IsDate(DataI) And IsDate(dataF) Then
                lWhere &= " And  "
                lWhere &= " (emissao Between '" & Format(CDate(DataI), "yyyy-MM-dd") & "' And '" & Format(CDate(dataF), "yyyy-MM-dd") & "')"
            End If
            If FalhaComunicacao = True Then
                lWhere &= " And "
                ' The communication-failure filter accepts either of two fixed status texts. These
                ' must match exactly the texts stored by GravaStatus and
                ' RegistraProtocolo_Status_Recibo.
                lWhere &= " (Status = '" & "Falha de Comunicação" & "' Or Status = '" & "Em Lançamento" & "')"
            End If
            If Rejeitadas = True Then
                lWhere &= " And "
                ' Rejections are matched by prefix, so any status that begins with "Rejeitada"
                ' qualifies.
                lWhere &= " (Status like '" & "Rejeitada" & "%')"
            End If
            If SoNF = True Then
                lWhere &= " And "
                lWhere &= " (tiponota='" & "Nfe" & "')"
            End If
            lsql &= lWhere & " order by codnota desc"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota & "%")
                    If CLiente.Length > 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@Cliente", CLiente & "%")
                    End If
                    If Chave.Length > 0 Then
                        da.SelectCommand.Parameters.AddWithValue("@Chave", Chave & "%")
                    End If
                    da.Fill(ds)
                End Using
                List_Nota = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "Notascae.Pesquisa_Nota_Geral" & vbCr
            lErro.ProcessaErro()
        End Try
        Return List_Nota
    End Function

    ''' <summary>
    ''' Returns True when any header has an emission date strictly later than the given day; the
    ''' same day does not count. Errors are logged and reported as False.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(ByVal dataEmissao As Date) As Boolean Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Dim lSql As String = "Select * from NotaFiscalSaida where emissao>'" & Format(dataEmissao, "yyyy-MM-dd") & "'"
        Dim Retorno As Boolean
        Try
            Me.List_Vendedor = Me.Dao_Vendedor.PesquisaVendedor_Todos
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lSql, conn)
                    da.Fill(ds)
                End Using
                If ds.Tables(0).Rows.Count > 0 Then
                    Retorno = True
                Else
                    Retorno = False
                End If
            End Using
        Catch ex As Exception
            Retorno = False
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = ex.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            lErro.ProcessaErro()
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Marks the header as CANCELADA, zeroes valorproduto and valornota, and records the reason,
    ''' the protocol and today's date as DataCancelamento. It runs in the transaction with no Try,
    ''' so failures reach the caller.
    ''' </summary>
    Public Function Cancela_Nota(ByVal Codigo As Long, ByVal LcMotivo As String, ByVal LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota
        Dim Retorno As Boolean = False
        Dim StInsert As String
        StInsert = "UPDATE NotaFiscalSaida set status='" & "CANCELADA" & "', valorproduto=0, valornota=0,MotivoCancelamento=@Motivo,ProtocoloCancelamento=@Protocolo,DataCancelamento='" & Format(Date.Now, "yyyy-MM-dd") & "' where codigo=" & Codigo
        Using comm As MySqlCommand = conn.CreateCommand
            comm.Transaction = trans
            comm.CommandText = StInsert
            comm.Parameters.AddWithValue("@Motivo", If(LcMotivo, ""))
            comm.Parameters.AddWithValue("@Protocolo", If(LcPRotocolo, ""))
            Retorno = comm.ExecuteNonQuery()
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Filters by number, series and model.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(ByVal NumeroNota As String, ByVal Serie As String, ByVal Modelo As String) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim List_Nota As List(Of BeltaRex.Percistencia.NotaFiscal)
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            ' Exact match on number, series and model, with no filter on tiponota. All three
            ' values are bound as text.
            Dim lSql As String = "Select * from NotaFiscalSaida where codnota=@NumeroNota and serie=@Serie and Modelo=@Modelo"
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lSql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota)
                    da.SelectCommand.Parameters.AddWithValue("@Serie", Serie)
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", Modelo)
                    da.Fill(ds)
                End Using
                List_Nota = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            lErro.ProcessaErro()
        End Try
        Return List_Nota
    End Function
    ''' <summary>
    ''' With Codigo 0 it inserts a history row dated today and returns the new id from
    ''' LAST_INSERT_ID. Otherwise it rewrites Retorno, Maquina, Cliente and Libera of that row and
    ''' returns the same Codigo. Every failure returns 0, including an UPDATE that reports no rows
    ''' and a Nothing Status, because Replace then throws.
    ''' </summary>
    Public Function GravaHistorico(ByVal Codigo As Long, ByVal Nota As String, ByVal Chave As String, ByVal Status As String, ByVal confirmado As Boolean, ByVal Cliente As String) As Long Implements INotaFiscal.GravaHistorico
        Dim retorno As Integer = 0
        Try
            Dim StInsert As String = ""
            ' Apostrophes are removed from the status before it is bound, so "it's" is stored as
            ' "its".
            Status = Status.Replace("'", "")
            If Codigo = 0 Then
                StInsert = "insert into HistoricoNFE (data,nf,chave,Retorno,Libera,maquina,Cliente) values("
                StInsert &= "'" & Format(Date.Now, "yyyy-MM-dd") & "',"
                StInsert &= "@Nota,"
                StInsert &= "@Chave,"
                StInsert &= "@Status,"
                ' The Boolean is inlined as True or False, which MySQL reads as boolean literals.
                StInsert &= confirmado & ","
                StInsert &= "@Maquina,"
                StInsert &= "@Cliente)"
            Else
                StInsert = "Update HistoricoNFE set "
                StInsert &= "Retorno=@Status,"
                StInsert &= "Maquina=@Maquina,"
                StInsert &= "Cliente=@Cliente,"
                StInsert &= "Libera=" & confirmado
                StInsert &= " where codigo=" & Codigo
            End If
            Using comm As MySqlCommand = conn.CreateCommand
                comm.Transaction = trans
                comm.CommandText = StInsert
                comm.Parameters.AddWithValue("@Nota", If(Nota, ""))
                comm.Parameters.AddWithValue("@Chave", If(Chave, ""))
                comm.Parameters.AddWithValue("@Status", Status)
                comm.Parameters.AddWithValue("@Maquina", GlMaquina)
                comm.Parameters.AddWithValue("@Cliente", If(Cliente, ""))
                If Codigo = 0 Then
                    comm.ExecuteNonQuery()
                    comm.CommandText = "SELECT LAST_INSERT_ID();"
                    Dim obj As Object = comm.ExecuteScalar()
                    Dim resultado As Integer = 0
                    If obj IsNot Nothing AndAlso IsNumeric(obj) Then
                        resultado = CInt(obj)
                    End If
                    Codigo = resultado
                Else
                    Dim linhasAfetadas As Integer = comm.ExecuteNonQuery()
                    If linhasAfetadas = 0 Then
                        Throw New Exception("Nenhum registro atualizado.")
                    End If
                End If
                ' retorno is an Integer, so a Codigo beyond the Integer range throws here, and the
                ' method returns 0.
                retorno = Codigo
            End Using
        Catch ex As Exception

        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Maps HistoricoNFE rows. Codigo, Chave, data and libera are assigned from the raw values, so
    ''' a NULL in any of them throws and the whole result becomes Nothing. The text fields use
    ''' ToString and accept NULL.
    ''' </summary>
    Private Function CriaListaHistorico(ByVal dr As DataSet) As List(Of HistoricoNota)
        Dim lista As New List(Of HistoricoNota)
        Try
            For i As Integer = 0 To dr.Tables(0).Rows.Count - 1
                Dim retorno As New HistoricoNota
                retorno.Codigo = dr.Tables(0).Rows(i)("Codigo")
                retorno.ChaveAcesso = dr.Tables(0).Rows(i)("Chave")
                retorno.Data = dr.Tables(0).Rows(i)("data")
                retorno.Libera = dr.Tables(0).Rows(i)("libera")
                retorno.nf = dr.Tables(0).Rows(i)("nf").ToString
                retorno.Cliente = dr.Tables(0).Rows(i)("Cliente").ToString
                retorno.Retorno = dr.Tables(0).Rows(i)("Retorno").ToString
                lista.Add(retorno)
            Next
        Catch Exception As Exception
            lista = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            If PartesErro.Length > 1 Then lErro.LinhaErro = CInt(Val(PartesErro(1)))
            lErro.ProcessaErro()
        End Try


        Return lista
    End Function
    Public Function PesquisaHistorico(ByVal Nf As String, ByVal Chave As String, ByVal dataI As String, ByVal DataF As String, ByVal Cliente As String) As List(Of HistoricoNota) Implements INotaFiscal.PesquisaHistorico
        Dim lSql As String = ""
        Dim Lwhere As String = ""
        lSql = "Select * from HistoricoNFE "
        If Nf.Length > 0 Then
            If Lwhere.Length > 0 Then
                Lwhere &= " and "
            End If
            Lwhere &= " nf=@Nf"
        End If
        If Chave.Length > 0 Then
            If Lwhere.Length > 0 Then
                Lwhere &= " and "
            End If
            Lwhere &= " Chave=@Chave"
        End If
        If Cliente.Length > 0 Then
            If Lwhere.Length > 0 Then
                Lwhere &= " and "
            End If
            Lwhere &= " cliente like @Cliente"
        End If
        ' The date range is added only when both strings parse, and it is inclusive at both ends.
        If IsDate(dataI) And IsDate(DataF) Then
            If Lwhere.Length > 0 Then
                Lwhere &= " and "
            End If
            Lwhere &= "((HistoricoNFE.data) Between '" & Format(CDate(dataI), "yyyy-MM-dd") & "' And '" & Format(CDate(DataF), "yyyy-MM-dd") & "')"
        End If
        If Lwhere.Length > 0 Then
            lSql &= " Where " & Lwhere
        End If
        lSql &= " Order by codigo"
        Using ds As New DataSet
            Using da As New MySqlDataAdapter(lSql, conn)
                If Nf.Length > 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@Nf", Nf)
                End If
                If Chave.Length > 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@Chave", Chave)
                End If
                If Cliente.Length > 0 Then
                    da.SelectCommand.Parameters.AddWithValue("@Cliente", "%" & Cliente & "%")
                End If
                da.Fill(ds)
            End Using
            Return CriaListaHistorico(ds)
        End Using
    End Function
    ''' <summary>
    ''' Reads the last number handed out from the chosen counter without changing it, while
    ''' GeraNumeroNota returns that value plus one. An empty table or an empty column gives "0".
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(ByVal Contigencia As Boolean) As String Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Dim Numero As String = ""
        Dim lSql As String = "Select * from numeronota"
        Using ds As New DataSet
            Using da As New MySqlDataAdapter(lSql, conn)
                da.Fill(ds)
            End Using
            If ds.Tables(0).Rows.Count > 0 Then
                If Contigencia = False Then
                    Numero = ds.Tables(0).Rows(0)("NumeroNFE").ToString
                Else
                    Numero = ds.Tables(0).Rows(0)("NumeroNFEScan").ToString
                End If
            Else
                Numero = "0"
            End If
        End Using
        If Numero.Length = 0 Then
            Numero = "0"
        End If
        Return Numero
    End Function
    ''' <summary>
    ''' Overwrites the chosen counter with the given text, updating every row, or inserts the first
    ''' row with the other counters at '0'. After saving "200", the next GeraNumeroNota call for the
    ''' same counter returns 201.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(ByVal Numero As String, ByVal Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Dim lSql As String = "Select * from numeronota"
        Dim Retorno As Boolean = False
        Using ds As New DataSet
            Using da As New MySqlDataAdapter(lSql, conn)
                da.Fill(ds)
            End Using
            ' An empty counter table means there is no row to update, so an INSERT is used
            ' instead.
            Dim Atualiza As Boolean = IIf(ds.Tables(0).Rows.Count = 0, False, True)
            Dim StSql As String = ""
            If Atualiza = True Then
                If Contigencia = False Then
                    StSql = "Update numeronota set numeronfe=@Numero"
                Else
                    StSql = "Update numeronota set NumeroNFEScan=@Numero"
                End If
            Else
                If Contigencia = False Then
                    StSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(@Numero,'0','0','0')"
                Else
                    StSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',@Numero)"
                End If
            End If
            Using comm As MySqlCommand = conn.CreateCommand
                comm.Transaction = trans
                comm.CommandText = StSql
                comm.Parameters.AddWithValue("@Numero", If(Numero, ""))
                Retorno = comm.ExecuteNonQuery
            End Using
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Updates status, protocol, receipt and key by codigo, then ends the shared transaction: on
    ''' success it commits, which also commits every earlier write made through that transaction,
    ''' and on failure it rolls all of them back and stores the message in Erro. Later writes
    ''' through this instance run after that transaction has ended.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(ByVal Codigo As Long, ByVal Status As String, ByVal NumeroNota As String, ByVal Protocolo As String, ByVal NumeroRecibo As String, ByVal ChaveDeAcesso As String) As Boolean Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Dim Retorno As Boolean = False
        Dim StInsert As String
        Try
            StInsert = "Update NotaFiscalSaida set status=@Status,protocoloNfe=@Protocolo,NumeroRecibo=@NumeroRecibo,ChaveAcesso=@ChaveAcesso"
            StInsert &= " Where codigo=" & Codigo
            Using comm As MySqlCommand = conn.CreateCommand
                comm.Transaction = trans
                comm.CommandText = StInsert
                comm.Parameters.AddWithValue("@Status", If(Status, ""))
                comm.Parameters.AddWithValue("@Protocolo", If(Protocolo, ""))
                comm.Parameters.AddWithValue("@NumeroRecibo", If(NumeroRecibo, ""))
                comm.Parameters.AddWithValue("@ChaveAcesso", If(ChaveDeAcesso, ""))
                Retorno = comm.ExecuteNonQuery()
            End Using
            If Not trans Is Nothing Then
                trans.Commit()
            End If
        Catch Exception As Exception
            If Not trans Is Nothing Then
                trans.Rollback()
            End If
            Me.Erro = Exception.Message
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Uses the same choice of key as GravaStatus: codigo when it is positive, otherwise
    ''' ChaveAcesso. The event number is inlined as an integer literal.
    ''' </summary>
    Public Function GravaNumeroEvento(ByVal Codigo As Long, ByVal NumeroEvento As Integer, ByVal chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Dim Retorno As Boolean = False
        Dim StInsert As String
        StInsert = "UPDATE NotaFiscalSaida set NumeroEvento=" & NumeroEvento
        If Codigo > 0 Then
            StInsert &= " where Codigo = " & Codigo
        Else
            StInsert &= " where ChaveAcesso = @Chave"
        End If
        Using comm As MySqlCommand = conn.CreateCommand
            comm.Transaction = trans
            comm.CommandText = StInsert
            comm.Parameters.AddWithValue("@Chave", If(chave, ""))
            Retorno = comm.ExecuteNonQuery()
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Calls GeraArquivo once for each stored XML row of the number, passing that row's tipo. Every
    ''' call gets the same Pasta, so with several rows the file written last is what remains. Errors
    ''' are swallowed.
    ''' </summary>
    Public Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Try
            Dim lSql As String = "Select * from ArquivoXml where nf=@NumeroNFE order by codigo"

            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lSql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNFE", NumeroNFE)
                    da.Fill(ds)
                End Using
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    GeraArquivo(NumeroNFE, Pasta, ds.Tables(0).Rows(i)("tipo"), AgrupaMes)
                Next

            End Using

        Catch ex As Exception

        End Try
    End Sub
    Public Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, AgrupaMes As Boolean)
        Dim bResult As Byte()
        ' lConn is the same object as conn, so Open needs the shared connection to be closed on
        ' entry, and End Using disposes the connection that every other method of this instance
        ' uses.
        Using lConn As MySqlConnection = conn
            lConn.Open()
            Using cmd As MySqlCommand = New MySqlCommand("Select Arquivo From ArquivoXml where nf=@NumeroNFE and tipo=@Tipo Limit 1", lConn)
                cmd.Parameters.AddWithValue("@NumeroNFE", NumeroNFE)
                cmd.Parameters.AddWithValue("@Tipo", tipo)
                bResult = cmd.ExecuteScalar
            End Using
        End Using

        ' Pasta is used as the full file path. When no row matches, ExecuteScalar yields Nothing
        ' and WriteAllBytes throws.
        System.IO.File.WriteAllBytes(Pasta, bResult)

    End Sub
    Public Function Pesquisa_Varios_Codigo(ByVal Codigos As String) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Dim List_Nota As List(Of BeltaRex.Percistencia.NotaFiscal)
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim ListaCodigos As String() = Codigos.Split(","c)
            Dim Marcadores As New List(Of String)
            For k As Integer = 0 To ListaCodigos.Length - 1
                Marcadores.Add("@Codigo" & k)
            Next
            Dim lsql As String = "Select * from NotaFiscalSaida where Codigo in (" & String.Join(",", Marcadores) & ")"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    For k As Integer = 0 To ListaCodigos.Length - 1
                        da.SelectCommand.Parameters.AddWithValue("@Codigo" & k, CLng(ListaCodigos(k).Trim().Trim("'"c)))
                    Next
                    da.Fill(ds)
                End Using
                List_Nota = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch Exception As Exception
            List_Nota = Nothing
            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            lErro.ProcessaErro()
        End Try
        Return List_Nota
    End Function
    ''' <summary>
    ''' Deletes every item of one header and returns True when at least one row was removed.
    ''' Non-numeric text is treated as 0, so nothing is deleted and False is returned.
    ''' </summary>
    Public Function ExcluiItensNfe(ByVal CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Dim Retorno As Boolean = False
        If Not IsNumeric(CodigoNfe) Then
            CodigoNfe = 0
        End If
        If CInt(CodigoNfe) > 0 Then
            Dim sqlCMD As String = "Delete from dadosNfSaida where codnota='" & CodigoNfe & "'"
            Using comm As MySqlCommand = conn.CreateCommand
                comm.Transaction = trans
                comm.CommandText = sqlCMD
                Retorno = comm.ExecuteNonQuery()
            End Using
        End If
        Return Retorno
    End Function
    ''' <summary>
    ''' Saves the same path into both enderecoschema and localarquivoschema, updating every row of
    ''' configuracaotransmissao or inserting one when the table is empty. Any completed run returns
    ''' True, whatever the row count; only an exception gives False.
    ''' </summary>
    Public Function Salva_Local_Schema(ByVal Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Dim retorno As Boolean = False
        Try


            Dim lSql As String = "Select enderecoschema from configuracaotransmissao"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lSql, conn)
                    da.Fill(ds)
                End Using
                Dim atualizar As Boolean = False
                If ds.Tables(0).Rows.Count > 0 Then
                    atualizar = True
                End If
                Dim StSql As String = ""
                If atualizar = True Then
                    StSql = "Update configuracaotransmissao set " & "enderecoschema=@Local,localarquivoschema=@Local"
                Else
                    StSql = "insert into configuracaotransmissao(enderecoschema,localarquivoschema)" & "Values(@Local,@Local)"
                End If
                Using comm As MySqlCommand = conn.CreateCommand
                    comm.Transaction = trans
                    comm.CommandText = StSql
                    comm.Parameters.AddWithValue("@Local", If(Local, ""))
                    retorno = comm.ExecuteNonQuery()
                End Using

            End Using

            retorno = True
        Catch ex As Exception
            retorno = False
        End Try

        Return retorno
    End Function
    ''' <summary>
    ''' Returns enderecoschema from the first configuracaotransmissao row, or "" when the table is
    ''' empty or the read fails.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Dim Local As String = ""
        Try


            Dim lSql As String = "Select enderecoschema from configuracaotransmissao"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lSql, conn)
                    da.Fill(ds)
                End Using
                If ds.Tables(0).Rows.Count > 0 Then
                    Local = ds.Tables(0).Rows(0)("enderecoschema").ToString
                End If
            End Using

        Catch ex As Exception
        End Try
        Return Local
    End Function

    Public Function Pesquisa_Periodo_Numero_NFe(ByVal NFe_Inicio As Integer, ByVal NFe_Final As Integer) As List(Of BeltaRex.Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the codnota of the most recently inserted header, the highest codigo, for the model
    ''' and series. Its FomaEmissao must start with '1' when Contigencia is False; otherwise it must
    ''' start with '9' for model "65" and '6' for any other model. With codigo 50 holding "300" and
    ''' codigo 51 holding "299", the result is 299. No match or any error gives 0.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Dim Retorno As Integer = 0
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            Dim lsql As String = "Select codnota from NotaFiscalSaida where modelo=@Modelo and Serie=@Serie"
            If Contigencia = False Then
                lsql &= " and SUBSTRING(FomaEmissao, 1, 1) = '1'"
            Else
                If modelo = "65" Then
                    lsql &= " and SUBSTRING(FomaEmissao, 1, 1) = '9'"
                Else
                    lsql &= " and SUBSTRING(FomaEmissao, 1, 1) = '6'"
                End If
            End If
            lsql &= " Order by codigo desc"
            lsql &= " Limit 1"
            Using ds As New DataSet
                Using da As New MySqlDataAdapter(lsql, conn)
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", modelo)
                    da.SelectCommand.Parameters.AddWithValue("@Serie", Serie)
                    da.Fill(ds)
                End Using
                If ds.Tables(0).Rows.Count > 0 Then
                    ' The raw codnota value is converted implicitly to Integer, so a non-numeric
                    ' number throws and ends in 0.
                    Retorno = ds.Tables(0).Rows(0)("codnota")
                End If
            End Using
        Catch Exception As Exception
            Retorno = 0

            Dim lErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(Exception.ToString().ToUpper(), "LINE")
            lErro.DescricaoErro = Exception.ToString() & vbCrLf & vbCr
            lErro.Metodo = "NotaFenravan.ObtemUltimoNumeroNfeLancado" & vbCr
            lErro.ProcessaErro()
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Private, but reachable through an INotaFiscal reference; it ends the AdoBase transaction.
    ''' </summary>
    Private Sub commit() Implements INotaFiscal.commit
        MyBase.Commit()
    End Sub

    ''' <summary>
    ''' Like commit, reachable only through INotaFiscal; it rolls back through AdoBase.
    ''' </summary>
    Private Sub rollback() Implements INotaFiscal.rollback
        MyBase.Rollback()
    End Sub

    ''' <summary>
    ''' Ensures dadosNfSaida has the BaseIbsCbs money column. Grava_Dados_Nota names it in its
    ''' INSERT and UPDATE, and CriaListaDados reads it unguarded, so on a database lacking the
    ''' column this must run first.
    ''' </summary>
    Public Sub CriarCampos(lAcesso As AcessoDados.AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim campos As Dictionary(Of String, String) = New Dictionary(Of String, String) From {
            {"BaseIbsCbs", "money"}
        }
        VerificadorCampos.VerificaOuCriaMultiplosCampos(lAcesso, "dadosNfSaida", campos)
    End Sub

End Class
