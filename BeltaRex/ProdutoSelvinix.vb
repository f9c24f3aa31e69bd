' Moves product, tax and stock data between Produto and IcmsProduto objects and the Produtos,
' produtoimposto, HistoricoProduto and NCM tables, with SQL built as text and run through
' ClAcesso. Methods that run SQL themselves call InciciaAcessoBase before it, except
' LancaFichaEstoque, which runs inside ProcessaBaixaEstoque after that call. Stock is split over
' Santa1, Santa2 and California, with QuantEstoque as the stored total, and each successful stock
' update also appends a HistoricoProduto row. A sale flows Baixa_Estoque, AlteraEstoqueProduto,
' ProcessaBaixaEstoque, LancaFichaEstoque, and Estorna_Venda undoes it by reading that history row
' back; Entrada_Estoque and Entra_Item add incoming stock.
Imports AcessoDados
Imports MySql.Data.MySqlClient

''' <summary>
''' The list-returning methods catch their own errors, log them through TratamentoErro, show a
''' message box and return Nothing. A caller therefore receives Nothing instead of an exception and
''' has to test for it before reading Count or items.
''' </summary>
Public Class ProdutoSelvinix
    Implements IProduto

    Public Property Erro As String Implements IProduto.Erro

    ''' <summary>
    ''' Backing field for NomeProjeto; the setter fills it from Gl_NomeProjeto, not straight from
    ''' the assigned value.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Setting a non-blank value also writes it to Gl_NomeProjeto. Setting a blank or Nothing value
    ''' leaves Gl_NomeProjeto alone and copies its current value into this property, so the getter
    ''' then returns whatever Gl_NomeProjeto already held.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If String.IsNullOrWhiteSpace(value) = False Then
                Gl_NomeProjeto = value
            End If
            ' Runs for blank values too, which is how a blank assignment picks up the existing
            ' Gl_NomeProjeto instead of clearing the property.
            GlNomeProjeto = Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Prepares database access by calling IniciaBase before any ClAcesso use. A failure is logged
    ''' through TratamentoErro and not rethrown, so the calling method carries on and its own query
    ''' is what then fails and reports the error.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            IniciaBase(Nothing)
        Catch ex As Exception
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "Fornecedor.InciciaAcessoBase" & vbCrLf
            ' The split yields a second part only when LINE occurs in the text; otherwise
            ' LinhaErro is not set.
            If lincolunha.Length > 1 Then Tratamento.LinhaErro = CInt(Val(lincolunha(1)))
            Tratamento.ProcessaErro()
        End Try

    End Sub

    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal: Nothing becomes an empty string and each
    ''' quote is doubled, so "Pão d'água" is written as "Pão d''água".
    ''' </summary>
    Private Shared Function TextoSql(valor As String) As String
        If valor Is Nothing Then Return ""
        Return valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Turns the first table of a products DataSet into Produto objects, one per row with a
    ''' non-empty Codigo. With NaoConcideraUnidade True the unit symbol is fixed at UN instead of
    ''' looked up. Any bad row aborts the whole conversion: the catch logs it, shows a message and
    ''' the function returns Nothing, never a partial list.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet, Optional NaoConcideraUnidade As Boolean = False) As List(Of Produto)

        Dim ListProduto As New List(Of Produto)
        Dim AcessoUnidade As New DAOUnidade
        ' Loaded once per call, before the row loop, so each row's unit lookup scans this
        ' in-memory list instead of querying again. It sits outside the Try, so an exception here
        ' reaches the caller's own handler instead of this method's message box.
        Dim ListUnidade = AcessoUnidade.PesquisaUnidade_Todos
        Try

            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Registro = Dr.Tables(0).Rows(i)

                Dim Produto As New Produto
                Dim s = Registro("Codigo").ToString
                ' Rows whose Codigo is empty are skipped without a message; CLng below still
                ' throws for a non-numeric code, which empties the whole result.
                If s.Length > 0 Then
                    ' Stock is the sum of the three location columns, each taken as 0 when not
                    ' numeric: Santa1 5, Santa2 10 and California 30 give Estoque 45, and
                    ' QuantFiscal copies that same figure.
                    Dim california As Decimal = 0, santa2 As Decimal = 0, santa1 As Decimal = 0
                    If IsNumeric(Registro("Santa1").ToString) Then
                        santa1 = CDec(Registro("Santa1").ToString)
                    End If
                    If IsNumeric(Registro("Santa2").ToString) Then
                        santa2 = CDec(Registro("Santa2").ToString)
                    End If

                    If IsNumeric(Registro("California").ToString) Then
                        california = CDec(Registro("California").ToString)
                    End If
                    Produto.Codigo = CLng(s)
                    Produto.Nome = CStr(Registro("nome").ToString())
                    Produto.CodigoManual = CStr(Registro("CodUsuario").ToString())
                    Produto.ClassificacaoFiscal = CStr(Registro("classificacaofiscal").ToString())

                    Dim Estoque As String = CStr(california + santa2 + santa1)
                    If Estoque.Length = 0 Then Estoque = 0
                    Produto.Estoque = CSng(Estoque)
                    Produto.QuantFiscal = Produto.Estoque

                    ' DBNull.ToString yields an empty string, so a null cost or price lands here
                    ' as empty and becomes 0 before conversion.
                    Dim PrecoCusto As String = Registro("custoTotal").ToString
                    If PrecoCusto.Length = 0 Then PrecoCusto = 0
                    Produto.PrecoCusto = CSng(PrecoCusto)
                    Dim PrecoVenda As String = Registro("preco").ToString
                    If PrecoVenda.Length = 0 Then PrecoVenda = 0
                    Produto.PrecoVenda = CSng(PrecoVenda)

                    ' QtdMedida has no empty-value guard, so a blank or non-numeric value throws
                    ' and the whole list comes back as Nothing.
                    Produto.Com = CSng(Registro("QtdMedida").ToString)
                    ' Displayed stock is stock divided by the pack size when that size exceeds 1:
                    ' Estoque 24 with Com 12 shows 2, and with Com 0 or 1 the divisor stays 1.
                    ' CInt rounds half to even, so 30 with Com 12, which is 2.5, shows 2.
                    Dim divisor As Integer = 1
                    If Produto.Com > 1 Then
                        divisor = CInt(Produto.Com)
                    End If
                    Produto.EstoqueExibicao = CInt(Produto.Estoque / divisor)

                    Dim UnidMEdida = Registro("UnidMedida").ToString
                    ' A non-numeric unit code throws with the product's code and name, so a single
                    ' product without a registered unit makes the whole list come back Nothing.
                    If Not IsNumeric(UnidMEdida) Then
                        Throw New Exception("A unidade de Medida do Produto " & Produto.Codigo & " - " & Produto.Nome & " Não foi cadastrada.")
                    End If
                    ' When the lookup is switched off or the units list is Nothing, every product
                    ' gets the symbol UN.
                    If NaoConcideraUnidade = False And ListUnidade IsNot Nothing Then

                        If ListUnidade.Count > 0 Then
                            ' Linear scan for the unit whose Codigo equals the row's UnidMedida;
                            ' the first match wins. With no match, Unidade is not assigned here
                            ' and Embalagem is built from whatever value it already has.
                            For IndiceUnidade = 0 To ListUnidade.Count - 1
                                If ListUnidade.Item(IndiceUnidade).Codigo = CLng(UnidMEdida) Then
                                    Produto.Unidade = ListUnidade.Item(IndiceUnidade).Simbolo
                                    Exit For
                                End If

                            Next
                        End If
                    Else
                        Produto.Unidade = "UN"
                    End If
                    Produto.Base = ""
                    Produto.Prefixo = ""
                    Produto.Sufixo = ""
                    ' Built from the unit symbol and the pack size, so CX with Com 12 gives "CX C/
                    ' 12".
                    Produto.Embalagem = Produto.Unidade & " C/ " & Produto.Com
                    Produto.CEST = Registro("CEST").ToString
                    Produto.Barra = ""
                    ' The four ST fields take DBNull as 0; any other value is converted directly,
                    ' so non-numeric text in one of these columns throws and aborts the list.
                    If IsDBNull(Registro("vBCSTRet")) = False Then
                        Produto.vBCSTRet = CDec(Registro("vBCSTRet"))
                    Else
                        Produto.vBCSTRet = 0
                    End If
                    If IsDBNull(Registro("pST")) = False Then
                        Produto.pST = CDec(Registro("pST"))

                    Else
                        Produto.pST = 0
                    End If
                    If IsDBNull(Registro("vICMSSubstituto")) = False Then
                        Produto.vICMSSubstituto = CDec(Registro("vICMSSubstituto"))
                    Else
                        Produto.vICMSSubstituto = 0
                    End If
                    If IsDBNull(Registro("vICMSSTRet")) = False Then
                        Produto.vICMSSTRet = CDec(Registro("vICMSSTRet"))
                    Else
                        Produto.vICMSSTRet = 0
                    End If
                    Produto.Custo_NFentrada = 0
                    Produto.CodANP = ""
                    Produto.DescricaoANP = ""
                    Produto.UFANP = ""
                    ' CBS, IBS and I_S are tested with IsNumeric instead of a DBNull check, so any
                    ' non-numeric content, null included, becomes 0.
                    If IsNumeric(Registro("CBS")) Then
                        Produto.CBS = CDec(Registro("CBS"))
                    Else
                        Produto.CBS = 0
                    End If

                    If IsNumeric(Registro("IBS")) Then
                        Produto.IBS = CDec(Registro("IBS"))
                    Else
                        Produto.IBS = 0
                    End If
                    Produto.cCLASStRIB = Registro("cCLASStRIB").ToString
                    Produto.CSTIbsCbs = Registro("CSTIbsCbs").ToString


                    ' Receives the Produto and the same data row. I_S is assigned after this call,
                    ' so the row's I_S column decides that field's final value.
                    ProdutoImpostoLeitura.Preencher(Produto, Dr.Tables(0).Rows(i))

                    If IsNumeric(Registro("I_S")) Then
                        Produto.I_S = CDec(Registro("I_S"))
                    Else
                        Produto.I_S = 0
                    End If
                    ListProduto.Add(Produto)
                End If
            Next
        Catch ex As Exception
            ' Discarding the list drops products already converted, so callers get either every
            ' qualifying row or Nothing.
            ListProduto = Nothing
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "Produtolidis.crialista" & vbCrLf
            Tratamento.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCrLf & ex.Message, vbCritical, "Erro Criando Lista")
        End Try
        Return ListProduto
    End Function

    Public Function AlteraDatauLtimaVEndaProduto(data As Date, Codigo As Long) As Boolean Implements IProduto.AlteraDatauLtimaVEndaProduto

    End Function

    ''' <summary>
    ''' Returns the products whose codigo equals Codigo, normally zero or one. When CriaLista fails
    ''' it has already shown its own message and returns Nothing, which this method passes on
    ''' unchanged.
    ''' </summary>
    Public Function PesquisaProduto_Codigo(Codigo As Long) As List(Of Produto) Implements IProduto.PesquisaProduto_Codigo
        Dim Dr As DataSet
        Dim ListProduto As New List(Of Produto)
        Try

            InciciaAcessoBase()
            Dim Sql As String
            ' Codigo is a Long, so it is concatenated without quotes.
            Sql = "Select * from Produtos where codigo=" & Codigo
            Dr = ClAcesso.ObtemDataset(Sql, "")
            ListProduto = CriaLista(Dr)

            Dr.Dispose()

        Catch ex As Exception
            ' On failure the raw exception text is shown first, then the error is logged, then a
            ' second, shorter message box follows.
            MsgBox(ex.ToString)
            ListProduto = Nothing
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.PesquisaProduto_Codigo" & vbCrLf
            Tratamento.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por codigo:" & vbCrLf & ex.Message, vbCritical, "Erro Pesquisando Produto por codigo")
        Finally
            ' Dr is disposed again here; when ObtemDataset threw, Dr is still Nothing, and this
            ' inner Try absorbs the exception that Dispose then raises.
            Try
                Dr.Dispose()

            Catch ex As Exception

            End Try

        End Try
        ' Nothing when the query or CriaLista failed, an empty list when no product matches.
        Return ListProduto

    End Function

    Public Function PesquisaProduto_CodigoManual(codigo_Manual As String) As List(Of Produto) Implements IProduto.PesquisaProduto_CodigoManual
        Dim Dr As DataSet
        Dim ListProduto As New List(Of Produto)
        Try
            InciciaAcessoBase()
            Dim Sql As String
            ' Exact match on the user code; quotes inside it are doubled, so a code A'1 appears as
            ' A''1 in the SQL text.
            Sql = "Select * from Produtos where CodUsuario=" & "'" & Replace(codigo_Manual, "'", "''") & "'"
            Dr = ClAcesso.ObtemDataset(Sql, "")
            ListProduto = CriaLista(Dr)

            Dr.Dispose()

        Catch ex As Exception
            ListProduto = Nothing
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.PesquisaProduto_CodigoManual" & vbCrLf
            Tratamento.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por codigo manual:" & vbCrLf & ex.Message, vbCritical, "Erro Pesquisando Produto por codigo manual")
        Finally
            Try
                Dr.Dispose()

            Catch ex As Exception

            End Try

        End Try
        Return ListProduto
    End Function

    Public Function PesquisaProduto_Nome(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_Nome
        Dim Dr As DataSet
        Dim ListProduto As New List(Of Produto)
        Try

            InciciaAcessoBase()
            Dim Sql As String
            ' Prefix match: the name followed by % finds every product whose name starts with it,
            ' so "Arr" matches "Arroz". A % or _ inside Nome keeps its LIKE meaning, and an empty
            ' Nome matches every product.
            Sql = "Select * from Produtos where NOme like " & "'" & Replace(Nome, "'", "''") & "%'"
            Dr = ClAcesso.ObtemDataset(Sql, "")
            ListProduto = CriaLista(Dr)

            Dr.Dispose()

        Catch ex As Exception
            ListProduto = Nothing
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.PesquisaProduto_Nome" & vbCrLf
            If lincolunha.Length > 1 Then Tratamento.LinhaErro = CInt(Val(lincolunha(1)))
            Tratamento.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por nome:" & vbCrLf & ex.Message, vbCritical, "Erro Pesquisando Produto por Nome")
        Finally
            Try
                Dr.Dispose()

            Catch ex As Exception

            End Try

        End Try
        Return ListProduto
    End Function

    ''' <summary>
    ''' Returns every product ordered by name. Passing True fixes every Unidade at UN, which is how
    ''' Replica_Icms calls it, since it only needs the product codes.
    ''' </summary>
    Public Function Pesquisaprodutos_Todos(Optional NaoConsideraUnidade As Boolean = False) As List(Of Produto) Implements IProduto.Pesquisaprodutos_Todos
        Dim Dr As DataSet
        Dim ListProduto As New List(Of Produto)
        Try

            InciciaAcessoBase()
            Dim Sql As String
            Sql = "Select * from Produtos order by Nome "
            Dr = ClAcesso.ObtemDataset(Sql, "")
            ListProduto = CriaLista(Dr, NaoConsideraUnidade)

            Dr.Dispose()

        Catch ex As Exception
            ListProduto = Nothing
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.PesquisaProduto_Nome" & vbCrLf
            If lincolunha.Length > 1 Then Tratamento.LinhaErro = CInt(Val(lincolunha(1)))
            Tratamento.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Buscando todos os produtos:" & vbCrLf & ex.Message, vbCritical, "Erro uscando todos os produtos:")
        Finally
            Try
                Dr.Dispose()

            Catch ex As Exception

            End Try

        End Try
        Return ListProduto
    End Function

    ''' <summary>
    ''' Reads tax rows from produtoimposto. A positive CodigoTributo selects that single row and
    ''' CodigoProduto plays no part; otherwise all rows of the product are read. Each non-empty
    ''' Estado, Tipo (matched against Origem), Cfop and DescricaoCFOP narrows the result further,
    ''' and rows come back ordered by Codigo.
    ''' </summary>
    Public Function IcmsProduto(CodigoProduto As Long, Estado As String, Optional CodigoTributo As Long = 0, Optional Tipo As String = "", Optional Cfop As String = "", Optional DescricaoCFOP As String = "") As List(Of IcmsProduto) Implements IProduto.IcmsProduto
        Dim ListaImcsProduto As New List(Of IcmsProduto)
        Try
            Dim Sql As String = ""
            InciciaAcessoBase()
            If CodigoTributo > 0 Then
                Sql = "Select * from produtoimposto where Codigo=" & CodigoTributo
            Else
                Sql = "Select * from produtoimposto where CodigoProduto=" & CodigoProduto
            End If

            ' Estado is not optional and its Length is read directly, so passing Nothing throws
            ' and the method returns Nothing; an empty string simply skips the state filter.
            If Estado.Length > 0 Then Sql = Sql & " And Estado='" & Estado.Replace("'", "''") & "'"
            If Tipo.Length > 0 Then Sql = Sql & " and Origem='" & Tipo.Replace("'", "''") & "'"
            If Cfop.Length > 0 Then Sql = Sql & " and Cfop='" & Cfop.Replace("'", "''") & "'"
            If DescricaoCFOP.Length > 0 Then Sql = Sql & " and DescricaoCFOP='" & DescricaoCFOP.Replace("'", "''") & "'"

            Sql = Sql & " order by Codigo"
            Dim Dr = ClAcesso.ObtemDataset(Sql, "")
            ' tamanho is the last row index, -1 for an empty table, in which case the loop does
            ' not run and an empty list is returned.
            Dim tamanho = Dr.Tables(0).Rows.Count - 1
            For i = 0 To tamanho
                Dim ICMSPROD As New IcmsProduto
                ICMSPROD.Codigo = CLng(Dr.Tables(0).Rows(i).Item("Codigo"))
                ' These CSng calls have no guard, so a null column throws and the whole list
                ' becomes Nothing; only the columns tested with IsNumeric further down default to
                ' 0.
                ICMSPROD.AliquotaICMS = CSng(Dr.Tables(0).Rows(i).Item("AliquotaIcms"))
                ICMSPROD.AliquotaIcmsSubstituicao = CSng(Dr.Tables(0).Rows(i).Item("AliquotaIcmsSubstituicao"))
                ICMSPROD.CFOP = Dr.Tables(0).Rows(i).Item("cfop").ToString
                ICMSPROD.CodigoProduto = CLng(Dr.Tables(0).Rows(i).Item("CodigoProduto"))
                ICMSPROD.ModalidadeBcST = Dr.Tables(0).Rows(i).Item("ModalidadeBcST").ToString
                ICMSPROD.AliquotaCreditoICMS = CSng(Dr.Tables(0).Rows(i).Item("AliquotaCreditoICMS").ToString)
                ' CST is the text before the first hyphen with ICMS and spaces removed, so "ICMS
                ' 60 - Cobrado anteriormente" gives "60". Split always returns at least one
                ' element, so a value without a hyphen is kept whole after the same cleanup.
                Dim Saida1 = Dr.Tables(0).Rows(i).Item("TipoTributacao").ToString.Split("-")
                If Saida1.Length > 0 Then
                    ICMSPROD.CST = Saida1(0).Replace("ICMS", "").Replace(" ", "")
                Else
                    ICMSPROD.CST = ""
                End If

                ' An empty IPI rate or per-unit value becomes 0; both are converted to Single only
                ' near the end of the row.
                Dim Aliquotaipi = Dr.Tables(0).Rows(i).Item("AliquotaIPI").ToString
                If Aliquotaipi.Length = 0 Then Aliquotaipi = 0

                Dim valor = Dr.Tables(0).Rows(i).Item("ValorPorUnidade").ToString
                If valor.Length = 0 Then valor = 0

                ICMSPROD.Origem = Dr.Tables(0).Rows(i).Item("origem").ToString
                ICMSPROD.PercentualMargemvalorAgregadoIcmsSubstituicao = CSng(Dr.Tables(0).Rows(i).Item("PercentualMargemvalorAgregadoIcmsSubstituicao"))
                ICMSPROD.PercentualReducaoBaseCalculo = CSng(Dr.Tables(0).Rows(i).Item("PercentualReducaoBaseCalculo"))
                ICMSPROD.PercentualReducaoBaseCalculoSubstituicao = CSng(Dr.Tables(0).Rows(i).Item("PercentualReducaoBaseCalculoSubstituicao"))
                ICMSPROD.Estado = Dr.Tables(0).Rows(i).Item("Estado").ToString
                ICMSPROD.InformacaoComplementar = Dr.Tables(0).Rows(i).Item("InformacaoComplementar").ToString
                ICMSPROD.AliquotaIcmsConsumidor = CSng(Dr.Tables(0).Rows(i).Item("AliquotaIcmsConsumidor").ToString)
                ICMSPROD.AliquotaConfins = CSng(Dr.Tables(0).Rows(i).Item("AliquotaConfins").ToString)
                ICMSPROD.AliquotaConfinsSt = CSng(Dr.Tables(0).Rows(i).Item("AliquotaConfinsst").ToString)
                ICMSPROD.AliquotaPis = CSng(Dr.Tables(0).Rows(i).Item("Aliquotapis").ToString)
                ICMSPROD.AliquotaPisST = CSng(Dr.Tables(0).Rows(i).Item("AliquotaPisST").ToString)
                ICMSPROD.SituacaoTributariaPIS = Dr.Tables(0).Rows(i).Item("SituacaoTributariaPIS").ToString
                ICMSPROD.SituacaoTributariaConfins = Dr.Tables(0).Rows(i).Item("SituacaoTributariaConfins").ToString
                ICMSPROD.OrigemProduto = Dr.Tables(0).Rows(i).Item("origemproduto").ToString
                ICMSPROD.SituacaoTributariaIPI = Dr.Tables(0).Rows(i).Item("SituacaoTributariaIPI").ToString
                ICMSPROD.ClasseEnquadramentoIPI = Dr.Tables(0).Rows(i).Item("ClasseEnquadramentoIPI").ToString
                ICMSPROD.CodigoEnquadramentoIPI = Dr.Tables(0).Rows(i).Item("CodigoEnquadramentoIPI").ToString
                ICMSPROD.CNPJProdutorIPI = Dr.Tables(0).Rows(i).Item("CNPJProdutorIPI").ToString
                ICMSPROD.CodigoSeloControloIPI = Dr.Tables(0).Rows(i).Item("CodigoSeloControloIPI").ToString
                ICMSPROD.QuantidadeSeloControle = Dr.Tables(0).Rows(i).Item("QuantidadeSeloControle").ToString
                ICMSPROD.TipoCalculoIPI = Dr.Tables(0).Rows(i).Item("TipoCalculoIPI").ToString
                ICMSPROD.ModalidadeST = Dr.Tables(0).Rows(i).Item("ModalidadeST").ToString
                ' The Padrao column may be absent from the table; in that case every row reads as
                ' not default.
                If Dr.Tables(0).Columns.Contains("Padrao") Then
                    ICMSPROD.Padrao = CBool(Dr.Tables(0).Rows(i).Item("Padrao").ToString)
                Else
                    ICMSPROD.Padrao = False
                End If
                If IsNumeric(Dr.Tables(0).Rows(i).Item("AliquotaInternaDestino").ToString) Then
                    ICMSPROD.AliquotaInternaDestino = CDec(Dr.Tables(0).Rows(i).Item("AliquotaInternaDestino").ToString)
                Else
                    ICMSPROD.AliquotaInternaDestino = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(i).Item("AliquotaInternaOrigem").ToString) Then
                    ICMSPROD.AliquotaInternaOrigem = CDec(Dr.Tables(0).Rows(i).Item("AliquotaInternaOrigem").ToString)
                Else
                    ICMSPROD.AliquotaInternaOrigem = 0
                End If

                If IsNumeric(Dr.Tables(0).Rows(i).Item("pFCPUFDest").ToString) Then
                    ICMSPROD.pFCPUFDest = CDec(Dr.Tables(0).Rows(i).Item("pFCPUFDest").ToString)
                Else
                    ICMSPROD.pFCPUFDest = 0
                End If
                ' pICMSInter is kept as text, unlike the numeric rates around it, and
                ' Grava_Icms_Produto writes it back quoted.
                ICMSPROD.pICMSInter = Dr.Tables(0).Rows(i).Item("pICMSInter").ToString
                ICMSPROD.DescricaoCFOP = Dr.Tables(0).Rows(i).Item("DescricaoCFOP").ToString
                ICMSPROD.AliquotaIPI = CSng(Aliquotaipi)
                ICMSPROD.ValorPorUnidade = CSng(valor)
                If IsNumeric(Dr.Tables(0).Rows(i).Item("ValorIcmsDesoneracao").ToString) Then
                    ICMSPROD.ValorIcmsDesoneracao = CDec(Dr.Tables(0).Rows(i).Item("ValorIcmsDesoneracao").ToString)
                Else
                    ICMSPROD.ValorIcmsDesoneracao = 0
                End If

                ICMSPROD.MotivoDesoneracao = Dr.Tables(0).Rows(i).Item("MotivoDesoneracao").ToString
                ListaImcsProduto.Add(ICMSPROD)
            Next
        Catch ex As Exception
            ListaImcsProduto = Nothing
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.IcmsProduto" & vbCrLf
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Buscando a Lista de ICMS:" & vbCrLf & ex.Message, vbCritical, "Erro buscando Buscando a Lista de ICMS:")
        End Try
        Return ListaImcsProduto
    End Function

    ''' <summary>
    ''' Saves one tax row: Codigo 0 inserts a new row, any other Codigo updates the row with that
    ''' Codigo. Numeric values use ToString in the current culture with commas swapped for dots, so
    ''' a rate of 12,5 is written as 12.5; text values go through TextoSql.
    ''' </summary>
    Public Function Grava_Icms_Produto(ListIcmsProduto As IcmsProduto) As Boolean Implements IProduto.Grava_Icms_Produto

        Dim retorno As Boolean = False
        Dim Sql As String = ""
        Dim F As String = ""
        Try
            If ListIcmsProduto.Codigo = 0 Then
                F = "Insert into produtoimposto(CodigoProduto,Origem,TipoTributacao,AliquotaIcms,PercentualReducaoBaseCalculo,"
                F = F & "AliquotaIcmsSubstituicao,PercentualReducaoBaseCalculoSubstituicao,PercentualMargemvalorAgregadoIcmsSubstituicao,"
                F = F & "Estado,CFOP,InformacaoComplementar,AliquotaIcmsConsumidor,SituacaoTributariaPIS,SituacaoTributariaConfins,AliquotaPIs,"
                F = F & "AliquotaPisST,AliquotaConfins,AliquotaConfinsST,SituacaoTributariaIPI,ClasseEnquadramentoIPI,CodigoEnquadramentoIPI,"
                F = F & "CNPJProdutorIPI,CodigoSeloControloIPI,QuantidadeSeloControle,TipoCalculoIPI,AliquotaIPI,ValorPorUnidade,origemProduto,ModalidadeBcST,"
                F = F & "AliquotaCreditoICMS,Padrao,pFCPUFDest,pICMSInter,DescricaoCFOP,AliquotaInternaDestino,AliquotaInternaOrigem,ValorIcmsDesoneracao,MotivoDesoneracao) values ("
                F = F & ListIcmsProduto.CodigoProduto & ","
                F = F & "'" & TextoSql(ListIcmsProduto.Origem) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.CST) & "',"
                F = F & ListIcmsProduto.AliquotaICMS.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Replace(",", ".") & ","
                F = F & "'" & TextoSql(ListIcmsProduto.Estado) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.CFOP) & "',"
                ' InformacaoComplementar, DescricaoCFOP and MotivoDesoneracao are escaped with
                ' ToString.Replace instead of TextoSql, so on insert each must not be Nothing; a
                ' Nothing value throws and the row is not saved.
                F = F & "'" & ListIcmsProduto.InformacaoComplementar.ToString.Replace("'", "''") & "',"
                F = F & ListIcmsProduto.AliquotaIcmsConsumidor.ToString.Replace(",", ".") & ","
                F = F & "'" & TextoSql(ListIcmsProduto.SituacaoTributariaPIS) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.SituacaoTributariaConfins) & "',"
                F = F & ListIcmsProduto.AliquotaPis.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.AliquotaPisST.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.AliquotaConfins.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.AliquotaConfinsSt.ToString.Replace(",", ".") & ","
                F = F & "'" & TextoSql(ListIcmsProduto.SituacaoTributariaIPI) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.ClasseEnquadramentoIPI) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.CodigoEnquadramentoIPI) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.CNPJProdutorIPI) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.CodigoSeloControloIPI) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.QuantidadeSeloControle) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.TipoCalculoIPI) & "',"
                F = F & ListIcmsProduto.AliquotaIPI.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.ValorPorUnidade.ToString.Replace(",", ".") & ","
                F = F & "'" & TextoSql(ListIcmsProduto.OrigemProduto) & "',"
                F = F & "'" & TextoSql(ListIcmsProduto.ModalidadeBcST) & "',"
                F = F & ListIcmsProduto.AliquotaCreditoICMS.ToString.Replace(",", ".") & ","
                ' Padrao is a Boolean concatenated into the text, so it appears in the SQL as the
                ' word True or False.
                F = F & ListIcmsProduto.Padrao & ","
                F = F & ListIcmsProduto.pFCPUFDest.ToString.Replace(",", ".") & ","
                F = F & "'" & TextoSql(ListIcmsProduto.pICMSInter) & "',"
                F = F & "'" & ListIcmsProduto.DescricaoCFOP.ToString.Replace("'", "''") & "',"
                F = F & ListIcmsProduto.AliquotaInternaDestino.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.AliquotaInternaOrigem.ToString.Replace(",", ".") & ","
                F = F & ListIcmsProduto.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                F = F & "'" & ListIcmsProduto.MotivoDesoneracao.ToString.Replace("'", "''") & "')"


            Else
                ' Every column is rewritten, including CodigoProduto, so the object must carry
                ' complete values, not only the changed ones; an IcmsProduto read through
                ' IcmsProduto supplies them all.
                F = "Update produtoimposto set "
                F = F & "CodigoProduto=" & ListIcmsProduto.CodigoProduto & ","
                F = F & "Origem='" & TextoSql(ListIcmsProduto.Origem) & "',"
                F = F & "Padrao=" & ListIcmsProduto.Padrao & ","
                F = F & "TipoTributacao='" & TextoSql(ListIcmsProduto.CST) & "',"
                F = F & "AliquotaIcms=" & ListIcmsProduto.AliquotaICMS.ToString.Replace(",", ".") & ","
                F = F & "PercentualReducaoBaseCalculo=" & ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                F = F & "AliquotaIcmsSubstituicao=" & ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Replace(",", ".") & ","
                F = F & "PercentualReducaoBaseCalculoSubstituicao=" & ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Replace(",", ".") & ","
                F = F & "PercentualMargemvalorAgregadoIcmsSubstituicao=" & ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Replace(",", ".") & ","
                F = F & "Estado='" & TextoSql(ListIcmsProduto.Estado) & "',"
                F = F & "InformacaoComplementar='" & ListIcmsProduto.InformacaoComplementar.ToString.Replace("'", "''") & "',"
                F = F & "AliquotaIcmsConsumidor=" & ListIcmsProduto.AliquotaIcmsConsumidor.ToString.Replace(",", ".") & ","
                F = F & "SituacaoTributariaPIS='" & TextoSql(ListIcmsProduto.SituacaoTributariaPIS) & "',"
                F = F & "SituacaoTributariaConfins='" & TextoSql(ListIcmsProduto.SituacaoTributariaConfins) & "',"
                F = F & "origemProduto='" & TextoSql(ListIcmsProduto.OrigemProduto) & "',"
                F = F & "AliquotaPis=" & ListIcmsProduto.AliquotaPis.ToString.Replace(",", ".") & ","
                F = F & "AliquotaPisST=" & ListIcmsProduto.AliquotaPisST.ToString.Replace(",", ".") & ","
                F = F & "AliquotaConfins=" & ListIcmsProduto.AliquotaConfins.ToString.Replace(",", ".") & ","
                F = F & "AliquotaConfinsSt=" & ListIcmsProduto.AliquotaConfinsSt.ToString.Replace(",", ".") & ","
                F = F & "SituacaoTributariaIPI='" & TextoSql(ListIcmsProduto.SituacaoTributariaIPI) & "',"
                F = F & "ClasseEnquadramentoIPI='" & TextoSql(ListIcmsProduto.ClasseEnquadramentoIPI) & "',"
                F = F & "CodigoEnquadramentoIPI='" & TextoSql(ListIcmsProduto.CodigoEnquadramentoIPI) & "',"
                F = F & "CNPJProdutorIPI='" & TextoSql(ListIcmsProduto.CNPJProdutorIPI) & "',"
                F = F & "CodigoSeloControloIPI='" & TextoSql(ListIcmsProduto.CodigoSeloControloIPI) & "',"
                F = F & "QuantidadeSeloControle='" & TextoSql(ListIcmsProduto.QuantidadeSeloControle) & "',"
                F = F & "TipoCalculoIPI='" & TextoSql(ListIcmsProduto.TipoCalculoIPI) & "',"
                F = F & "AliquotaIPI=" & ListIcmsProduto.AliquotaIPI.ToString.Replace(",", ".") & ","
                F = F & "ValorPorUnidade=" & ListIcmsProduto.ValorPorUnidade.ToString.Replace(",", ".") & ","
                F = F & "ModalidadeBcST='" & TextoSql(ListIcmsProduto.ModalidadeBcST) & "',"
                F = F & "AliquotaCreditoICMS=" & ListIcmsProduto.AliquotaCreditoICMS.ToString.Replace(",", ".") & ","
                F = F & "pFCPUFDest=" & ListIcmsProduto.pFCPUFDest.ToString.Replace(",", ".") & ","
                F = F & "pICMSInter='" & TextoSql(ListIcmsProduto.pICMSInter) & "',"
                F = F & "DescricaoCFOP='" & ListIcmsProduto.DescricaoCFOP.ToString.Replace("'", "''") & "',"
                F = F & "AliquotaInternaOrigem=" & ListIcmsProduto.AliquotaInternaOrigem.ToString.Replace(",", ".") & ","
                F = F & "ValorIcmsDesoneracao=" & ListIcmsProduto.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                F = F & "AliquotaInternaDestino=" & ListIcmsProduto.AliquotaInternaDestino.ToString.Replace(",", ".") & ","
                F = F & "MotivoDesoneracao='" & TextoSql(ListIcmsProduto.MotivoDesoneracao) & "',"

                F = F & "CFOP='" & TextoSql(ListIcmsProduto.CFOP) & "' "
                F = F & " where codigo=" & ListIcmsProduto.Codigo

            End If

            ' Sql keeps a copy of the statement so the catch can append it to the logged error;
            ' database access is prepared only after the text is complete.
            Sql = F
            InciciaAcessoBase()
            ' Success means ExecutaSql reported a nonzero count; zero raises an exception carrying
            ' ClAcesso.ErroOcorrido, which the catch logs and shows along with the log file
            ' location.
            If ClAcesso.ExecutaSql(F, False, 0, False) <> 0 Then
                retorno = True
            Else
                Throw New Exception(ClAcesso.ErroOcorrido)
            End If
        Catch ex As Exception
            retorno = False
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf & "Sql:" & Sql
            Tratamento.Metodo = "ProdutoSelvinix.Grava_Icms_Produto" & vbCrLf
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gravando os dados do ICMS" & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Erro Gravado em:" & Tratamento.Arquivo_Erro, vbCritical, "Erro Gravando os dados do ICMS: ")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Deletes one tax row by Codigo. Codigo 0 returns False without touching the database, and a
    ''' delete that affects no row also returns False without a message; only an exception is logged
    ''' and shown.
    ''' </summary>
    Public Function Exclui_Icms_PRoduto(Codigo As Long) As Boolean Implements IProduto.Exclui_Icms_PRoduto

        Dim retorno As Boolean = False
        Try
            If Codigo = 0 Then
                retorno = False
                Exit Function

            End If
            Dim Sql = "Delete from produtoimposto where codigo=" & Codigo
            InciciaAcessoBase()
            If ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0 Then
                retorno = True
            Else
                retorno = False
            End If
        Catch ex As Exception
            retorno = False
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.Exclui_Icms_PRoduto" & vbCrLf
            If lincolunha.Length > 1 Then Tratamento.LinhaErro = CInt(Val(lincolunha(1)))
            Tratamento.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Excluindo item do ICMS" & vbCrLf & ex.Message, vbCritical, "Erro Excluindo item do ICMS")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Copies tax rows of Codigo_Produto to every other product. A positive CodigoTributo copies
    ''' only that row, otherwise all of the source's rows are copied. For each target, a row with
    ''' the same Estado, Origem and CFOP is updated in place, and a new row is inserted when none
    ''' exists, so a second run updates the rows the first run inserted.
    ''' </summary>
    Public Function Replica_Icms(Codigo_Produto As Long, CodigoTributo As Long) As Boolean Implements IProduto.Replica_Icms
        ' Called outside the Try; when it fails it returns Nothing, the first Count below then
        ' throws inside the Try, and the method reports the error and returns False.
        Dim ListaProdutos = Pesquisaprodutos_Todos(True)
        ' One IcmsProduto instance is reused for every write. Each pass sets every field
        ' Grava_Icms_Produto sends, Codigo and CodigoProduto included, so no value carries over
        ' from the previous target.
        Dim ICMSPROD As New IcmsProduto
        Dim retorno As Boolean = False
        Try
            For i = 0 To ListaProdutos.Count - 1
                If ListaProdutos.Item(i).Codigo <> Codigo_Produto Then
                    ' The source rows are read again for every target product; Estado is empty, so
                    ' no state filter applies.
                    Dim ListIcmdProduto = IcmsProduto(Codigo_Produto, "", CodigoTributo)
                    For I2 = 0 To ListIcmdProduto.Count - 1
                        ICMSPROD.AliquotaICMS = ListIcmdProduto.Item(I2).AliquotaICMS
                        ICMSPROD.AliquotaIcmsSubstituicao = ListIcmdProduto.Item(I2).AliquotaIcmsSubstituicao
                        ICMSPROD.CFOP = ListIcmdProduto.Item(I2).CFOP
                        ICMSPROD.CodigoProduto = ListaProdutos.Item(i).Codigo
                        ICMSPROD.CST = ListIcmdProduto.Item(I2).CST
                        ICMSPROD.Estado = ListIcmdProduto.Item(I2).Estado
                        ICMSPROD.Origem = ListIcmdProduto.Item(I2).Origem
                        ICMSPROD.PercentualMargemvalorAgregadoIcmsSubstituicao = ListIcmdProduto.Item(I2).PercentualMargemvalorAgregadoIcmsSubstituicao
                        ICMSPROD.PercentualReducaoBaseCalculoSubstituicao = ListIcmdProduto.Item(I2).PercentualReducaoBaseCalculoSubstituicao
                        ICMSPROD.PercentualReducaoBaseCalculo = ListIcmdProduto.Item(I2).PercentualReducaoBaseCalculo
                        ICMSPROD.ModalidadeBcST = ListIcmdProduto.Item(I2).ModalidadeBcST
                        ICMSPROD.AliquotaCreditoICMS = ListIcmdProduto.Item(I2).AliquotaCreditoICMS
                        ICMSPROD.Padrao = ListIcmdProduto.Item(I2).Padrao
                        ICMSPROD.AliquotaIcmsConsumidor = ListIcmdProduto.Item(I2).AliquotaIcmsConsumidor
                        ICMSPROD.InformacaoComplementar = ListIcmdProduto.Item(I2).InformacaoComplementar
                        ICMSPROD.AliquotaConfins = ListIcmdProduto.Item(I2).AliquotaConfins
                        ICMSPROD.AliquotaConfinsSt = ListIcmdProduto.Item(I2).AliquotaConfinsSt
                        ICMSPROD.AliquotaPis = ListIcmdProduto.Item(I2).AliquotaPis
                        ICMSPROD.AliquotaPisST = ListIcmdProduto.Item(I2).AliquotaPisST
                        ICMSPROD.SituacaoTributariaConfins = ListIcmdProduto.Item(I2).SituacaoTributariaConfins
                        ICMSPROD.SituacaoTributariaPIS = ListIcmdProduto.Item(I2).SituacaoTributariaPIS
                        ICMSPROD.AliquotaIcmsConsumidor = ListIcmdProduto.Item(I2).AliquotaIcmsConsumidor
                        ICMSPROD.AliquotaIPI = ListIcmdProduto.Item(I2).AliquotaIPI
                        ICMSPROD.ClasseEnquadramentoIPI = ListIcmdProduto.Item(I2).ClasseEnquadramentoIPI
                        ICMSPROD.CNPJProdutorIPI = ListIcmdProduto.Item(I2).CNPJProdutorIPI
                        ICMSPROD.CodigoEnquadramentoIPI = ListIcmdProduto.Item(I2).CodigoEnquadramentoIPI
                        ICMSPROD.CodigoSeloControloIPI = ListIcmdProduto.Item(I2).CodigoSeloControloIPI
                        ICMSPROD.Origem = ListIcmdProduto.Item(I2).Origem
                        ICMSPROD.OrigemProduto = ListIcmdProduto.Item(I2).OrigemProduto
                        ICMSPROD.QuantidadeSeloControle = ListIcmdProduto.Item(I2).QuantidadeSeloControle
                        ICMSPROD.SituacaoTributariaIPI = ListIcmdProduto.Item(I2).SituacaoTributariaIPI
                        ICMSPROD.TipoCalculoIPI = ListIcmdProduto.Item(I2).TipoCalculoIPI
                        ICMSPROD.ValorPorUnidade = ListIcmdProduto.Item(I2).ValorPorUnidade
                        ICMSPROD.pICMSInter = ListIcmdProduto.Item(I2).pICMSInter
                        ICMSPROD.pFCPUFDest = ListIcmdProduto.Item(I2).pFCPUFDest
                        ICMSPROD.DescricaoCFOP = ListIcmdProduto.Item(I2).DescricaoCFOP
                        ICMSPROD.AliquotaInternaDestino = ListIcmdProduto.Item(I2).AliquotaInternaDestino
                        ICMSPROD.AliquotaInternaOrigem = ListIcmdProduto.Item(I2).AliquotaInternaOrigem
                        ICMSPROD.ValorIcmsDesoneracao = ListIcmdProduto.Item(I2).ValorIcmsDesoneracao
                        ICMSPROD.MotivoDesoneracao = ListIcmdProduto.Item(I2).MotivoDesoneracao


                        ' Finds the target's existing row by Estado, by Origem passed as Tipo, and
                        ' by CFOP. An empty value skips its filter, so the first target row
                        ' matching the remaining ones is overwritten; no match means Codigo 0 and
                        ' an insert.
                        Dim codigo = IcmsProduto(ListaProdutos.Item(i).Codigo, ListIcmdProduto.Item(I2).Estado, , ListIcmdProduto.Item(I2).Origem, ListIcmdProduto.Item(I2).CFOP)
                        If codigo.Count > 0 Then
                            ICMSPROD.Codigo = codigo.Item(0).Codigo
                        Else
                            ICMSPROD.Codigo = 0
                        End If

                        ' The Boolean result is not checked; a failed save has already shown its
                        ' own message box, the loop moves on, and the method can still return
                        ' True.
                        Grava_Icms_Produto(ICMSPROD)
                    Next
                End If
            Next
            retorno = True
        Catch ex As Exception
            retorno = False
            Dim Tratamento As TratamentoErro
            Tratamento = TratamentoErro.IniciaControleErro
            Dim lincolunha() = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.Replica_Icms" & vbCrLf
            Tratamento.ProcessaErro()

            MsgBox("Ocorreu o seguinte erro Replicando o ICMS" & vbCrLf & ex.Message, vbCritical, "ErroReplicando o ICMS:")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Lowers stock for each item of a note through ProcessaBaixaEstoque, after reading the SomaNFE
    ''' configuration. Retorno holds only the last item's result, so a failure on an earlier item
    ''' does not show in the return value.
    ''' </summary>
    Public Function AlteraEstoqueProduto(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional NumeroPedido As String = "") As Boolean Implements IProduto.AlteraEstoqueProduto
        Dim j As Integer = 0
        Dim Retorno As Boolean = False
        Call LeConfiguracaoSomaNFE()
        For j = 0 To DadosItemNota.Count - 1
            ' The unit value passed is the item price minus its discount per unit rounded to 2
            ' places: price 10.00 with a discount of 3.00 over 4 units gives 10.00 - 0.75 = 9.25.
            Retorno = ProcessaBaixaEstoque(Dadosnota, DadosItemNota.Item(j).Quantidade, DadosItemNota.Item(j).CodProduto, DadosItemNota.Item(j).Com, DadosItemNota.Item(j).ValorUnitario - Math.Round(DadosItemNota.Item(j).Desconto / DadosItemNota.Item(j).Quantidade, 2), DadosItemNota.Item(j).Unidade, Tipo)
        Next
        Return Retorno
    End Function

    ''' <summary>
    ''' Takes Quantidade times com units out of one product: Santa1 is folded into Santa2, Santa2 is
    ''' drawn first, then California, and any shortfall is still taken from Santa2, leaving it
    ''' negative. It then writes the new columns and a sale history row through LancaFichaEstoque.
    ''' Any error only shows its message and returns False.
    ''' </summary>
    Private Function ProcessaBaixaEstoque(Dadosnota As Percistencia.NotaFiscal, Quantidade As Single, Codigo As Long, Optional com As Integer = 1, Optional ValorUnitario As Single = 0, Optional Unidade As String = "UN", Optional Tipo As Integer = 0) As Boolean
        ' Quantity is in note units and com converts it to stock units, so 3 boxes with com 12
        ' take out 36.
        Dim QuantidadeDecrementar As Double = Quantidade * com
        Dim Retorno As Boolean = False
        Try
            Dim Dr As DataSet
            Dim Sql As String
            Sql = "Select * from produtos where codigo=" & Codigo
            InciciaAcessoBase()

            Dr = ClAcesso.ObtemDataset(Sql, "")

            If Dr.Tables(0).Rows.Count > 0 Then
                Dim santa1 As Decimal = 0
                Dim Santa2 As Decimal = 0
                Dim California As Decimal = 0
                Dim EstoqueTotal As Decimal = santa1 + Santa2
                Dim NomeProduto As String
                NomeProduto = CStr(Dr.Tables(0).Rows(0)("nome"))
                Dim Unidade2 As String = Dr.Tables(0).Rows(0)("UnidMedida")
                Dim Novasanta1 As Decimal = 0
                Dim NovaCalifornia As Decimal = 0
                If IsNumeric(Dr.Tables(0).Rows(0)("Santa2")) Then
                    Santa2 = Dr.Tables(0).Rows(0)("Santa2").ToString
                End If
                If IsNumeric(Dr.Tables(0).Rows(0)("Santa1")) Then
                    santa1 = Dr.Tables(0).Rows(0)("Santa1").ToString
                End If
                ' Santa1 is merged into Santa2 before drawing, which is why the UPDATE further
                ' down can write santa1 as 0.
                Santa2 += santa1
                If IsNumeric(Dr.Tables(0).Rows(0)("California")) Then
                    California = Dr.Tables(0).Rows(0)("California").ToString
                End If
                ' Anterior is the stored total before this sale and goes into the history row as
                ' the previous balance.
                Dim Anterior As Decimal = 0
                If IsNumeric(Dr.Tables(0).Rows(0)("QuantEstoque")) Then
                    Anterior = CDec(Dr.Tables(0).Rows(0)("QuantEstoque"))
                End If
                ' Example with Santa2 15 after merging, California 10 and 36 to take: Santa2 gives
                ' 15 (Novasanta1 15, 21 left), California gives 10 (NovaCalifornia 10, 11 left),
                ' and the remaining 11 is added to Novasanta1 (26) and subtracted from Santa2,
                ' which ends at -11, as does the total. When Santa2 is zero or negative this block
                ' is skipped and drawing starts at California.
                If Santa2 > 0 Then
                    If Santa2 >= QuantidadeDecrementar Then
                        Santa2 = Santa2 - QuantidadeDecrementar
                        Novasanta1 = QuantidadeDecrementar
                        QuantidadeDecrementar = 0
                    Else
                        Novasanta1 = Santa2
                        QuantidadeDecrementar = QuantidadeDecrementar - Santa2
                        Santa2 = 0
                    End If
                End If
                ' California is drawn on only when Santa2 could not cover the whole quantity.
                If QuantidadeDecrementar > 0 And California > 0 Then
                    If California >= QuantidadeDecrementar Then
                        California = California - QuantidadeDecrementar
                        NovaCalifornia = QuantidadeDecrementar
                        QuantidadeDecrementar = 0
                    Else
                        NovaCalifornia = California
                        QuantidadeDecrementar = QuantidadeDecrementar - California
                        California = 0
                    End If
                End If

                If QuantidadeDecrementar > 0 Then
                    'nao tem saldo se baixar o saldo das notas ficas apos fazer vai gerar problema no estoque fiscal
                    Novasanta1 += QuantidadeDecrementar
                    Santa2 = Santa2 - QuantidadeDecrementar
                End If
                EstoqueTotal = California + Santa2


                ' Santa1 is written as 0 here, as its stock was moved into Santa2 above.
                ' QuantEstoque becomes California plus Santa2.
                Sql = "UPDATE Produtos SET santa1=0, santa2=" & Santa2.ToString.Replace(",", ".") & ", california=" & California.ToString.Replace(",", ".")
                Sql = Sql & ", QuantEstoque=" & EstoqueTotal.ToString.Replace(",", ".")
                Sql = Sql & " Where codigo=" & Codigo


                ' A zero count skips the history row and throws, so the method shows the error and
                ' returns False.
                If ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0 Then
                    ' The history row records 0 as santa, Novasanta1 as santa2 and NovaCalifornia
                    ' as california; Estorna_Item later adds exactly these amounts back. Unidade
                    ' is the note item's unit and Unidade2 the product's UnidMedida code.
                    Retorno = LancaFichaEstoque(Codigo, NomeProduto, 0, Novasanta1, NovaCalifornia, Unidade, Unidade2, Dadosnota, Anterior, EstoqueTotal)
                Else
                    Retorno = False
                    Throw New Exception(ClAcesso.ErroOcorrido)
                End If
            Else
                Throw New Exception("Produto não encontrado para baixar.")
            End If
        Catch ex As Exception
            ' Errors here skip TratamentoErro and only show the message; AlteraEstoqueProduto then
            ' continues with the next item.
            MsgBox(ex.Message)

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Appends one HistoricoProduto row of type S for a stock outflow, dated with the note's
    ''' Emissao. It has no catch: a zero count or any exception goes back to the caller, which for
    ''' ProcessaBaixaEstoque becomes a message and False. The product code is written as quoted
    ''' text, and Descricao and NomeCliente must not be Nothing.
    ''' </summary>
    Public Function LancaFichaEstoque(codigo As Long, Descricao As String, santa1 As Single, santa2 As Single, california As Single, unidade As String, CodigoUnidade As String, DadosNotas As Percistencia.NotaFiscal, Anterior As Decimal, Saldo As Decimal) As Boolean
        Dim retorno As Boolean = True
        Dim Sql As String
        Sql = "insert into HistoricoProduto (produto,descricao,santa,santa2,california,nf,data,tipo,unidade,ClienteForn,CodUnid,anterior,Saldo) values ('"
        Sql = Sql & codigo & "'," & "'" & Descricao.Replace("'", "''") & "'," & santa1.ToString.Replace(",", ".") & "," & santa2.ToString.Replace(",", ".")
        Sql = Sql & "," & california.ToString.Replace(",", ".")
        ' Estorna_Item finds this row again by product, type S, note number and this same MM/dd/yy
        ' date between # delimiters, so the type letter and date format must stay in step with
        ' that query.
        Sql = Sql & ",'" & TextoSql(DadosNotas.NumeroNota) & "',#" & Format(DadosNotas.Emissao, "MM\/dd\/yy") & "#,'" & "S" & "','" & TextoSql(unidade) & "','" & DadosNotas.NomeCliente.Replace("'", "''") & "','" & TextoSql(CodigoUnidade) & "',"
        Sql = Sql & Anterior.ToString.Replace(",", ".") & "," & Saldo.ToString.Replace(",", ".") & ")"
        If ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0 Then
            retorno = True
        Else
            Throw New Exception(ClAcesso.ErroOcorrido)
        End If
        Return retorno
    End Function

    ''' <summary>
    ''' Returns California plus Santa2 for the product, leaving Santa1 out of the sum. A missing
    ''' product or any error returns 0 without a message.
    ''' </summary>
    Public Function Quantidade_Estoque(Codigo As Long, Fiscal As Boolean, Normal As Boolean) As Single Implements IProduto.Quantidade_Estoque
        Dim Dr As DataSet
        InciciaAcessoBase()
        Dim Retorno As Single = 0
        Try
            Dim Sql As String
            Sql = "Select * from produtos where codigo=" & Codigo
            Dr = ClAcesso.ObtemDataset(Sql, "")
            If Dr.Tables(0).Rows.Count > 0 Then
                ' CDbl on the empty text of a null column throws, which lands in the empty catch
                ' and gives 0.
                Dim California As Double = CDbl(Dr.Tables(0).Rows(0)("California").ToString)
                Dim Santa2 As Double = CDbl(Dr.Tables(0).Rows(0)("Santa2").ToString)
                Retorno = California + Santa2

            End If
            Dr.Dispose()
        Catch ex As Exception
        Finally
            Try
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Undoes a sale for one product by adding back what the matching type S history row recorded,
    ''' then writes a type CS history row dated today. When no such row exists, QuantidadeEstornar
    ''' times com is added to Santa1 instead. All errors are swallowed and give False.
    ''' </summary>
    Public Function Estorna_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item
        Dim retorno As Boolean
        Dim Dr As DataSet
        Dim santa1 As Single
        Dim santa2 As Single
        Dim california As Single
        Dim Drnota As DataSet
        Dim Srv As New Single
        Dim Serv2 As String = "0"
        Dim ServCali As New Single
        Dim ServEstoq As New Single
        Dim saldo As Decimal = 0
        Dim Nome As String = ""
        Dim Unidade As String = ""
        Dim Codforn As String = ""

        Dim dao As New DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
        Dim com As Double = 1
        InciciaAcessoBase()

        Try
            Dim Sql As String
            Sql = "Select * from Produtos where codigo=" & Codigo_Produto
            Drnota = ClAcesso.ObtemDataset(Sql, "")
            If Drnota.Tables(0).Rows.Count > 0 Then
                ' These conversions have no guards, so a null QuantEstoque, Santa1, California or
                ' nome throws and the method returns False before stock changes. A missing product
                ' leaves every value at 0, and the UPDATE then affects no row.
                saldo = CDec(Drnota.Tables(0).Rows(0)("QuantEstoque"))
                Srv = CSng(Drnota.Tables(0).Rows(0)("Santa1"))
                Serv2 = Drnota.Tables(0).Rows(0)("Santa2").ToString
                ServCali = CDec(Drnota.Tables(0).Rows(0)("California"))
                Nome = CStr(Drnota.Tables(0).Rows(0)("nome"))
            End If
            Drnota.Dispose()

            ' com comes from this product's item on the first model 55 note with this number. It
            ' stays 1 when none is found.
            Dim lista = dao.Pesquisa_NumeroNF(Nf, "", "", "55")
            If lista.Count > 0 Then
                Dim ListItem = dao.Busca_Dados_Nota(lista.Item(0).Codigo, "")
                For I As Integer = 0 To ListItem.Count - 1
                    If ListItem.Item(I).CodProduto = Codigo_Produto Then
                        com = ListItem.Item(I).Com
                        Exit For
                    End If
                Next
            End If

            ' Matches the row LancaFichaEstoque wrote for this sale: Estorna_Venda passes the
            ' note's Emissao, and both sides format it as MM/dd/yy. Only the first matching row is
            ' used.
            Sql = "Select * from Historicoproduto where produto='" & Codigo_Produto & "' and tipo='S' and Nf='" & TextoSql(Nf) & "' and data=#" & Format(Data, "MM\/dd\/yy") & "#"
            Dr = ClAcesso.ObtemDataset(Sql, "")
            If Dr.Tables(0).Rows.Count > 0 Then
                If IsNumeric(Dr.Tables(0).Rows(0)("santa")) Then
                    santa1 = Dr.Tables(0).Rows(0)("santa")
                Else
                    santa1 = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(0)("santa2")) Then
                    santa2 = Dr.Tables(0).Rows(0)("santa2")
                Else
                    santa2 = 0
                End If

                If IsNumeric(Dr.Tables(0).Rows(0)("california")) Then
                    california = Dr.Tables(0).Rows(0)("california")
                Else
                    california = 0
                End If
                Unidade = CStr(Dr.Tables(0).Rows(0)("Unidade"))
                Codforn = Dr.Tables(0).Rows(0)("ClienteForn")
            Else
                ' Fallback when the sale left no history row: the quantity times com goes back to
                ' Santa1.
                santa1 = QuantidadeEstornar * com
            End If
            Dr.Dispose()

            ' Each history amount returns to the column it came out of. Continuing the
            ' ProcessaBaixaEstoque example, Santa1 0, Santa2 -11 and California 0 plus a row
            ' holding 0, 26 and 10 give 0, 15 and 10, a total of 25, the stock before the sale.
            Srv = Srv + santa1
            ' Serv2 holds Santa2 as text; because the other operand is numeric, + adds
            ' numerically, and the sum is stored back as text, which the UPDATE writes with commas
            ' replaced by dots.
            Serv2 = Serv2 + santa2
            ServCali = ServCali + california
            ServEstoq = ServCali + Srv + Serv2

            Sql = "UPDATE Produtos SET santa1=" & Srv.ToString.Replace(",", ".") & ", santa2=" & Serv2.ToString.Replace(",", ".") & ", california=" & ServCali.ToString.Replace(",", ".")
            Sql = Sql & ", QuantEstoque=" & ServEstoq.ToString.Replace(",", ".")
            Sql = Sql & " Where codigo=" & Codigo_Produto
            If ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0 Then
                ' The reversal row uses type CS, today's date, codunid 0, the stored total before
                ' the reversal as Anterior and the new total as Saldo. Unidade and ClienteForn
                ' come from the sale row and stay empty when there was none.
                Sql = "insert into HistoricoProduto (produto,descricao,santa,santa2,california,nf,data,tipo,unidade,codunid,ClienteForn,Anterior,Saldo) values ('"
                Sql = Sql & Codigo_Produto & "','" & Nome.Replace("'", "''") & "'," & santa1.ToString.Replace(",", ".") & "," & santa2.ToString.Replace(",", ".") & "," & california.ToString.Replace(",", ".")
                Sql = Sql & ",'" & TextoSql(Nf) & "',#" & Format(Now, "MM\/dd\/yy") & "#,'" & "CS" & "','" & TextoSql(Unidade) & "','" & "0" & "','" & TextoSql(Codforn) & "',"
                Sql = Sql & saldo.ToString.Replace(",", ".") & "," & ServEstoq.ToString.Replace(",", ".") & ")"
                ' The result reflects the history insert; the stock UPDATE has already run by
                ' then, so False can mean stock changed without a history row.
                retorno = ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0
            End If
        Catch ex As Exception

        Finally
            Try
                Drnota.Dispose()
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return retorno
    End Function

    Public Function AlteraProduto(Produto As Produto) As Integer Implements IProduto.AlteraProduto

    End Function

    Public Function BuscaGrupo(NomeGrupo As String) As Integer Implements IProduto.BuscaGrupo

    End Function

    Public Function BuscaSubGrupo(GrupoID As Integer, NomeSubGrupo As String) As Integer Implements IProduto.BuscaSubGrupo

    End Function

    Public Function GravaGrupo(Nome As String) As Integer Implements IProduto.GravaGrupo

    End Function

    Public Function GravaSubGrupo(GrupoID As Integer, Nome As String) As Integer Implements IProduto.GravaSubGrupo

    End Function

    Public Function IncluirProduto(Produto As Produto) As Integer Implements IProduto.IncluirProduto

    End Function

    Public Function AlteraEstoqueProdutoFiscal(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0) As Boolean Implements IProduto.AlteraEstoqueProdutoFiscal
        Return True
    End Function

    Public Function Estorna_ItemFiscal(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Double = 0) As Boolean Implements IProduto.Estorna_ItemFiscal
        Return True
    End Function

    ''' <summary>
    ''' Counterpart of Estorna_Item that subtracts instead of adds: the amounts of the type DS
    ''' history row matched by product, note number and Data are taken off Santa1, Santa2 and
    ''' California. With no matching row nothing is subtracted, yet the stock UPDATE and a type CS
    ''' history row are still written. Errors are swallowed and return False.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item_Devolucao
        Dim retorno As Boolean
        Dim Dr As DataSet
        Dim santa1 As Single
        Dim santa2 As Single
        Dim california As Single
        Dim Drnota As DataSet
        Dim Srv As New Single
        Dim Serv2 As String = "0"
        Dim ServCali As New Single
        Dim ServEstoq As New Single
        Dim saldo As Decimal = 0
        Dim Nome As String = ""
        Dim Unidade As String = ""
        Dim Codforn As String = ""

        InciciaAcessoBase()
        Try

            Dim Sql As String
            Sql = "Select * from Produtos where codigo=" & Codigo_Produto
            Drnota = ClAcesso.ObtemDataset(Sql, "")
            If Drnota.Tables(0).Rows.Count > 0 Then
                saldo = CDec(Drnota.Tables(0).Rows(0)("QuantEstoque"))
                Srv = CSng(Drnota.Tables(0).Rows(0)("Santa1"))
                Serv2 = Drnota.Tables(0).Rows(0)("Santa2").ToString
                ServCali = CDec(Drnota.Tables(0).Rows(0)("California"))
                Nome = CStr(Drnota.Tables(0).Rows(0)("nome"))
            End If
            Drnota.Dispose()

            ' Data must match the stored date under the MM/dd/yy format; Estorna_Entrada passes
            ' Now, so only a row dated today matches.
            Sql = "Select * from Historicoproduto where produto='" & Codigo_Produto & "' and tipo='DS' and Nf='" & TextoSql(Nf) & "' and data=#" & Format(Data, "MM\/dd\/yy") & "#"
            Dr = ClAcesso.ObtemDataset(Sql, "")
            If Dr.Tables(0).Rows.Count > 0 Then
                If IsNumeric(Dr.Tables(0).Rows(0)("santa")) Then
                    santa1 = Dr.Tables(0).Rows(0)("santa")
                Else
                    santa1 = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(0)("santa2")) Then
                    santa2 = Dr.Tables(0).Rows(0)("santa2")
                Else
                    santa2 = 0
                End If

                If IsNumeric(Dr.Tables(0).Rows(0)("california")) Then
                    california = Dr.Tables(0).Rows(0)("california")
                Else
                    california = 0
                End If
                Unidade = CStr(Dr.Tables(0).Rows(0)("Unidade"))
                Codforn = Dr.Tables(0).Rows(0)("ClienteForn")
            End If
            Dr.Dispose()

            ' Example: Santa1 4, Santa2 20 and California 6 with a row holding 0, 12 and 0 leave
            ' 4, 8 and 6, a total of 18.
            Srv = Srv - santa1
            Serv2 = Serv2 - santa2
            ServCali = ServCali - california
            ServEstoq = ServCali + Srv + Serv2

            Sql = "UPDATE Produtos SET santa1=" & Srv.ToString.Replace(",", ".") & ", santa2=" & Serv2.ToString.Replace(",", ".") & ", california=" & ServCali.ToString.Replace(",", ".")
            Sql = Sql & ", QuantEstoque=" & ServEstoq.ToString.Replace(",", ".")
            Sql = Sql & " Where codigo=" & Codigo_Produto
            ' A zero count on the stock UPDATE skips the history row and the method returns False.
            If ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0 Then
                Sql = "insert into HistoricoProduto (produto,descricao,santa,santa2,california,nf,data,tipo,unidade,codunid,ClienteForn,Anterior,Saldo) values ('"
                Sql = Sql & Codigo_Produto & "','" & Nome.Replace("'", "''") & "'," & santa1.ToString.Replace(",", ".") & "," & santa2.ToString.Replace(",", ".") & "," & california.ToString.Replace(",", ".")
                Sql = Sql & ",'" & TextoSql(Nf) & "',#" & Format(Now, "MM\/dd\/yy") & "#,'" & "CS" & "','" & TextoSql(Unidade) & "','" & "0" & "','" & TextoSql(Codforn) & "',"
                Sql = Sql & saldo.ToString.Replace(",", ".") & "," & ServEstoq.ToString.Replace(",", ".") & ")"
                retorno = ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0
            End If

        Catch ex As Exception

        Finally
            Try
                Drnota.Dispose()
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return retorno
    End Function

    Public Function Estorna_ItemFiscal_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Decimal = 0) As Boolean Implements IProduto.Estorna_ItemFiscal_Devolucao

    End Function

    Public Function PesquisaProduto_MarcadoUsarVenda(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_MarcadoUsarVenda

    End Function


    ''' <summary>
    ''' Sale stock-out entry point; it forwards to AlteraEstoqueProduto with Tipo 0 and the order
    ''' number.
    ''' </summary>
    Public Function Baixa_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional NumeroPedido As String = "") As Boolean Implements IProduto.Baixa_Estoque
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 0, NumeroPedido)
    End Function

    ''' <summary>
    ''' Reverses each item of a note through Estorna_Item after reading the SomaNFE configuration.
    ''' The items' results are ignored, and the method returns True whatever they were.
    ''' </summary>
    Public Function Estorna_Venda(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Venda
        Dim j As Integer = 0

        Call LeConfiguracaoSomaNFE()
        For j = 0 To DadosItemNota.Count - 1
            ' The note's issue date is passed as Data, the date the sale's history row records.
            Estorna_Item(DadosItemNota.Item(j).CodProduto, Dadosnota.NumeroNota, Dadosnota.Emissao, DadosItemNota.Item(j).Quantidade, Dadosnota.NomeCliente, DadosItemNota.Item(j).ValorUnitario, 0)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds each note item to stock through Entra_Item, passing the item's own pack size as Lc_Com.
    ''' A failed item makes the result False but does not stop the loop.
    ''' </summary>
    Public Function Entrada_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Entrada_Estoque
        Dim j As Integer = 0
        Dim Retorno As Boolean = True

        Call LeConfiguracaoSomaNFE()
        For j = 0 To DadosItemNota.Count - 1
            If Not Entra_Item(DadosItemNota.Item(j).CodProduto, Dadosnota.NumeroNota, Now, DadosItemNota.Item(j).Quantidade, Dadosnota.NomeCliente, DadosItemNota.Item(j).ValorUnitario, DadosItemNota.Item(j).Item, DadosItemNota.Item(j).Com) Then Retorno = False
            ' A 100 ms pause follows each item, so a note with 50 items spends at least 5 seconds
            ' here.
            Threading.Thread.Sleep(100)
        Next
        Return Retorno
    End Function

    ''' <summary>
    ''' Adds QuantidadeEstornar times com to Santa2, recomputes QuantEstoque and writes a type NE
    ''' history row dated today. Errors are swallowed and return False.
    ''' </summary>
    Public Function Entra_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0, Optional Lc_Com As Decimal = 0) As Boolean
        Dim retorno As Boolean
        Dim Dr As DataSet
        Dim santa1 As Decimal = 0
        Dim santa2 As Decimal = 0
        Dim california As Decimal = 0
        Dim Drnota As DataSet
        Dim Srv As Decimal = 0
        Dim Serv2 As String = "0"
        Dim ServCali As Decimal = 0
        Dim ServEstoq As Decimal = 0
        Dim saldo As Decimal = 0
        Dim Nome As String = ""
        Dim Unidade As String = ""
        Dim Codforn As String = ""

        Dim dao As New DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
        Dim com As Decimal = 1
        InciciaAcessoBase()
        Try
            Dim Sql As String
            Sql = "Select * from Produtos where codigo=" & Codigo_Produto
            Drnota = ClAcesso.ObtemDataset(Sql, "")
            If Drnota.Tables(0).Rows.Count > 0 Then
                ' Unlike Estorna_Item, each stock column is tested with IsNumeric, so a null
                ' column counts as 0 instead of aborting.
                If IsNumeric(Drnota.Tables(0).Rows(0)("QuantEstoque").ToString) Then
                    saldo = CDec(Drnota.Tables(0).Rows(0)("QuantEstoque").ToString)
                End If
                If IsNumeric(Drnota.Tables(0).Rows(0)("Santa2").ToString) Then
                    Serv2 = Drnota.Tables(0).Rows(0)("Santa2").ToString
                End If
                If IsNumeric(Drnota.Tables(0).Rows(0)("Santa1").ToString) Then
                    Srv = CDec(Drnota.Tables(0).Rows(0)("Santa1").ToString)
                End If
                If IsNumeric(Drnota.Tables(0).Rows(0)("California").ToString) Then
                    ServCali = CDec(Drnota.Tables(0).Rows(0)("California").ToString)
                End If
                Nome = CStr(Drnota.Tables(0).Rows(0)("nome"))
            End If
            Drnota.Dispose()

            ' com comes from Lc_Com when it is nonzero, otherwise from this product's item on the
            ' first model 55 note numbered Nf. Both happen only when such a note exists, so
            ' without one com stays 1 even if Lc_Com was given.
            Dim lista = dao.Pesquisa_NumeroNF(Nf, "", "", "55")
            If lista.Count > 0 Then
                Dim ListItem = dao.Busca_Dados_Nota(lista.Item(0).Codigo, "")
                If Lc_Com = 0 Then
                    If ListItem.Count > 0 Then
                        For I As Integer = 0 To ListItem.Count - 1
                            If ListItem.Item(I).CodProduto = Codigo_Produto Then
                                com = ListItem.Item(I).Com
                                Exit For
                            End If
                        Next
                    End If
                Else
                    com = Lc_Com
                End If

            End If

            santa2 += santa1
            ' Example: Santa2 3 with quantity 2 and com 12 gives Santa2 27, and QuantEstoque
            ' becomes Santa1 plus 27 plus California. As in Estorna_Item, the text Serv2 is added
            ' numerically and stored back as text.
            Serv2 = Serv2 + (QuantidadeEstornar * com)
            ServCali = ServCali + california
            ServEstoq = ServCali + Srv + Serv2

            Sql = "UPDATE Produtos SET santa1=" & Srv.ToString.Replace(",", ".") & ", santa2=" & Serv2.ToString.Replace(",", ".") & ", california=" & ServCali.ToString.Replace(",", ".")
            Sql = Sql & ", QuantEstoque=" & ServEstoq.ToString.Replace(",", ".")
            Sql = Sql & " Where codigo=" & Codigo_Produto
            If ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0 Then
                ' Picks the history column for the entered amount: when the new Santa2 is nonzero
                ' it goes to the santa2 column through Srv; when Santa2 ended at exactly 0, it
                ' goes to california if California is nonzero, else to santa2. Srv is reused here,
                ' so the history's santa2 value is the entered amount, not the Santa1 stock.
                If santa2 <> 0 Then
                    santa1 = QuantidadeEstornar * com
                ElseIf Serv2 <> 0 Then
                    Srv = QuantidadeEstornar * com
                ElseIf ServCali <> 0 Then
                    california = QuantidadeEstornar * com
                    Srv = 0
                Else
                    Srv = QuantidadeEstornar * com
                End If
                ' Anterior is the stored QuantEstoque read at the start and Saldo the new total;
                ' Unidade and ClienteForn stay empty because nothing in this method assigns them.
                Sql = "insert into HistoricoProduto (produto,descricao,santa,santa2,california,nf,data,tipo,unidade,codunid,ClienteForn,Anterior,Saldo) values ('"
                Sql = Sql & Codigo_Produto & "','" & Nome.Replace("'", "''") & "'," & santa1.ToString.Replace(",", ".") & "," & Srv.ToString.Replace(",", ".") & "," & california.ToString.Replace(",", ".")
                Sql = Sql & ",'" & TextoSql(Nf) & "',#" & Format(Now, "MM\/dd\/yy") & "#,'" & "NE" & "','" & TextoSql(Unidade) & "','" & "0" & "','" & TextoSql(Codforn) & "',"
                Sql = Sql & saldo.ToString.Replace(",", ".") & "," & ServEstoq.ToString.Replace(",", ".") & ")"
                retorno = ClAcesso.ExecutaSql(Sql, False, 0, False) <> 0
            End If

        Catch ex As Exception

        Finally
            Try
                Drnota.Dispose()
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Reverses each note item through Estorna_Item_Devolucao with today's date, so only history
    ''' rows dated today are matched. The items' results are ignored, and the method returns True
    ''' whatever they were.
    ''' </summary>
    Public Function Estorna_Entrada(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Entrada
        Dim j As Integer = 0

        Call LeConfiguracaoSomaNFE()
        For j = 0 To DadosItemNota.Count - 1
            Estorna_Item_Devolucao(DadosItemNota.Item(j).CodProduto, Dadosnota.NumeroNota, Now, DadosItemNota.Item(j).Quantidade, Dadosnota.NomeCliente, DadosItemNota.Item(j).ValorUnitario, 0)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Looks up an NCM code after stripping dots, spaces and commas, so "1234.56.78" is searched as
    ''' "12345678", and Nothing as an empty code. A hit fills Descricao and CEST; a miss puts a
    ''' not-found message in Descricao and leaves CEST as passed in; an exception leaves both
    ''' unchanged. Being Private, it is reachable only through the IProduto interface.
    ''' </summary>
    Private Sub RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String) Implements IProduto.RecuperaInformacaoNCM
        Try
            If NCM Is Nothing Then NCM = ""
            Dim sql As String = "Select * from NCM where Ncm='" & NCM.Replace(".", "").Replace(" ", "").Replace(",", "").Replace("'", "''") & "'"
            InciciaAcessoBase()
            Using dr As IDataReader = ClAcesso.ObtemDataRead(sql, False)
                If dr.Read() Then
                    Descricao = dr("Descricao").ToString
                    CEST = dr("CEST").ToString
                Else
                    Descricao = "NCM não encontrado no cadastro."
                End If
                dr.Dispose()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Public Function Lista_Produto_Contabil(Optional EstoqueFiscal As Boolean = False) As List(Of Produto) Implements IProduto.Lista_Produto_Contabil

    End Function

End Class
