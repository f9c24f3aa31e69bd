' Reads and writes outgoing invoice data with Dapper, using positional "?" placeholders on the
' shared connection MyconA and transaction MytransA. GeraNumeroNota reads the counter row in
' numeronota, increments it, and writes the new value back. Grava_Dados_Nota replaces the item
' rows of one invoice in dadosNfSaida. The Pesquisa_ methods reload List_Vendedor, query
' NotaFiscalSaida, and turn the rows into NotaFiscal objects through CriaLista. Only
' GeraNumeroNota and Pesquisa_ChaveAcesso open MyconA when it is closed, so the other methods need
' an open connection before they are called.
Imports Decisao



Imports Dapper
Imports AcessoDados
Imports System.Data
Imports BeltaRex.Percistencia



Partial Public Class NotaFenravanAccessDapper
    Inherits AdoBase
    Implements INotaFiscal


    ''' <summary>
    ''' Returns the next invoice number and stores it in the same step. With contigencia False it
    ''' uses the NumeroNFE column, and with True it uses NumeroNFEScan, so the two sequences advance
    ''' independently.
    ''' </summary>
    Private Function GeraNumeroNota(contigencia As Boolean) As String
        Dim Numero As Long
        Dim ULTIMONUMERONF As String = ""

        Try
            Dim sp As String

            sp = "Select * from numeronota"

            ' Opens MyconA if it was never set or is closed. ClAcesso is created first when it is
            ' missing, because it supplies the connection.
            If MyconA Is Nothing OrElse MyconA.State = ConnectionState.Closed Then
                If ClAcesso Is Nothing Then
                    ClAcesso = Variaveis.IniciaBase(Nothing)
                End If

                ClAcesso.AbreConexao(False, True)
                MyconA = ClAcesso.ConexaoBase
            End If

            ' Only the first row is read, and the update below has no WHERE, so numeronota is
            ' treated as a single-row counter table; with no row yet, the row is inserted.
            Dim valores As IDictionary(Of String, Object) = SqlMapper.QueryFirstOrDefault(MyconA, sp, Nothing, MytransA)
            If valores IsNot Nothing Then
                Dim num As String

                num = ""
                ' The column read here must be the same column that the update below writes.
                ' Otherwise the counter would read one sequence and advance the other.
                If contigencia = False Then
                    num = valores("NumeroNFE").ToString
                Else
                    num = valores("NumeroNFEScan").ToString
                End If

                ' An empty value, which is also what a DBNull column gives through ToString,
                ' becomes "0". That makes the first number 1.
                If num.Length = 0 Then
                    num = 0
                End If

                ULTIMONUMERONF = num
                If ULTIMONUMERONF.Length > 0 Then
                    ' Example: if NumeroNFE holds "41", Numero becomes 42. A stored value beyond
                    ' the Integer range makes CInt throw, which leads to the catch and a result of
                    ' 0.
                    Numero = CInt(ULTIMONUMERONF) + 1
                Else
                    Numero = 1
                End If

            Else
                Numero = 1
            End If

            sp = ""
            ' With no counter row yet, a row is inserted with the new number in the chosen column
            ' and '0' in the other three columns. Otherwise only the chosen column is updated.
            If valores Is Nothing Then
                If contigencia = False Then
                    sp = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(?,'0','0','0')"
                Else
                    sp = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',?)"
                End If
            ElseIf contigencia = False Then
                sp = "Update numeronota set NumeroNFE=?"
            Else
                sp = "Update numeronota set NumeroNFEScan=?"
            End If

            ' The single anonymous property fills the one "?" in either statement. Because it runs
            ' on MytransA, the counter change commits or rolls back with the caller's transaction.
            SqlMapper.Execute(MyconA, sp, New DynamicParameters(New With {.numero = Numero.ToString}), MytransA)

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' On any failure the user sees the exception text and the method returns 0 instead of
            ' throwing. Callers have to treat 0 as "no number".
            Numero = 0

        End Try

        ' Numero is a Long, and it is converted to the declared String return type, so 42 comes
        ' back as "42".
        Return Numero

    End Function

#Region "Funcoes"

    ''' <summary>
    ''' Writes every item of DadosNota as one row of dadosNfSaida, linked to Nota.Codigo. The method
    ''' either returns True or throws; it never returns False.
    ''' </summary>
    Private Function Grava_Dados_Nota(DadosNota As List(Of NotaFiscalDados), Nota As Percistencia.NotaFiscal) As Boolean
        Dim retorno As Boolean = False
        Dim sp As String

        Try

            sp = ""
            ' A positive Codigo means the invoice already exists, so its old items are deleted and
            ' all current items are inserted again. Deleting zero rows is not an error, because
            ' retorno is overwritten later.
            If Nota.Codigo > 0 Then 'deleta caso seja uma alteracao
                sp = "Delete from dadosNfSaida where codnota=?"

                retorno = SqlMapper.Execute(MyconA, sp, New DynamicParameters(New With {.CodigoNota = Nota.Codigo}), MytransA) <> 0

            End If

            For i As Integer = 0 To DadosNota.Count - 1
                Dim CST As String
                ' Keeps only the code part of the CST text. Example: "icms 00 - Tributada" splits
                ' to "icms 00 ", becomes "ICMS 00 " in upper case, then " 00 " without "ICMS",
                ' then "00" without spaces.
                CST = DadosNota(i).CST.Split("-")(0).ToUpper.Replace("ICMS", "").Replace(" ", "")

                ' Replaces Nothing with "" in these five fields. This sets the values on the
                ' caller's objects, and it lets the ToString and Replace calls below run without a
                ' null.
                If DadosNota(i).OrdemCompra Is Nothing Then DadosNota(i).OrdemCompra = ""
                If DadosNota(i).NumeroOrdemCompra Is Nothing Then DadosNota(i).NumeroOrdemCompra = ""
                If DadosNota(i).ModalidadeBaseICMSSubst Is Nothing Then DadosNota(i).ModalidadeBaseICMSSubst = ""
                If DadosNota(i).pICMSInter Is Nothing Then DadosNota(i).pICMSInter = ""
                If DadosNota(i).CEST Is Nothing Then DadosNota(i).CEST = ""

                ' The statement has 57 columns and 57 placeholders. Any column added or removed
                ' needs a matching placeholder and a matching Add call in the same position.
                sp = "Insert into dadosNfSaida(ITEM,quantidade,valorunitario,UNIDADE,QTDUM,nomeproduto,codproduto,emissao,cst,icms,CFOP,ClassificacaoFiscal,PercentualValorAgregado,ReducaoBaseIcms,codnota,Pis,confins,AliquotaIcmsSubst,ModalidadeBaseIcmsSubst,ValorBaseCalculoIcmsSubst," &
                        "ValorIcmsSubst,ImpostoGeral,OrdemCompra,NumeroOrdemCompra,desconto,frete,despAcessorias,basePis,ValorPis,BaseCofins,ValorCofins,BaseIcms,ValorIcms,cstpis,cstcofins,seguro," &
                        "pFCPUFDest,pICMSInter,PerPartilhaInterestadual,VIcmsFCPDestino,VIcmsDestino,VIcmsRemetente,CodigoImposto,CEST,AliquotaInternaDestino,AliquotaInternaOrigem,IPI_Devolucao,vBCSTRet,pST,vICMSSubstituto,vICMSSTRet,ValorIcmsDesoneracao,MotivoDesoneracao,CodANP,DescricaoANP,UFANP,ModoCalculo)" &
                        "Values(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?," &
                        "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?," &
                        "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                Dim item As New DynamicParameters

                ' The "?" placeholders bind in the order the values are added, not by name. That
                ' is why names such as "Com" and "Outras" can differ from the columns QTDUM and
                ' despAcessorias. Reordering these calls would shift values into the wrong
                ' columns.
                item.Add("Item", DadosNota(i).Item.ToString)
                item.Add("Quantidade", DadosNota(i).Quantidade)
                item.Add("ValorUnitario", DadosNota(i).ValorUnitario)
                item.Add("Unidade", DadosNota(i).Unidade.ToString)
                item.Add("Com", DadosNota(i).Com)
                item.Add("NomeProduto", DadosNota(i).NomeProduto)
                item.Add("CodProduto", DadosNota(i).CodProduto)
                item.Add("Emissao", Nota.Emissao)
                item.Add("Cst", CST)
                item.Add("Icms", DadosNota(i).Icms)

                item.Add("CFOP", DadosNota(i).CFOP)
                item.Add("ClassificacaoFiscal", DadosNota(i).ClassificacaoFiscal)
                item.Add("PercentualValorAgregado", DadosNota(i).PercentualValorAgregado)
                item.Add("ReducaoBase", DadosNota(i).ReducaoBase)
                item.Add("CodigoNota", Nota.Codigo)
                item.Add("Pis", DadosNota(i).Pis)

                item.Add("Confins", DadosNota(i).confins)
                item.Add("AliquotaICMSST", DadosNota(i).AliquotaICMSST)
                item.Add("ModalidadeBaseICMSSubst", DadosNota(i).ModalidadeBaseICMSSubst)
                item.Add("BaseCalculoICMSST", DadosNota(i).BaseCalculoICMSST)
                item.Add("ValorIcmsST", DadosNota(i).ValorIcmsST)
                item.Add("ImpostoGeral", DadosNota(i).ImpostoGeral)

                ' Commas become dots before storing. For example, "12,5" is saved as "12.5".
                item.Add("OrdemCompra", DadosNota(i).OrdemCompra.ToString.Replace(",", "."))
                item.Add("NumeroOrdemCompra", DadosNota(i).NumeroOrdemCompra.ToString.Replace(",", "."))
                item.Add("Desconto", DadosNota(i).Desconto)
                item.Add("Frete", DadosNota(i).Frete)
                item.Add("Outras", DadosNota(i).Outras)
                item.Add("BasePis", DadosNota(i).BasePis)

                item.Add("ValorPis", DadosNota(i).ValorPis)
                item.Add("BaseCofins", DadosNota(i).BaseCofins)
                item.Add("ValorCofins", DadosNota(i).ValorCofins)
                item.Add("BaseIcms", DadosNota(i).BaseIcms)
                item.Add("ValorIcms", DadosNota(i).ValorIcms)
                item.Add("CstPis", DadosNota(i).CstPis)

                item.Add("CstCofins", DadosNota(i).CstCofins)
                item.Add("Seguro", DadosNota(i).Seguro)
                item.Add("pFCPUFDest", DadosNota(i).pFCPUFDest)
                item.Add("pICMSInter", DadosNota(i).pICMSInter.ToString)
                item.Add("PerPartilhaInterestadual", DadosNota(i).PerPartilhaInterestadual)
                item.Add("VIcmsFCPDestino", DadosNota(i).VIcmsFCPDestino)

                item.Add("VIcmsDestino", DadosNota(i).VIcmsDestino)
                item.Add("VIcmsRemetente", DadosNota(i).VIcmsRemetente)
                item.Add("CodigoImposto", DadosNota(i).CodigoImposto)
                item.Add("CEST", DadosNota(i).CEST)
                item.Add("AliquotaInternaDestino", DadosNota(i).AliquotaInternaDestino)
                item.Add("AliquotaInternaOrigem", DadosNota(i).AliquotaInternaOrigem)

                item.Add("IPI_Devolucao", DadosNota(i).IPI_Devolucao)
                item.Add("vBCSTRet", DadosNota(i).vBCSTRet)
                item.Add("pST", DadosNota(i).pST)
                item.Add("vICMSSubstituto", DadosNota(i).vICMSSubstituto)
                item.Add("vICMSSTRet", DadosNota(i).vICMSSTRet)
                item.Add("ValorIcmsDesoneracao", DadosNota(i).ValorIcmsDesoneracao)

                item.Add("MotivoDesoneracao", DadosNota(i).MotivoDesoneracao)
                item.Add("CodANP", DadosNota(i).CodANP)
                item.Add("DescricaoANP", DadosNota(i).DescricaoANP)
                item.Add("UFANP", DadosNota(i).UFANP)
                ' ModoCalculo is stored as its integer value.
                item.Add("ModoCalculo", CInt(DadosNota(i).ModoCalculo))


                ' An insert that affects no rows is turned into an exception carrying
                ' ClAcesso.ErroOcorrido, which stops the loop at that item.
                retorno = SqlMapper.Execute(MyconA, sp, item, MytransA) <> 0
                If retorno = False Then Throw New Exception(ClAcesso.ErroOcorrido)
            Next

            ' An empty DadosNota also reaches this line. In that case the invoice ends with no
            ' items, after its old rows were deleted when Codigo is positive.
            retorno = True
        Catch ex As Exception
            ' Erro keeps the short message. The full exception is logged through TratamentoErro
            ' under the name "NotaFenravan.Grava_Nota".
            Erro = ex.Message
            Dim Trata_Erro As TratamentoErro
            Dim Linhas() As String


            Trata_Erro = TratamentoErro.IniciaControleErro
            Linhas = Split(ex.ToString.ToUpper, "LINE")

            Trata_Erro.DescricaoErro = ex.ToString & "" & vbCr & vbCr
            Trata_Erro.Metodo = "NotaFenravan.Grava_Nota" & vbCr
            Trata_Erro.ProcessaErro()

            ' A new exception is thrown with the message and stack trace in its text, so the
            ' caller decides whether to roll back MytransA.
            Throw New Exception("Ocorreu o seguinte erro gravando os itens da nota. " & vbCr _
                    & "Mesagem: " & ex.Message & vbCr _
                    & "Caminho:" & ex.StackTrace)

        End Try

        Return retorno

    End Function

    ''' <summary>
    ''' Finds invoices by access key. It returns a list, empty when nothing matches, or Nothing
    ''' after an error.
    ''' </summary>
    Public Function Pesquisa_ChaveAcesso(Chave As String) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_ChaveAcesso
        Dim lt As New List(Of Percistencia.NotaFiscal)
        Dim sp As String
        Dim Lista As IEnumerable(Of Object)

        Try
            ' The seller list is reloaded on every call, before the invoice query and before
            ' CriaLista.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos

            sp = "Select * from NotaFiscalSaida where ChaveAcesso=?"
            ' This is the only search that opens the connection itself. The other searches use
            ' MyconA as they find it.
            If MyconA Is Nothing OrElse MyconA.State = ConnectionState.Closed Then
                If ClAcesso Is Nothing Then
                    ClAcesso = Variaveis.IniciaBase(Nothing)
                End If

                ClAcesso.AbreConexao(False, True)
                MyconA = ClAcesso.ConexaoBase
            End If

            ' Buffered is True, so all rows are read into memory before CriaLista receives them.
            Lista = SqlMapper.Query(MyconA, sp, New DynamicParameters(New With {.chave = Chave}), MytransA, True)
            lt = CriaLista(Lista)

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' On failure the method returns Nothing instead of an empty list. The error is logged
            ' and shown in two message boxes.
            lt = Nothing

            Dim Trata_Erro As TratamentoErro
            Dim Linhas() As String

            '======================================================================================================================================================
            '=================================================TRATAMENTO ERRO======================================================================================
            '======================================================================================================================================================
            Trata_Erro = TratamentoErro.IniciaControleErro
            Linhas = Split(ex.ToString.ToUpper, "LINE")


            Trata_Erro.DescricaoErro = ex.ToString & "" & vbCr & vbCr
            Trata_Erro.Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
            Trata_Erro.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Buscando Dados da Nota:" & vbCr & ex.Message, vbCritical, "Erro encontrado!")
        End Try

        Return lt

    End Function

    ''' <summary>
    ''' Finds invoices by the codcliente column. MyconA must already be open, because this method
    ''' does not open it. Errors give the same Nothing result and message boxes as the access-key
    ''' search.
    ''' </summary>
    Public Function Pesquisa_Cliente(Codigo_Cliente As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Cliente
        Dim lt As New List(Of Percistencia.NotaFiscal)
        Dim sp As String
        Dim Lista As IEnumerable(Of Object)

        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            sp = "Select * from NotaFiscalSaida where codcliente=?"

            Lista = SqlMapper.Query(MyconA, sp, New DynamicParameters(New With {.CodigoCliente = Codigo_Cliente}), MytransA, True)
            lt = CriaLista(Lista)

        Catch ex As Exception
            MsgBox(ex.ToString)
            lt = Nothing

            Dim Trata_Erro As TratamentoErro
            Dim Linhas() As String

            '======================================================================================================================================================
            '=================================================TRATAMENTO ERRO======================================================================================
            '======================================================================================================================================================
            Trata_Erro = TratamentoErro.IniciaControleErro
            Linhas = Split(ex.ToString.ToUpper, "LINE")


            Trata_Erro.DescricaoErro = ex.ToString & "" & vbCr & vbCr
            Trata_Erro.Metodo = "NotaFenravan.Pesquisa_Cliente" & vbCr
            Trata_Erro.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por cliente:" & vbCr & ex.Message, vbCritical, "Erro encontrado!")
        End Try

        Return lt

    End Function

    ''' <summary>
    ''' Despite the parameter names, the range filters the codnota column. It includes both ends and
    ''' sorts the rows. Example: 100 and 105 return codnota 100 through 105.
    ''' </summary>
    Public Function Pesquisa_Periodo_Numero_NFe(NFe_Inicio As Integer, NFe_Final As Integer) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Numero_NFe
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()

            Dim sp As String = "Select * from NotaFiscalSaida where codnota between ? and ? order by codnota"
            Dim Lista As IEnumerable(Of Object) = SqlMapper.Query(MyconA, sp, New DynamicParameters(New With {.NFeInicio = NFe_Inicio, .NFeFinal = NFe_Final}), MytransA, True)
            Return CriaLista(Lista)
        Catch ex As Exception
            Erro = ex.Message
            ' Unlike the other searches, this one stores the message in Erro and rethrows with the
            ' original stack. It shows no message box and returns no Nothing.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds invoices by the Codigo column. The result is usually a list of at most one invoice, or
    ''' Nothing after an error.
    ''' </summary>
    Public Function Pesquisa_Codigo(Codigo As Long) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Codigo
        Dim lt As New List(Of Percistencia.NotaFiscal)
        Dim sp As String
        Dim Lista As IEnumerable(Of Object)

        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            sp = "Select * from NotaFiscalSaida where Codigo=?"

            Lista = SqlMapper.Query(MyconA, sp, New DynamicParameters(New With {.Codigo = Codigo}), MytransA, True)
            lt = CriaLista(Lista)

        Catch ex As Exception
            MsgBox(ex.ToString)
            lt = Nothing

            Dim Trata_Erro As TratamentoErro
            Dim Linhas() As String

            '======================================================================================================================================================
            '=================================================TRATAMENTO ERRO======================================================================================
            '======================================================================================================================================================
            Trata_Erro = TratamentoErro.IniciaControleErro
            Linhas = Split(ex.ToString.ToUpper, "LINE")


            Trata_Erro.DescricaoErro = ex.ToString & "" & vbCr & vbCr
            Trata_Erro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            Trata_Erro.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, vbCritical, "Erro encontrado!")
        End Try

        Return lt

    End Function

    ''' <summary>
    ''' Finds invoices whose emissao lies between DataI and DataF, including both ends.
    ''' </summary>
    Public Function Pesquisa_Periodo_Emissao(DataI As DateTime, DataF As DateTime) As List(Of Percistencia.NotaFiscal) Implements INotaFiscal.Pesquisa_Periodo_Emissao
        Dim lt As New List(Of Percistencia.NotaFiscal)
        Dim sp As String
        Dim Lista As IEnumerable(Of Object)

        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos()
            sp = "Select * from NotaFiscalSaida WHERE (emissao Between ? And ?)"
            ' The SQL passes through UtilNFe.AcertaSql with TipoBase before it runs, so the
            ' statement that executes may differ from the literal above.
            sp = UtilNFe.AcertaSql(sp, TipoBase)

            Dim Filtro As New DynamicParameters
            ' DataI is added before DataF so that it fills the first "?" and DataF fills the
            ' second.
            Filtro.Add("DataI", DataI)
            Filtro.Add("DataF", DataF)
            Lista = SqlMapper.Query(MyconA, sp, Filtro, MytransA, True)
            lt = CriaLista(Lista)

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Same failure contract as the other searches: the method returns Nothing, logs the
            ' error through TratamentoErro, and shows it to the user.
            lt = Nothing

            Dim Trata_Erro As TratamentoErro
            Dim Linhas() As String

            '======================================================================================================================================================
            '=================================================TRATAMENTO ERRO======================================================================================
            '======================================================================================================================================================
            Trata_Erro = TratamentoErro.IniciaControleErro
            Linhas = Split(ex.ToString.ToUpper, "LINE")

            Trata_Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Trata_Erro.Metodo = "NotaFenravan.Pesquisa_Codigo" & vbCr
            Trata_Erro.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, vbCritical, "Erro encontrado!")
        End Try

        Return lt

    End Function

#End Region
End Class
