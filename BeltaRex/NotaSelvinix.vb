Imports AcessoDados
Imports MySql.Data
Imports System.Windows.Forms

Public Class NotaSelvinix
    Inherits AdoBase
    Implements INotaFiscal
    ''' <summary>
    ''' Backing value returned by NomeProjeto; the setter copies Gl_NomeProjeto into it after any
    ''' change, so it mirrors that shared value rather than holding its own.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Built once when the instance is created, from whatever Gl_NomeProjeto and
    ''' Gl_SistemaImplementado hold at that moment; setting NomeProjeto later does not rebuild it.
    ''' </summary>
    Private Dao_CLiente As New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
    ''' <summary>
    ''' Used by CriaLista and ObtemUltimoNumeroNfeLancado to load the full vendor list through
    ''' PesquisaVendedor_Todos.
    ''' </summary>
    Dim Dao_Vendedor As New DAOVendedor

    ''' <summary>
    ''' Last failure message written by GravaProtocolo, BuscaProtocolo, Busca_Dados_Nota, Grava_Nota
    ''' or RegistraProtocolo_Status_Recibo. No method clears it on success, so it can still hold a
    ''' message from an earlier call; read it only right after a call that reported failure.
    ''' </summary>
    Private _Erro As String

    Public Property Erro() As String Implements INotaFiscal.Erro
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    Public Property NomeProjeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)
            ' A null, empty or all-blank value leaves Gl_NomeProjeto as it was. In both cases the
            ' local field is then resynchronised from Gl_NomeProjeto, so the getter returns that
            ' shared value and not necessarily the argument just assigned.
            If Not String.IsNullOrWhiteSpace(value) Then
                Gl_NomeProjeto = value
            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' The connection and transaction go to AdoBase and are also kept in the read-only fields
    ''' below, which every query and command in this class uses. The transaction may be Nothing:
    ''' NumeroNF_Ja_Utilizado tests for that, while the write methods assign it to their commands as
    ''' given.
    ''' </summary>
    Public Sub New(ByVal conn As MySqlClient.MySqlConnection, ByVal trans As MySqlClient.MySqlTransaction)
        MyBase.New(conn, trans)
        adoConn = conn
        adoTrans = trans
    End Sub
    Private ReadOnly adoConn As MySqlClient.MySqlConnection
    Private ReadOnly adoTrans As MySqlClient.MySqlTransaction

    ''' <param name="NumeroNota"> Reveberar a carta de correção com base no numero da nota.</param>
    Public Function BuscaCarta(ByVal NumeroNota As String) As List(Of CartaCorrecao) Implements INotaFiscal.BuscaCarta
        ' Rows come back with the highest id first. Any failure, whether in the query, a missing
        ' column or a data value CDate cannot parse, is swallowed without setting Erro, so the
        ' caller gets the letters built up to that point, possibly an empty list.
        Dim ret As New List(Of CartaCorrecao)()
        Try
            Dim sSql As String
            sSql = "Select * from cartacorrecao where notafiscal=@NumeroNota order by id desc"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota)
                    da.Fill(ds)
                End Using
                For x As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    Dim carta As New CartaCorrecao
                    carta.Chave = ds.Tables(0).Rows(x)("ChaveAcesso").ToString
                    ' The date column is converted through its text form, so parsing follows the
                    ' current culture's date format.
                    carta.Data = CDate(ds.Tables(0).Rows(x)("data").ToString)
                    carta.DescAutorizacao = ds.Tables(0).Rows(x)("DescricaoRecibo").ToString
                    carta.Hora = ds.Tables(0).Rows(x)("Hora").ToString
                    carta.notaFiscal = ds.Tables(0).Rows(x)("NotaFiscal").ToString
                    carta.Ocorrencia = ds.Tables(0).Rows(x)("Evento").ToString
                    ' Protocolo is not read from the table and is always blank in the returned
                    ' letters.
                    carta.Protocolo = ""
                    carta.Sequencia = ds.Tables(0).Rows(x)("Sequencia").ToString
                    ret.Add(carta)
                Next
            End Using


        Catch ex As Exception
        End Try
        Return ret
    End Function

    Public Function GravaProtocolo(ByVal Protocolo As String) As Boolean Implements INotaFiscal.GravaProtocolo

        ' Builds the path of protocolo.txt in the application startup folder, adding a backslash
        ' only when the folder path does not already end with one; BuscaProtocolo builds the same
        ' path the same way.
        Dim Arquivo As String = Application.StartupPath
        If Microsoft.VisualBasic.Right(Arquivo, 1) <> "\" Then
            Arquivo = Arquivo & "\"
        End If
        Arquivo = Arquivo & "protocolo.txt"
        Dim LinhaGravaArquivo As String
        LinhaGravaArquivo = ""
        Try
            ' Append is False, so each call replaces the whole file with a single line; for
            ' example, protocol 41 writes 'Protocolo=41'. BuscaProtocolo reads only that first
            ' line back.
            Using sw As New System.IO.StreamWriter(Arquivo, False)
                LinhaGravaArquivo = LinhaGravaArquivo & "Protocolo=" & Protocolo
                sw.WriteLine(LinhaGravaArquivo)
                sw.Close()
            End Using
            Return True
        Catch ex As Exception
            Erro = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Returns the next protocol number: the value stored by GravaProtocolo plus one, or '1' when
    ''' the file is absent. Example: 'Protocolo=41' splits on '=' into 'Protocolo' and '41', CInt
    ''' gives 41, and the Integer 42 is returned as the string '42'.
    ''' </summary>
    Public Function BuscaProtocolo() As String Implements INotaFiscal.BuscaProtocolo
        Dim aRet As String = ""
        Dim Arquivo As String = Application.StartupPath
        If Microsoft.VisualBasic.Right(Arquivo, 1) <> "\" Then
            Arquivo = Arquivo & "\"
        End If
        Arquivo = Arquivo & "protocolo.txt"
        Try
            Dim LinhaLeArquivo As String
            LinhaLeArquivo = ""
            If System.IO.File.Exists(Arquivo) Then
                Using sr As New System.IO.StreamReader(Arquivo)
                    LinhaLeArquivo = sr.ReadLine()
                    sr.Close()
                End Using
            End If
            ' An existing but empty file makes ReadLine return Nothing, so this Length check
            ' throws; the catch records the message in Erro and rethrows. Text after '=' that CInt
            ' cannot convert fails the same way.
            If LinhaLeArquivo.Length > 0 Then
                aRet = CInt(LinhaLeArquivo.Split("=")(1)) + 1
            Else
                aRet = "1"
            End If
        Catch ex As Exception
            Erro = ex.Message
            Throw
        End Try
        Return aRet
    End Function

    ''' <summary>
    ''' Inserts one cartacorrecao row that BuscaCarta and BuscaSequencia later read by NotaFiscal.
    ''' Motivo goes into the Evento column, which BuscaCarta maps to Ocorrencia. Returns True when
    ''' the insert reports an affected row; errors are not caught here and reach the caller.
    ''' </summary>
    Public Function GravaCarta(ByVal NotaFiscal As String, ByVal Chave As String, ByVal CodRecibo As String, ByVal DescricaoRecibo As String, ByVal Sequencia As Integer, ByVal data As Date, ByVal hora As String, ByVal Motivo As String) _
                                                                                                                                                                               As Boolean Implements INotaFiscal.GravaCarta
        Dim ret As Boolean = False
        Dim sSql As String
        sSql = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values("
        sSql = sSql & "@NotaFiscal,"
        sSql = sSql & "@Chave,"
        sSql = sSql & "@CodRecibo,"
        sSql = sSql & "@DescricaoRecibo,"
        ' Sequencia is an Integer, so it is appended as plain digits instead of being passed as a
        ' parameter.
        sSql = sSql & Sequencia & ","
        ' The backslashes make the slashes literal, so the date is always written as month, day
        ' and two-digit year separated by '/', whatever the culture's date separator is.
        sSql = sSql & "'" & Format(data, "MM\/dd\/yy") & "',"
        sSql = sSql & "@Hora,"
        sSql = sSql & "@Motivo)"
        Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
            ' Attaching adoTrans ties the insert to the caller's later commit or rollback through
            ' the interface.
            command.Transaction = adoTrans
            command.CommandText = sSql
            command.Parameters.AddWithValue("@NotaFiscal", NotaFiscal)
            command.Parameters.AddWithValue("@Chave", Chave)
            command.Parameters.AddWithValue("@CodRecibo", CodRecibo)
            command.Parameters.AddWithValue("@DescricaoRecibo", DescricaoRecibo)
            command.Parameters.AddWithValue("@Hora", hora)
            command.Parameters.AddWithValue("@Motivo", Motivo)
            ret = (command.ExecuteNonQuery <> 0)
        End Using
        Return (ret)
    End Function

    ''' <summary>
    ''' Derives the next correction sequence from how many letters the note already has, not from
    ''' the highest Sequencia stored: two existing rows give '3', none gives '1'. The ordering
    ''' clause has no effect on the result, and query errors reach the caller.
    ''' </summary>
    Public Function BuscaSequencia(ByVal NotaFiscal As String) As String Implements INotaFiscal.BuscaSequencia

        Dim ret As String = ""
        Dim sSql As String
        sSql = "Select * from cartacorrecao where notafiscal=@NotaFiscal order by sequencia desc"
        Using ds As New DataSet
            Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                da.SelectCommand.Parameters.AddWithValue("@NotaFiscal", NotaFiscal)
                da.Fill(ds)
            End Using
            If ds.Tables(0).Rows.Count > 0 Then
                ret = (ds.Tables(0).Rows.Count + 1)
            Else
                ret = "1"
            End If
        End Using
        Return (ret)

    End Function

    ''' <summary>
    ''' Calls IniciaBase with Nothing and reports any failure through TratamentoErro instead of
    ''' rethrowing, so the caller cannot tell from the call itself whether it succeeded.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            IniciaBase(Nothing)
        Catch EX As Exception
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            ' Finds a line number in the exception text: splitting the upper-cased text on 'LINE'
            ' and giving the next piece to Val reads its leading digits, so ' 57' followed by a
            ' newline gives 57. When the text has no 'LINE', Resp has one element and LinhaErro is
            ' left unset.
            Dim Resp() As String = Split(EX.ToString.ToUpper, "LINE")
            Err.DescricaoErro = EX.ToString & vbCr & vbCr
            Err.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Resp.Length > 1 Then Err.LinhaErro = CInt(Val(Resp(1)))
            Err.ProcessaErro()
        End Try

    End Sub

    ''' <summary>
    ''' Maps each Alid050 row to a Percistencia.NotaFiscal. A null Dr gives an empty list. A
    ''' conversion failure on any row discards every row already mapped and returns Nothing after
    ''' reporting, so callers must test for Nothing as well as for an empty list.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Percistencia.NotaFiscal)
        Dim ret As New List(Of Percistencia.NotaFiscal)
        ' The vendor list is loaded once, before the row loop and outside the Try, so a failure
        ' here goes straight to the caller instead of through the error report below.
        Dim ListaVendedor As List(Of Vendedor) = Dao_Vendedor.PesquisaVendedor_Todos
        Try

            If Dr Is Nothing Then Return ret
            For cont As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim cr As DataRow
                cr = Dr.Tables(0).Rows(cont)
                Dim aItem As New Percistencia.NotaFiscal
                ' A null transmitida counts as not transmitted; GravaTransmitida is the method
                ' that sets it to true.
                If Not IsDBNull(cr("transmitida")) Then
                    aItem.Transmitida = CBool(cr("transmitida"))
                Else
                    aItem.Transmitida = False
                End If
                aItem.Modelo = cr("Modelo").ToString
                aItem.Codigo = cr("Codigo")
                ' Most numeric columns go through ToString and then CDec or CLng. A null value
                ' becomes an empty string and the conversion throws; only the columns tested with
                ' IsNumeric or IsDBNull further down fall back to zero or False.
                aItem.Acrescimo = CDec(cr("Acrescimo").ToString)
                aItem.BaseCalculoIcms = CDec(cr("BaseIcms").ToString)
                aItem.BaseCalculoIcmsSubst = CDec(cr("BaseCalculoIcmsSubst").ToString)
                aItem.ChaveAcesso = cr("ChaveAcesso").ToString
                aItem.BaseCOFINS = CDec(cr("BaseCOFINS").ToString)
                aItem.ValorCofins = CDec(cr("ValorCofins").ToString)
                aItem.BasePIS = CDec(cr("BasePIS").ToString)
                aItem.ValorPIS = CDec(cr("ValorPIS").ToString)
                aItem.Cliente = CLng(cr("CLIENTE").ToString)
                aItem.Desconto = CDec(cr.Item("DESCONTO").ToString)
                aItem.Emissao = CDate(cr("DTEMIS").ToString)
                aItem.FormaPagamanto = cr("formapag").ToString
                aItem.InformacoesComplementares = cr("InformacoesComplementares").ToString
                aItem.Natureza = cr("NATUREZA").ToString
                aItem.DataHoraRecibo = cr("DataHoraRecibo").ToString
                aItem.NomeCliente = cr("NomeCliente").ToString
                aItem.NumeroNota = cr("NUMNF").ToString
                aItem.Status = cr("status").ToString
                aItem.ValorIcms = CDec(cr("ValorIcms").ToString)
                aItem.ValorIcmsSubst = CDec(cr("ValorIcmsSubst").ToString)
                aItem.ValorNota = CDec(cr("ValorNota").ToString)
                aItem.ValorProduto = CDec(cr("valorproduto").ToString)
                aItem.Vendedor = CInt(cr("Vendedor").ToString)
                aItem.FomaEmissao = cr("FomaEmissao").ToString
                aItem.FinalidadeEmissao = cr("finalidadeEmissao").ToString
                ' NomeVendedor starts as the raw vendor code text. The vendor loop further down
                ' replaces it with the vendor's name when a matching Codigo exists.
                aItem.NomeVendedor = cr("Vendedor").ToString
                aItem.ValorIPI = CDec(cr("ValorIPI").ToString)
                aItem.NumeroPedido = cr("NumeroPedido").ToString
                aItem.frete = CDec(cr("frete").ToString)
                aItem.seguro = CDec(cr("Seguro").ToString)
                aItem.outrasdespesas = CDec(cr("outrasdespesas").ToString)

                aItem.NumeroRecibo = If(cr("NumeroRecibo").ToString, "")
                aItem.NumeroLote = cr("NumeroLote").ToString

                aItem.Transportadora = cr("TRANSP").ToString
                aItem.TipoTrans = cr("TIPOTRANS").ToString
                aItem.PlacaTrans = cr("PLACATRANS").ToString
                aItem.UFTrans = cr("UFTRANS").ToString
                aItem.CNPJTrans = cr("CGCCPFTRAN").ToString
                aItem.EndTrans = cr("ENDTRANS").ToString
                aItem.MunicipioTrans = cr("MUNICTRANS").ToString
                aItem.UFmunic = cr("UFMUNIC").ToString
                aItem.InscricaoTransp = cr("INSCEST").ToString
                aItem.FoneTransp = cr("fonetransp").ToString
                aItem.CepTransp = cr("cep").ToString
                aItem.FormaPagamanto = cr("formapag").ToString
                aItem.dias = cr("dias").ToString
                aItem.Vencimento1 = cr("vencimento1").ToString
                aItem.Vencimento2 = cr("vencimento2").ToString
                aItem.Vencimento3 = cr("vencimento3").ToString
                aItem.Vencimento4 = cr("vencimento4").ToString
                aItem.Vencimento5 = cr("vencimento5").ToString
                aItem.Condicao_Pagamento = cr("CondPag").ToString
                aItem.CodicaoPagamento = cr("CondPag").ToString
                aItem.LocalEntrega = cr("localentrega").ToString
                aItem.Oc = cr("oc").ToString
                aItem.NomeCliente = cr("NomeCliente").ToString

                aItem.ValorPromissoria1 = CDec(cr("ValorPromissoria1").ToString)
                aItem.ValorPromissoria2 = CDec(cr("ValorPromissoria2").ToString)
                aItem.ValorPromissoria3 = CDec(cr("ValorPromissoria3").ToString)
                aItem.ValorPromissoria4 = CDec(cr("ValorPromissoria4").ToString)
                aItem.ValorPromissoria5 = CDec(cr("ValorPromissoria5").ToString)
                aItem.QuantidadeParcela = CDec(cr("QuantidadePArcela").ToString)

                ' A blank LiberadaSefaz receives the Integer 0, stored as the text '0', which
                ' CBool reads as False; '1' or 'True' read as True.
                Dim Liberada As String = cr("LiberadaSefaz").ToString
                If Liberada.Length = 0 Then
                    Liberada = 0
                End If
                aItem.LiberadaSefaz = CBool(Liberada)
                aItem.NumeroLote = cr("NumeroLote").ToString
                aItem.Protocolo = cr("ProtocoloNfe").ToString
                aItem.Peso = cr("Peso").ToString
                aItem.Volume = cr("Volume").ToString
                aItem.UFVeiculo = cr("UFVeiculo").ToString
                aItem.RNTC = cr("RNTC").ToString
                aItem.Especie = cr("Especie").ToString
                aItem.DataSaida = cr("datasaida").ToString
                aItem.HoraSaida = cr("horasaida").ToString
                aItem.DataContigencia = cr("datacontigencia").ToString
                aItem.HoraContigencia = cr("horacontigencia").ToString
                aItem.Justificativa = cr("justificativa").ToString
                aItem.ChaveComplementar = cr("ChaveComplementar").ToString

                aItem.ConsumidorFinal = cr("ConsumidorFinal").ToString
                aItem.DestinoOperacao = cr("DestinoOperacao").ToString
                aItem.TipoAtendimento = cr("TipoAtendimento").ToString

                ' IsNumeric is False for DBNull, so a null or non-numeric NumeroEvento becomes 0.
                If IsNumeric(cr("NumeroEvento")) Then
                    aItem.NumeroEvento = CInt(cr("NumeroEvento"))
                Else : aItem.NumeroEvento = 0
                End If


                ' A null TipoOperacao defaults to '1 - Saida', the same text
                ' Pesquisa_Periodo_Numero_NFe filters on.
                If Not IsDBNull(cr("TipoOperacao")) Then
                    aItem.TipoOperacao = cr("TipoOperacao").ToString
                Else
                    aItem.TipoOperacao = "1 - Saida"
                End If

                ' Linear search for the vendor whose Codigo equals the row's Vendedor. Vendedor 7
                ' with a vendor of Codigo 7 in the list takes that vendor's Nome; with no match
                ' the code text '7' stays. NomeVendedorImprimir then copies whichever value
                ' resulted.
                For contVendendor As Integer = 0 To ListaVendedor.Count - 1
                    If ListaVendedor(contVendendor).Codigo = aItem.Vendedor Then
                        aItem.NomeVendedor = ListaVendedor(contVendendor).Nome
                        Exit For
                    End If
                Next
                aItem.NomeVendedorImprimir = aItem.NomeVendedor
                If IsNumeric(cr("ValorTotalFCP").ToString) Then
                    aItem.ValorTotalFCP = CDec(cr("ValorTotalFCP").ToString)
                Else
                    aItem.ValorTotalFCP = 0
                End If
                If IsNumeric(cr("ValorTotalICMSDestino").ToString) Then
                    aItem.ValorTotalICMSDestino = CDec(cr("ValorTotalICMSDestino").ToString)
                Else
                    aItem.ValorTotalICMSDestino = 0
                End If
                If IsNumeric(cr("ValorTotalICMSEmitente").ToString) Then
                    aItem.ValorTotalICMSEmitente = CDec(cr("ValorTotalICMSEmitente").ToString)
                Else
                    aItem.ValorTotalICMSEmitente = 0
                End If
                ' efornecedor is assigned twice. The IsDBNull block further down runs later and
                ' decides the final value, so any non-null value goes through CBool even when it
                ' is not numeric.
                If IsNumeric(cr("efornecedor")) Then
                    aItem.efornecedor = CBool(cr("efornecedor"))
                Else : aItem.efornecedor = False
                End If
                If IsNumeric(cr("ValorTotalIPI_Devolucao").ToString) Then
                    aItem.ValorTotalIPI_Devolucao = CDec(cr("ValorTotalIPI_Devolucao").ToString)
                Else : aItem.ValorTotalIPI_Devolucao = 0
                End If
                If IsNumeric(cr("CalculaDifalPorDentro").ToString) Then
                    aItem.CalculaDifalPorDentro = CDec(cr("CalculaDifalPorDentro").ToString)
                Else : aItem.CalculaDifalPorDentro = False
                End If

                If IsNumeric(cr("ValorIcmsDesoneracao").ToString) Then
                    aItem.ValorIcmsDesoneracao = CDec(cr("ValorIcmsDesoneracao").ToString)
                Else : aItem.ValorIcmsDesoneracao = 0
                End If
                If Not IsDBNull(cr("efornecedor")) Then
                    aItem.efornecedor = CBool(cr("efornecedor"))
                Else
                    aItem.efornecedor = False
                End If
                aItem.Recebedor = cr("Recebedor").ToString
                aItem.Recebedor_CNPJ = cr("Recebedor_CNPJ").ToString
                aItem.Recebedor_IE = cr("Recebedor_IE").ToString
                aItem.Recebedor_Endereco = cr("Recebedor_Endereco").ToString
                aItem.Recebedor_Numero = cr("Recebedor_Numero").ToString
                aItem.Recebedor_Complemento = cr("Recebedor_Complemento").ToString
                aItem.Recebedor_Municipio = cr("Recebedor_Municipio").ToString
                aItem.Recebedor_CodMunicipio = cr("Recebedor_CodMunicipio").ToString
                aItem.Recebedor_UF = cr("Recebedor_UF").ToString
                aItem.Recebedor_CEP = cr("Recebedor_CEP").ToString
                aItem.Recebedor_Tel = cr("Recebedor_Tel").ToString
                aItem.Recebedor_Email = cr("Recebedor_Email").ToString
                aItem.Recebedor_Bairro = cr("Recebedor_Bairro").ToString
                ret.Add(aItem)
                cr = Nothing

            Next
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.crialista" & vbCr
            Err.ProcessaErro()
        End Try
        Return (ret)
    End Function
    ''' <summary>
    ''' Writes the access key to the Alid050 row with the given codigo, inside the constructor's
    ''' transaction. Returns True when the command reports an affected row; errors are not caught.
    ''' </summary>
    Public Function GravaChaveAcesso(ByVal Codigo As Long, ByVal chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso
        Dim ret As Boolean = False
        Dim Sql As String
        Sql = "UPDATE Alid050 set ChaveAcesso=@Chave where codigo=" & Codigo
        Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
            command.Transaction = adoTrans
            command.CommandText = Sql
            command.Parameters.AddWithValue("@Chave", chave)
            ret = (command.ExecuteNonQuery <> 0)
        End Using
        Return (ret)
    End Function

    ''' <summary>
    ''' Checks whether a note number is already used for a series and model among rows whose
    ''' tiponota is 'Nfe', the value Grava_Nota writes. The Long number is placed in a quoted
    ''' literal, so 1520 becomes NUMNF='1520'.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(ByVal NumeroNota As Long, Serie As String, Modelo As String) As Boolean Implements INotaFiscal.NumeroNF_Ja_Utilizado
        Dim ret As Boolean = False
        Try
            Dim sSql As String = "Select NUMNF from alid050 where NUMNF='" & NumeroNota & "' and tiponota='Nfe' and Serie=@Serie and Modelo=@Modelo"
            Using ds As New DataSet()
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@Serie", Serie)
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", Modelo)
                    If adoTrans IsNot Nothing Then
                        da.SelectCommand.Transaction = adoTrans
                    End If
                    da.Fill(ds)
                End Using
                ret = CBool(ds.Tables(0).Rows.Count > 0)
            End Using
        Catch ex As Exception
            ' Unlike the Pesquisa_ methods, the error is reported and then rethrown, so a failed
            ' check never comes back as 'number not used'.
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            Err.ProcessaErro()
            Throw
        Finally

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Counts every Alid050 row, whatever its status, model or series. COUNT always yields one row,
    ''' so Rows(0) exists whenever the query succeeds; query errors reach the caller.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Dim ret As Integer = 0

        Dim Sql As String = "SELECT Count(alid050.codigo) AS ContarDecodigo FROM alid050;"
        Using ds As New DataSet()
            Using da As New MySqlClient.MySqlDataAdapter(Sql, adoConn)
                da.Fill(ds)
            End Using
            If ds.Tables.Count > 0 Then ret = CInt(ds.Tables(0).Rows(0)("ContarDecodigo"))
        End Using

        Return (ret)
    End Function

    ''' <summary>
    ''' Marks a note as transmitted by codigo; CriaLista reads this flag back into Transmitida.
    ''' </summary>
    Public Function GravaTransmitida(ByVal Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Dim ret As Boolean = False
        Dim Sql As String
        Sql = "UPDATE Alid050 set transmitida=true where codigo=" & Codigo
        Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
            command.Transaction = adoTrans
            command.CommandText = Sql
            ret = (command.ExecuteNonQuery <> 0)
        End Using
        Return (ret)
    End Function

    ''' <summary>
    ''' Maps Alid052 rows to NotaFiscalDados. Unlike CriaLista it does not test Dr for Nothing. Any
    ''' failure is reported through TratamentoErro and returns Nothing rather than the items mapped
    ''' so far.
    ''' </summary>
    Private Function CriaListaDados(ByVal Dr As DataSet) As List(Of NotaFiscalDados)
        Dim ret As New List(Of NotaFiscalDados)
        Try

            For cont As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Linha As DataRow
                Linha = Dr.Tables(0).Rows(cont)
                Dim aItem As New NotaFiscalDados
                aItem.Codigo = CLng(Linha("Codigo"))
                aItem.Codigo_Nota_Fiscal = CLng(Linha("CodigoNota"))
                aItem.CFOP = Linha("Cfop").ToString
                aItem.ClassificacaoFiscal = Linha("ClassificacaoFiscal").ToString
                aItem.CodProduto = CLng(Linha("codProd").ToString)
                aItem.Com = CDec(Linha("QTDUM").ToString)
                aItem.CST = Linha("CST").ToString
                aItem.Icms = CDec(Linha("Icms").ToString)
                aItem.Item = CShort(Linha("Item").ToString)
                aItem.NomeProduto = Linha("descricao").ToString
                aItem.PercentualValorAgregado = CDec(Linha("PercentualValorAgregado").ToString)
                aItem.Quantidade = CDec(Linha("QTDE").ToString)
                aItem.ReducaoBase = CDec(Linha("ReducaoBaseIcms").ToString)
                aItem.Unidade = Linha("UNIMED").ToString
                aItem.ValorUnitario = CDec(Linha("VALUNIT").ToString)
                ' ValorTotal is recomputed rather than read: a ValorUnitario of 2.5 with a
                ' Quantidade of 4 gives 10, whatever total is stored with the item.
                aItem.ValorTotal = aItem.ValorUnitario * aItem.Quantidade
                aItem.Pis = CDec(Linha.Item("Pis").ToString)
                aItem.confins = CDec(Linha.Item("confins").ToString)
                aItem.CstIPI = Linha("CstIPI").ToString
                ' A blank IPI situation code defaults to '99'.
                If aItem.CstIPI.Length = 0 Then
                    aItem.CstIPI = "99"
                End If
                aItem.ValorIPi = CDec(Linha("ValorIPi").ToString)
                aItem.BaseCalculoIPI = CDec(Linha("BaseCalculoIPI").ToString)
                aItem.AliquotaIPI = Linha("AliquotaIPI").ToString
                aItem.BaseCalculoIcmsSTRetido = CDec(Linha("BaseCalculoIcmsSTRetido").ToString)
                aItem.IcmsSTRetido = CDec(Linha("IcmsSTRetido").ToString)
                aItem.ModalidadeBaseCalculo = Linha("ModalidadeBaseCalculo").ToString
                aItem.BaseCalculoICMSST = CDec(Linha("BaseCalculoICMSST").ToString)
                aItem.CreditoIcmsAproveitado = Linha("CreditoIcmsAproveitado").ToString
                aItem.ImpostoGeral = CDec(Linha("ImpostoGeral").ToString)
                aItem.OrdemCompra = Linha("OrdemCompra").ToString
                aItem.NumeroOrdemCompra = Linha("NumeroOrdemCompra").ToString

                If IsNumeric(Linha("Desconto").ToString) Then
                    aItem.Desconto = CDec(Linha("Desconto").ToString)
                Else
                    aItem.Desconto = 0
                End If
                If IsNumeric(Linha("Frete").ToString) Then
                    aItem.Frete = CDec(Linha("Frete").ToString)
                Else
                    aItem.Frete = 0
                End If
                If IsNumeric(Linha("despAcessorias").ToString) Then
                    aItem.Outras = CDec(Linha("despAcessorias").ToString)
                Else
                    aItem.Outras = 0
                End If
                If IsNumeric(Linha("Seguro").ToString) Then
                    aItem.Seguro = CDec(Linha("Seguro").ToString)
                Else
                    aItem.Seguro = 0
                End If
                If IsNumeric(Linha("BaseIcms").ToString) Then
                    aItem.BaseIcms = CDec(Linha("BaseIcms").ToString)
                Else
                    aItem.BaseIcms = 0
                End If
                If IsNumeric(Linha("ValorIcms").ToString) Then
                    aItem.ValorIcms = CDec(Linha("ValorIcms").ToString)
                Else
                    aItem.ValorIcms = 0
                End If
                ' When the PIS rate is zero or negative, BasePis and ValorPis are forced to 0
                ' whatever the row holds. The COFINS block below follows the same rule based on
                ' confins.
                If aItem.Pis > 0 Then : If IsNumeric(Linha("BasePis").ToString) Then
                        aItem.BasePis = CDec(Linha("BasePis").ToString)
                    Else
                        aItem.BasePis = 0
                    End If
                    If IsNumeric(Linha("ValorPis").ToString) Then
                        aItem.ValorPis = CDec(Linha("ValorPis").ToString)
                    Else
                        aItem.ValorPis = 0
                    End If
                Else : aItem.BasePis = 0 : aItem.ValorPis = 0
                End If
                If aItem.confins > 0 Then

                    If IsNumeric(Linha("BaseCofins").ToString) Then
                        aItem.BaseCofins = CDec(Linha("BaseCofins").ToString)
                    Else
                        aItem.BaseCofins = 0
                    End If
                    If IsNumeric(Linha("ValorCofins").ToString) Then
                        aItem.ValorCofins = CDec(Linha("ValorCofins").ToString)
                    Else
                        aItem.ValorCofins = 0
                    End If

                Else
                    aItem.BaseCofins = 0
                    aItem.ValorCofins = 0
                End If

                aItem.CstPis = Linha("CstPis").ToString
                aItem.CstCofins = Linha("CstCofins").ToString

                ' Each column tested with IsNumeric falls back to 0 when it is null or not
                ' numeric, so rows with empty values in these columns still load.
                If IsNumeric(Linha("pFCPUFDest").ToString) Then : aItem.pFCPUFDest = CDec(Linha("pFCPUFDest").ToString)
                Else : aItem.pFCPUFDest = 0
                End If
                aItem.pICMSInter = Linha("pICMSInter").ToString
                If IsNumeric(Linha("PerPartilhaInterestadual").ToString) Then : aItem.PerPartilhaInterestadual = CDec(Linha("PerPartilhaInterestadual").ToString)
                Else : aItem.PerPartilhaInterestadual = 0
                End If
                If IsNumeric(Linha("VIcmsFCPDestino").ToString) Then : aItem.VIcmsFCPDestino = CDec(Linha("VIcmsFCPDestino").ToString)
                Else : aItem.VIcmsFCPDestino = 0
                End If
                If IsNumeric(Linha("VIcmsDestino").ToString) Then : aItem.VIcmsDestino = CDec(Linha("VIcmsDestino").ToString)
                Else : aItem.VIcmsDestino = 0
                End If
                If IsNumeric(Linha("VIcmsRemetente").ToString) Then : aItem.VIcmsRemetente = CDec(Linha("VIcmsRemetente").ToString)
                Else : aItem.VIcmsRemetente = 0
                End If
                If IsNumeric(Linha("CodigoImposto").ToString) Then : aItem.CodigoImposto = CLng(Linha("CodigoImposto").ToString)
                Else : aItem.CodigoImposto = 0
                End If
                aItem.CEST = Linha("CEST").ToString
                If IsNumeric(Linha("AliquotaInternaDestino").ToString) Then : aItem.AliquotaInternaDestino = CDec(Linha("AliquotaInternaDestino").ToString)
                Else : aItem.AliquotaInternaDestino = 0
                End If
                If IsNumeric(Linha("AliquotaInternaOrigem").ToString) Then : aItem.AliquotaInternaOrigem = CDec(Linha("AliquotaInternaOrigem").ToString)
                Else : aItem.AliquotaInternaOrigem = 0
                End If
                If IsNumeric(Linha("IPI_Devolucao").ToString) Then : aItem.IPI_Devolucao = CDec(Linha("IPI_Devolucao").ToString)
                Else : aItem.IPI_Devolucao = 0
                End If

                ' vBCSTRet, pST, vICMSSubstituto and vICMSSTRet are only checked for null; a
                ' non-null value that CDec cannot read still throws and empties the whole list.
                If Not IsDBNull(Linha("vBCSTRet")) Then
                    aItem.vBCSTRet = CDec(Linha("vBCSTRet"))
                Else
                    aItem.vBCSTRet = 0
                End If

                If Not IsDBNull(Linha("pST")) Then
                    aItem.pST = CDec(Linha("pST"))
                Else
                    aItem.pST = 0
                End If

                If Not IsDBNull(Linha("vICMSSubstituto")) Then
                    aItem.vICMSSubstituto = CDec(Linha("vICMSSubstituto"))
                Else
                    aItem.vICMSSubstituto = 0
                End If

                If Not IsDBNull(Linha("vICMSSTRet")) Then
                    aItem.vICMSSTRet = CDec(Linha("vICMSSTRet"))
                Else
                    aItem.vICMSSTRet = 0
                End If

                If IsNumeric(Linha("ValorIcmsDesoneracao")) Then : aItem.ValorIcmsDesoneracao = CDec(Linha("ValorIcmsDesoneracao"))
                Else
                    aItem.ValorIcmsDesoneracao = 0
                End If

                aItem.MotivoDesoneracao = Linha("MotivoDesoneracao").ToString

                If IsNumeric(Linha("BaseIbsCbs")) Then
                    aItem.BaseIbsCbs = CDec(Linha("BaseIbsCbs"))
                Else
                    aItem.BaseIbsCbs = 0
                End If

                ' ModoCalculo is optional in the result set: when the column is absent, Nothing is
                ' passed to NotaFiscalDados.ModoCalculoDe instead of a column value, so a table
                ' without that column still maps.
                aItem.ModoCalculo =
                                  NotaFiscalDados.ModoCalculoDe(If(
                                       Linha.Table.Columns.Contains(
                                           "ModoCalculo"),
                                       Linha.Item("ModoCalculo"), Nothing))

                ret.Add(aItem)
                Linha = Nothing
            Next
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.CriaListaDados" & vbCr
            If Resp.Length > 1 Then Err.LinhaErro = CInt(Val(Resp(1)))
            Err.ProcessaErro()
        End Try
        Return (ret)
    End Function

    ''' <summary>
    ''' Loads a note's items by CodigoNota and, when none are found, retries by NumNf with NumeroNF.
    ''' With the default empty NumeroNF the retry matches rows whose NumNf is an empty string.
    ''' Errors set Erro, are reported, and make the result Nothing.
    ''' </summary>
    Public Function Busca_Dados_Nota(ByVal Codigo_Nota As Long, Optional NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Dim Itens As New List(Of NotaFiscalDados)
        Try
            Dim Sql As String = "Select * from Alid052 where CodigoNota=" & Codigo_Nota
            Using ds As New DataSet()
                Using Da As New MySqlClient.MySqlDataAdapter(Sql, adoConn)
                    Da.Fill(ds)
                End Using
                Itens = CriaListaDados(ds)
                ' If CriaListaDados returned Nothing, this Count call throws, and the catch makes
                ' the result Nothing as well.
                If Itens.Count = 0 Then
                    Sql = "Select * from Alid052 where NumNf=@NumeroNF"
                    Using ds2 As New DataSet()
                        Using Da As New MySqlClient.MySqlDataAdapter(Sql, adoConn)
                            Da.SelectCommand.Parameters.AddWithValue("@NumeroNF", NumeroNF)
                            Da.Fill(ds2)
                        End Using
                        Itens = CriaListaDados(ds2)
                    End Using
                End If
            End Using
        Catch ex As Exception
            Erro = ex.Message
            Itens = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Busca_Dados_Nota" & vbCr
            Err.ProcessaErro()
        Finally

        End Try
        Return Itens
    End Function
    ''' <summary>
    ''' Marks the note cancelled by codigo. The status becomes 'CANCELADA', the product and note
    ''' values are zeroed, and the reason, the protocol and today's date are stored, the date as
    ''' month/day/two-digit year with literal slashes. Errors reach the caller; returns True when a
    ''' row was affected.
    ''' </summary>
    Public Function Cancela_Nota(ByVal Codigo As Long, ByVal LcMotivo As String, ByVal LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota
        Dim ret As Boolean = False
        Dim Sql As String
        Sql = "UPDATE alid050 set status='CANCELADA', valorproduto=0, valornota=0,MotivoCancelamento=@Motivo,ProtocoloCancelamento=@Protocolo" &
              ",DataCancelamento='" & Format(Date.Now, "MM\/dd\/yy") & "' where codigo=" & Codigo
        Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
            command.Transaction = adoTrans
            command.CommandText = Sql
            command.Parameters.AddWithValue("@Motivo", LcMotivo)
            command.Parameters.AddWithValue("@Protocolo", LcPRotocolo)
            ret = (command.ExecuteNonQuery <> 0)
        End Using
        Return (ret)
    End Function

    ''' <summary>
    ''' Looks up a note by number, series and FomaEmissao. When a row matches, Codigo receives the
    ''' first row's Codigo; otherwise it keeps the value the caller passed in. Errors are rethrown.
    ''' </summary>
    Public Function NotaExiste(NumeroNota As String, SerieNfe As String, Modelo As String, FormaEmissao As String, Optional ByRef Codigo As Integer = 0) As Boolean
        Dim ret As Boolean = False
        Try
            Dim sSql As String = "Select * from Alid050 where NUMNF=@NumeroNota and serie=@Serie and FomaEmissao=@FormaEmissao"
            Using ds As New DataSet()
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota)
                    da.SelectCommand.Parameters.AddWithValue("@Serie", SerieNfe)
                    da.SelectCommand.Parameters.AddWithValue("@FormaEmissao", FormaEmissao)
                    da.Fill(ds)
                End Using
                If ds.Tables(0).Rows.Count > 0 Then
                    ret = True
                    Codigo = CInt(ds.Tables(0).Rows(0)("Codigo"))
                Else : ret = False
                End If
            End Using
        Catch ex As Exception
            Throw
        End Try

        Return ret
    End Function
    ''' <summary>
    ''' Saves the note, then its items, in a fixed order. An empty NumeroNota first draws a new
    ''' number. NotaExiste then uses that number to choose insert or update and fills Nota.Codigo.
    ''' Grava_Dados_Nota runs only after the note row exists, so its items can carry Nota.Codigo.
    ''' The method returns True or throws a wrapped exception; it never returns False.
    ''' </summary>
    Public Function Grava_Nota(ByVal Nota As Percistencia.NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean Implements INotaFiscal.Grava_Nota
        Dim ret As Boolean = False
        Dim TipoGravacao As Boolean = True
        Dim Contigencia As Boolean = False

        Dim RetornoErro As String = ""
        ' The emission form's text before the first '-' must convert with CInt, and any value
        ' other than 1 selects the contingency counter: '1 - ...' gives 1 and the normal counter,
        ' '6 - ...' gives contingency. This runs before the Try, so a Nothing or non-numeric form
        ' throws without the error report below.
        If CInt(Nota.FomaEmissao.Split("-")(0)) <> 1 Then Contigencia = True
        Try
            Dim SqlTitulo As String = ""
            ' Nothing strings are replaced with empty text so that the SQL concatenation below can
            ' call Replace and ToString on them.
            If Nota.ConsumidorFinal Is Nothing Then Nota.ConsumidorFinal = ""
            If Nota.DestinoOperacao Is Nothing Then Nota.DestinoOperacao = ""
            If Nota.TipoAtendimento Is Nothing Then Nota.TipoAtendimento = ""

            ' Runs before Variaveis.ConfigSoma.SerieNfe is read below, both for NotaExiste and for
            ' the serie column.
            LeConfiguracaoSomaNFE()

            ' Only an empty number triggers numbering. GeraNumeroNota increments and stores the
            ' counter on the same connection, with its update attached to adoTrans, so the
            ' increment shares the note's commit or rollback.
            If Nota.NumeroNota.Length = 0 Then
                Nota.NumeroNota = GeraNumeroNota(Contigencia)
            End If

            ' Model '55' is passed as a literal. Nota.Codigo is a property passed ByRef, so Visual
            ' Basic copies NotaExiste's value back into it; a matching row therefore turns this
            ' save into an update of that row.
            TipoGravacao = NotaExiste(Nota.NumeroNota, Variaveis.ConfigSoma.SerieNfe, "55", Nota.FomaEmissao, Nota.Codigo)

            If Nota.ChaveComplementar Is Nothing Then Nota.ChaveComplementar = ""

            If Nota.Transportadora Is Nothing Then Nota.Transportadora = ""
            If Nota.TipoTrans Is Nothing Then Nota.TipoTrans = ""
            If Nota.PlacaTrans Is Nothing Then Nota.PlacaTrans = ""
            If Nota.UFTrans Is Nothing Then Nota.UFTrans = ""
            If Nota.CNPJTrans Is Nothing Then Nota.CNPJTrans = ""
            If Nota.EndTrans Is Nothing Then Nota.EndTrans = ""
            If Nota.MunicipioTrans Is Nothing Then Nota.MunicipioTrans = ""
            If Nota.UFmunic Is Nothing Then Nota.UFmunic = ""
            If Nota.InscricaoTransp Is Nothing Then Nota.InscricaoTransp = ""
            If Nota.FoneTransp Is Nothing Then Nota.FoneTransp = ""
            If Nota.CepTransp Is Nothing Then Nota.CepTransp = ""
            If Nota.FormaPagamanto Is Nothing Then Nota.FormaPagamanto = ""
            If Nota.dias Is Nothing Then Nota.dias = ""
            If Nota.CodicaoPagamento Is Nothing Then Nota.CodicaoPagamento = ""
            If Nota.Status Is Nothing Then Nota.Status = ""
            If Nota.LocalEntrega Is Nothing Then Nota.LocalEntrega = ""
            If Nota.Oc Is Nothing Then Nota.Oc = ""
            If Nota.EnderecoEntrega Is Nothing Then Nota.EnderecoEntrega = ""
            If Nota.ChaveAcesso Is Nothing Then Nota.ChaveAcesso = ""
            If Nota.InformacoesComplementares Is Nothing Then Nota.InformacoesComplementares = ""
            If Nota.FomaEmissao Is Nothing Then Nota.FomaEmissao = ""
            If Nota.FinalidadeEmissao Is Nothing Then Nota.FinalidadeEmissao = ""
            If Nota.NumeroPedido Is Nothing Then Nota.NumeroPedido = ""
            If Nota.NumeroRecibo Is Nothing Then Nota.NumeroRecibo = ""
            If Nota.NumeroLote Is Nothing Then Nota.NumeroLote = ""
            If Nota.Protocolo Is Nothing Then Nota.Protocolo = ""
            If Nota.Peso Is Nothing Then Nota.Peso = ""
            If Nota.Volume Is Nothing Then Nota.Volume = ""
            If Nota.DataHoraRecibo Is Nothing Then Nota.DataHoraRecibo = ""
            If Nota.UFVeiculo Is Nothing Then Nota.UFVeiculo = ""
            If Nota.RNTC Is Nothing Then Nota.RNTC = ""
            If Nota.Especie Is Nothing Then Nota.Especie = ""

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

            ' Insert only when the note has no codigo and no matching row exists; every other case
            ' updates the row whose codigo is Nota.Codigo.
            If Nota.Codigo = 0 And Not TipoGravacao Then
                SqlTitulo = "insert into alid050 (NUMNF,DTEMIS,NATUREZA,CLIENTE,TRANSP,TIPOTRANS,PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valorproduto,ValorNota,Vendedor,fonetransp,cep,formapag,dias,"
                ' A due-date column is listed only when its value is not Nothing. The value blocks
                ' below test the same five fields in the same order, so columns and values stay
                ' aligned.
                SqlTitulo += IIf(Nota.Vencimento1 IsNot Nothing, " Vencimento1,", "")
                SqlTitulo += IIf(Nota.Vencimento2 IsNot Nothing, "Vencimento2,", "")
                SqlTitulo += IIf(Nota.Vencimento3 IsNot Nothing, "Vencimento3,", "")
                SqlTitulo += IIf(Nota.Vencimento4 IsNot Nothing, "Vencimento4,", "")
                SqlTitulo += IIf(Nota.Vencimento5 IsNot Nothing, "Vencimento5,", "")
                ' Client and vendor codes are left-padded to five characters, so Cliente 42
                ' becomes '00042'. Money values become SQL literals by replacing the decimal comma
                ' with a point and dropping 'R' and '$', so 1234,56 becomes 1234.56.
                SqlTitulo += "CondPag, status, DESCONTO, BaseIcms, ValorIcms,localentrega,oc,enderecoentrega,Acrescimo,BaseCalculoIcmsSubst,ChaveAcesso,InformacoesComplementares,ValorIcmsSubst,Maquina,NomeCliente,ValorPromissoria1,ValorPromissoria2,ValorPromissoria3,ValorPromissoria4,ValorPromissoria5,VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao,finalidadeEmissao,BasePIS,ValorPIS,BaseCOFINS,ValorCofins,ValorIPI,NumeroPedido,frete,seguro,outrasdespesas,NumeroRecibo,numerolote,ProtocoloNfe,TipoNota,peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,datasaida,horasaida,DataContigencia,horaContigencia,justificativa,TipoOperacao,ChaveComplementar,ConsumidorFinal,DestinoOperacao,TipoAtendimento,NomeVendedorImprimir,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente,efornecedor,modelo,ValorTotalIPI_Devolucao,CalculaDifalPorDentro,ValorIcmsDesoneracao,Recebedor,Recebedor_CNPJ,Recebedor_IE,Recebedor_Endereco,Recebedor_Numero,Recebedor_Complemento,Recebedor_Municipio,Recebedor_CodMunicipio,Recebedor_UF,Recebedor_CEP,Recebedor_Tel,Recebedor_Email,Recebedor_Bairro) " &
                            "values ('" & Nota.NumeroNota & "','" & Format(Nota.Emissao, "yyyy-MM-dd") & "','" & Replace(Nota.Natureza, "'", "''") & "','" & Microsoft.VisualBasic.Right("00000" & Nota.Cliente, 5) &
                            "','" & Nota.Transportadora.ToString.Replace("'", "''") & "','" & Nota.TipoTrans.ToString & "','" & Nota.PlacaTrans.ToString & "','" & Nota.UFTrans.ToString & "','" & Nota.CNPJTrans & "','" & Nota.EndTrans.ToString.Replace("'", "''") & "','" & Nota.MunicipioTrans.ToString & "','" & Nota.UFmunic.ToString & "','" & Nota.InscricaoTransp.ToString & "'," & Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Microsoft.VisualBasic.Right("00000" & Nota.Vendedor, 5) & ",'" & Nota.FoneTransp.ToString & "','" & Nota.CepTransp.ToString & "','" & Nota.FormaPagamanto.ToString & "','" & Nota.dias.ToString & "',"
                ' Due dates are parsed with CDate from the note's text and written as yyyy-MM-dd.
                If Nota.Vencimento1 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "'" & Format(CDate(Nota.Vencimento1), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento2 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "'" & Format(CDate(Nota.Vencimento2), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento3 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "'" & Format(CDate(Nota.Vencimento3), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento4 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "'" & Format(CDate(Nota.Vencimento4), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento5 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "'" & Format(CDate(Nota.Vencimento5), "yyyy-MM-dd") & "',"
                End If
                ' Boolean properties such as LiberadaSefaz are concatenated as the text True or
                ' False, which MySQL reads as boolean literals. GlMaquina fills the Maquina
                ' column, and the serie comes from the configuration rather than from the note.
                SqlTitulo = SqlTitulo & "" & "'" & Nota.CodicaoPagamento.ToString & "','" & Nota.Status.ToString & "'," & Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.LocalEntrega.ToString & "','" & Nota.Oc.ToString & "','" & Nota.EnderecoEntrega.ToString & "'," & Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.ChaveAcesso & "','" & Nota.InformacoesComplementares.Replace("'", "''") & "'," & Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & GlMaquina & "','" & Nota.NomeCliente.Replace("'", "''") & "'," & Nota.ValorPromissoria1.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria2.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria3.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria4.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPromissoria5.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.VlIcmsdoDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.VlSemDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.QuantidadeParcela.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.FomaEmissao & "','" & Nota.FinalidadeEmissao & "'," & Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.NumeroPedido.ToString & "'," & Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Nota.NumeroRecibo & "','" & Nota.NumeroLote & "','" & Nota.Protocolo & "','Nfe','" & Nota.Peso & "','" & Nota.Volume & "'," & Variaveis.ConfigSoma.SerieNfe & "," & Nota.LiberadaSefaz & ",'" & Nota.DataHoraRecibo & "','" & Nota.UFVeiculo & "','" & Nota.RNTC & "','" & Nota.Especie & "','" & Nota.DataSaida & "','" & Nota.HoraSaida & "','" & Nota.DataContigencia & "','" & Nota.HoraContigencia & "','" & Nota.Justificativa & "','" & Nota.TipoOperacao & "','" & Nota.ChaveComplementar & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.ConsumidorFinal.ToString.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.DestinoOperacao.ToString.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.TipoAtendimento.ToString.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.NomeVendedorImprimir.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & Nota.ValorTotalFCP.ToString.Replace(",", ".") & ","
                SqlTitulo = SqlTitulo & Nota.ValorTotalICMSDestino.ToString.Replace(",", ".") & ","
                SqlTitulo = SqlTitulo & Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".") & ","
                SqlTitulo = SqlTitulo & "" & Nota.efornecedor & ","
                SqlTitulo = SqlTitulo & "'" & Nota.Modelo & "',"
                SqlTitulo = SqlTitulo & Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".") & ","
                SqlTitulo = SqlTitulo & Nota.CalculaDifalPorDentro & ","
                SqlTitulo = SqlTitulo & Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","

                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_CNPJ.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_IE.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_Endereco.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_Numero.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_Complemento.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_Municipio.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_CodMunicipio.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_UF.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_CEP.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_Tel.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_Email.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "'" & Nota.Recebedor_Bairro.Replace("'", "''") & "')"

            Else ' Alteração

                ' The update repeats the insert's conversions, but the vendor code is written
                ' without padding and the Maquina column is not touched.
                SqlTitulo = "Update alid050 set NUMNF='" & Nota.NumeroNota & "',DTEMIS='" & Format(Nota.Emissao, "yyyy-MM-dd") & "',NATUREZA='" & Replace(Nota.Natureza, "'", "''") & "',NomeVendedorImprimir='" & Nota.NomeVendedorImprimir.Replace("'", "''") &
                    "',Cliente='" & Microsoft.VisualBasic.Right("00000" & Nota.Cliente, 5) & "',TRANSP='" & Nota.Transportadora.ToString.Replace("'", "''") & "',TIPOTRANS='" & Nota.TipoTrans.ToString & "',PLACATRANS='" & Nota.PlacaTrans.ToString & "',UFTRANS='" & Nota.UFTrans.ToString & "',CGCCPFTRAN='" & Nota.CNPJTrans & "',ENDTRANS='" & Nota.EndTrans.ToString.Replace("'", "''") & "',MUNICTRANS='" & Nota.MunicipioTrans.ToString & "',UFMUNIC='" & Nota.UFmunic.ToString & "',INSCEST='" & Nota.InscricaoTransp.ToString &
                    "',valorproduto=" & Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorNota=" & Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",Vendedor=" & Nota.Vendedor & ",fonetransp='" & Nota.FoneTransp.ToString &
                    "',cep='" & Nota.CepTransp.ToString & "',formapag='" & Nota.FormaPagamanto.ToString & "',DataHoraRecibo='" & Nota.DataHoraRecibo &
                      "',dias='" & Nota.dias.ToString & "',CalculaDifalPorDentro=" & Nota.CalculaDifalPorDentro & ","
                ' As in the insert, a due date that is Nothing leaves the stored column as it was
                ' rather than clearing it.
                If Nota.Vencimento1 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "vencimento1='" & Format(CDate(Nota.Vencimento1), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento2 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "vencimento2='" & Format(CDate(Nota.Vencimento2), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento3 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "vencimento3='" & Format(CDate(Nota.Vencimento3), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento4 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "vencimento4='" & Format(CDate(Nota.Vencimento4), "yyyy-MM-dd") & "',"
                End If
                If Nota.Vencimento5 IsNot Nothing Then
                    SqlTitulo = SqlTitulo & "vencimento5='" & Format(CDate(Nota.Vencimento5), "yyyy-MM-dd") & "',"
                End If
                SqlTitulo = SqlTitulo & "ConsumidorFinal='" & Nota.ConsumidorFinal.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "DestinoOperacao='" & Nota.DestinoOperacao.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "TipoAtendimento='" & Nota.TipoAtendimento.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "ValorTotalIPI_Devolucao=" & Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".") & ","
                SqlTitulo = SqlTitulo & "CondPag='" & Nota.CodicaoPagamento.ToString & "',status='" & Nota.Status.ToString & "',DESCONTO=" & Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BaseIcms=" & Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorIcms=" & Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",localentrega='" & Nota.LocalEntrega.ToString & "',oc='" & Nota.Oc.ToString & "',enderecoentrega='" & Nota.EnderecoEntrega.ToString & "',Acrescimo=" & Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BaseCalculoIcmsSubst=" & Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ChaveAcesso='" & Nota.ChaveAcesso & "',InformacoesComplementares='" & Nota.InformacoesComplementares.Replace("'", "''") & "',Nomecliente='" & Nota.NomeCliente.Replace("'", "''") & "',NumeroRecibo='" & Nota.NumeroRecibo.Replace("'", "''") & "',NumeroLote='" & Nota.NumeroLote.Replace("'", "''") & "',FomaEmissao='" & Nota.FomaEmissao & "',finalidadeEmissao='" & Nota.FinalidadeEmissao & "',ValorIcmsSubst=" & Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BasePIS=" & Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorPIS=" & Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",BaseCOFINS=" & Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorIPI=" & Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",NumeroPedido='" & Nota.NumeroPedido.ToString & "',ChaveComplementar='" & Nota.ChaveComplementar.ToString & "',frete=" & Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",seguro=" & Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",outrasdespesas=" & Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",ValorCofins=" & Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",Peso='" & Nota.Peso & "',Volume='" & Nota.Volume & "',ProtocoloNfe='" & Nota.Protocolo & "',TipoNota='Nfe',UFVeiculo='" & Nota.UFVeiculo & "',rntc='" & Nota.RNTC & " ',Especie='" & Nota.Especie & " ',LiberadaSefaz=" & Nota.LiberadaSefaz & ",datasaida='" & Nota.DataSaida & "',Horasaida='" & Nota.HoraSaida & "',datacontigencia='" & Nota.DataContigencia & "',horacontigencia='" & Nota.HoraContigencia & "'," &
                               "justificativa='" & Nota.Justificativa & "',"
                SqlTitulo = SqlTitulo & "ValorTotalFCP=" & Nota.ValorTotalFCP.ToString.Replace(",", ".") & ","
                SqlTitulo = SqlTitulo & "ValorTotalICMSDestino=" & Nota.ValorTotalICMSDestino.ToString.Replace(",", ".") & ","
                SqlTitulo = SqlTitulo & "ValorTotalICMSEmitente=" & Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".") & ","
                SqlTitulo = SqlTitulo & "efornecedor=" & Nota.efornecedor & ","
                SqlTitulo = SqlTitulo & "Modelo='" & Nota.Modelo & "',"

                SqlTitulo = SqlTitulo & "Recebedor='" & Nota.Recebedor.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_CNPJ='" & Nota.Recebedor_CNPJ.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_IE='" & Nota.Recebedor_IE.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_Endereco='" & Nota.Recebedor_Endereco.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_Numero='" & Nota.Recebedor_Numero.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_Complemento='" & Nota.Recebedor_Complemento.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_Municipio='" & Nota.Recebedor_Municipio.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_CodMunicipio='" & Nota.Recebedor_CodMunicipio.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_UF='" & Nota.Recebedor_UF.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_CEP='" & Nota.Recebedor_CEP.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_Tel='" & Nota.Recebedor_Tel.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_Email='" & Nota.Recebedor_Email.Replace("'", "''") & "',"
                SqlTitulo = SqlTitulo & "Recebedor_Bairro='" & Nota.Recebedor_Bairro.Replace("'", "''") & "',"

                SqlTitulo = SqlTitulo & "ValorIcmsDesoneracao=" & Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","

                ' The serie assignment has no trailing comma because it is the last SET item
                ' before the Where clause on Nota.Codigo.
                SqlTitulo = SqlTitulo & "serie=" & Variaveis.ConfigSoma.SerieNfe & " Where codigo=" & Nota.Codigo
            End If
            Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
                command.Transaction = adoTrans
                command.CommandText = SqlTitulo

                command.ExecuteNonQuery()
                If Nota.Codigo = 0 AndAlso Not TipoGravacao Then
                    Nota.Codigo = CInt(command.LastInsertedId)
                End If
                ' Grava_Dados_Nota either returns True or throws, so a failure while saving the
                ' items reaches the catch below as an exception.
                If Not Grava_Dados_Nota(DadosNota, Nota) Then Throw New Exception(RetornoErro)

                ret = True
            End Using

        Catch ex As Exception
            Erro = ex.Message
            RetornoErro = Erro
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Grava_Nota" & vbCr
            Err.ProcessaErro()
            ' The wrapped exception carries the original message and stack trace. This method does
            ' not roll back, so undoing partial writes is left to the caller through the
            ' interface's rollback.
            Throw New Exception($"Ocorreu o seguinte erro Salvando o cabeçalho da nota. {vbCr}Mesagem: {ex.Message}{vbCr}Caminho:{ex.StackTrace}")
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Reserves the next number from the numeronota row: NumeroNFE normally, NumeroNFEScan in
    ''' contingency. A stored '120' returns 121 and writes 121 back, and a blank column or a missing
    ''' row yields 1. With no row, a new one is inserted with the other counters at '0'. Errors are
    ''' rethrown.
    ''' </summary>
    Private Function GeraNumeroNota(contigencia As Boolean) As String
        Dim ret As Long
        Dim Retorno As String = ""

        Try
            Dim SqlTitulo As String = "Select * from numeronota"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(SqlTitulo, adoConn)
                    da.Fill(ds)
                End Using
                If ds.Tables(0).Rows.Count > 0 Then
                    If Not contigencia Then
                        Retorno = ds.Tables(0).Rows(0)("NumeroNFE").ToString
                    Else

                        Retorno = ds.Tables(0).Rows(0)("NumeroNFEScan").ToString
                    End If
                    If Retorno.Length > 0 Then
                        ' CInt limits the stored counter to the Integer range even though ret is a
                        ' Long.
                        ret = CInt(Retorno) + 1
                    Else : ret = 1
                    End If
                Else
                    ret = 1
                End If
                Dim SemLinha As Boolean = (ds.Tables(0).Rows.Count = 0)
                ds.Dispose()
                Dim sSqlAtualiza As String = ""
                If SemLinha Then
                    If Not contigencia Then
                        sSqlAtualiza = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('" & ret & "','0','0','0')"
                    Else
                        sSqlAtualiza = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0','" & ret & "')"
                    End If
                ElseIf Not contigencia Then
                    ' The update has no Where clause, so it sets the counter on every numeronota
                    ' row, while the read above uses the first row.
                    sSqlAtualiza = "Update numeronota set NumeroNFE='" & ret & "'"
                Else
                    sSqlAtualiza = "Update numeronota set NumeroNFEScan='" & ret & "'"
                End If
                Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
                    command.Transaction = adoTrans
                    command.CommandText = sSqlAtualiza

                    ' Retorno is reused to hold the affected-row count. The method returns ret,
                    ' which the String return type converts to text.
                    Retorno = command.ExecuteNonQuery
                End Using
            End Using


        Catch ex As Exception
            ret = 0
            Throw
        Finally

        End Try
        Return (ret)
    End Function


    ''' <summary>
    ''' Replaces all items of a note: it deletes the note's Alid052 rows by CodigoNota, then inserts
    ''' each item anew. Returns True when every item is written; any error is reported and rethrown
    ''' wrapped, so it never returns False.
    ''' </summary>
    Private Function Grava_Dados_Nota(ByVal DadosNota As List(Of NotaFiscalDados), ByVal Nota As Percistencia.NotaFiscal) As Boolean


        Dim ret As Boolean = False
        Try

            Dim sSql As String = ""

            ' Nota.Codigo is normally already set by Grava_Nota. As a fallback, the newest Alid050
            ' row with the same NUMNF supplies it.
            If Nota.Codigo = 0 Then
                sSql = "Select codigo from alid050 where NUMNF='" & Nota.NumeroNota & "' order by codigo desc limit 1"
                Using ds As New DataSet
                    Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                        da.Fill(ds)
                    End Using
                    If ds.Tables(0).Rows.Count > 0 Then Nota.Codigo = CLng(ds.Tables(0).Rows(0)("Codigo").ToString)
                End Using
            End If
            Using commandDados As MySqlClient.MySqlCommand = adoConn.CreateCommand()
                commandDados.Transaction = adoTrans
                ' Deleting first means saving the same note twice leaves one copy of each item,
                ' and items no longer in DadosNota disappear from the table.
                commandDados.CommandText = "Delete from alid052 where CodigoNota=" & Nota.Codigo
                commandDados.ExecuteNonQuery()
            End Using
            For cont As Integer = 0 To DadosNota.Count - 1
                ' Each item's Codigo is reset to 0 before the test, so after the delete above
                ' every item takes the insert branch.
                DadosNota(cont).Codigo = 0
                If DadosNota(cont).Codigo = 0 Then
                    If DadosNota(cont).OrdemCompra Is Nothing Then DadosNota(cont).OrdemCompra = ""
                    If DadosNota(cont).NumeroOrdemCompra Is Nothing Then DadosNota(cont).NumeroOrdemCompra = ""
                    If DadosNota(cont).pICMSInter Is Nothing Then DadosNota(cont).pICMSInter = ""
                    If DadosNota(cont).CEST Is Nothing Then DadosNota(cont).CEST = ""
                    If DadosNota(cont).ModalidadeBaseCalculo Is Nothing Then DadosNota(cont).ModalidadeBaseCalculo = ""
                    ' A BaseIbsCbs that is not numeric is stored as 0; this is the Alid052 column
                    ' CriarCampos checks.
                    If Not IsNumeric(DadosNota(cont).BaseIbsCbs) Then DadosNota(cont).BaseIbsCbs = 0
                    ' Each item takes its CodigoNota and NUMNF from the note, so a number assigned
                    ' in Grava_Nota reaches the items too. ModoCalculo is stored as its Integer
                    ' value.
                    sSql = "Insert into alid052 (ITEM,QTDE,VALUNIT,UNIMED,QTDUM,descricao,codProd,emissao,CST,icms,CodigoNota,CFOP,ClassificacaoFiscal," &
                                "PercentualValorAgregado,ReducaoBaseIcms,NUMNF,Pis,confins,AliquotaIPI,BaseCalculoIPI,ValorIPi,CstIPI,BaseCalculoIcmsSTRetido,IcmsSTRetido,ModalidadeBaseCalculo,BaseCalculoICMSST,AliquotaICMSST,CreditoIcmsAproveitado,ImpostoGeral,OrdemCompra,NumeroOrdemCompra,desconto,frete,despAcessorias,basePis,ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis,cstcofins,Seguro,pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente,CodigoImposto,CEST,AliquotaInternaDestino,AliquotaInternaOrigem,IPI_Devolucao,
                              vBCSTRet,pST,vICMSSubstituto,vICMSSTRet,ValorIcmsDesoneracao,MotivoDesoneracao,BaseIbsCbs,ModoCalculo)" &
                                "Values('" & DadosNota(cont).Item.ToString & "'," & DadosNota(cont).Quantidade.ToString.Replace(",", ".") & "," & DadosNota(cont).ValorUnitario.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & DadosNota(cont).Unidade.ToString & "'," & DadosNota(cont).Com.ToString.Replace(",", ".") & ",'" & DadosNota(cont).NomeProduto.Replace("'", "''") & "'," & DadosNota(cont).CodProduto & ",'" & Format(Nota.Emissao, "yyyy-MM-dd") & "','" & DadosNota(cont).CST & "'," & DadosNota(cont).Icms.ToString.Replace(",", ".") & "," & Nota.Codigo & ",'" & DadosNota(cont).CFOP & "','" & DadosNota(cont).ClassificacaoFiscal & "'," & DadosNota(cont).PercentualValorAgregado.ToString.Replace(",", ".") & "," & DadosNota(cont).ReducaoBase.ToString.Replace(",", ".") & ",'" & Nota.NumeroNota & "'," & DadosNota(cont).Pis.ToString.Replace(",", ".") & "," & DadosNota(cont).confins.ToString.Replace(",", ".") & "," & DadosNota(cont).AliquotaIPI.ToString.Replace(",", ".") & "," & DadosNota(cont).BaseCalculoIPI.ToString.Replace(",", ".") & "," & DadosNota(cont).ValorIPi.ToString.Replace(",", ".") & ",'" & DadosNota(cont).CstIPI & "'," & DadosNota(cont).BaseCalculoIcmsSTRetido.ToString.Replace(",", ".") & "," & DadosNota(cont).IcmsSTRetido.ToString.Replace(",", ".") & ",'" & DadosNota(cont).ModalidadeBaseCalculo.ToString & "'," & DadosNota(cont).BaseCalculoICMSST.ToString.Replace(",", ".") & "," & DadosNota(cont).AliquotaICMSST.ToString.Replace(",", ".") & "," & DadosNota(cont).CreditoIcmsAproveitado.ToString.Replace(",", ".") & "," & DadosNota(cont).ImpostoGeral.ToString.Replace(",", ".") & ",'" & DadosNota(cont).OrdemCompra.ToString.Replace(",", ".") & "','" & DadosNota(cont).NumeroOrdemCompra.ToString.Replace(",", ".") & "'," & DadosNota(cont).Desconto.ToString.Replace(",", ".") & "," & DadosNota(cont).Frete.ToString.Replace(",", ".") & "," & DadosNota(cont).Outras.ToString.Replace(",", ".") & "," & DadosNota(cont).BasePis.ToString.Replace(",", ".") & "," & DadosNota(cont).ValorPis.ToString.Replace(",", ".") & "," & DadosNota(cont).BaseCofins.ToString.Replace(",", ".") & "," & DadosNota(cont).ValorCofins.ToString.Replace(",", ".") & "," & DadosNota(cont).BaseIcms.ToString.Replace(",", ".") & "," & DadosNota(cont).ValorIcms.ToString.Replace(",", ".") & ",'" & DadosNota(cont).CstPis & "','" & DadosNota(cont).CstCofins & "'," & DadosNota(cont).Seguro.ToString.Replace(",", ".") & "," & DadosNota(cont).pFCPUFDest.ToString.Replace(",", ".") & ",'" & DadosNota(cont).pICMSInter.ToString & "'," & DadosNota(cont).PerPartilhaInterestadual.ToString.Replace(",", ".") & "," & DadosNota(cont).VIcmsFCPDestino.ToString.Replace(",", ".") & "," & DadosNota(cont).VIcmsDestino.ToString.Replace(",", ".") & "," & DadosNota(cont).VIcmsRemetente.ToString.Replace(",", ".") & "," & DadosNota(cont).CodigoImposto.ToString.Replace(",", ".") & ",'" & DadosNota(cont).CEST & "'," & DadosNota(cont).AliquotaInternaDestino.ToString.Replace(",", ".") & "," & DadosNota(cont).AliquotaInternaOrigem.ToString.Replace(",", ".") & "," & DadosNota(cont).IPI_Devolucao.ToString.Replace(",", ".") & "," &
                              DadosNota(cont).vBCSTRet.ToString.Replace(",", ".") & "," & DadosNota(cont).pST.ToString.Replace(",", ".") & "," & DadosNota(cont).vICMSSubstituto.ToString.Replace(",", ".") & "," & DadosNota(cont).vICMSSTRet.ToString.Replace(",", ".") & "," & DadosNota(cont).ValorIcmsDesoneracao.ToString.Replace(",", ".") & ",'" & DadosNota(cont).MotivoDesoneracao & "'," & DadosNota(cont).BaseIbsCbs.ToString.Replace(",", ".") & "," & CInt(DadosNota(cont).ModoCalculo).ToString() & ")"

                Else
                    sSql = "Update alid052 set ITEM='" & DadosNota(cont).Item.ToString &
                        "',QTDE=" & DadosNota(cont).Quantidade.ToString.Replace(",", ".") &
                        ",VALUNIT=" & DadosNota(cont).ValorUnitario.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") &
                        ",UNIMED='" & DadosNota(cont).Unidade.ToString &
                        "',QTDUM=" & DadosNota(cont).Com.ToString.Replace(",", ".") &
                        ",descricao='" & DadosNota(cont).NomeProduto.Replace("'", "''") &
                        "',codProd=" & DadosNota(cont).CodProduto &
                        ",emissao='" & Format(Nota.Emissao, "yyyy-MM-dd") &
                        "',CST='" & DadosNota(cont).CST &
                        "',icms=" & DadosNota(cont).Icms.ToString.Replace(",", ".") &
                        ",CodigoNota=" & DadosNota(cont).Codigo_Nota_Fiscal & ",CFOP='" & DadosNota(cont).CFOP &
                        "',ClassificacaoFiscal='" & DadosNota(cont).ClassificacaoFiscal &
                        "',PercentualValorAgregado=" & DadosNota(cont).PercentualValorAgregado.ToString.Replace(",", ".") &
                        ",ReducaoBaseIcms=" & DadosNota(cont).ReducaoBase.ToString.Replace(",", ".") &
                        ",NUMNF='" & Nota.NumeroNota &
                        "', AliquotaIPI =" & DadosNota(cont).AliquotaIPI.ToString.Replace(",", ".") &
                        ",BaseCalculoIPI =" & DadosNota(cont).BaseCalculoIPI.ToString.Replace(",", ".") &
                        ",ValorIPI=" & DadosNota(cont).ValorIPi.ToString.Replace(",", ".") & ",CstIPI='" & DadosNota(cont).CstIPI &
                        "',Pis=" & DadosNota(cont).Pis.ToString.Replace(",", ".") &
                        ",BaseCalculoIcmsSTRetido=" & DadosNota(cont).BaseCalculoIcmsSTRetido.ToString.Replace(",", ".") &
                         ",IcmsSTRetido=" & DadosNota(cont).IcmsSTRetido.ToString.Replace(",", ".") & ",ModalidadeBaseCalculo='" & DadosNota(cont).ModalidadeBaseCalculo.ToString &
                        "',BaseCalculoICMSST=" & DadosNota(cont).BaseCalculoICMSST.ToString.Replace(",", ".") &
                        ",CreditoIcmsAproveitado=" & DadosNota(cont).CreditoIcmsAproveitado.ToString.Replace(",", ".") &
                        ",ImpostoGeral=" & DadosNota(cont).ImpostoGeral.ToString.Replace(",", ".") &
                        ",OrdemCompra='" & DadosNota(cont).OrdemCompra.ToString.Replace(",", ".") & "',NumeroOrdemCompra='" & DadosNota(cont).NumeroOrdemCompra.ToString.Replace(",", ".") &
                        "',Desconto=" & DadosNota(cont).Desconto.ToString.Replace(",", ".") &
                        ",Frete=" & DadosNota(cont).Frete.ToString.Replace(",", ".") & ",despAcessorias=" & DadosNota(cont).Outras.ToString.Replace(",", ".") &
                        ",BasePis=" & DadosNota(cont).BasePis.ToString.Replace(",", ".") & ",ValorPis=" & DadosNota(cont).ValorPis.ToString.Replace(",", ".") &
                        ",BaseCofins=" & DadosNota(cont).BaseCofins.ToString.Replace(",", ".") & ",ValorCofins=" & DadosNota(cont).ValorCofins.ToString.Replace(",", ".") &
                        ",BaseIcms=" & DadosNota(cont).BaseIcms.ToString.Replace(",", ".") & ",ValorIcms=" & DadosNota(cont).ValorIcms.ToString.Replace(",", ".") &
                        ",CstPis='" & DadosNota(cont).CstPis & "',Seguro=" & DadosNota(cont).Seguro.ToString.Replace(",", ".") &
                        ",CstCofins='" & DadosNota(cont).CstCofins &
                           "',pFCPUFDest=" & DadosNota(cont).pFCPUFDest.ToString.Replace(",", ".") &
                           ",pICMSInter='" & DadosNota(cont).pICMSInter.ToString &
                                "',AliquotaInternaDestino=" & DadosNota(cont).AliquotaInternaDestino.ToString.Replace(",", ".") &
                                ",AliquotaInternaOrigem=" & DadosNota(cont).AliquotaInternaOrigem.ToString.Replace(",", ".") &
                                ",IPI_Devolucao=" & DadosNota(cont).IPI_Devolucao.ToString.Replace(",", ".") &
                                ",vBCSTRet=" & DadosNota(cont).vBCSTRet.ToString.Replace(",", ".") &
                         ",pST=" & DadosNota(cont).pST.ToString.Replace(",", ".") &
                         ",vICMSSubstituto=" & DadosNota(cont).vICMSSubstituto.ToString.Replace(",", ".") &
                         ",vICMSSTRet=" & DadosNota(cont).vICMSSTRet.ToString.Replace(",", ".") &
                         ",ValorIcmsDesoneracao=" & DadosNota(cont).ValorIcmsDesoneracao.ToString.Replace(",", ".") &
                         ",MotivoDesoneracao='" & DadosNota(cont).MotivoDesoneracao & "',BaseIbsCbs=" & DadosNota(cont).BaseIbsCbs.ToString.Replace(",", ".") &
                        ",ModoCalculo=" & CInt(DadosNota(cont).ModoCalculo).ToString() &
                     ",confins=" & DadosNota(cont).confins.ToString.Replace(",", ".") &
                        " Where codigo=" & DadosNota(cont).Codigo

                End If
                Using commandDados As MySqlClient.MySqlCommand = adoConn.CreateCommand()
                    commandDados.Transaction = adoTrans
                    commandDados.CommandText = sSql
                    commandDados.ExecuteNonQuery()

                    ' For inserts, the new item codigo comes from LAST_INSERT_ID on the same
                    ' connection; a null or non-numeric result leaves 0.
                    If DadosNota(cont).Codigo = 0 Then
                        commandDados.CommandText = "SELECT LAST_INSERT_ID();"
                        Dim returnValue = commandDados.ExecuteScalar()
                        Dim tempCodigo As Integer = 0
                        If (returnValue IsNot Nothing) AndAlso (IsNumeric(returnValue)) Then
                            tempCodigo = CInt(returnValue)
                        End If
                        DadosNota(cont).Codigo = tempCodigo
                    Else
                        Dim rowsAffected As Integer = commandDados.ExecuteNonQuery()
                        If rowsAffected = 0 Then
                            Throw New Exception("Nenhum registro atualizado.")
                        End If
                    End If
                End Using
            Next
            ret = True
        Catch ex As Exception
            ' This local Erro hides the class property, so the message is not kept in Erro here;
            ' Grava_Nota's catch stores the wrapped message instead.
            Dim Erro = ex.Message
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Grava_Nota" & vbCr
            Err.ProcessaErro()
            Throw New Exception($"Ocorreu o seguinte erro Salvando os Itens da nota. {vbCr}Mesagem: {ex.Message}{vbCr}Caminho:{ex.StackTrace}")
        End Try
        Return (ret)
    End Function

    ''' <summary>
    ''' Exact match on ChaveAcesso. Like the other Pesquisa_ methods, it returns an empty list when
    ''' nothing matches and Nothing after reporting any error.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(ByVal Chave As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            Dim sSql As String = "Select * from Alid050 where ChaveAcesso=@Chave"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@Chave", Chave)
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Busca_Dados_Nota" & vbCr
            Err.ProcessaErro()
        Finally

        End Try
        Return ret
    End Function
    Public Function Pesquisa_Cliente(ByVal Codigo_Cliente As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            Dim sSql As String = "Select * from Alid050 where CLIENTE=" & Codigo_Cliente
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Pesquisa_Cliente" & vbCr
            Err.ProcessaErro()
        Finally

        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Callers get a list: empty when no row has that codigo, Nothing when the query or the mapping
    ''' failed.
    ''' </summary>
    Public Function Pesquisa_Codigo(ByVal Codigo As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            Dim sSql As String = "Select * from Alid050 where Codigo=" & Codigo
            Using ds As New DataSet()
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Err.ProcessaErro()
        Finally

        End Try
        Return ret
    End Function
    Public Function Pesquisa_Periodo_Emissao(ByVal DataI As Date, ByVal DataF As Date) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            ' Both bounds are inclusive dates formatted yyyy-MM-dd, so passing the same day as
            ' DataI and DataF returns that day's notes.
            Dim sSql As String = "Select * from Alid050 WHERE (((DTEMIS) Between '" & Format(DataI, "yyyy-MM-dd") & "' And '" & Format(DataF, "yyyy-MM-dd") & "'))"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Err.ProcessaErro()
        Finally

        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Lists notes that have at least one stored XML file by joining ArquivoXML.NF to
    ''' Alid050.codnota; a note with several files appears once per file.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "",
                                                Optional ByVal dataF As String = "") As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            Dim Expressao As String = ""
            Dim sSql = "SELECT Alid050.* FROM ArquivoXML INNER JOIN Alid050 ON ArquivoXML.NF = Alid050.codnota"


            ' The number filter is always present. NumeroNota gets '%' appended, so '12' matches
            ' numbers starting with 12 and an empty value matches any non-null codnota.
            Expressao = " Where Alid050.codnota like @NumeroNota "

            If CLiente.Length > 0 Then

                Expressao = Expressao & " And "
                Expressao = Expressao & " (Alid050.NomeCliente like @Cliente)"
            End If

            ' With both dates valid the range is inclusive. With only DataI valid, the filter is
            ' that single day. An invalid DataI drops the date filter even when dataF is valid.
            If IsDate(DataI) Then

                If IsDate(dataF) Then

                    Expressao = Expressao & " And  "
                    Expressao = Expressao & " (Alid050.DTEMIS between '" & Format(CDate(DataI), "yyyy-MM-dd") & "' And '" & Format(CDate(dataF), "yyyy-MM-dd") & "')"

                Else

                    Expressao = Expressao & " And  "
                    Expressao = Expressao & " (Alid050.DTEMIS = '" & Format(CDate(DataI), "yyyy-MM-dd") & "')"
                End If
            End If

            sSql = sSql & Expressao & " order by Alid050.numnf "

            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota & "%")
                    da.SelectCommand.Parameters.AddWithValue("@Cliente", CLiente & "%")
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "Notascae.Pesquisa_Para_Recuperar_XML" & vbCr


            Err.ProcessaErro()
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Builds a filter from the optional arguments. NUMNF like '%%' is always added so each later
    ''' condition can start with ' And '. Number, client and key use prefix matches, so 'ABC'
    ''' matches any value starting with ABC.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "",
                                        Optional ByVal dataF As String = "", Optional ByVal SoNF As Boolean = False, Optional ByVal Chave As String = "",
                                        Optional ByVal SoNaoCancelada As Boolean = False, Optional ByVal FalhaComunicacao As Boolean = False, Optional ByVal Rejeitadas As Boolean = False,
                                        Optional SomenteAutorizadas As Boolean = False, Optional SomenteInutilizadas As Boolean = False, Optional SomenteCanceladas As Boolean = False) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Nota_Geral
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Dim Expressao As String = ""

        Try

            Dim sSql = "Select * from Alid050 "
            If NumeroNota.Length > 0 Then
                Expressao = "Where NUMNF like @NumeroNota "
            Else : Expressao = "Where NUMNF like '%%' "
            End If

            If CLiente.Length > 0 Then

                Expressao = Expressao & " And "
                Expressao = Expressao & " (nomecliente like @Cliente)"
            End If
            If Chave.Length > 0 Then

                Expressao = Expressao & " And "
                Expressao = Expressao & " (ChaveAcesso like @Chave)"
            End If


            ' The date filter applies only when both dates parse; either one given alone is
            ' ignored.
            If IsDate(DataI) And IsDate(dataF) Then

                Expressao = Expressao & " And  "
                Expressao = Expressao & " (DTEMIS Between '" & Format(CDate(DataI), "yyy-MM-dd") & "' And '" & Format(CDate(dataF), "yyyy-MM-dd") & "')"

            End If

            ' FalhaComunicacao, Rejeitadas and SoNaoCancelada each add one status condition joined
            ' with And, so setting two of them requires both to hold; FalhaComunicacao together
            ' with Rejeitadas matches no row.
            If FalhaComunicacao Then
                Expressao = Expressao & " And "
                Expressao = Expressao & " (Status = 'Falha de Comunicação' Or Status = 'Em Lançamento')"
            End If

            If Rejeitadas Then
                Expressao = Expressao & " And "
                Expressao = Expressao & " (Status like 'Rejeitada%')"
            End If

            If SoNaoCancelada Then
                Expressao = Expressao & " And "
                Expressao = Expressao & " (status<>'Cancelada')"
            End If

            sSql = sSql & Expressao & " order by numnf desc"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota & "%")
                    da.SelectCommand.Parameters.AddWithValue("@Cliente", CLiente & "%")
                    da.SelectCommand.Parameters.AddWithValue("@Chave", Chave & "%")
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Pesquisa_Nota_Geral" & vbCr


            Err.ProcessaErro()
        Finally

        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Matches on Modelo and not on FomaEmissao, returning every note with that number, series and
    ''' model.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(ByVal NumeroNota As String, ByVal Serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            Dim sSql As String = "Select * from Alid050 where NUMNF=@NumeroNota and serie=@Serie and Modelo=@Modelo"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNota", NumeroNota)
                    da.SelectCommand.Parameters.AddWithValue("@Serie", Serie)
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", Modelo)
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Err.ProcessaErro()
        Finally

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' True when any note has an emission date later than dataEmissao, strictly after that day.
    ''' Errors are reported and read as False.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(ByVal dataEmissao As Date) As Boolean _
        Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Try
            Dim sSql As String = "Select * from Alid050 where DTEMIS>'" & Format(dataEmissao, "yyyy-MM-dd") & "'"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.Fill(ds)
                End Using
                Return ds.Tables(0).Rows.Count > 0
            End Using
        Catch ex As Exception
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Err.ProcessaErro()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Codigo 0 inserts a HistoricoNFE row dated today and returns the new codigo. Any other Codigo
    ''' updates Retorno, Maquina, Cliente and Libera of that row, returns the same codigo, and
    ''' throws when no row was affected. The note number and key are written only on insert.
    ''' </summary>
    Public Function GravaHistorico(ByVal Codigo As Long, ByVal Nota As String, ByVal Chave As String, ByVal Status As String, ByVal confirmado As Boolean, ByVal cliente As String) As Long _
                     Implements INotaFiscal.GravaHistorico
        Dim ret As Integer = 0
        Try
            Dim sSql As String
            If Codigo = 0 Then
                sSql = "insert into HistoricoNFE (data,nf,chave,Retorno,Libera,maquina,cliente) values("
                sSql = sSql & "'" & Format(Date.Now, "yyyy-MM-dd") & "',"
                sSql = sSql & "@Nota,"
                sSql = sSql & "@Chave,"
                sSql = sSql & "@Status,"
                ' confirmado is concatenated as True or False, which MySQL reads as a boolean
                ' literal.
                sSql = sSql & confirmado & ","
                sSql = sSql & "'" & GlMaquina & "',"
                sSql = sSql & "@Cliente)"
            Else
                sSql = "Update HistoricoNFE set "
                sSql = sSql & "Retorno=@Status,"
                sSql = sSql & "Maquina='" & GlMaquina & "',"
                sSql = sSql & "Cliente=@Cliente,"
                sSql = sSql & "Libera=" & confirmado
                sSql = sSql & " where codigo=" & Codigo
            End If
            Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
                command.Transaction = adoTrans
                command.CommandText = sSql
                command.Parameters.AddWithValue("@Nota", Nota)
                command.Parameters.AddWithValue("@Chave", Chave)
                command.Parameters.AddWithValue("@Status", Status)
                command.Parameters.AddWithValue("@Cliente", cliente)
                If Codigo = 0 Then
                    command.ExecuteNonQuery()
                    command.CommandText = "SELECT LAST_INSERT_ID();"
                    Dim returnValue = command.ExecuteScalar()
                    Dim tempCodigo As Integer = 0
                    If (returnValue IsNot Nothing) AndAlso (IsNumeric(returnValue)) Then
                        tempCodigo = CInt(returnValue)
                    End If
                    ' LAST_INSERT_ID is read through the same command and connection; a null or
                    ' non-numeric result gives 0. ret is an Integer, so a codigo beyond that range
                    ' fails in CInt.
                    Codigo = tempCodigo
                Else
                    Dim rowsAffected As Integer = command.ExecuteNonQuery()
                    If rowsAffected = 0 Then
                        Throw New Exception("Nenhum registro atualizado.")
                    End If
                End If
                ret = CInt(Codigo)
            End Using
        Catch ex As Exception
            Throw
        End Try
        Return (ret)
    End Function

    ''' <summary>
    ''' Maps HistoricoNFE rows. A null Chave, data or libera makes CStr, CDate or CBool throw, and
    ''' the whole list becomes Nothing after the error is reported.
    ''' </summary>
    Private Function CriaListaHistorico(ByVal dr As DataSet) As List(Of HistoricoNota)
        Dim ret As New List(Of HistoricoNota)
        Try

            For cont As Integer = 0 To dr.Tables(0).Rows.Count - 1
                Dim item As DataRow
                item = dr.Tables(0).Rows(cont)
                Dim aItem As New HistoricoNota
                aItem.Codigo = CLng(item("Codigo"))
                aItem.ChaveAcesso = CStr(item("Chave"))
                aItem.Data = CDate(item("data"))
                aItem.Libera = CBool(item("libera"))
                aItem.nf = item("nf").ToString
                aItem.Cliente = item("cliente").ToString
                aItem.Retorno = item("Retorno").ToString
                ret.Add(aItem)
                item = Nothing
            Next
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            If Resp.Length > 1 Then Err.LinhaErro = CInt(Val(Resp(1)))
            Err.ProcessaErro()
        End Try
        Return (ret)
    End Function

    ''' <summary>
    ''' Joins the non-empty filters with 'and'. nf and Chave match exactly, cliente matches anywhere
    ''' in the name ('ab' becomes '%ab%'), and the date range applies only when both dates parse.
    ''' With no filter, every row is returned, ordered by codigo.
    ''' </summary>
    Public Function PesquisaHistorico(ByVal Nf As String, ByVal Chave As String, ByVal dataI As String, ByVal DataF As String, ByVal cliente As String) As List(Of HistoricoNota) _
        Implements INotaFiscal.PesquisaHistorico
        Dim ret As New List(Of HistoricoNota)
        Dim Expressao As String = ""
        Try
            Dim sSql As String = "Select * from HistoricoNFE "
            If Nf.Length > 0 Then
                If Expressao.Length > 0 Then Expressao += " and "
                Expressao = Expressao & " nf=@Nf"
            End If
            If Chave.Length > 0 Then
                If Expressao.Length > 0 Then Expressao += " and "
                Expressao = Expressao & " Chave=@Chave"
            End If
            If cliente.Length > 0 Then
                If Expressao.Length > 0 Then Expressao += " and "
                Expressao = Expressao & " cliente like @Cliente"
            End If

            If IsDate(dataI) And IsDate(DataF) Then
                If Expressao.Length > 0 Then Expressao += " and "
                Expressao = Expressao & "((HistoricoNFE.data) Between '" & Format(CDate(dataI), "yyyy-MM-dd") & "' And '" & Format(CDate(DataF), "yyyy-MM-dd") & "')"
            End If
            If Expressao.Length > 0 Then sSql += " Where " & Expressao
            sSql = sSql & " Order by codigo"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@Nf", Nf)
                    da.SelectCommand.Parameters.AddWithValue("@Chave", Chave)
                    da.SelectCommand.Parameters.AddWithValue("@Cliente", "%" & cliente & "%")
                    da.Fill(ds)
                End Using
                ' Exceptions are swallowed below. A query failure returns the empty list created
                ' at the start, while a mapping failure returns Nothing from CriaListaHistorico.
                ret = CriaListaHistorico(ds)
            End Using
        Catch ex As Exception

        Finally

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns the current counter, not the next one: NumeroNFE normally or NumeroNFEScan in
    ''' contingency, and '0' when there is no row or the column is blank. FOR UPDATE asks MySQL to
    ''' lock the rows read until the transaction ends.
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(ByVal Contigencia As Boolean) As String _
                    Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Dim ret As String = ""
        Try

            Dim Sql = "Select * from numeronota FOR UPDATE"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(Sql, adoConn)
                    da.Fill(ds)
                End Using
                If ds.Tables(0).Rows.Count > 0 Then
                    If Not Contigencia Then
                        ret = ds.Tables(0).Rows(0)("NumeroNFE").ToString
                    Else
                        ret = ds.Tables(0).Rows(0)("NumeroNFEScan").ToString
                    End If
                Else : ret = "0"
                End If
                If ret.Length = 0 Then
                    ret = "0"
                End If
                ds.Dispose()
            End Using
        Catch ex As Exception
            Throw
        Finally

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Stores Numero as the current counter. It updates the existing numeronota row or creates one
    ''' with the other counters at '0', and unlike GeraNumeroNota it does not increment. Errors
    ''' reach the caller, since there is no Try.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(ByVal Numero As String, ByVal Contigencia As Boolean) As Boolean _
        Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Dim SqlTitulo As String = "Select * from numeronota"
        Dim ret As Boolean = False
        Using ds As New DataSet
            Using da As New MySqlClient.MySqlDataAdapter(SqlTitulo, adoConn)
                da.Fill(ds)
            End Using

            Dim Existe As Boolean = IIf(ds.Tables(0).Rows.Count > 0, True, False)
            Dim sSql As String = ""
            If Existe Then
                If Not Contigencia Then
                    sSql = "Update numeronota set numeronfe=@Numero"
                Else
                    sSql = "Update numeronota set NumeroNFEScan=@Numero"
                End If

            Else : If Not Contigencia Then
                    sSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(@Numero,'0','0','0')"
                Else
                    sSql = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',@Numero)"

                End If
            End If
            Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
                command.Transaction = adoTrans
                command.CommandText = sSql
                command.Parameters.AddWithValue("@Numero", Numero)

                ret = CBool(command.ExecuteNonQuery <> 0)
            End Using

            Return ret
        End Using

    End Function

    ''' <summary>
    ''' Writes status, protocol, receipt number and access key in one update by codigo. Nothing
    ''' arguments become empty strings, so those columns are cleared rather than set to NULL. Errors
    ''' are stored in Erro and give False.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(ByVal Codigo As Long, Status As String, NumeroNota As String, Protocolo As String,
                                                    NumeroRecibo As String, ChaveDeAcesso As String) As Boolean _
        Implements INotaFiscal.RegistraProtocolo_Status_Recibo
        Dim ret As Boolean = False
        Try
            If Status Is Nothing Then Status = ""
            If Protocolo Is Nothing Then Protocolo = ""
            If NumeroRecibo Is Nothing Then NumeroRecibo = ""
            If ChaveDeAcesso Is Nothing Then ChaveDeAcesso = ""
            Dim sSql As String = "Update Alid050 set status=@Status,protocolonfe=@Protocolo,NumeroRecibo=@NumeroRecibo,ChaveAcesso=@ChaveDeAcesso"
            sSql = sSql & " Where codigo=" & Codigo
            Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
                command.Transaction = adoTrans
                command.CommandText = sSql
                command.Parameters.AddWithValue("@Status", Status)
                command.Parameters.AddWithValue("@Protocolo", Protocolo)
                command.Parameters.AddWithValue("@NumeroRecibo", NumeroRecibo)
                command.Parameters.AddWithValue("@ChaveDeAcesso", ChaveDeAcesso)
                ret = (command.ExecuteNonQuery <> 0)
            End Using
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return (ret)
    End Function

    Public Function Pesquisa_NumeroNF(ByVal NumeroNota As Long, ByVal finalidade As String, Serie As String, Modelo As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            Dim sSql As String = ""
            ' The finalidadeEmissao filter is added only when both finalidade and Serie are
            ' non-empty; otherwise only number, series and model apply. Errors are reported and
            ' then rethrown wrapped, unlike most Pesquisa_ methods.
            If finalidade.Length > 0 And Serie.Length > 0 Then
                sSql = "Select * from Alid050 where numnf='" & NumeroNota & "' and finalidadeEmissao=@Finalidade and serie=@Serie and Modelo=@Modelo"
            Else : sSql = "Select * from Alid050 where numnf='" & NumeroNota & "' and serie=@Serie and Modelo=@Modelo"
            End If

            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@Finalidade", finalidade)
                    da.SelectCommand.Parameters.AddWithValue("@Serie", Serie)
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", Modelo)
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            Err.ProcessaErro()
            Throw New Exception($"Ocorreu o seguinte erro Pesquisando a nota. {vbCr}Mesagem: {ex.Message}{vbCr}Caminho:{ex.StackTrace}")
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' A Codigo above 0 selects the row by codigo; 0 or less falls back to every row with the given
    ''' access key. GravaStatus and GravaNumeroEvento below choose their rows the same way.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(ByVal Codigo As Long, ByVal Protocolo As String, Chave As String) As Boolean _
        Implements INotaFiscal.GravaProtocoloAutorizacao
        Dim ret As Boolean = False
        Dim sSql As String = "UPDATE Alid050 set ProtocoloNfe=@Protocolo"
        If Codigo > 0 Then
            sSql = sSql & " where Codigo = " & Codigo
        Else
            sSql = sSql & " where ChaveAcesso = @Chave"
        End If
        Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
            command.Transaction = adoTrans
            command.CommandText = sSql
            command.Parameters.AddWithValue("@Protocolo", Protocolo)
            command.Parameters.AddWithValue("@Chave", Chave)
            ret = (command.ExecuteNonQuery <> 0)
        End Using
        Return (ret)
    End Function
    Public Function GravaStatus(ByVal Codigo As Long, ByVal Status As String, ByVal Chave As String) As Boolean _
            Implements INotaFiscal.GravaStatus
        Dim ret As Boolean = False
        Dim sSql As String = "UPDATE Alid050 set status=@Status"
        If Codigo > 0 Then
            sSql = sSql & " where Codigo = " & Codigo
        Else
            sSql = sSql & " where ChaveAcesso = @Chave"
        End If
        Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
            command.Transaction = adoTrans
            command.CommandText = sSql
            command.Parameters.AddWithValue("@Status", Status)
            command.Parameters.AddWithValue("@Chave", Chave)
            ret = (command.ExecuteNonQuery <> 0)
        End Using
        Return (ret)

    End Function

    Public Function GravaNumeroEvento(ByVal Codigo As Long, ByVal NumeroEvento As Integer, ByVal chave As String) As Boolean _
        Implements INotaFiscal.GravaNumeroEvento
        Dim ret As Boolean = False
        ' NumeroEvento is an Integer concatenated as digits, while the key is passed as a
        ' parameter.
        Dim sSql As String = "UPDATE Alid050 set NumeroEvento=" & NumeroEvento
        If Codigo > 0 Then
            sSql = sSql & " where Codigo = " & Codigo
        Else
            sSql = sSql & " where ChaveAcesso = @Chave"
        End If
        Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
            command.Transaction = adoTrans
            command.CommandText = sSql
            command.Parameters.AddWithValue("@Chave", chave)
            ret = (command.ExecuteNonQuery <> 0)
        End Using
        Return (ret)
    End Function

    ''' <summary>
    ''' Writes every stored XML of a note number to Pasta, one GeraArquivo call per ArquivoXml row
    ''' in codigo order. GeraArquivo fetches by number and tipo, so two rows with the same tipo
    ''' produce the same file name, and the second write replaces the first.
    ''' </summary>
    Public Sub RecuperaArquivo(ByVal NumeroNFE As String, ByVal Pasta As String, AgrupaMes As Boolean) _
                Implements INotaFiscal.RecuperaArquivo
        Try
            Dim sSql As String = "Select * from ArquivoXml where nf=@NumeroNFE order by codigo"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@NumeroNFE", NumeroNFE)
                    da.Fill(ds)
                End Using
                For cont = 0 To ds.Tables(0).Rows.Count - 1
                    GeraArquivo(NumeroNFE, Pasta, CStr(ds.Tables(0).Rows(cont)("tipo")), AgrupaMes)
                Next
            End Using
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public Sub GeraArquivo(ByVal NumeroNFE As String, ByVal Pasta As String, tipo As String, AgrupaMes As Boolean)
        Dim Arquivo As Byte()

        Dim _conn As MySqlClient.MySqlConnection = adoConn
        ' Opens the connection only when it was not already open, and closes it only in that case,
        ' so a connection the caller opened is left open.
        Dim AbriuConexao As Boolean = (_conn.State <> ConnectionState.Open)
        If AbriuConexao Then _conn.Open()
        Using sqlCommand As New MySqlClient.MySqlCommand("Select Arquivo From ArquivoXml where nf=@NumeroNFE and tipo=@Tipo limit 1", _conn)
            sqlCommand.Parameters.AddWithValue("@NumeroNFE", NumeroNFE)
            sqlCommand.Parameters.AddWithValue("@Tipo", tipo)
            ' ExecuteScalar returns the first column of the first row, cast to a byte array that
            ' WriteAllBytes below writes unchanged.
            Arquivo = CType(sqlCommand.ExecuteScalar(), Byte())
        End Using
        Dim NomeCliente As String
        Using sqlCommand As New MySqlClient.MySqlCommand("Select NomeCliente From alid050 where NUMNF=@NumeroNFE limit 1", _conn)
            sqlCommand.Parameters.AddWithValue("@NumeroNFE", NumeroNFE)
            ' '#', '%', '/' and '\' are removed from the client name so it can be part of a file
            ' name; when no note matches, Convert.ToString gives an empty name.
            NomeCliente = Convert.ToString(sqlCommand.ExecuteScalar()).Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "")
        End Using
        If AbriuConexao Then _conn.Close()

        ' The file name depends on tipo: 1 is the cancellation file, 2 the correction letter,
        ' anything else the plain note. Number 350, client 'Cliente' and tipo 2 give '350 - CARTA
        ' CORRECAO  -Cliente.XML'. An existing file with that name is overwritten.
        Dim NomeArquivo As String = NumeroNFE & " - " & NomeCliente & ".XML"
        If Val(tipo) = 1 Then NomeArquivo = NumeroNFE & " - CANCELAMENTO -" & NomeCliente & ".XML"
        If Val(tipo) = 2 Then NomeArquivo = NumeroNFE & " - CARTA CORRECAO  -" & NomeCliente & ".XML"
        System.IO.File.WriteAllBytes(System.IO.Path.Combine(Pasta, NomeArquivo), Arquivo)


    End Sub

    Public Function Pesquisa_Varios_Codigo(ByVal Codigos As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            ' Codigos goes verbatim into IN(...), so it must be a comma-separated list such as
            ' '3,8,15'; an empty string makes the query fail, which is reported and returns
            ' Nothing.
            Dim sSql As String = "Select * from Alid050 where Codigo in(" & Codigos & ")"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Err.ProcessaErro()
        Finally

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Deletes items by the NUMNF column, not by CodigoNota as Grava_Dados_Nota does. An empty
    ''' argument deletes nothing and returns False; otherwise True means at least one row was
    ''' removed.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Dim ret As Boolean = False
        If CodigoNfe.Length > 0 Then
            Dim sSql As String = "Delete from alid052 where NUMNF=@CodigoNfe"
            Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand()
                command.Transaction = adoTrans
                command.CommandText = sSql
                command.Parameters.AddWithValue("@CodigoNfe", CodigoNfe)
                ret = (command.ExecuteNonQuery <> 0)
            End Using
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Stores the schema folder in both enderecoschema and localarquivoschema, updating the
    ''' existing configuration row or creating one. Any error gives False.
    ''' </summary>
    Public Function Salva_Local_Schema(ByVal Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Dim ret As Boolean = False
        Try
            Dim SqlTitulo = "Select enderecoschema from configuracaotransmissao"
            Using ds As New DataSet
                Dim Existe As Boolean = False
                Dim stra As String = ""

                Using da As New MySqlClient.MySqlDataAdapter(SqlTitulo, adoConn)

                    da.Fill(ds)
                End Using
                If ds.Tables(0).Rows.Count > 0 Then Existe = True
                ' MySQL treats a backslash in a string literal as an escape, so single backslashes
                ' are doubled: C:\Schemas becomes C:\\Schemas in the SQL and is stored as
                ' C:\Schemas. A value that already contains a doubled backslash is used as it is.
                If Not Local.Contains("\\") AndAlso Local.Contains("\") Then
                    Local = Local.Replace("\", "\\")
                End If
                If Existe Then
                    stra = "Update configuracaotransmissao set enderecoschema='" & Local & "',localarquivoschema='" & Local & "'"
                Else : stra = "insert into configuracaotransmissao(enderecoschema,localarquivoschema)Values('" & Local & "','" & Local & "')"
                End If
                Using command As MySqlClient.MySqlCommand = adoConn.CreateCommand
                    command.Transaction = adoTrans
                    command.CommandText = stra
                    ret = (command.ExecuteNonQuery <> 0)
                End Using
            End Using
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Reads enderecoschema from the first configuration row; no row, or any error, returns an
    ''' empty string.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Dim ret As String = ""
        Try
            Dim SqlTitulo = "Select enderecoschema from configuracaotransmissao"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(SqlTitulo, adoConn)
                    da.Fill(ds)
                End Using
                If ds.Tables(0).Rows.Count > 0 Then ret = ds.Tables(0).Rows(0)("enderecoschema").ToString
            End Using
        Catch ex As Exception

        End Try
        Return ret
    End Function

    Public Function Pesquisa_Periodo_Numero_NFe(ByVal NFe_Inicio As Integer, ByVal NFe_Final As Integer) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Dim ret As New List(Of Percistencia.NotaFiscal)
        Try
            ' Selects notes in an inclusive number range that are paid by 'BOLETO', have status
            ' 'Autorizado o uso da NF-e' and TipoOperacao '1 - Saida'.
            Dim sSql As String = "Select * from Alid050 where numnf between '" & NFe_Inicio & "' and '" & NFe_Final & "' and formapag='BOLETO' and status='Autorizado o uso da NF-e' and TipoOperacao='1 - Saida'"
            Using ds As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(sSql, adoConn)
                    da.Fill(ds)
                End Using
                ret = CriaLista(ds)
                ds.Dispose()
            End Using
        Catch ex As Exception
            ret = Nothing
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            Err.ProcessaErro()
        Finally

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns the number of the most recently inserted note, by highest codigo rather than highest
    ''' number, for a model and series. It filters on the first character of FomaEmissao: '1'
    ''' outside contingency, '9' for contingency with model 65, '6' for any other contingency model;
    ''' model 55 with Contigencia True filters on '6'.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Dim ret As Integer = 0

        Try

            Dim dtVendedores As List(Of Vendedor) = Dao_Vendedor.PesquisaVendedor_Todos
            Dim SqlNota As String = "Select numnf from alid050 where modelo=@Modelo and Serie=@Serie"

            If Not Contigencia Then
                SqlNota = SqlNota & " and SUBSTRING(FomaEmissao, 1, 1) = '1'"
            Else
                If modelo = "65" Then
                    SqlNota = SqlNota & " and SUBSTRING(FomaEmissao, 1, 1) = '9'"
                Else
                    SqlNota = SqlNota & " and SUBSTRING(FomaEmissao, 1, 1) = '6'"
                End If
            End If
            SqlNota = SqlNota & " ORDER BY codigo desc "
            SqlNota = SqlNota & " limit 1"

            Using dsNota As New DataSet
                Using da As New MySqlClient.MySqlDataAdapter(SqlNota, adoConn)
                    da.SelectCommand.Parameters.AddWithValue("@Modelo", modelo)
                    da.SelectCommand.Parameters.AddWithValue("@Serie", Serie)
                    da.Fill(dsNota)
                End Using

                ' With no matching note Rows(0) does not exist and throws; the catch reports it
                ' and the method returns 0, as it does for any other error.
                ret = CInt(dsNota.Tables(0).Rows(0)("numnf"))
            End Using

        Catch ex As Exception
            ret = 0
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Resp() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NotaFenravan.ObtemUltimoNumeroNfeLancado" & vbCr
            Err.ProcessaErro()
        End Try


        Return ret
    End Function

    ''' <summary>
    ''' Commit and rollback are reachable only through the INotaFiscal interface and delegate to the
    ''' AdoBase methods of the same name.
    ''' </summary>
    Private Sub INotaFiscal_commit() Implements INotaFiscal.commit
        Commit()
    End Sub

    Private Sub INotaFiscal_rollback() Implements INotaFiscal.rollback
        Rollback()
    End Sub

    ''' <summary>
    ''' Passes VerificadorCampos a one-entry map naming column BaseIbsCbs with type money for
    ''' Alid052, the column Grava_Dados_Nota writes and CriaListaDados reads.
    ''' </summary>
    Public Sub CriarCampos(ClAcesso As AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim CamposConferencia As New Dictionary(Of String, String)
        CamposConferencia.Add("BaseIbsCbs", "money")

        VerificadorCampos.VerificaOuCriaMultiplosCampos(ClAcesso, "Alid052", CamposConferencia)
    End Sub

End Class
