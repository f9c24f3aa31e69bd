' Imports NF-e XML files chosen from a folder into the local database through a Windows form, with
' CmdImportar_Click making two passes over the checked files. The first pass parses each file as
' an invoice and calls Grava_Nota, which gets a client code, writes the NotaFiscalSaida header and
' hands the items to Grava_Dados_Nota for products, tax records and, under the AUTOPECAS setting,
' stock movements, followed by installment rows and archive copies. The second pass reads every
' checked file again as a cancellation, which marks the note and reverses its stock, or else as a
' correction letter, which is recorded and archived. Most methods build their SQL in the shared
' StrSql field and reach the database through ClAcesso, which is reset between files, so each
' database step first calls ClUtil.IniciaBase. GlSistemaImplementado, read at form load, picks the
' client, product and stock paths throughout.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports BeltaRex
Imports Cytanex.NFE
Imports AcessoDados
Imports System.Xml

''' <summary>
''' Form holding the folder list, the option checkboxes ExcluirNotaExistente and TipoCodigo, the
''' error list Erros and the import logic that reads them.
''' </summary>
Public Class ImportaXML
    ''' <summary>
    ''' Holds the window title while CmdAbrePasta_Click shows a progress text in it, so the title
    ''' can be put back once the file list is filled.
    ''' </summary>
    Dim LcCap As String
    ''' <summary>
    ''' The note parsed from the file being imported, assigned in CmdImportar_Click before
    ''' Grava_Nota runs. Grava_Dados_Nota and BaixaEstoque read its Tipo_Operacao, not their own
    ''' parameter, to decide between an entry and an exit, so it has to hold the same note that is
    ''' being saved.
    ''' </summary>
    Dim Nota_Fiscal As NotaFiscal
    ''' <summary>
    ''' Item lines of the current file, replaced for each file in CmdImportar_Click and passed with
    ''' Nota_Fiscal to Grava_Nota.
    ''' </summary>
    Dim Nota_Dados As New List(Of NotaFiscalDados)
    ''' <summary>
    ''' SQL text shared by nearly every method. A method that builds SQL here overwrites whatever
    ''' its caller had built, so a statement has to be executed before another method that writes
    ''' this field is called.
    ''' </summary>
    Dim StrSql As String = ""

    ''' <summary>
    ''' Returns the tblCliente CodCliente for a document number as text, or "0" when no number is
    ''' given, no row matches or the query fails. Empty strings count as absent; when both numbers
    ''' are given the CPF query is built last and is the one that runs.
    ''' </summary>
    Public Function BuscaCodigoCliente(ByVal CNPJ As String, ByVal CPF As String) As String
        Dim obj_Result As IDataReader
        Dim LcCodigoCliente As String = ""

        Try


            ' Each search quotes the number after doubling single quotes, so a value such as O'X
            ' becomes O''X inside the literal.
            If CNPJ.Length > 0 Then
                StrSql = "Select * from tblCliente where CGC='" & Replace(CNPJ, "'", "''") & "'"
            End If
            If CPF.Length > 0 Then
                StrSql = "Select * from tblCliente where cpf='" & Replace(CPF, "'", "''") & "'"
            End If
            ' With both numbers empty no query was built, so the method reports the problem in the
            ' Erros list and returns before opening the base.
            If CNPJ.Length = 0 And CPF.Length = 0 Then
                GravaErro("CPF/CNPJ do cliente não encontrado.")
                LcCodigoCliente = "0"
                Return LcCodigoCliente
            End If

            ' ClAcesso can be Nothing between files, so the base is prepared before the reader is
            ' requested.
            ClUtil.IniciaBase()

            obj_Result = ClAcesso.ObtemDataRead(StrSql)

            ' Only the first row is read; if several clients share the number, the first one the
            ' database returns gives the code.
            If obj_Result.Read Then
                LcCodigoCliente = obj_Result.Item("CodCliente").ToString
            Else
                ' The integer 0 is stored into the String variable, which turns it into the text
                ' "0", the same value the other failure paths return.
                LcCodigoCliente = 0
            End If
            obj_Result.Close()
        Catch ex As Exception
            obj_Result.Close()
            GravaErro("CPF/CNPJ do cliente não encontrado.")
            LcCodigoCliente = "0"
        End Try


        Return LcCodigoCliente


    End Function

    ''' <summary>
    ''' Classifies the operation by the client's state: UF exactly "MG" gives the internal label,
    ''' any other state the interstate label, and an unknown client or a failed query gives "0".
    ''' Example: a client whose UF is "SP" yields "2 - Operação Interestadual"; a lowercase "mg"
    ''' also yields the interstate label because the comparison is case-sensitive.
    ''' </summary>
    Public Function BuscaTipoOperacao(ByVal codigoCliente As Integer) As String
        Dim LcTipoOperacao As String = ""
        Try

            StrSql = "Select * from tblCliente where CodCliente=" & codigoCliente
            ClUtil.IniciaBase()

            Dim ds = ClAcesso.ObtemDataset(StrSql, "")

            ' Only the first row counts; CodCliente is the key being searched, so at most one row
            ' is expected.
            If ds.Tables(0).Rows.Count > 0 Then
                If ds.Tables(0).Rows(0).Item("UF").ToString = "MG" Then
                    LcTipoOperacao = "1 - Operação Interna"
                Else
                    LcTipoOperacao = "2 - Operação Interestadual"
                End If

            Else
                LcTipoOperacao = 0
            End If
        Catch ex As Exception
            GravaErro("CPF/CNPJ do cliente não encontrado.")
            LcTipoOperacao = "0"
        End Try
        Return LcTipoOperacao

    End Function

    ''' <summary>
    ''' Saves one parsed note: decides whether its header already exists, fills missing fields, gets
    ''' a client code, inserts the header when needed, reads back the header Codigo into Nota.Codigo
    ''' and passes the items to Grava_Dados_Nota. Returns True only when that last step returns
    ''' True; any exception raised here shows a message box and returns False.
    ''' </summary>
    Public Function Grava_Nota(ByVal Nota As NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean
        Dim ExisteNota As Boolean = True
        Dim Lista As New List(Of NotaFiscal)
        Dim LcStatus As Boolean = False
        Try
            ' Grava_Dados_Nota does not prepare the base itself and relies on the connection set
            ' up here.
            ClUtil.IniciaBase()

            Dim obj_result As IDataReader

            'Verifica se já existe ou não a nota; se existir não lança novamente
            Dim lcds As DataSet = ClAcesso.ObtemDataset("Select * from NotaFiscalSaida where codnota='" & Replace(Nota.NumeroNota, "'", "''") & "'", "")
            ' A header with the same codnota counts as already imported. With ExcluirNotaExistente
            ' checked it is deleted and inserted again below; otherwise the insert is skipped and
            ' the items are still processed against the existing header's Codigo.
            If lcds.Tables(0).Rows.Count > 0 Then
                If ExcluirNotaExistente.Checked Then
                    ClAcesso.ExecutaSql("delete from NotaFiscalSaida where codnota='" & Replace(Nota.NumeroNota, "'", "''") & "'")
                    ExisteNota = False
                Else
                    ExisteNota = True
                End If
            Else
                ExisteNota = False
            End If

            ' Missing text fields become empty strings, and modFrete and a non-numeric
            ' Peso_Liq_Transp become 0, because the insert below concatenates them and calls
            ' String.Replace on some, such as Informacoes_Compl, which throws on Nothing.
            If Nota.Nome_Transp Is Nothing Then Nota.Nome_Transp = ""
            If Nota.modFrete Is Nothing Then Nota.modFrete = 0
            If Nota.Placa_Transp Is Nothing Then Nota.Placa_Transp = ""
            If Nota.UF_Transp Is Nothing Then Nota.UF_Transp = ""
            If Nota.CNPJ_Transp Is Nothing Then Nota.CNPJ_Transp = ""
            If Nota.Endereco_Transp Is Nothing Then Nota.Endereco_Transp = ""
            If Nota.Municipio_Transp Is Nothing Then Nota.Municipio_Transp = ""
            If Nota.IE_Transp Is Nothing Then Nota.IE_Transp = ""
            If Nota.UF_Transp Is Nothing Then Nota.UF_Transp = ""
            If Nota.ind_Forma_Pag Is Nothing Then Nota.ind_Forma_Pag = ""
            If Nota.Status Is Nothing Then Nota.Status = ""
            If Nota.LocEmbarq Is Nothing Then Nota.LocEmbarq = ""
            If Nota.ChaveAcesso Is Nothing Then Nota.ChaveAcesso = ""
            If Nota.Informacoes_Compl Is Nothing Then Nota.Informacoes_Compl = ""
            If Nota.Tipo_Emissao Is Nothing Then Nota.Tipo_Emissao = ""
            If Nota.finNFe Is Nothing Then Nota.finNFe = ""
            If Nota.Protocolo Is Nothing Then Nota.Protocolo = ""
            If Not IsNumeric(Nota.Peso_Liq_Transp) Then Nota.Peso_Liq_Transp = 0
            If Nota.Volumes_Transp Is Nothing Then Nota.Volumes_Transp = ""
            If Nota.DataHoraRecibo Is Nothing Then Nota.DataHoraRecibo = ""
            If Nota.UF_Placa_Transp Is Nothing Then Nota.UF_Placa_Transp = ""
            If Nota.RNTC_Transp Is Nothing Then Nota.RNTC_Transp = ""
            If Nota.Especie_Transp Is Nothing Then Nota.Especie_Transp = ""

            ' Stays 0 when neither the save nor the lookup finds a client, and 0 is then written
            ' to both CLIENTE and codcliente.
            Dim CodigoCliente As Integer = 0

            ' Both save routines look the client up by document first, insert only when it is
            ' missing, and return the code through their ByRef argument.
            Try
                If GlSistemaImplementado.ToUpper = "AUTOPECAS" Then
                    SalvaClienteFenroTro(Nota, CodigoCliente)
                Else
                    SalvaCliente(Nota, CodigoCliente)
                End If

            Catch ex As Exception

                ' When saving the client throws, the code is looked up instead. Under AUTOPECAS
                ' alid001 is searched with dots, slashes and dashes removed on both sides, so a
                ' stored 12.345/6-7 matches an incoming 1234567; when both documents are present
                ' the CPF query replaces the CNPJ one.
                If GlSistemaImplementado.ToUpper = "AUTOPECAS" Then
                    Dim sql As String = ""
                    If Nota.CNPJ_Destinatario.Trim.Length > 0 Then
                        sql = "Select * from alid001 where Replace(Replace(Replace(cgc,'.',''),'/',''),'-','')='" & Nota.CNPJ_Destinatario.Replace(".", "").Replace("/", "").Replace("-", "").Replace("'", "''") & "'"
                    End If
                    If Nota.CPF_Destinatario.Trim.Length > 0 Then
                        sql = "Select * from alid001 where Replace(Replace(Replace(cpf,'.',''),'/',''),'-','')='" & Nota.CPF_Destinatario.Replace(".", "").Replace("/", "").Replace("-", "").Replace("'", "''") & "'"
                    End If


                    ' Only the first matching row supplies CODIGO; with no match CodigoCliente
                    ' keeps 0.
                    Dim dsCli As DataSet = ClAcesso.ObtemDataset(sql, "")
                    If dsCli.Tables(0).Rows.Count > 0 Then
                        CodigoCliente = dsCli.Tables(0).Rows(0).Item("CODIGO").ToString
                    End If

                Else

                    ' Other systems list clients through AdoCliente filtered by the recipient's
                    ' CNPJ and CPF and take the first result.
                    Dim DaoCliente As New AdoCliente

                    Dim ListaCliente As List(Of cliente) = DaoCliente.Lista(0, "", "", "", False, False, Nota.CNPJ_Destinatario, Nota.CPF_Destinatario)

                    If ListaCliente.Count > 0 Then
                        CodigoCliente = ListaCliente(0).Codigo
                    End If

                End If
            End Try

            '----Grava na nota_saida
            If Not ExisteNota Then
                ' Builds the header insert in several statements. The value order follows the
                ' column list position by position, so a column added on one side has to be added
                ' at the same place on the other. Amounts go through ToString with commas turned
                ' into dots and any R or $ removed, so a pt-BR text such as R$ 1234,50 becomes "
                ' 1234.50". Dates use the #MM/dd/yy# literal form, month first with a two-digit
                ' year. FomaEmissao is the normal label only when Tipo_Emissao is exactly "1"; any
                ' other value gives the contingency label.
                StrSql = "insert into NotaFiscalSaida (codnota,emissao,NATUREZA,CLIENTE,TRANSP,TIPOTRANS," & _
                "PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valorproduto," & _
                "valortotalproduto,ValorNota,valortotalnota,Vendedor,fonetransp,cep,formapag,dias," & _
                "CondPag, status, DESCONTO, BaseIcms, ValorIcms,localentrega,oc,enderecoentrega," & _
                "Acrescimo,baseicmssubstit,baseicmssubst,ChaveAcesso,informacoes,ValorIcmsSubst," & _
                "Maquina,NomeCliente,ValorPromissoria1,ValorPromissoria2,ValorPromissoria3,ValorPromissoria4," & _
                "ValorPromissoria5,VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao," & _
                "finalidadeEmissao,BasePIS,ValorPIS,BaseCOFINS,ValorCofins,ValorIPI,valortotalipi,NumeroPedido," & _
                "valorfrete,valorseguro,seguro,outrasdespacessorias,outrasdespesas,NumeroRecibo,numerolote," & _
                "ProtocoloNfe,TipoNota,peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,datasaida,codcliente," & _
                "transportadora,valordesconto,qntdTransportadora,Sintegra,romaneiogerado,transmitida,NumeroEvento,ConsumidorFinal,DestinoOperacao,TipoAtendimento,nomevendedorimprimir,TipoOperacao,horasaida,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente,EFORNECEDOR)" & _
                " values ('" & Replace(Nota.NumeroNota, "'", "''") & "',#" & Format(CDate(Nota.Emissao), "MM\/dd\/yy") & "#,'" & Replace(Nota.Natureza, "'", "''") & "'," & _
                CodigoCliente & ",'" & Replace(Nota.Nome_Transp, "'", "''") & "','" & Replace(Nota.modFrete, "'", "''") & "','" & Replace(Nota.Placa_Transp, "'", "''") & "','" _
                & Replace(Nota.UF_Transp, "'", "''") & "','" & Replace(Nota.CNPJ_Transp, "'", "''") & "','" & Replace(Nota.Endereco_Transp, "'", "''") & "','" _
                & Replace(Nota.Municipio_Transp, "'", "''") & "','" & Replace(Nota.UF_Transp, "'", "''") & "','" & Replace(Nota.IE_Transp, "'", "''") & "'," & Nota.valor_Produtos.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," _
                & Nota.valor_Produtos.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.Valor_Total_NF.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," _
                & Nota.Valor_Total_NF.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",00000,'','','" & Replace(Nota.ind_Forma_Pag, "'", "''") & "','0'," _
                & "'','" & Replace(Nota.Status, "'", "''") & "'," & Nota.valor_Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.valor_BC_ICMS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," _
                & Nota.Valor_ICMS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'','',''," & "0" & "," _
                 & Nota.valor_BC_ICMS_ST.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.valor_BC_ICMS_ST.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" & Replace(Nota.ChaveAcesso, "'", "''") & "','" & Nota.Informacoes_Compl.Replace("'", "''") & "'," _
                 & Nota.valor_ICMS_ST.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'','" & Nota.Nome_Destinatario.Replace("'", "''") & "'," _
                  & "0" & "," & "0" & "," & "0" & "," & "0" & "," _
                  & "0" & "," & "0" & "," & Nota.valor_Produtos.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," _
                  & "1" & ",'" & IIf(Nota.Tipo_Emissao = "1", "1- Normal", "6 - Contingência SVC-AN") & "',"
            ' finalidadeEmissao is always written as the normal-purpose label, whatever finNFe
            ' holds, and BasePIS and BaseCOFINS are written as 0 while the PIS and COFINS values
            ' come from the note.
            StrSql += "'1- NF-e normal'," & "0" & "," _
             & Nota.Valor_PIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & "0" & "," & Nota.Valor_Cofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.Valor_IPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.Valor_IPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'',"
            ' Freight, then insurance for both valorseguro and seguro, then other expenses for
            ' both expense columns, followed by the protocol, TipoNota 'Nfe', weight, volumes,
            ' serie 1 and LiberadaSefaz -1.
            StrSql += Nota.valor_Frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," _
                & Nota.valor_Seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.valor_Seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.Valor_Outros.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & "," & Nota.Valor_Outros.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'','','" & Replace(Nota.Protocolo, "'", "''") & "','Nfe','" & Nota.Peso_Liq_Transp.ToString.Replace(",", ".") & "','" & Replace(Nota.Volumes_Transp, "'", "''") & "',1,-1,'" & Replace(Nota.DataHoraRecibo, "'", "''") & "','" & Replace(Nota.UF_Placa_Transp, "'", "''") & "','" & Replace(Nota.RNTC_Transp, "'", "''") & "','" & Replace(Nota.Especie_Transp, "'", "''") & "',"
            ' A Data_Saida_Entrada that is not a date, such as an empty string, stores Null in
            ' datasaida instead of failing the conversion.
            If IsDate(Nota.Data_Saida_Entrada) Then
                StrSql += "#" & Format(CDate(Nota.Data_Saida_Entrada), "MM\/dd\/yy") & "#,"
            Else
                StrSql += "Null,"
            End If

            ' codcliente repeats the code already written to CLIENTE.
            StrSql += CodigoCliente & ","

            ' Fills transportadora with an empty string and then valordesconto,
            ' qntdTransportadora, Sintegra, romaneiogerado, transmitida and NumeroEvento, with
            ' transmitida set to 1 and the rest to 0.
            StrSql += "'',0,0,0,0,1,0,"

            StrSql += "'" & Replace(Nota.ConsumidorFinal, "'", "''") & "',"
            StrSql += "'" & Replace(Nota.DestinoOperacao, "'", "''") & "',"
            ' TipoAtendimento gets a fixed "does not apply" label and nomevendedorimprimir stays
            ' empty.
            StrSql += "'0 - Não se aplica','',"
            StrSql += "'" & Replace(Nota.Tipo_Operacao, "'", "''") & "',"

            ' horasaida keeps only the time part as an HH:mm:ss literal, or Null when the value is
            ' not a date or time.
            If IsDate(Nota.Hora_Saida_Entrada) Then
                StrSql += "#" & Format(CDate(Nota.Hora_Saida_Entrada), "HH:mm:ss") & "#,"
            Else
                StrSql += "null,"
            End If

            StrSql += Nota.ValorTotalFCP.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ","

            StrSql += Nota.ValorTotalICMSDestino.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ","

            StrSql += Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ","


            ' EFORNECEDOR is written as 0 and closes the value list.
            StrSql += "0)"


            ClAcesso.ExecutaSql(StrSql)
            End If

            '------Busca o Codigo da Nota
            StrSql = "Select top 1 codigo from NotaFiscalSaida where codnota='" & Replace(Nota.NumeroNota, "'", "''") & "'"
            Dim LcCodigoNota As String
            obj_result = ClAcesso.ObtemDataRead(StrSql)
            If obj_result.Read Then
                LcCodigoNota = obj_result.Item("Codigo")
                Nota.Codigo = LcCodigoNota
            End If
            obj_result.Close()

            ' From here the result depends only on Grava_Dados_Nota.
            LcStatus = True
            If Not Grava_Dados_Nota(DadosNota, Nota) Then
                LcStatus = False
            End If
        Catch ex As Exception
            LcStatus = False
            MsgBox(ex.Message)
        End Try
        Return LcStatus

    End Function
    ''' <summary>
    ''' Writes one faturacliente row per installment, but only when the note has no installment rows
    ''' yet, so importing the same note again adds none. Starts as True and stays True unless an
    ''' exception occurs; any exception only stores its message in Geral.Erro.
    ''' </summary>
    Private Function GeraFatura(ByVal Fatura As List(Of NotaFiscalFatura), ByVal Dadosnota As NotaFiscal) As Boolean
        Dim LcStatus As Boolean = False
        Dim parc As Integer
        Dim DataVencimento As Date
        Dim LcValor As Single
        LcStatus = True

        Try
            ClUtil.IniciaBase()

            StrSql = "Select nota from faturacliente where nota='" & Replace(Dadosnota.NumeroNota, "'", "''") & "'"
            Dim dsfatura As DataSet = ClAcesso.ObtemDataset(StrSql, "")
            ' Installment numbers count from 1 in list order, independent of any numbering inside
            ' the XML.
            If dsfatura.Tables(0).Rows.Count = 0 Then
                parc = 0
                For I = 0 To Fatura.Count - 1
                    parc += 1
                    DataVencimento = CDate(Fatura.Item(I).Vencimento)
                    LcValor = Convert.ToSingle(Fatura.Item(I).Valor)
                    ' The client is looked up in alid001 by CNPJ only, with punctuation removed on
                    ' both sides; a CPF-only recipient finds no row, and the installment is then
                    ' written with code 0 and empty name and documents.
                    StrSql = "Select * from alid001 where Replace(Replace(Replace(cgc,'.',''),'/',''),'-','')='" & Dadosnota.CNPJ_Destinatario.Replace(".", "").Replace("/", "").Replace("-", "").Replace("'", "''") & "'"

                    Dim dsCliente As DataSet = ClAcesso.ObtemDataset(StrSql, "")
                    Dim LccpfCliente As String = ""
                    Dim LcCNPJCliente As String = ""
                    Dim LcfoneCliente As String = ""
                    Dim LcCodCliente As Integer = 0
                    Dim LcNomeCliente As String = ""

                    If dsCliente.Tables(0).Rows.Count > 0 Then
                        LccpfCliente = dsCliente.Tables(0).Rows(0).Item("CPF").ToString
                        LcCNPJCliente = dsCliente.Tables(0).Rows(0).Item("CGC").ToString
                        LcfoneCliente = dsCliente.Tables(0).Rows(0).Item("FONE1").ToString
                        LcCodCliente = dsCliente.Tables(0).Rows(0).Item("CODIGO").ToString
                        LcNomeCliente = dsCliente.Tables(0).Rows(0).Item("RAZAOSOC").ToString
                    End If

                    StrSql = "Insert INTO faturacliente(nota,codcliente,nome,valor,emissao,vencimento,cpf,cnpj,fone,fatura"
                    StrSql += ")values("
                    StrSql += "'" & Replace(Dadosnota.NumeroNota, "'", "''") & "',"
                    StrSql += LcCodCliente & ","
                    StrSql += "'" & LcNomeCliente.Replace("'", "''") & "',"
                    ' LcValor is a Single, so the amount is written with Single precision after
                    ' the decimal comma becomes a dot.
                    StrSql += LcValor.ToString.Replace(",", ".") & ","
                    StrSql += "#" & Format(CDate(Dadosnota.Emissao), "MM\/dd\/yy") & "#,"
                    StrSql += "#" & Format(DataVencimento, "MM\/dd\/yy") & "#,"
                    StrSql += "'" & LccpfCliente.Replace("'", "''") & "',"
                    StrSql += "'" & LcCNPJCliente.Replace("'", "''") & "',"
                    StrSql += "'" & LcfoneCliente.Replace("'", "''") & "',"
                    ' The fatura number is the note number, a slash and the sequence padded to two
                    ' digits: installment 3 gives "003", whose last two characters make "123/03"
                    ' for note 123; installment 12 gives "12". Above 99 only the last two digits
                    ' remain, so 105 becomes "05".
                    StrSql += "'" & Replace(Dadosnota.NumeroNota, "'", "''") & "/" & Microsoft.VisualBasic.Right("00" & parc, 2) & "')"

                    If ClAcesso.ExecutaSql(StrSql) Then
                        LcStatus = True
                    End If
                Next

            End If

        Catch ex As Exception
            Geral.Erro = ex.Message
        End Try
        Return LcStatus

    End Function

    ''' <summary>
    ''' True when fichadeestoque already holds a movement for this note, type and product and, when
    ''' Item is above 0, the same item; otherwise or on any error it returns False. Unlike
    ''' ConfereFichaEstoque it has no date filter, so movements from any day count, which stops a
    ''' second import of the note from posting stock again.
    ''' </summary>
    Private Function VerificaSeJaTemFicha(ByVal CodigoProduto As Long, ByVal NumeroVenda As String, ByVal Tipo As String, ByVal Item As Integer) As Boolean
        Dim LcStatus As Boolean = False
        Try
            ClUtil.IniciaBase()
            If Item > 0 Then
                StrSql = "Select * from fichadeestoque where nf='" & Replace(NumeroVenda, "'", "''") & "' and tipo='" & Tipo & "' and codpeca=" & CodigoProduto & " and item=" & Item
            Else
                StrSql = "Select * from fichadeestoque where nf='" & Replace(NumeroVenda, "'", "''") & "' and tipo='" & Tipo & "' and codpeca=" & CodigoProduto
            End If
            Dim obj_dataset As DataSet = ClAcesso.ObtemDataset(StrSql, "")
            If obj_dataset.Tables(0).Rows.Count > 0 Then
                LcStatus = True
            End If
        Catch ex As Exception
        End Try
        Return LcStatus
    End Function

    ''' <summary>
    ''' Used for items of a note whose item rows already existed: finds the product and updates its
    ''' price and name through Alterar_Preco. Returns the product's CodMercadoria, or 0 when nothing
    ''' is found or an error occurs.
    ''' </summary>
    Private Function Alterar_Preco_Produto(ByVal dados As NotaFiscalDados) As Integer
        Dim LcCodigoProduto As Integer = 0
        Try

            Dim DaoProduto As New AdoProduto
            Dim Produto As New Produto
            Dim ListaProduto As New List(Of Produto)
            ' With TipoCodigo checked the item's CodProduto is passed as the code argument;
            ' otherwise it goes in the last argument and the code argument is 0.
            If TipoCodigo.Checked Then
                ListaProduto = DaoProduto.Lista(dados.CodProduto, "", AdoProduto.Classificacao.Nome, False, True, 0, "")
            Else
                ListaProduto = DaoProduto.Lista(0, "", AdoProduto.Classificacao.Nome, False, True, 0, dados.CodProduto)
            End If
            If ListaProduto.Count > 0 Then

                LcCodigoProduto = ListaProduto(0).CodMercadoria
                DaoProduto.Alterar_Preco(LcCodigoProduto, dados.ValorUnitario, dados.NomeProduto)

            End If

        Catch ex As Exception

        End Try
        Return LcCodigoProduto
    End Function

    ''' <summary>
    ''' Finds or creates the product for one item line, then always asks SalvaImposto for the tax
    ''' record and returns its code through CodigoImposto. Returns the product code, or 0 when it
    ''' cannot be found even after the insert; errors are swallowed, and an error before
    ''' SalvaImposto leaves CodigoImposto as the caller set it.
    ''' </summary>
    Private Function SalvaProduto(ByVal dados As NotaFiscalDados, ByVal Estado As String, ByVal Origem As String, ByRef CodigoImposto As Integer) As Integer
        Dim CodigoProduto As Integer = 0
        Try

            Dim DaoProduto As New AdoProduto
            Dim Produto As New Produto
            Dim ListaProduto As New List(Of Produto)
            If TipoCodigo.Checked Then
                ListaProduto = DaoProduto.Lista(dados.CodProduto, "", AdoProduto.Classificacao.Nome, False, True, 0, "")
            Else
                ListaProduto = DaoProduto.Lista(0, "", AdoProduto.Classificacao.Nome, False, True, 0, dados.CodProduto)
            End If
            If ListaProduto.Count > 0 Then
                CodigoProduto = ListaProduto(0).CodMercadoria
            Else
                ' A new product takes its name, NCM, unit, unit price and ICMS rate from the item,
                ' with the item code stored as CodFabricante; costs, margins and stock start at 0
                ' and group and subgroup at 1.
                Produto.Aliquota = dados.AliquotaICMS
                Produto.Ativo = True
                Produto.Balanca = False
                Produto.barra = ""
                Produto.ClassificacaoFiscal = dados.NCM
                Produto.CodFabricante = dados.CodProduto
                Produto.CodMarcaFab = 0
                Produto.CodMercadoria = 0
                Produto.Cor = ""
                Produto.CustoTotal = 0
                Produto.Descricao = dados.NomeProduto
                Produto.Detalhe = ""
                Produto.Embalagem = ""
                Produto.Grupo = 1
                Produto.Icms = dados.AliquotaICMS
                Produto.ipi = 0
                Produto.Locacao = ""
                Produto.Marca = ""
                Produto.MargemAplicada = 0
                Produto.maximo = 0
                Produto.minimo = 0
                Produto.NomeGrupo = ""
                Produto.Numero = ""
                Produto.obs = ""
                Produto.PercAlternativo = 0
                Produto.PercCusto = 0
                Produto.PercVenda = 0
                Produto.Pesavel = "S"
                Produto.PrecoAlternativo = 0
                Produto.PrecoCusto = 0
                Produto.PrecoFob = 0
                Produto.PrecoMedio = 0
                Produto.PrecoOferta = 0
                Produto.PrecoVenda = dados.ValorUnitario
                Produto.Quantidade = 0
                Produto.SubGrupo = 1
                ' The IBS/CBS classification fields become empty strings when the item carries
                ' none.
                Produto.CstIBSCbs = IIf(dados.CSTIbsCbs IsNot Nothing, dados.CSTIbsCbs, "")
                Produto.ClassTrib = IIf(dados.cCLASStRIB IsNot Nothing, dados.cCLASStRIB, "")
                Produto.Ibs = dados.IBS
                Produto.Cbs = dados.CBS
                Produto.I_S = 0
                Produto.Unidade = dados.Unidade
                DaoProduto.Incluir(Produto)
                ' The re-read after the insert always uses the last-argument form with CodProduto,
                ' the value just stored as CodFabricante, whatever TipoCodigo says.
                ListaProduto = DaoProduto.Lista(0, "", AdoProduto.Classificacao.Nome, False, True, 0, dados.CodProduto)
                If ListaProduto.Count > 0 Then
                    CodigoProduto = ListaProduto(0).CodMercadoria
                End If
            End If
            ' Runs even when CodigoProduto is 0, so a tax record may be searched or created for
            ' product 0.
            CodigoImposto = SalvaImposto(dados, Estado, CodigoProduto, Origem)

        Catch ex As Exception

        End Try
        Return CodigoProduto
    End Function
    ''' <summary>
    ''' Same find-or-create flow as SalvaProduto through the ListaFenroTro and IncluirFenroTro
    ''' calls, which also receives the whole item. The new product gets an empty CodFabricante and
    ''' no IBS/CBS fields, and a log entry is written only when the insert reports success.
    ''' </summary>
    Private Function SalvaProdutoFenroTro(ByVal dados As NotaFiscalDados, ByVal Estado As String, ByVal Origem As String, ByRef CodigoImposto As Integer) As Integer
        Dim CodigoProduto As Integer = 0
        Try
            Dim DaoProduto As New AdoProduto
            Dim Produto As New Produto
            Dim ListaProduto As New List(Of Produto)
            Dim Incluido As Boolean = False

            ' The lookup passes only the item's CodProduto, so TipoCodigo has no effect on this
            ' path.
            ListaProduto = DaoProduto.ListaFenroTro(0, dados.CodProduto)
            If ListaProduto.Count > 0 Then
                CodigoProduto = ListaProduto(0).CodMercadoria
            Else
                Produto.Aliquota = dados.AliquotaICMS
                Produto.Ativo = True
                Produto.Balanca = False
                Produto.barra = ""
                Produto.ClassificacaoFiscal = dados.NCM
                Produto.CodFabricante = ""
                Produto.CodMarcaFab = 0
                Produto.CodMercadoria = 0
                Produto.Cor = ""
                Produto.CustoTotal = 0
                Produto.Descricao = dados.NomeProduto
                Produto.Detalhe = ""
                Produto.Embalagem = ""
                Produto.Grupo = 1
                Produto.Icms = dados.AliquotaICMS
                Produto.ipi = 0
                Produto.Locacao = ""
                Produto.Marca = ""
                Produto.MargemAplicada = 0
                Produto.maximo = 0
                Produto.minimo = 0
                Produto.NomeGrupo = ""
                Produto.Numero = ""
                Produto.obs = ""
                Produto.PercAlternativo = 0
                Produto.PercCusto = 0
                Produto.PercVenda = 0
                Produto.Pesavel = "S"
                Produto.PrecoAlternativo = 0
                Produto.PrecoCusto = 0
                Produto.PrecoFob = 0
                Produto.PrecoMedio = 0
                Produto.PrecoOferta = 0
                Produto.PrecoVenda = dados.ValorUnitario
                Produto.Quantidade = 0
                Produto.SubGrupo = 1
                Produto.Unidade = dados.Unidade
                If DaoProduto.IncluirFenroTro(Produto, dados) Then
                    Incluido = True
                End If
                ListaProduto = DaoProduto.ListaFenroTro(0, dados.CodProduto)
                If ListaProduto.Count > 0 Then
                    CodigoProduto = ListaProduto(0).CodMercadoria
                End If

                ' The log line uses the code from the re-read, which is 0 when the new product
                ' cannot be found again.
                If Incluido Then
                    EscreveLogProdutoCadastrado(CodigoProduto, dados.NomeProduto, dados.CodProduto)
                End If

            End If
            CodigoImposto = SalvaImposto(dados, Estado, CodigoProduto, Origem)

        Catch ex As Exception

        End Try
        Return CodigoProduto
    End Function
    ''' <summary>
    ''' Returns the Codigo of the IcmsProduto record for this product, state and CFOP, creating one
    ''' from the item's rates when none exists. After Grava_Icms_Produto the record is searched
    ''' again to learn its generated code; 0 comes back if it is still missing. Callers pass the
    ''' recipient's UF as Estado and the note's Tipo_Operacao as Origem.
    ''' </summary>
    Function SalvaImposto(ByVal dados As NotaFiscalDados, ByVal Estado As String, ByVal LcCodigoProduto As Integer, ByVal Origem As String) As Integer
        Dim DaoProduto As New DAOProduto
        ' Always uses the FENRAVAN setting, whatever system is configured.
        DaoProduto.Sistema_Implementado = "FENRAVAN"

        Dim CodigoImposto As Integer = 0
        Dim ListaIcms As List(Of IcmsProduto)
        ' The key is product, state and CFOP; an existing record is reused as it is, without
        ' refreshing its rates.
        ListaIcms = DaoProduto.Lista_IcmsProduto(LcCodigoProduto, Estado, 0, "", dados.CFOP, "")
        'Sp que traz o produto relação pelo codigo e estado
        If ListaIcms.Count = 0 Then
            Dim Icms As New IcmsProduto
            Icms.AliquotaConfins = dados.Aliquota_Cofins
            Icms.AliquotaConfinsSt = dados.Aliquota_Cofins_ST
            Icms.AliquotaCreditoICMS = 0
            Icms.AliquotaICMS = dados.AliquotaICMS
            Icms.AliquotaIcmsConsumidor = 0
            Icms.AliquotaIcmsSubstituicao = dados.Aliquota_ICMS_ST
            Icms.AliquotaInternaDestino = 0
            Icms.AliquotaInternaOrigem = 0
            Icms.AliquotaIPI = dados.Aliquota_IPI
            Icms.AliquotaPis = dados.Aliquota_PIS
            Icms.AliquotaPisST = dados.Aliquota_PIS_ST
            Icms.CFOP = dados.CFOP
            Icms.ClasseEnquadramentoIPI = ""
            Icms.CNPJProdutorIPI = ""
            Icms.Codigo = 0
            Icms.CodigoEnquadramentoIPI = ""
            Icms.CodigoProduto = LcCodigoProduto
            Icms.CodigoSeloControloIPI = ""
            Icms.CST = dados.CST
            Icms.DescricaoCFOP = ""
            Icms.Estado = Estado
            Icms.InformacaoComplementar = ""
            ' modBCST and modBC are optional in the item and become empty strings when absent;
            ' modBC fills ModalidadeST.
            If dados.modBCST IsNot Nothing Then
                Icms.ModalidadeBcST = dados.modBCST.ToString
            Else
                Icms.ModalidadeBcST = ""
            End If
            If dados.modBC IsNot Nothing Then
                Icms.ModalidadeST = dados.modBC.ToString
            Else
                Icms.ModalidadeST = ""
            End If
            ' Only the exact text "1 - Saida" gives Saida; any other operation text, including an
            ' empty one, gives Entrada.
            Icms.Origem = IIf(Origem = "1 - Saida", "Saida", "Entrada")
            ' Origin codes 0 to 8 map to fixed labels; any other value leaves OrigemProduto as the
            ' new IcmsProduto had it.
            Select Case dados.Origem
                Case 0
                    Icms.OrigemProduto = "0 - Nacional"
                Case 1
                    Icms.OrigemProduto = "1 - Estrangeira - Importação direta"
                Case 2
                    Icms.OrigemProduto = "2 - Estrangeira - Adquirida no mercado interno"
                Case 3
                    Icms.OrigemProduto = "3 - Nacional, mercadoria ou bem"
                Case 4
                    Icms.OrigemProduto = "4 - Nacional, cuja produção"
                Case 5
                    Icms.OrigemProduto = "5 - Nacional, mercadoria ou bem com Conteúdo"
                Case 6
                    Icms.OrigemProduto = "6 - Estrangeira - Importação direta"
                Case 7
                    Icms.OrigemProduto = "7 - Estrangeira - Adquirida no mercado interno"
                Case 8
                    Icms.OrigemProduto = "8 - Nacional, mercadoria ou bem com Conteúdo"
            End Select
            Icms.Padrao = False
            Icms.PercentualMargemvalorAgregadoIcmsSubstituicao = dados.PercentualValorAgregado
            Icms.PercentualReducaoBaseCalculo = dados.PercReducaoBase
            Icms.PercentualReducaoBaseCalculoSubstituicao = dados.PercReducaoBaseST
            Icms.pFCPUFDest = 0
            Icms.pICMSInter = "0"
            Icms.QuantidadeSeloControle = ""

            ' COFINS and PIS default to the "99=Outras Operações" label here. This runs before
            ' Grava_Dados_Nota fills its own default "99" into the item, so the tax record keeps
            ' the long label while the item row gets "99".
            If dados.CST_Cofins IsNot Nothing Then
                Icms.SituacaoTributariaConfins = dados.CST_Cofins.ToString
            Else
                Icms.SituacaoTributariaConfins = "99=Outras Operações"
            End If

            If dados.CST_IPI IsNot Nothing Then
                Icms.SituacaoTributariaIPI = dados.CST_IPI.ToString
            Else
                Icms.SituacaoTributariaIPI = ""
            End If
            If dados.CST_PIS IsNot Nothing Then
                Icms.SituacaoTributariaPIS = dados.CST_PIS.ToString
            Else
                Icms.SituacaoTributariaPIS = "99=Outras Operações"
            End If
            Icms.TipoCalculoIPI = ""
            Icms.ValorPorUnidade = 0
            Icms.AliquotaICMS = dados.AliquotaICMS.ToString
            DaoProduto.Grava_Icms_Produto(Icms)
            ' Reads the record back to learn the code the database assigned.
            ListaIcms = DaoProduto.Lista_IcmsProduto(LcCodigoProduto, Estado, 0, "", dados.CFOP, "")
            If ListaIcms.Count > 0 Then
                CodigoImposto = ListaIcms(0).Codigo
            End If

        Else

            CodigoImposto = ListaIcms.Item(0).Codigo

        End If

        Return CodigoImposto


    End Function
    ''' <summary>
    ''' Writes the item rows of a note whose header Grava_Nota has just saved. When the note had no
    ''' item rows on entry, each item gets its product and tax record, an inserted row and, under
    ''' AUTOPECAS, a stock movement; when rows existed, only prices are updated outside AUTOPECAS.
    ''' Returns True once at least one item was handled, so an empty item list returns False and
    ''' makes Grava_Nota return False.
    ''' </summary>
    Private Function Grava_Dados_Nota(ByVal DadosNota As List(Of NotaFiscalDados), ByVal Nota As NotaFiscal) As Boolean
        Dim LcStatus As Boolean = False
        Try
            ' Nota.Codigo comes from Grava_Nota's read-back and is used unquoted as a number.
            StrSql = "Select Codnota FROM dadosNfSaida where codnota=" & Nota.Codigo
            Dim obj_dataset As DataSet = ClAcesso.ObtemDataset(StrSql, "")
            ' Read before the optional delete below, so it describes the rows present on entry.
            Dim LcNotaCadastrada As Boolean = obj_dataset.Tables(0).Rows.Count > 0

            If ExcluirNotaExistente.Checked Then
                ClAcesso.ExecutaSql("Delete from dadosNfSaida where codnota=" & Nota.Codigo)
            End If

            ' Each item is handled on its own; a failure inside the loop jumps to the handler and
            ' leaves the remaining items unprocessed.
            For I = 0 To DadosNota.Count - 1
                If Not LcNotaCadastrada Then
                    Dim CodigoProduto As Integer = 0
                    Dim CodigoImposto As Integer = 0
                    ' The product path follows the system setting; the recipient's UF and the
                    ' note's Tipo_Operacao become the state and origin of the tax record.
                    If GlSistemaImplementado.ToUpper <> "AUTOPECAS" Then
                        CodigoProduto = SalvaProduto(DadosNota(I), Nota.UF_Destinatario, Nota.Tipo_Operacao, CodigoImposto)
                    Else
                        CodigoProduto = SalvaProdutoFenroTro(DadosNota(I), Nota.UF_Destinatario, Nota.Tipo_Operacao, CodigoImposto)
                    End If

                    ' The insert is built only for items whose Codigo is 0.
                    If DadosNota(I).Codigo = 0 Then

                        Dim cEAN As String = ""

                        Dim DaoProduto As New DAOProduto
                        DaoProduto.Sistema_Implementado = GlSistemaImplementado
                        ' When the AUTOPECAS product path returned 0, the product is searched by
                        ' its manual code and its tax record looked up with the Saida filter.
                        If CodigoProduto = 0 Then
                            If GlSistemaImplementado.ToUpper = "AUTOPECAS" Then
                                Dim ListaProduto As List(Of BeltaRex.Produto) = DaoProduto.PesquisaProduto_CodigoManual(DadosNota(I).CodProduto)

                                If ListaProduto.Count > 0 Then
                                    CodigoProduto = ListaProduto.Item(0).Codigo
                                    Dim ListaIcms As List(Of IcmsProduto) = DaoProduto.Lista_IcmsProduto(CodigoProduto, Nota.UF_Destinatario, 0, "Saida", DadosNota(I).CFOP, "")
                                    If ListaIcms.Count > 0 Then
                                        CodigoImposto = ListaIcms.Item(0).Codigo
                                    End If
                                End If
                            End If
                        End If
                        ' Fills cEAN from the NCM; that value is written to the CEST column below.
                        DaoProduto.RecuperaInformacaoNCM(DadosNota(I).NCM, "", cEAN)

                        ' Defaults are set because String.Replace is called on these fields in the
                        ' insert, which throws on Nothing.
                        If DadosNota(I).modBCST Is Nothing Then DadosNota(I).modBCST = ""
                        If DadosNota(I).CST_PIS Is Nothing Then DadosNota(I).CST_PIS = "99"
                        If DadosNota(I).CST_Cofins Is Nothing Then DadosNota(I).CST_Cofins = "99"
                        If DadosNota(I).cCLASStRIB Is Nothing Then DadosNota(I).cCLASStRIB = ""
                        If DadosNota(I).CSTIbsCbs Is Nothing Then DadosNota(I).CSTIbsCbs = ""

                        ' The value order matches the column list: QTDUM 1, ImpostoGeral 0, six
                        ' zeros for the interstate FCP and sharing columns, then CodigoImposto,
                        ' cEAN as CEST and two zero internal rates. Quantities and rates change
                        ' only the comma to a dot, so 2,5 becomes 2.5, and Item is written as
                        ' text.
                        StrSql = "Insert into dadosNfSaida (Item,quantidade,valorunitario,UNIDADE,QTDUM,nomeproduto,codproduto,Emissao,cst,icms,Codnota,CFOP,ClassificacaoFiscal,PercentualValorAgregado," & _
                            "ReducaoBaseIcms,NUMNF,Pis,confins,valortotal,ModalidadeBaseIcmsSubst,ValorBaseCalculoIcmsSubst,ValorIcmsSubst,ImpostoGeral,desconto,frete,Seguro,despAcessorias,basePis," & _
                            "ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis,cstcofins,pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente,CodigoImposto,CEST,AliquotaInternaDestino," & _
                            "AliquotaInternaOrigem,CBS,IBS,I_S,cCLASStRIB,CSTIbsCbs,ValorCBS,ValorIBS,ValorIS)" & _
                            " Values ('" & DadosNota(I).Item.ToString & "'," & DadosNota(I).Quantidade.ToString.Replace(",", ".") & "," & DadosNota(I).ValorUnitario.ToString.Replace(",", ".").Replace("R", "").Replace("$", "") & ",'" _
                            & Replace(DadosNota(I).Unidade.ToString, "'", "''") & "',1,'" & DadosNota(I).NomeProduto.Replace("'", "''") & "'," & CodigoProduto & ",#" & Format(CDate(Nota.Emissao), "MM\/dd\/yy") & "#,'" & Replace(DadosNota(I).CST, "'", "''") & "'," & DadosNota(I).AliquotaICMS.ToString.Replace(",", ".") _
                            & "," & Nota.Codigo & ",'" & Replace(DadosNota(I).CFOP, "'", "''") & "','" & Replace(DadosNota(I).NCM, "'", "''") & "'," & DadosNota(I).PercentualValorAgregado.ToString.Replace(",", ".") _
                            & "," & DadosNota(I).PercReducaoBase.ToString.Replace(",", ".") & ",'" & Replace(Nota.NumeroNota, "'", "''") & "'," & DadosNota(I).Aliquota_PIS.ToString.Replace(",", ".") & "," & DadosNota(I).Aliquota_Cofins.ToString.Replace(",", ".") & "," _
                            & DadosNota(I).ValorTotal.ToString.Replace(",", ".") & ",'" & DadosNota(I).modBCST.Replace("'", "''") & "'," & DadosNota(I).valor_Base_ST.ToString.Replace(",", ".") & "," & DadosNota(I).Valor_Icms_ST.ToString.Replace(",", ".") & ",0," & DadosNota(I).Desconto.ToString.Replace(",", ".") & "," & DadosNota(I).Frete.ToString.Replace(",", ".") & "," & DadosNota(I).Seguro.ToString.Replace(",", ".") _
                            & "," & DadosNota(I).OutrasDesp.ToString.Replace(",", ".") & "," & DadosNota(I).valor_BC_PIS.ToString.Replace(",", ".") & "," & DadosNota(I).valor_PIS.ToString.Replace(",", ".") & "," & DadosNota(I).valor_BC_Cofins.ToString.Replace(",", ".") & "," & DadosNota(I).valor_Cofins.ToString.Replace(",", ".") & "," & DadosNota(I).ValorBaseCalculo.ToString.Replace(",", ".") & "," & DadosNota(I).ValorIcms.ToString.Replace(",", ".") & ",'" & DadosNota(I).CST_PIS.Replace("'", "''") & "','" & DadosNota(I).CST_Cofins.Replace("'", "''") & "',0,0,0,0,0,0," & CodigoImposto & ",'" & Replace(cEAN, "'", "''") & "',0,0," & DadosNota(I).CBS.ToString.Replace(",", ".") _
                            & "," & DadosNota(I).IBS.ToString.Replace(",", ".") & "," & DadosNota(I).I_S.ToString.Replace(",", ".") & ",'" & DadosNota(I).cCLASStRIB.Replace("'", "''") & "'" _
                            & ",'" & DadosNota(I).CSTIbsCbs.Replace("'", "''") & "'," & DadosNota(I).ValorCBS.ToString.Replace(",", ".") & "," & DadosNota(I).ValorIBS.ToString.Replace(",", ".") & "," & DadosNota(I).ValorIS.ToString.Replace(",", ".") & ")"

                    End If

                    ' Stock moves only under AUTOPECAS, compared here without ToUpper. The
                    ' direction comes from the form-level Nota_Fiscal: a Tipo_Operacao starting
                    ' with "0" means an entry (E), anything else an exit (S). VerificaSeJaTemFicha
                    ' runs after the insert because it overwrites StrSql.
                    If (ClAcesso.ExecutaSql(StrSql)) > 0 Then
                        If GlSistemaImplementado = "AUTOPECAS" Then
                            Dim LcTipo As String = ""
                            If Microsoft.VisualBasic.Left(Nota_Fiscal.Tipo_Operacao, 1) = "0" Then
                                LcTipo = "E"
                            Else
                                LcTipo = "S"
                            End If

                            If Not VerificaSeJaTemFicha(CodigoProduto, Nota.NumeroNota, LcTipo, DadosNota(I).Item) Then
                                BaixaEstoque(Nota, DadosNota(I).Quantidade, CodigoProduto, DadosNota(I).ValorUnitario, DadosNota(I).Unidade, "", DadosNota(I).Item)
                            End If
                        End If

                    End If
                    ' Set after every handled item, so one handled item is enough for the method
                    ' to return True.
                    LcStatus = True
                Else
                    ' For items of an already recorded note, systems other than AUTOPECAS only
                    ' refresh the product's price and name.
                    If GlSistemaImplementado <> "AUTOPECAS" Then
                        Alterar_Preco_Produto(DadosNota(I))
                    End If
                    LcStatus = True
                End If
            Next


        Catch ex As Exception
            ' Any exception is shown in full, and the status keeps the value from the last item
            ' handled.
            MsgBox(ex.ToString)
        End Try
        Return LcStatus

    End Function
    ''' <summary>
    ''' Returns the Saldo of the newest stock movement for the product, ordered by date and then by
    ''' auto so the last movement of the same day wins, and sets DataMov and Encontrado. When no
    ''' movement exists, or on an error, both ByRef values stay as the caller set them, so callers
    ''' start Encontrado as False; a row with a Null Saldo gives 0, the minimum date and False.
    ''' </summary>
    Public Function BuscaSaldoAnteriorFicha(ByVal CodigoProduto As Integer, ByRef DataMov As Date, ByRef Encontrado As Boolean) As Decimal
        Dim LcSaldo As Decimal = 0
        Try

            StrSql = "Select top 1 Saldo,data From FichadeEstoque Where CodPeca=" & CodigoProduto & " order by data desc,auto desc"
            ClUtil.IniciaBase()
            Dim Obj_Result As IDataReader = ClAcesso.ObtemDataRead(StrSql)
            If Obj_Result.Read Then
                If Not IsDBNull(Obj_Result.Item("Saldo")) Then
                    LcSaldo = Obj_Result.Item("Saldo")
                    DataMov = Obj_Result.Item("data")
                    Encontrado = True
                Else
                    LcSaldo = 0
                    DataMov = Date.MinValue
                    Encontrado = False
                End If
            End If
            Obj_Result.Close()

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro buscando os Saldo De Estoque do Produto:" & ex.Message)
        End Try
        Return LcSaldo
    End Function
    ''' <summary>
    ''' Inserts one fichadeestoque row dated today and records the outcome in the per-code log. The
    ''' CodUsuario argument, which the stock routines fill with the product's codigopesquisa, goes
    ''' into the codigo column and names the log file, while the product code goes to codpeca. Total
    ''' is quantity times unit price, for example 3 × 12,5 = 37,5, written as 37.5. Returns True
    ''' when ExecutaSql reports success.
    ''' </summary>
    Public Function LancaFichaEstoque(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Single, ByVal Saldo As Single, ByVal NumeroNota As String, ByVal Cliente As String, ByVal NomePeca As String, ByVal CodUsuario As String, ByVal Unitario As Decimal, ByVal Lc_Tipo_Operacao As String, ByVal Vendedor As String, Optional ByVal LcNatureza As String = "", Optional ByVal SaldoAnterior As Decimal = 0, Optional ByVal Item As Integer = 0) As Boolean

        ClUtil.IniciaBase()

        Dim LcTotal As Decimal = Quantidade * CSng(Unitario)
        Dim LcStatus As Boolean = False
        StrSql = "insert into fichadeestoque(codigo,Data,Tipo,Quantidade,Saldo,clifor,Natureza,NF,descricao,codpeca,Unitario,Total,vendedor,Anterior,item)values("
        StrSql += "'" & Replace(CodUsuario, "'", "''") & "',#" & Format(Date.Today, "MM\/dd\/yy") & "#,'" & Lc_Tipo_Operacao & "'," & Quantidade.ToString.Replace(",", ".") & "," & Saldo.ToString.Replace(",", ".")
        ' The client name is cut to 50 characters after its quotes are doubled.
        StrSql += ",'" & Microsoft.VisualBasic.Left(Cliente.Replace("'", "''"), 50) & "','" & LcNatureza.Replace("'", "''") & "',"
        StrSql += "'" & Replace(NumeroNota, "'", "''") & "',"
        StrSql += "'" & NomePeca.Replace("'", "''") & "',"
        StrSql += codigo & ","
        StrSql += Unitario.ToString.Replace(",", ".") & ","
        StrSql += LcTotal.ToString.Replace(",", ".") & ","
        StrSql += "'" & Vendedor.Replace("'", "''") & "',"
        StrSql += SaldoAnterior.ToString.Replace(",", ".") & ","
        StrSql += Item.ToString.Replace(",", ".") & ")"
        If ClAcesso.ExecutaSql(StrSql) Then
            LcStatus = True
            EscreveLogGeral(CodUsuario, "Ficha de Estoque Lançada com Sucesso!")
        Else
            EscreveLogGeral(CodUsuario, "Ficha de Estoque não Lançada Erro ocorrido:" & ClAcesso.ErroOcorrido)
        End If

        Return LcStatus
    End Function
    ''' <summary>
    ''' Appends one line to C:\LogEstoque\&lt;code&gt;.txt, creating the folder when needed; for
    ''' code A12 the file is C:\LogEstoque\A12.txt. Any I/O error is ignored.
    ''' </summary>
    Public Sub EscreveLogGeral(ByVal CodigoUsuario As String, ByVal Mensagem As String)
        Dim NomeArq As String = "c:\LogEstoque"
        Dim Incluir As Boolean = False
        Try
            If Not System.IO.Directory.Exists(NomeArq) Then
                System.IO.Directory.CreateDirectory(NomeArq)
            End If
            NomeArq = NomeArq & "\" & CodigoUsuario & ".txt"
            ' Appends when the file exists; otherwise the writer creates it.
            If Not System.IO.File.Exists(NomeArq) Then
                Incluir = False
            Else
                Incluir = True
            End If
            Using objWriter As System.IO.StreamWriter = New System.IO.StreamWriter(NomeArq, Incluir)
                objWriter.WriteLine(Mensagem)
                objWriter.Close()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reverses one item of a cancelled note by adding its quantity back to stock and recording an
    ''' entry (E) movement with nature "Canc NFe". Dadosnota is the NotaFiscalSaida row set, whose
    ''' first row gives codnota and NomeCliente. Nothing is posted when ConfereFichaEstoque already
    ''' finds such an entry dated today for this note, product and item.
    ''' </summary>
    Private Function EstornaVenda(ByVal Dadosnota As DataSet, ByVal Quantidade As Decimal, ByVal CodProduto As Long, ByVal ValorUnitario As Decimal, ByVal Unidade As String, ByVal item As Integer) As Boolean
        Dim LcStatus As Boolean = False
        Try
            ClUtil.IniciaBase()
            Dim LcSaldoAnteriorFicha As Decimal = 0
            Dim LcSaldoAtual As Decimal = 0
            Dim LcDescricao As String = ""
            Dim LcCodigoPesquisa As String = ""
            Dim Lcds As DataSet
            Dim LcDataMov As Date

            ' The check is limited to today's date, so running the same cancellation again on a
            ' later day posts the reversal again.
            If Not ConfereFichaEstoque(CodProduto, CStr(Dadosnota.Tables(0).Rows(0).Item("codnota")), "E", item) Then
                StrSql = "Select * from Alid009 where Codigo=" & CodProduto
                Lcds = ClAcesso.ObtemDataset(StrSql, "")
                If Lcds.Tables(0).Rows.Count > 0 Then
                    LcDescricao = Lcds.Tables(0).Rows(0).Item("NOME").ToString
                    LcCodigoPesquisa = Lcds.Tables(0).Rows(0).Item("codigopesquisa").ToString
                    Dim LcAchou As Boolean = False
                    ' The starting balance is the newest movement's Saldo, or the product's
                    ' QuantEstoque when there is none, or 0 when that is not numeric.
                    LcSaldoAnteriorFicha = BuscaSaldoAnteriorFicha(CodProduto, LcDataMov, LcAchou)
                    If Not LcAchou Then
                        If IsNumeric(Lcds.Tables(0).Rows(0).Item("QuantEstoque").ToString) Then
                            LcSaldoAnteriorFicha = Lcds.Tables(0).Rows(0).Item("QuantEstoque").ToString
                        Else
                            LcSaldoAnteriorFicha = 0
                        End If
                    End If

                    ' Example: a previous balance of 7 and a cancelled quantity of 3 give 10.
                    LcSaldoAtual = LcSaldoAnteriorFicha + Quantidade

                    ' The balance is written after removing dots and then turning the decimal
                    ' comma into a dot, so the pt-BR text 10,5 is stored as 10.5.
                    StrSql = "Update Alid009 set QuantEstoque=" & LcSaldoAtual.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                    ClAcesso.ExecutaSql(StrSql)
                    System.Threading.Thread.Sleep(100)

                    ' The movement is recorded after the stock update and carries the previous
                    ' balance in Anterior.
                    LcStatus = LancaFichaEstoque(CodProduto, LcDescricao, CSng(Quantidade), CSng(LcSaldoAtual), Dadosnota.Tables(0).Rows(0).Item("codnota"), Dadosnota.Tables(0).Rows(0).Item("NomeCliente"), LcDescricao, LcCodigoPesquisa, ValorUnitario, "E", "", "Canc NFe", LcSaldoAnteriorFicha, item)

                    System.Threading.Thread.Sleep(500)
                    Dim Conferido As Boolean = False
                    Dim TenteDnv As Integer = 0
                    ' At most six checks and six rewrites are made. The loop exits after the sixth
                    ' rewrite without checking it again, so Conferido reflects the sixth check.
                    Do
                        Conferido = ConfereEstoque(CodProduto, LcSaldoAtual)
                        If Conferido Then Exit Do
                        StrSql = "Update Alid009 set QuantEstoque=" & LcSaldoAtual.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                        ClAcesso.ExecutaSql(StrSql)
                        System.Threading.Thread.Sleep(500)

                        TenteDnv = TenteDnv + 1
                        If TenteDnv > 5 Then Exit Do
                    Loop

                    If Not Conferido Then
                        EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                        EscreveLogGeral(LcCodigoPesquisa, "Falha na conferencia do Estoque Deveria ter:QuantidadeLancar")
                        EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                    End If
                    ' The second check looks for today's entry movement and inserts it again, up
                    ' to six times, when it is not found.
                    Conferido = False
                    TenteDnv = 0
                    Do
                        Conferido = ConfereFichaEstoque(CodProduto, CStr(Dadosnota.Tables(0).Rows(0).Item("codnota")), "E", item)
                        If Conferido Then Exit Do
                        LancaFichaEstoque(CodProduto, LcDescricao, CSng(Quantidade), CSng(LcSaldoAtual), Dadosnota.Tables(0).Rows(0).Item("codnota"), Dadosnota.Tables(0).Rows(0).Item("NomeCliente"), LcDescricao, LcCodigoPesquisa, ValorUnitario, "E", "", "Canc NFe", LcSaldoAnteriorFicha, item)
                        System.Threading.Thread.Sleep(500)
                        TenteDnv = TenteDnv + 1
                        If TenteDnv > 5 Then Exit Do
                    Loop

                    If Not Conferido Then
                        EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                        EscreveLogGeral(LcCodigoPesquisa, "Falha na conferencia da ficha de Estoque")
                        EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                    End If
                    ' Replaces the per-code log file with a summary of this reversal.
                    EscreveLogBaixa(LcCodigoPesquisa, Quantidade, LcSaldoAnteriorFicha, LcSaldoAtual, Dadosnota.Tables(0).Rows(0).Item("codnota"), "S - NFe")
                Else
                    EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                    EscreveLogGeral(LcCodigoPesquisa, "Falha Buscando o Produto")
                    EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                End If
            End If
            ' Reached by every path that ends without an exception, including skipped items and
            ' unknown products, so only an exception makes the method return False.
            LcStatus = True
        Catch ex As Exception


        End Try
        Return LcStatus
    End Function
    ''' <summary>
    ''' Posts the stock movement of one imported item: reads the product from Alid009, works out the
    ''' previous balance, writes the new QuantEstoque and a fichadeestoque row, then checks both and
    ''' writes them again when the check fails. Direction comes from the form-level Nota_Fiscal.
    ''' NumeroPedido marks a budget as invoiced when given; Grava_Dados_Nota passes an empty string.
    ''' </summary>
    Private Function BaixaEstoque(ByVal Dadosnota As NotaFiscal, ByVal Quantidade As Decimal, ByVal CodProduto As Long, ByVal ValorUnitario As Decimal, ByVal Unidade As String, ByVal NumeroPedido As String, ByVal Item As Integer) As Boolean
        Dim LcStatus As Boolean = True
        Try
            ClUtil.IniciaBase()
            Dim LcSaldoAnteriorFicha As Decimal = 0
            Dim LcSaldoAtual As Decimal = 0
            Dim LcDescricao As String = ""
            Dim LcCodigoPesquisa As String = ""


            StrSql = "Select * from Alid009 where Codigo=" & CodProduto
            Dim Lcds As DataSet = ClAcesso.ObtemDataset(StrSql, "")
            If Lcds.Tables(0).Rows.Count > 0 Then
                LcDescricao = Lcds.Tables(0).Rows(0).Item("NOME").ToString
                LcCodigoPesquisa = Lcds.Tables(0).Rows(0).Item("codigopesquisa").ToString
                Dim LcAchou As Boolean = False
                Dim LcDataMov As Date
                ' Without any movement the balance starts from QuantEstoque, or 0 when that is not
                ' numeric.
                LcSaldoAnteriorFicha = BuscaSaldoAnteriorFicha(CodProduto, LcDataMov, LcAchou)
                If Not LcAchou Then
                    If IsNumeric(Lcds.Tables(0).Rows(0).Item("QuantEstoque").ToString) Then
                        LcSaldoAnteriorFicha = Lcds.Tables(0).Rows(0).Item("QuantEstoque").ToString
                    Else
                        LcSaldoAnteriorFicha = 0
                    End If
                Else

                    ' When the newest movement predates a fixed cutoff date, the balance comes
                    ' from the ESTOQUE table through the product's codExpress, or from
                    ' QuantEstoque when there is no codExpress or no ESTOQUE row.
                    If LcDataMov < CDate("01/06/15") Then

                        If Lcds.Tables(0).Rows(0).Item("codExpress").ToString.Trim.Length > 0 Then
                            StrSql = "Select * from ESTOQUE where COD_PRODUTO='" & Lcds.Tables(0).Rows(0).Item("codExpress").ToString.Replace("'", "''") & "'"
                            Dim Ds As DataSet = ClAcesso.ObtemDataset(StrSql, "")
                            If Ds.Tables(0).Rows.Count > 0 Then
                                LcSaldoAnteriorFicha = Ds.Tables(0).Rows(0).Item("QTD_PRODUTO").ToString
                            Else
                                LcSaldoAnteriorFicha = Lcds.Tables(0).Rows(0).Item("QuantEstoque").ToString
                            End If
                        Else
                            LcSaldoAnteriorFicha = Lcds.Tables(0).Rows(0).Item("QuantEstoque").ToString
                        End If

                    End If

                End If

                Dim LcTipo As String = ""
                ' Example: a previous balance of 10 and a quantity of 3 give 13 for an operation
                ' starting with "0" (E) and 7 for any other (S).
                If Microsoft.VisualBasic.Left(Nota_Fiscal.Tipo_Operacao, 1) = "0" Then
                    LcSaldoAtual = LcSaldoAnteriorFicha + Quantidade
                    LcTipo = "E"
                Else
                    LcSaldoAtual = LcSaldoAnteriorFicha - Quantidade
                    LcTipo = "S"
                End If


                ' The stock is written before the movement is recorded, and both are verified
                ' afterwards.
                StrSql = "Update Alid009 set QuantEstoque=" & LcSaldoAtual.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                ClAcesso.ExecutaSql(StrSql)
                System.Threading.Thread.Sleep(50)
                LcStatus = LancaFichaEstoque(CodProduto, LcDescricao, CSng(Quantidade), CSng(LcSaldoAtual), Dadosnota.NumeroNota, Dadosnota.Nome_Destinatario, LcDescricao, LcCodigoPesquisa, ValorUnitario, LcTipo, "", "NFe", LcSaldoAnteriorFicha, Item)
                System.Threading.Thread.Sleep(50)

                ' Marks the budget whose doc equals NumeroPedido as invoiced with this note
                ' number.
                If NumeroPedido.Length > 0 Then
                    StrSql = "Update orcamento set Status='NFe Emitida',NFeEmitida=-1,Documento='" & Replace(Dadosnota.NumeroNota, "'", "''") & "' where doc='" & Replace(NumeroPedido, "'", "''") & "'"
                    ClAcesso.ExecutaSql(StrSql)
                    System.Threading.Thread.Sleep(50)
                End If
                System.Threading.Thread.Sleep(50)

                Dim Conferido As Boolean = False
                Dim TenteDnv As Integer = 0

                ' ConfereEstoque compares the stored QuantEstoque with the expected balance; on a
                ' mismatch the update is written again, for at most six checks.
                Do
                    Conferido = ConfereEstoque(CodProduto, LcSaldoAtual)

                    If Conferido Then Exit Do

                    StrSql = "Update Alid009 set QuantEstoque=" & LcSaldoAtual.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                    ClAcesso.ExecutaSql(StrSql)
                    System.Threading.Thread.Sleep(50)

                    TenteDnv = TenteDnv + 1
                    If TenteDnv > 5 Then Exit Do
                Loop

                If Not Conferido Then
                    EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                    EscreveLogGeral(LcCodigoPesquisa, "Falha na conferencia do Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                End If

                Conferido = False
                Dim Tente As Integer = 0
                ' When today's movement for this note, type, product and item is missing, it is
                ' inserted again, up to six times, and LcStatus follows the last insert.
                Do
                    Conferido = ConfereFichaEstoque(CodProduto, Dadosnota.NumeroNota, LcTipo, Item)
                    If Conferido Then Exit Do
                    LcStatus = LancaFichaEstoque(CodProduto, LcDescricao, CSng(Quantidade), CSng(LcSaldoAtual), Dadosnota.NumeroNota, Dadosnota.Nome_Destinatario, LcDescricao, LcCodigoPesquisa, ValorUnitario, LcTipo, "", "NFe", LcSaldoAnteriorFicha, Item)
                    System.Threading.Thread.Sleep(50)
                    Tente = Tente + 1
                    If Tente > 5 Then Exit Do
                Loop

                If Not Conferido Then
                    EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                    EscreveLogGeral(LcCodigoPesquisa, "Falha na conferencia da ficha de Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                End If
                ' Replaces the per-code log file with a summary of this movement, using the E or S
                ' type.
                EscreveLogBaixa(LcCodigoPesquisa, Quantidade, LcSaldoAnteriorFicha, LcSaldoAtual, Dadosnota.NumeroNota, LcTipo & " - NFe")
            Else
                EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
                EscreveLogGeral(LcCodigoPesquisa, "Falha Buscando o Produto")
                EscreveLogGeral(LcCodigoPesquisa, "==================================================================================================================")
            End If


            ' Reached by every path that ends without an exception, so the status from
            ' LancaFichaEstoque does not reach the caller.
            LcStatus = True
        Catch ex As Exception

        End Try
        Return LcStatus
    End Function
    ''' <summary>
    ''' Writes two summary lines to C:\LogEstoque\&lt;code&gt;.txt, for example "Operação:S - NFe
    ''' Data: … Documento:123". The writer is opened with append set to False, so each call replaces
    ''' the file; since EscreveLogGeral uses the same folder and file name, this also replaces the
    ''' lines it wrote earlier for the same code.
    ''' </summary>
    Public Sub EscreveLogBaixa(ByVal CodigoUsuario As String, ByVal Quantidade As Decimal, ByVal Saldoanterior As Decimal, ByVal SaldoAtual As Decimal, ByVal Nota As String, ByVal Tipo As String)
        Dim NomeArq As String = "c:\LogEstoque"
        Dim Incluir As Boolean = False
        Try
            If Not System.IO.Directory.Exists(NomeArq) Then
                System.IO.Directory.CreateDirectory(NomeArq)
            End If
            NomeArq = NomeArq & "\" & CodigoUsuario & ".txt"
            If Not System.IO.File.Exists(NomeArq) Then
                Incluir = False
            Else
                Incluir = False
            End If
            Using objWriter As System.IO.StreamWriter = New System.IO.StreamWriter(NomeArq, False)
                objWriter.WriteLine("Operação:" & Tipo & " Data: " & Format(Date.Now, "dd/MM/yy HH:mm:ss") & " Documento:" & Nota)
                objWriter.WriteLine("Saldo Anterior:" & Saldoanterior.ToString & " Quantidade Lançada:" & Quantidade.ToString & " Saldo Atualizado:" & SaldoAtual.ToString)
                objWriter.Close()
            End Using
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' True when fichadeestoque holds a movement dated today for this note, type and product and,
    ''' when item is above 0, the same item. Rows written by LancaFichaEstoque use Date.Today, so a
    ''' movement recorded in this run is found; errors give False.
    ''' </summary>
    Private Function ConfereFichaEstoque(ByVal CodigoProduto As Long, ByVal NumeroVenda As String, ByVal Tipo As String, ByVal item As Integer) As Boolean
        Dim LcStatus As Boolean = False
        Try
            ClUtil.IniciaBase()
            If item > 0 Then
                StrSql = "Select * from fichadeestoque where nf='" & Replace(NumeroVenda, "'", "''") & "' and tipo='" & Tipo & "' and codpeca=" & CodigoProduto & " and data=#" & Format(Date.Now, "MM\/dd\/yy") & "# and item=" & item
            Else
                StrSql = "Select * from fichadeestoque where nf='" & Replace(NumeroVenda, "'", "''") & "' and tipo='" & Tipo & "' and codpeca=" & CodigoProduto & " and data=#" & Format(Date.Now, "MM\/dd\/yy") & "#"
            End If
            Dim obj_dataset As DataSet = ClAcesso.ObtemDataset(StrSql, "")
            If obj_dataset.Tables(0).Rows.Count > 0 Then
                LcStatus = True
            End If
        Catch ex As Exception
        End Try
        Return LcStatus
    End Function
    ''' <summary>
    ''' True only when Alid009.QuantEstoque for the product is numeric and equals the expected
    ''' balance as a Decimal; a missing product, a non-numeric value or an error gives False.
    ''' Example: a stored 13 matches 13, while 12,5 does not.
    ''' </summary>
    Private Function ConfereEstoque(ByVal CodigoProduto As Long, ByVal QuantidadeQueDeveEstar As Decimal) As Boolean
        Dim LcStatus As Boolean = False
        Dim lcds As DataSet
        Try
            ClUtil.IniciaBase()
            StrSql = "Select * from Alid009 where Codigo=" & CodigoProduto
            lcds = ClAcesso.ObtemDataset(StrSql, "")
            If lcds.Tables(0).Rows.Count > 0 Then

                If IsNumeric(lcds.Tables(0).Rows(0).Item("QuantEstoque").ToString) Then
                    If CDec(lcds.Tables(0).Rows(0).Item("QuantEstoque").ToString) = QuantidadeQueDeveEstar Then
                        LcStatus = True
                    End If
                End If

            End If

        Catch ex As Exception

        End Try

        Return LcStatus
    End Function
    ''' <summary>
    ''' Lets the user pick a folder, shows it in Pasta and fills the file list while the title shows
    ''' a searching message.
    ''' </summary>
    Private Sub CmdAbrePasta_Click(sender As Object, e As EventArgs) Handles CmdAbrePasta.Click
        Try

            AbrePasta.ShowDialog()

            Dim LcPasta As String = AbrePasta.SelectedPath
            ' An empty SelectedPath leaves the previous folder in Pasta.
            If LcPasta.Length > 0 Then
                Pasta.Text = LcPasta
            End If
            LcCap = Me.Text
            Me.Text = "Buscando o arquivos xml da pasta :" & Pasta.Text

            ' Lets the new title paint before the folder is read.
            Application.DoEvents()

            ' An error while listing, such as a missing folder, is swallowed and skips the line
            ' that restores the title.
            FiltraArquivos()
            Me.Text = LcCap
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the checked list with the folder's XML files, oldest creation time first, each shown
    ''' as "name (creation time)". The import later takes the text before the first space as the
    ''' file name, so a name that itself contains a space is cut short there. Runs outside any
    ''' handler, so an empty or missing folder throws to the caller.
    ''' </summary>
    Public Sub FiltraArquivos()
        Dim I As Integer = 0
        Dim lcPath As String
        lcPath = Pasta.Text

        Arquivo.Items.Clear()
        Dim Filtro = "*.xml"

        Dim files = Directory.GetFiles(lcPath, Filtro)

        Dim lcListaArquivos As New List(Of FileInfo)

        For Each fileName In files

            Dim fileinfor As New FileInfo(fileName)

            lcListaArquivos.Add(fileinfor)

        Next

        ' Sorting by creation time makes the import follow the order in which the files were
        ' created.
        lcListaArquivos.Sort(Function(x, y) x.CreationTime.CompareTo(y.CreationTime))

        For Each fileinfo As FileInfo In lcListaArquivos
            Dim LcNome As String = fileinfo.Name
            Dim lcData As DateTime = fileinfo.CreationTime

            Arquivo.Items.Add(String.Format("{0} ({1})", LcNome, lcData))

            I += 1
        Next
        ' Shows how many files were listed.
        Label3.Text = I & " Arquivo(s) encontrado(s)"

    End Sub
    ''' <summary>
    ''' Sets GlSistemaImplementado from SistemaImplementado.txt in the program's folder, which
    ''' decides the client, product and stock paths used during import.
    ''' </summary>
    Public Sub RecuperaSistemaImplantado()
        Dim NomeArq As String

        NomeArq = System.Windows.Forms.Application.StartupPath
        ' Adds a backslash when the startup path lacks one, so the file name is joined correctly.
        If Microsoft.VisualBasic.Right(NomeArq, 1) <> "\" Then NomeArq = NomeArq & "\"
        NomeArq = NomeArq & "SistemaImplementado.txt"

        ' Without the file, the system defaults to FENRAVAN. A read error keeps whatever value was set
        ' before.
        If System.IO.File.Exists(NomeArq) Then
            Try
                Using objReader As System.IO.StreamReader = New System.IO.StreamReader(NomeArq, System.Text.Encoding.GetEncoding(1252))
                    ' The whole file becomes the system name, so a trailing line break becomes
                    ' part of the value. The comparisons with AUTOPECAS elsewhere in this class
                    ' then no longer match, and the FENRAVAN paths are taken.
                    GlSistemaImplementado = objReader.ReadToEnd()
                    objReader.Close()
                End Using
            Catch ex As Exception
            End Try
        Else
            'nao achou arquivo
            GlSistemaImplementado = "FENRAVAN"
        End If
    End Sub

    ''' <summary>
    ''' Reads the system setting before any import can run and lets one click toggle a file's check
    ''' box.
    ''' </summary>
    Private Sub ImportaXML_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RecuperaSistemaImplantado()

        Arquivo.CheckOnClick = True
    End Sub

    ''' <summary>
    ''' Checks every listed file.
    ''' </summary>
    Private Sub CmdSelecionarTodos_Click(sender As Object, e As EventArgs) Handles CmdSelecionarTodos.Click
        For i = 0 To Arquivo.Items.Count - 1
            Arquivo.SetItemChecked(i, True)

        Next

    End Sub

    ''' <summary>
    ''' Unchecks every listed file through DesmarcaTodos.
    ''' </summary>
    Private Sub CmdDesmarca_Click(sender As Object, e As EventArgs) Handles CmdDesmarca.Click
        DesmarcaTodos()
    End Sub
    ''' <summary>
    ''' Also called after an import finishes, so the list starts unchecked.
    ''' </summary>
    Public Sub DesmarcaTodos()
        For i = 0 To Arquivo.Items.Count - 1
            Arquivo.SetItemChecked(i, False)
        Next

    End Sub

    ''' <summary>
    ''' Archives a correction-letter XML under two folders read from the NF-e configuration,
    ''' registers the file and deletes the source. The first copy goes to &lt;configured
    ''' folder&gt;\Autorizados\&lt;yyyyMM of Data&gt;\&lt;key&gt;- CartaCorrecao-procNFe.xml and the
    ''' second to the same structure under the other configured folder, named after the note and the
    ''' client. Registration uses type 2 and its errors are ignored.
    ''' </summary>
    Public Sub CopiaCarta(ByVal LcArquivo As String, ByVal ChaveAcesso As String, ByVal NumeroNota As String, ByVal NomeCliente As String, ByVal Data As Date)


        Dim LcPonto As Integer
        LcPonto = LcArquivo.LastIndexOf("\")
        Dim LcDestino As String = ""
        Dim LcDestino2 As String = ""
        Dim LcMM_ANO As String = Format(Data, "yyyyMM")
        Dim LcLocalArquivoMesAno As String = ""
        Dim Nfe As New NotaFiscalEletronica
        ' Fills the two base folders that every path below starts from.
        Nfe.Le_ConfiguracaoXML(LcDestino2, LcDestino)

        Dim LcNomeArquivoNFE As String = ChaveAcesso & "-nfe.xml"
        Dim LcNomeArquivoRetorno As String = ChaveAcesso & "- CartaCorrecao-procNFe.xml"
        ' Characters ' # $ % ! / and \ are removed from the client name, so note 1234 for client
        ' A/B Ltda becomes "1234- CartaCorrecao - AB Ltda.XML".
        Dim LcNomeArquivocancelamento As String = NumeroNota & "- CartaCorrecao - " & NomeCliente.Replace("'", "").Replace("#", "").Replace("$", "").Replace("%", "").Replace("!", "").Replace("/", "").Replace("\", "") & ".XML"

        LcArquivo.Substring(LcPonto + 1)

        ' Folders are created one level at a time before the next level is appended.
        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If

        If Not Directory.Exists(LcDestino2) Then
            Directory.CreateDirectory(LcDestino2)
        End If

        If Microsoft.VisualBasic.Right(LcDestino, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino = LcDestino & IO.Path.DirectorySeparatorChar

        LcDestino = LcDestino & "Autorizados"

        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If

        LcDestino = LcDestino & IO.Path.DirectorySeparatorChar & LcMM_ANO

        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If


        If Not Directory.Exists(LcDestino2) Then
            Directory.CreateDirectory(LcDestino2)
        End If

        If Microsoft.VisualBasic.Right(LcDestino, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino = LcDestino & IO.Path.DirectorySeparatorChar
        If Microsoft.VisualBasic.Right(LcDestino2, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino2 = LcDestino2 & IO.Path.DirectorySeparatorChar


        LcLocalArquivoMesAno = LcDestino2 & "Autorizados"

        If Not Directory.Exists(LcLocalArquivoMesAno) Then
            Directory.CreateDirectory(LcLocalArquivoMesAno)
        End If

        LcLocalArquivoMesAno = LcLocalArquivoMesAno & IO.Path.DirectorySeparatorChar & LcMM_ANO

        If Not Directory.Exists(LcLocalArquivoMesAno) Then
            Directory.CreateDirectory(LcLocalArquivoMesAno)
        End If

        LcLocalArquivoMesAno = LcLocalArquivoMesAno & IO.Path.DirectorySeparatorChar

        LcDestino2 = LcDestino2 & LcNomeArquivoNFE
        LcDestino = LcDestino & LcNomeArquivoRetorno
        LcLocalArquivoMesAno = LcLocalArquivoMesAno & LcNomeArquivocancelamento

        ' File.Copy without overwrite throws when the target exists, so earlier copies are deleted
        ' first.
        If System.IO.File.Exists(LcDestino) Then
            System.IO.File.Delete(LcDestino)
        End If

        If System.IO.File.Exists(LcLocalArquivoMesAno) Then
            System.IO.File.Delete(LcLocalArquivoMesAno)
        End If

        ' A failing copy throws before the source is deleted, so the source is removed only after
        ' both copies succeed.
        System.IO.File.Copy(LcArquivo, LcDestino)
        System.IO.File.Copy(LcArquivo, LcLocalArquivoMesAno)

        Try
            Dim gnfe As New AdoGravaArquivo
            gnfe.Salva_Registro(NumeroNota, 2, Data, LcArquivo, 1)
        Catch ex As Exception

        End Try

        System.IO.File.Delete(LcArquivo)

    End Sub
    ''' <summary>
    ''' Archives a cancellation XML: copies it to &lt;second folder&gt;\&lt;key&gt;-nfe.xml, to
    ''' &lt;first folder&gt;\Autorizados\&lt;yyyyMM&gt;\&lt;key&gt;- Cancelamento-procNFe.xml and to
    ''' &lt;second folder&gt;\Autorizados\&lt;yyyyMM&gt;\ under the note and client name, then
    ''' registers it with type 1. The source file is kept, so it stays in the folder list.
    ''' </summary>
    Public Sub CopiaCancelamento(ByVal LcArquivo As String, ByVal ChaveAcesso As String, ByVal NumeroNota As String, ByVal NomeCliente As String, ByVal Data As Date)

        Dim LcPonto As Integer
        LcPonto = LcArquivo.LastIndexOf("\")
        Dim LcDestino As String = ""
        Dim LcDestino2 As String = ""
        Dim LcMM_ANO As String = Format(Data, "yyyyMM")
        Dim LcLocalArquivoMesAno As String = ""
        Dim Nfe As New NotaFiscalEletronica
        Nfe.Le_ConfiguracaoXML(LcDestino2, LcDestino)

        Dim LcNomeArquivoNFE As String = ChaveAcesso & "-nfe.xml"
        Dim LcNomeArquivoRetorno As String = ChaveAcesso & "- Cancelamento-procNFe.xml"
        ' Same character removal as the other copy routines, giving for example "1234-
        ' Cancelamento - AB Ltda.XML".
        Dim LcNomeArquivocancelamento As String = NumeroNota & "- Cancelamento - " & NomeCliente.Replace("'", "").Replace("#", "").Replace("$", "").Replace("%", "").Replace("!", "").Replace("/", "").Replace("\", "") & ".XML"

        LcArquivo.Substring(LcPonto + 1)

        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If

        If Not Directory.Exists(LcDestino2) Then
            Directory.CreateDirectory(LcDestino2)
        End If

        If Microsoft.VisualBasic.Right(LcDestino, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino = LcDestino & IO.Path.DirectorySeparatorChar

        LcDestino = LcDestino & "Autorizados"

        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If

        LcDestino = LcDestino & IO.Path.DirectorySeparatorChar & LcMM_ANO

        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If


        If Not Directory.Exists(LcDestino2) Then
            Directory.CreateDirectory(LcDestino2)
        End If

        If Microsoft.VisualBasic.Right(LcDestino, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino = LcDestino & IO.Path.DirectorySeparatorChar
        If Microsoft.VisualBasic.Right(LcDestino2, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino2 = LcDestino2 & IO.Path.DirectorySeparatorChar


        LcLocalArquivoMesAno = LcDestino2 & "Autorizados"

        If Not Directory.Exists(LcLocalArquivoMesAno) Then
            Directory.CreateDirectory(LcLocalArquivoMesAno)
        End If

        LcLocalArquivoMesAno = LcLocalArquivoMesAno & IO.Path.DirectorySeparatorChar & LcMM_ANO

        If Not Directory.Exists(LcLocalArquivoMesAno) Then
            Directory.CreateDirectory(LcLocalArquivoMesAno)
        End If

        LcLocalArquivoMesAno = LcLocalArquivoMesAno & IO.Path.DirectorySeparatorChar

        LcDestino2 = LcDestino2 & LcNomeArquivoNFE
        LcDestino = LcDestino & LcNomeArquivoRetorno
        LcLocalArquivoMesAno = LcLocalArquivoMesAno & LcNomeArquivocancelamento

        ' Each target is deleted first because File.Copy does not overwrite.
        If System.IO.File.Exists(LcDestino2) Then
            System.IO.File.Delete(LcDestino2)
        End If

        If System.IO.File.Exists(LcDestino) Then
            System.IO.File.Delete(LcDestino)
        End If

        If System.IO.File.Exists(LcLocalArquivoMesAno) Then
            System.IO.File.Delete(LcLocalArquivoMesAno)
        End If


        System.IO.File.Copy(LcArquivo, LcDestino2)
        System.IO.File.Copy(LcArquivo, LcDestino)
        System.IO.File.Copy(LcArquivo, LcLocalArquivoMesAno)

        Try
            Dim gnfe As New AdoGravaArquivo
            gnfe.Salva_Registro(NumeroNota, 1, Data, LcArquivo, 1)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Fills the note number, client name, emission date as dd/MM/yy and header Codigo from the
    ''' first NotaFiscalSaida row with this access key. When no row matches the ByRef values stay as
    ''' given; callers pass empty strings and 0, so an empty NumeroNota means not found.
    ''' </summary>
    Public Sub BuscaDadosNota(ByVal Chave As String, ByRef NumeroNota As String, ByRef NomeCliente As String, ByRef Emissao As String, ByRef ID As Integer)
        StrSql = "Select top 1 * from NotaFiscalSaida where ChaveAcesso='" & Replace(Chave, "'", "''") & "'"
        ClUtil.IniciaBase()
        Dim obj_result As IDataReader = ClAcesso.ObtemDataRead(StrSql)
        If obj_result.Read Then
            ID = obj_result.Item("Codigo").ToString
            NumeroNota = obj_result.Item("codnota").ToString
            NomeCliente = obj_result.Item("NomeCliente").ToString
            Emissao = Format(CDate(obj_result.Item("emissao").ToString), "dd/MM/yy")
        End If
        obj_result.Close()
    End Sub
    ''' <summary>
    ''' Archives an imported invoice XML the same way as the cancellation copy, with names ending in
    ''' -nfe.xml, -procNFe.xml and "&lt;number&gt;-&lt;client&gt;.XML", and registers it with type
    ''' 0. The second base folder is replaced by LocalArmazenamento from the configuration loaded
    ''' just before. The source is kept.
    ''' </summary>
    Public Sub Copia(ByVal LcArquivo As String, ByVal ChaveAcesso As String, ByVal NumeroNota As String, ByVal NomeCliente As String, ByVal Data As Date)
        Dim LcPonto As Integer
        LcPonto = LcArquivo.LastIndexOf("\")
        Dim LcDestino As String = ""
        Dim LcDestino2 As String = ""
        Dim LcMM_ANO As String = Format(Data, "yyyyMM")
        Dim LcLocalArquivoMesAno As String = ""
        Dim Nfe As New NotaFiscalEletronica
        Nfe.Le_ConfiguracaoXML(LcDestino2, LcDestino)
        ' Loads the configuration whose LocalArmazenamento replaces the second base folder below.
        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        BeltaRex.UtilNFe.LeXMLConfiguracao()

        LcDestino2 = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

        Dim LcNomeArquivoNFE As String = ChaveAcesso & "-nfe.xml"
        Dim LcNomeArquivoRetorno As String = ChaveAcesso & "-procNFe.xml"
        ' Besides the characters removed in the other copy routines, : & ¨ and ~ are also removed,
        ' so client A/B: Ltda gives "1234-AB Ltda.XML".
        Dim LcNomeArquivocancelamento As String = NumeroNota & "-" & NomeCliente.Replace("'", "").Replace("#", "").Replace("$", "").Replace("%", "").Replace("!", "").Replace("/", "").Replace("\", "").Replace(":", "").Replace("&", "").Replace("¨", "").Replace("~", "") & ".XML"

        LcArquivo.Substring(LcPonto + 1)

        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If

        If Not Directory.Exists(LcDestino2) Then
            Directory.CreateDirectory(LcDestino2)
        End If

        If Microsoft.VisualBasic.Right(LcDestino, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino = LcDestino & IO.Path.DirectorySeparatorChar

        LcDestino = LcDestino & "Autorizados"

        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If

        LcDestino = LcDestino & IO.Path.DirectorySeparatorChar & LcMM_ANO

        If Not Directory.Exists(LcDestino) Then
            Directory.CreateDirectory(LcDestino)
        End If


        If Not Directory.Exists(LcDestino2) Then
            Directory.CreateDirectory(LcDestino2)
        End If

        If Microsoft.VisualBasic.Right(LcDestino, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino = LcDestino & IO.Path.DirectorySeparatorChar
        If Microsoft.VisualBasic.Right(LcDestino2, 1) <> IO.Path.DirectorySeparatorChar Then LcDestino2 = LcDestino2 & IO.Path.DirectorySeparatorChar


        LcLocalArquivoMesAno = LcDestino2 & "Autorizados"

        If Not Directory.Exists(LcLocalArquivoMesAno) Then
            Directory.CreateDirectory(LcLocalArquivoMesAno)
        End If

        LcLocalArquivoMesAno = LcLocalArquivoMesAno & IO.Path.DirectorySeparatorChar & LcMM_ANO

        If Not Directory.Exists(LcLocalArquivoMesAno) Then
            Directory.CreateDirectory(LcLocalArquivoMesAno)
        End If

        LcLocalArquivoMesAno = LcLocalArquivoMesAno & IO.Path.DirectorySeparatorChar

        LcDestino2 = LcDestino2 & LcNomeArquivoNFE
        LcDestino = LcDestino & LcNomeArquivoRetorno
        LcLocalArquivoMesAno = LcLocalArquivoMesAno & LcNomeArquivocancelamento

        If System.IO.File.Exists(LcDestino2) Then
            System.IO.File.Delete(LcDestino2)
        End If

        If System.IO.File.Exists(LcDestino) Then
            System.IO.File.Delete(LcDestino)
        End If

        If System.IO.File.Exists(LcLocalArquivoMesAno) Then
            System.IO.File.Delete(LcLocalArquivoMesAno)
        End If

        System.IO.File.Copy(LcArquivo, LcDestino2)
        System.IO.File.Copy(LcArquivo, LcDestino)
        Try
            ' The third copy removes every * from the path and ignores any error, so a bad client
            ' name does not stop the registration.
            System.IO.File.Copy(LcArquivo, LcLocalArquivoMesAno.Replace("*", ""))
        Catch ex As Exception

        End Try
        Try

            Dim gnfe As New AdoGravaArquivo
            gnfe.Salva_Registro(NumeroNota, 0, Data, LcArquivo, 1)
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Imports the checked files in two passes. The first treats each file as an invoice: save,
    ''' installments under AUTOPECAS, archive copy. The note count is then refreshed through
    ''' ControleBloqueioNFe. The second pass reads every checked file again as a cancellation or,
    ''' failing that, as a correction letter. Finally the list is reloaded and unchecked.
    ''' </summary>
    Private Sub CmdImportar_Click(sender As Object, e As EventArgs) Handles CmdImportar.Click
        Dim ImportacaoXML As New ImportacaoXML
        Dim Arquivo As String = ""
        Dim LcQuantidadeNota As Integer = 0
        Dim LcLista_Fatura As New List(Of NotaFiscalFatura)

        ' Nothing happens without at least one checked file.
        If Me.Arquivo.CheckedItems.Count = 0 Then
            MsgBox("Selecione os arquivos a importar.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If

        Dim TotalArquivos As Integer = Me.Arquivo.CheckedItems.Count
        LcCap = Me.Text
        ProgressBar1.Maximum = TotalArquivos
        Me.Tag = "importando arquivos xml..."
        Application.DoEvents()

        For I = 0 To Me.Arquivo.CheckedItems.Count - 1
            ' ClAcesso is set to Nothing at the end of each file, so the base is prepared again at
            ' the start of each one.
            ClUtil.IniciaBase()
            Dim PartesNomeArquivo() As String
            ' List entries look like "name (date)", so the first space-separated part is the file
            ' name.
            PartesNomeArquivo = Me.Arquivo.CheckedItems.Item(I).ToString.Split(" ")
            Arquivo = Pasta.Text
            If Microsoft.VisualBasic.Right(Arquivo, 1) <> IO.Path.DirectorySeparatorChar Then Arquivo = Arquivo & IO.Path.DirectorySeparatorChar
            Arquivo = Arquivo & PartesNomeArquivo(0)


            ' Files that ImportaXML does not accept, and files it accepts without a note, get no
            ' invoice handling and are left for the second pass.
            If ImportacaoXML.ImportaXML(Arquivo) Then

                Nota_Fiscal = ImportacaoXML.NFE
                Nota_Dados = ImportacaoXML.NFe_Lista_Dados
                LcLista_Fatura = ImportacaoXML.NFe_Fatura

                If Not Nota_Fiscal Is Nothing Then
                    ' The copy below runs whatever Grava_Nota returned.
                    Grava_Nota(Nota_Fiscal, Nota_Dados)
                    ' Installments are generated only under AUTOPECAS and only when the file
                    ' carries any.
                    If GlSistemaImplementado.ToUpper = "AUTOPECAS" Then
                        If LcLista_Fatura.Count > 0 Then
                            GeraFatura(LcLista_Fatura, Nota_Fiscal)
                        End If
                    End If
                    LcQuantidadeNota += 1
                    Copia(Arquivo, Nota_Fiscal.ChaveAcesso, Nota_Fiscal.NumeroNota, Nota_Fiscal.Nome_Destinatario, Nota_Fiscal.Emissao)

                End If
                Application.DoEvents()

            End If

            ClAcesso = Nothing
            Me.Arquivo.SelectedIndex = I
            ProgressBar1.Value = I + 1
            ' Counts down to 0 as files are handled, for the label below.
            TotalArquivos -= 1
            Label3.Text = TotalArquivos & " Arquivo(s) encontrado(s)"
        Next

        If ClAcesso Is Nothing OrElse ClAcesso.ConexaoBase Is Nothing Then 'Se for criado algum objeto que suja o ClAcesso o objeto tem que voltar a base antes de fazer algo.
            ClUtil.IniciaBase()
        End If

        ClAcesso.AbreConexao()

        ' The count from BuscaTotalNota replaces the number of notes counted in the first pass,
        ' and is stored back only when above 0.
        Dim obj_NotaFiscal As New DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
        Dim obj_BloqueioNota = New ControleBloqueioNFe(obj_NotaFiscal)

        obj_BloqueioNota.Nome_do_Projeto = "FENRAVAN"
        obj_BloqueioNota.Sistema_Implementado = GlSistemaImplementado

        LcQuantidadeNota = obj_BloqueioNota.BuscaTotalNota()

        If LcQuantidadeNota > 0 Then
            obj_BloqueioNota.AlteraQuantidadeNota(LcQuantidadeNota)
        End If

        ' TotalArquivos has already been counted down to 0 by the first pass.
        ProgressBar1.Maximum = TotalArquivos

        ' Every checked file is read again here, including the ones imported as invoices in the
        ' first pass.
        For I = 0 To Me.Arquivo.CheckedItems.Count - 1
            Arquivo = IO.Path.Combine(Pasta.Text, Me.Arquivo.CheckedItems.Item(I).ToString.Split(" ")(0))
            Dim lsChave As String = ""
            lsChave = ImportacaoXML.ImportaXMLCancelamento(Arquivo)

            ' A non-blank key means a cancellation: the note is marked, found, its stock reversed
            ' and, when found, the file archived.
            If lsChave.Trim.Length > 0 Then

                CancelaNota(lsChave)

                Dim NomeCliente As String = ""
                Dim NotaFiscal As String = ""
                Dim Data As String = ""
                Dim ID As Integer = 0
                BuscaDadosNota(lsChave, NotaFiscal, NomeCliente, Data, ID)

                ' An unknown key leaves ID at 0, and EstornaEstoqueCancelamento does nothing for
                ' 0.
                EstornaEstoqueCancelamento(ID)

                If NotaFiscal.Length > 0 Then
                    ' The dd/MM/yy text from BuscaDadosNota is converted implicitly to the Date
                    ' parameter.
                    CopiaCancelamento(Arquivo, lsChave, NotaFiscal, NomeCliente, Data)
                End If

            Else

                Dim LcDt_Emissao As String = ""
                Dim LcHr_emissao As String = ""
                Dim LcCStat As String = ""
                Dim LcMotivo As String = ""
                Dim LcDescricaocarta As String = ""
                Dim LcSequencia As String = ""
                Dim NomeCliente As String = ""
                Dim NotaFiscal As String = ""
                Dim Data As String = ""
                Dim ID As Integer = 0
                ' Not a cancellation, so the file is tried as a correction letter; a letter is
                ' recorded and archived only when its note is found.
                lsChave = ImportacaoXML.ImportaXMLCartaCorrecao(Arquivo, LcDt_Emissao, LcHr_emissao, LcCStat, LcMotivo, LcDescricaocarta, LcSequencia)

                If lsChave.Length > 0 Then
                    BuscaDadosNota(lsChave, NotaFiscal, NomeCliente, Data, ID)

                    If NotaFiscal.Length > 0 Then
                        ' GravaCarta receives the note's emission date, while CopiaCarta receives
                        ' the letter's own date, which picks the archive month.
                        GravaCarta(ID, lsChave, Data, LcHr_emissao, LcCStat, LcMotivo, LcDescricaocarta, LcSequencia)
                        CopiaCarta(Arquivo, lsChave, NotaFiscal, NomeCliente, LcDt_Emissao)

                    End If
                End If
            End If
        Next

        ' Reloads the list; correction letters were deleted by CopiaCarta and no longer appear,
        ' while imported and cancelled files remain.
        FiltraArquivos()

        MsgBox("Processo Terminado!", MsgBoxStyle.Information, "Aviso")

        DesmarcaTodos()

    End Sub
    ''' <summary>
    ''' Reverses stock for every item of a cancelled note by calling EstornaVenda with each item's
    ''' quantity, product, value, unit and item number. Does nothing for IdNota 0 or below or when
    ''' the header is missing.
    ''' </summary>
    Public Function EstornaEstoqueCancelamento(ByVal IdNota As Integer) As Boolean
        Dim LcStatus As Boolean = False
        Dim Lcds As DataSet
        If IdNota > 0 Then

            ClUtil.IniciaBase()

            Lcds = ClAcesso.ObtemDataset("Select * from NotaFiscalSaida where codigo=" & IdNota, "")

            StrSql = "Select * FROM dadosNfSaida where codnota=" & IdNota
            Dim obj_dataset As DataSet = ClAcesso.ObtemDataset(StrSql, "")

            ' Items are reversed only when the header exists, since EstornaVenda reads codnota and
            ' NomeCliente from it.
            If Lcds.Tables(0).Rows.Count > 0 Then
                For I = 0 To obj_dataset.Tables(0).Rows.Count - 1
                    EstornaVenda(Lcds, obj_dataset.Tables(0).Rows(I).Item("quantidade"), obj_dataset.Tables(0).Rows(I).Item("codproduto"), obj_dataset.Tables(0).Rows(I).Item("valortotal"), obj_dataset.Tables(0).Rows(I).Item("UNIDADE"), obj_dataset.Tables(0).Rows(I).Item("Item"))
                Next
            End If

        End If

        Return LcStatus
    End Function

    ''' <summary>
    ''' Stores one correction-letter event for the note. Sequencia has to parse as an integer and
    ''' DT_Emissao as a date; any failure, including in the insert, is swallowed, and the letter is
    ''' then not recorded while its file is still archived.
    ''' </summary>
    Public Sub GravaCarta(ByVal IDNota As Integer, ByVal Chave As String, ByVal DT_Emissao As String, ByVal HR_Emissao As String, ByVal CStat As String, ByVal Motivo As String, ByVal DescricaoCarta As String, ByVal Sequencia As String)

        Try

            StrSql = "insert into cartacorrecao (NotaFiscal,ChaveAcesso,CodigoRecibo,DescricaoRecibo,Sequencia,Data,Hora,Evento) values("
            ' The note Codigo is written quoted as text.
            StrSql += "'" & IDNota & "',"
            StrSql += "'" & Replace(Chave, "'", "''") & "',"
            StrSql += "'" & Replace(CStat, "'", "''") & "',"
            StrSql += "'" & Motivo.Replace("'", "''") & "',"
            StrSql += CInt(Sequencia).ToString & ","
            StrSql += "'" & Format(CDate(DT_Emissao), "MM\/dd\/yy") & "',"
            StrSql += "'" & Replace(HR_Emissao, "'", "''") & "',"
            StrSql += "'" & DescricaoCarta.Replace("'", "''") & "')"
            ClUtil.IniciaBase()

            ClAcesso.ExecutaSql(StrSql)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Marks every NotaFiscalSaida row with this access key as cancelled; an unknown key changes
    ''' nothing.
    ''' </summary>
    Public Sub CancelaNota(ByVal Chave As String)
        StrSql = "Update NotaFiscalSaida set Status='CANCELADA' where ChaveAcesso='" & Replace(Chave, "'", "''") & "'"
        ClUtil.IniciaBase()
        ClAcesso.ExecutaSql(StrSql)
    End Sub
    ''' <summary>
    ''' Inserts the recipient into tblCliente unless a client with the same CNPJ, or else the same
    ''' CPF, exists, and returns its code through CodCliente. Any exception goes to Grava_Nota,
    ''' which then looks the client up instead.
    ''' </summary>
    Public Sub SalvaCliente(ByVal Nota As NotaFiscal, ByRef CodCliente As Integer)
        ' The client type starts as legal entity and becomes natural person when a CPF is present.
        Dim LcTipoCliente As String = "Jurídico"
        ' Translates the IBGE municipality code into the local city code, or an empty string when
        ' unknown.
        Dim LcCodigoCidade As String = BuscaCodigoCidade(Nota.Cod_municipio_Destinatario)
        Dim Lccgc As String = ""
        Dim LcCPF As String = ""
        StrSql = "Insert into tblCliente (NomeCliente, CGC, CPF, Rua, Numero, Bairro, Cidade, UF, CEP, Fone1, IE, "
        StrSql += "TipoCliente, CodCidade, Complemento, email, Ativo, excluido, CreditoUtilizado, Pais, CodigoIBGEPais, TipoContribuinte) values("
        StrSql += "'" & Nota.Nome_Destinatario.Replace("'", "''") & "',"
        ' CNPJ_Destinatario and CPF_Destinatario are read with .Length, so both have to be
        ' strings, possibly empty.
        If Nota.CNPJ_Destinatario.Length > 0 Then
            Lccgc = Nota.CNPJ_Destinatario
            StrSql += "'" & Replace(Lccgc, "'", "''") & "',"
        Else
            StrSql += "'',"
        End If

        If Nota.CPF_Destinatario.Length > 0 Then
            LcTipoCliente = "Físico"
            LcCPF = Nota.CPF_Destinatario
            StrSql += "'" & Replace(LcCPF, "'", "''") & "',"
        Else
            StrSql += "'',"
        End If
        Dim Lccep As String = ""

        ' The CEP is punctuated by position and needs at least eight characters: 12345678 becomes
        ' 12.345-678, while a shorter value throws.
        If Not Nota.CEP_Destinatario Is Nothing Then
            Lccep = Nota.CEP_Destinatario.ToString.Replace("'", "''")
            Lccep = Lccep.Substring(0, 2) + "." + Lccep.Substring(2, 3) + "-" + Lccep.Substring(5, 3)
        End If
        StrSql += "'" & Nota.Logradouro_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Nota.Numero_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Nota.Bairro_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Nota.Nome_Municipio_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Nota.UF_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Lccep.Replace("'", "''") & "',"
        StrSql += "'" & Nota.fone_Destinatario.Replace("'", "''") & "',"
        If Not Nota.IE_Destinatario Is Nothing Then
            If Nota.IE_Destinatario.Length > 0 Then
                StrSql += "'" & Nota.IE_Destinatario.Replace("'", "''") & "',"
            Else
                StrSql += "'',"
            End If
        Else
            StrSql += "'',"
        End If
        StrSql += "'" & LcTipoCliente.Replace("'", "''") & "',"
        StrSql += "'" & LcCodigoCidade.Replace("'", "''") & "',"
        If Nota.Complemento_Destinatario.Length > 0 Then
            StrSql += "'" & Nota.Complemento_Destinatario.Replace("'", "''") & "',"
        Else
            StrSql += "'',"
        End If
        If Nota.Email_Destinatario.Length > 0 Then
            StrSql += "'" & Nota.Email_Destinatario.Replace("'", "''") & "',"
        Else
            StrSql += "'',"
        End If

        ' Ativo 1, excluido 0 and CreditoUtilizado 0, followed by fixed country values.
        StrSql += "1,0,0,'BRASIL','1058',"

        ' A non-blank IE other than exactly "ISENTO" or "ISENTA" makes an ICMS contributor; a
        ' missing or blank IE, or one of those two words, makes an exempt one. The comparison is
        ' case-sensitive, so "isento" counts as a contributor.
        If Not Nota.IE_Destinatario Is Nothing Then
            If Not Nota.IE_Destinatario.Trim.Length = 0 Then

                If Not Nota.IE_Destinatario = "ISENTO" And Not Nota.IE_Destinatario = "ISENTA" Then
                    StrSql += "'1 - Contribuinte ICMS')"
                Else
                    StrSql += "'9 - Contribuinte isento de Inscrição')"
                End If
            Else
                StrSql += "'9 - Contribuinte isento de Inscrição')"
            End If
        Else
            StrSql += "'9 - Contribuinte isento de Inscrição')"
        End If

        ClUtil.IniciaBase()
        Dim LcSQL As String = ""

        ' Searches by CNPJ when there is one, otherwise by CPF, and inserts only when no row
        ' matches.
        If Lccgc.Length > 0 Then
            LcSQL = "Select CodCliente from tblCliente where CGC='" & Replace(Lccgc, "'", "''") & "'"
        Else
            LcSQL = "Select CodCliente from tblCliente where cpf='" & Replace(LcCPF, "'", "''") & "'"
        End If

        Dim dscliente As DataSet = ClAcesso.ObtemDataset(LcSQL, "")

        If dscliente.Tables(0).Rows.Count = 0 Then
            ClAcesso.ExecutaSql(StrSql)
        End If
        If Lccgc.Length > 0 Then
            StrSql = "Select CodCliente from tblCliente where CGC='" & Replace(Lccgc, "'", "''") & "'"
        Else
            StrSql = "Select CodCliente from tblCliente where cpf='" & Replace(LcCPF, "'", "''") & "'"
        End If

        dscliente = ClAcesso.ObtemDataset(StrSql, "")

        ' CodUsuario is the client code padded to five digits: 42 becomes "00042", while 123456
        ' keeps only its last five digits, "23456".
        If dscliente.Tables(0).Rows.Count > 0 Then
            CodCliente = dscliente.Tables(0).Rows(0).Item("CodCliente").ToString
            StrSql = "Update tblCliente set "
            StrSql += "CodUsuario='" & Microsoft.VisualBasic.Right("00000" & CodCliente, 5) & "'"
            StrSql += " Where CodCliente=" & CodCliente
            ClAcesso.ExecutaSql(StrSql)

        End If
    End Sub

    ''' <summary>
    ''' Inserts the recipient into ALID001 unless a client with the same CNPJ, or else CPF, exists
    ''' after punctuation is removed, and returns the code through CodCliente. A new client is also
    ''' written to the clients CSV log.
    ''' </summary>
    Public Sub SalvaClienteFenroTro(ByVal Nota As NotaFiscal, ByRef CodCliente As Integer)
        Dim LcCodigoCidade As String = BuscaCodigoCidade(Nota.Cod_municipio_Destinatario)
        Dim Lccgc As String = ""
        Dim LcCPF As String = ""

        ' calculacodigo runs on the connection BuscaCodigoCidade has just prepared. The new code
        ' is handed out before the existence check and replaced by the existing client's code when
        ' one is found.
        Dim Codigo As Integer = calculacodigo()
        CodCliente = Codigo

        StrSql = "Insert into ALID001 (Codigo,RAZAOSOC, CGC, CPF, [END], Numero, Bairro, Cidade, ESTADO, CEP, Fone1, INSCEST, "
        StrSql += " CodCidade, Complemento, email, Ativo, CreditoUtilizado, Pais, CodigoIBGEPais, TipoContribuinte) values("
        StrSql += Codigo.ToString & ","
        StrSql += "'" & Nota.Nome_Destinatario.Replace("'", "''") & "',"
        If Nota.CNPJ_Destinatario.Length > 0 Then
            Lccgc = Nota.CNPJ_Destinatario
            StrSql += "'" & Replace(Lccgc, "'", "''") & "',"
        Else
            StrSql += "'',"
        End If

        If Nota.CPF_Destinatario.Length > 0 Then
            LcCPF = Nota.CPF_Destinatario
            StrSql += "'" & Replace(LcCPF, "'", "''") & "',"
        Else
            StrSql += "'',"
        End If
        Dim Lccep As String = ""

        If Not Nota.CEP_Destinatario Is Nothing Then
            ' Same positional CEP formatting as in SalvaCliente, needing at least eight
            ' characters.
            Lccep = Nota.CEP_Destinatario.ToString.Replace("'", "''")
            Lccep = Lccep.Substring(0, 2) + "." + Lccep.Substring(2, 3) + "-" + Lccep.Substring(5, 3)
        End If
        StrSql += "'" & Nota.Logradouro_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Nota.Numero_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Nota.Bairro_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Nota.Nome_Municipio_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Nota.UF_Destinatario.Replace("'", "''") & "',"
        StrSql += "'" & Lccep.Replace("'", "''") & "',"
        StrSql += "'" & Nota.fone_Destinatario.Replace("'", "''") & "',"
        If Not Nota.IE_Destinatario Is Nothing Then
            If Nota.IE_Destinatario.Length > 0 Then
                StrSql += "'" & Nota.IE_Destinatario.Replace("'", "''") & "',"
            Else
                StrSql += "'',"
            End If
        Else
            StrSql += "'',"
        End If

        StrSql += "'" & LcCodigoCidade.Replace("'", "''") & "',"
        If Nota.Complemento_Destinatario.Length > 0 Then
            StrSql += "'" & Nota.Complemento_Destinatario.Replace("'", "''") & "',"
        Else
            StrSql += "'',"
        End If
        If Nota.Email_Destinatario.Length > 0 Then
            StrSql += "'" & Nota.Email_Destinatario.Replace("'", "''") & "',"
        Else
            StrSql += "'',"
        End If

        ' Ativo and CreditoUtilizado are written as 0, followed by fixed country values.
        StrSql += "0,0,'BRASIL','1058',"

        If Not Nota.IE_Destinatario Is Nothing Then
            If Not Nota.IE_Destinatario.Trim.Length = 0 Then

                If Not Nota.IE_Destinatario = "ISENTO" And Not Nota.IE_Destinatario = "ISENTA" Then
                    StrSql += "'1 - Contribuinte ICMS')"
                Else
                    StrSql += "'9 - Contribuinte isento de Inscrição')"
                End If
            Else
                StrSql += "'9 - Contribuinte isento de Inscrição')"
            End If
        Else
            StrSql += "'9 - Contribuinte isento de Inscrição')"
        End If

        ClUtil.IniciaBase()
        Dim LcSQL As String = ""

        ' Dots, dashes, slashes, backslashes and spaces are removed from both sides, so a stored
        ' "12.345/6-7" matches an incoming "1234567".
        If Lccgc.Length > 0 Then
            LcSQL = "Select CODIGO from ALID001 where replace(replace(replace(replace(replace(CGC,'.',''),'-',''),'/',''),'\',''),' ','')='" & Lccgc.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Replace(" ", "").Replace("'", "''") & "'"
        Else
            LcSQL = "Select CODIGO from ALID001 where replace(replace(replace(replace(replace(cpf,'.',''),'-',''),'/',''),'\',''),' ','')='" & LcCPF.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Replace(" ", "").Replace("'", "''") & "'"
        End If

        Dim dscliente As DataSet = ClAcesso.ObtemDataset(LcSQL, "")

        If dscliente.Tables(0).Rows.Count = 0 Then
            ' The log entry is written only when the insert reports success.
            If ClAcesso.ExecutaSql(StrSql) Then

                'Gravo Log de cliente cadastrado
                Dim LcDoc As String = ""
                If Lccgc.Length > 0 Then
                    LcDoc = Lccgc
                Else
                    LcDoc = LcCPF
                End If
                EscreveLogClienteCadastrado(CodCliente, Nota.Nome_Destinatario, LcDoc)

            End If
        Else
            'pego o codigo do cliente se ele existir
            CodCliente = dscliente.Tables(0).Rows(0).Item("Codigo").ToString
        End If

    End Sub

    ''' <summary>
    ''' Appends "code;document ;name" to C:\LogImportacao\ClientesImportados.csv, writing the header
    ''' line first when the file is created. Any I/O error is ignored.
    ''' </summary>
    Public Sub EscreveLogClienteCadastrado(ByVal Codigo As String, ByVal Nome As String, ByVal CNPJ As String)
        Dim NomeArq As String = "c:\LogImportacao"
        Dim Incluir As Boolean = False
        Try
            Incluir = False
            Dim Linha As String = ""
            If Not System.IO.Directory.Exists(NomeArq) Then
                System.IO.Directory.CreateDirectory(NomeArq)
            End If
            NomeArq = NomeArq & "\ClientesImportados.csv"
            If Not System.IO.File.Exists(NomeArq) Then
                Incluir = False
                Linha = "Codigo; CNPJ;Nome"
            Else
                Incluir = True
            End If
            Using objWriter As System.IO.StreamWriter = New System.IO.StreamWriter(NomeArq, Incluir)
                If Linha.Length > 0 Then
                    objWriter.WriteLine(Linha)
                End If
                objWriter.WriteLine(Codigo & ";" & CNPJ & " ;" & Nome)
                objWriter.Close()
            End Using
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends "code;item code ;name" to C:\LogImportacao\ProdutosImportados.csv; unlike the
    ''' clients log, no header line is ever written. Any I/O error is ignored.
    ''' </summary>
    Public Sub EscreveLogProdutoCadastrado(ByVal Codigo As String, ByVal Nome As String, ByVal Pesquisa As String)
        Dim NomeArq As String = "c:\LogImportacao"
        Dim Incluir As Boolean = False
        Try

            If Not System.IO.Directory.Exists(NomeArq) Then
                System.IO.Directory.CreateDirectory(NomeArq)
            End If
            NomeArq = NomeArq & "\ProdutosImportados.csv"
            If Not System.IO.File.Exists(NomeArq) Then
                Incluir = False
            Else
                Incluir = True
            End If
            Using objWriter As System.IO.StreamWriter = New System.IO.StreamWriter(NomeArq, Incluir)
                objWriter.WriteLine(Codigo & ";" & Pesquisa & " ;" & Nome)
                objWriter.Close()
            End Using
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the highest CODIGO in alid001 plus one, or 1 when the table is empty: a highest code
    ''' of 57 gives 58. It does not prepare the base, so ClAcesso has to be ready when it is called.
    ''' </summary>
    Public Function calculacodigo() As Integer
        On Error Resume Next
        Dim ds As DataSet
        StrSql = "select TOP 1 CODIGO from alid001 order by CODIGO desc"

        ds = ClAcesso.ObtemDataset(StrSql, "")

        If ds.Tables(0).Rows.Count > 0 Then
            calculacodigo = CInt(ds.Tables(0).Rows(0).Item("CODIGO").ToString) + 1
        Else
            calculacodigo = 1
        End If

    End Function

    ''' <summary>
    ''' Maps an IBGE municipality code to the COD column of alid005, returning an empty string when
    ''' there is no match or the query fails.
    ''' </summary>
    Public Function BuscaCodigoCidade(ByVal LcCodIBGE As String) As String
        Dim Linha As String = ""
        Dim db As DataSet
        Dim LcSQL As String = "Select * from alid005 where CodigoIBGEMunicipio='" & Replace(LcCodIBGE, "'", "''") & "'"
        Try
            ClUtil.IniciaBase()
            db = ClAcesso.ObtemDataset(LcSQL, "")

            If db.Tables(0).Rows.Count > 0 Then
                Linha = db.Tables(0).Rows(0).Item("COD").ToString
            End If

        Catch ex As Exception

        End Try
        Return Linha
    End Function

    ''' <summary>
    ''' Adds the message to the form's Erros list.
    ''' </summary>
    Public Sub GravaErro(ByVal DescricaoErro As String)
        Erros.Items.Add(DescricaoErro)
    End Sub

End Class
