''' <summary>
''' Reads and writes product records, their tax rules in table produtoimposto and stock movements,
''' building SQL text and running it through ClAcesso after calling IniciaBase(Nothing). Product
''' queries load a DataSet and pass it to CriaLista, which turns rows into Produto objects and then
''' replaces each unit code with its symbol from DAOUnidade. IcmsProduto reads tax rules,
''' Grava_Icms_Produto inserts or updates one rule, and Replica_Icms copies rules to other products
''' by calling those two. Stock changes flow from the Baixa, Estorna and Entrada wrappers to
''' AlteraEstoqueProduto, then per item to ProcessaBaixaEstoque, which rewrites QuantEstoque and
''' logs a TblFichaEstoque row through LancaFichaEstoque; Estorna_Item and Estorna_Item_Devolucao
''' later find that row by its "NF-e Nº: " text. Most methods catch exceptions, report them through
''' TratamentoErro and a message box, and return Nothing or False.
''' </summary>
Public Class ProdutoINdustrial
    Implements IProduto

    ''' <summary>
    ''' Backing field for Erro. In the shown code only ProcessaBaixaEstoque writes it, storing the
    ''' exception message there instead of showing a message box, so callers of the stock methods
    ''' must read Erro to learn why False came back.
    ''' </summary>
    Private _Erro As String
    ''' <summary>
    ''' Cache of the project name. The NomeProjeto setter always reloads it from
    ''' UtilNFe.Gl_NomeProjeto, so it mirrors the shared value as it stood at the last set, not any
    ''' later change.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Public Property Erro As String Implements IProduto.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the cached field and does not reread UtilNFe.Gl_NomeProjeto, so a change
    ''' made elsewhere to the shared name is not seen here until the setter runs again.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            ' Blank or whitespace values do not overwrite the shared name. For example, setting "
            ' " leaves UtilNFe.Gl_NomeProjeto as it was, and the next line copies that older value
            ' into GlNomeProjeto.
            If Not String.IsNullOrWhiteSpace(Value) Then
                UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Public wrapper around IniciaBase(Nothing) that reports any failure through TratamentoErro
    ''' instead of letting it reach the caller; the reported method label is the text
    ''' "Fornecedor.iniciabase".
    ''' </summary>
    Public Sub iniciabasea()
        Try
            IniciaBase(Nothing)
        Catch ex As Exception
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedor.iniciabase" & vbCrLf
            If linhaerro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(linhaerro(1)))
            TrataErro.ProcessaErro()

        End Try
    End Sub
    ''' <summary>
    ''' Converts the first table of a DataSet into Produto objects in two passes: first every row
    ''' with a non-empty Codigo becomes an object, then each unit code is swapped for its symbol, or
    ''' forced to "UN" when NaoConcideraUnidade is True. An empty table yields an empty list. On any
    ''' exception the list becomes Nothing after logging and a message box, and every search method
    ''' below passes that Nothing on to its caller.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet, Optional ByVal NaoConcideraUnidade As Boolean = False) As List(Of Produto)
        Dim List As New List(Of Produto)
        Dim Daounidade As New DAOUnidade
        Dim Retorno1 As List(Of Unidade)
        Try
            ' Only Tables(0) is read; a Nothing DataSet or one with no tables throws here and goes
            ' to the Catch, so the method returns Nothing.
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Novo As New Produto
                Dim a As String = Dr.Tables(0).Rows(i).Item("Codigo").ToString
                ' DBNull.ToString gives "", so rows whose Codigo is null or empty are skipped
                ' entirely and the list can be shorter than the row count.
                If a.Length > 0 Then

                    Novo.Codigo = a
                    Novo.Nome = Dr.Tables(0).Rows(i).Item("nome").ToString
                    Novo.CodigoManual = Dr.Tables(0).Rows(i).Item("cod").ToString
                    Novo.ClassificacaoFiscal = Dr.Tables(0).Rows(i).Item("classificacaofiscal").ToString
                    Dim Quant As String = Dr.Tables(0).Rows(i).Item("quantEstoque").ToString
                    ' Null quantities arrive as "" from ToString; assigning the Integer 0 stores
                    ' the text "0", which is then converted implicitly into Estoque. The custo and
                    ' ptab blocks below follow the same rule for PrecoCusto and PrecoVenda.
                    If Quant.Length = 0 Then
                        Quant = 0
                    End If
                    Novo.Estoque = Quant
                    ' EstoqueExibicao starts as a plain copy of Estoque for every product read
                    ' here.
                    Novo.EstoqueExibicao = Novo.Estoque
                    Dim Cust As String = Dr.Tables(0).Rows(i).Item("custo").ToString
                    If Cust.Length = 0 Then
                        Cust = 0
                    End If
                    Novo.PrecoCusto = Cust
                    Dim preco As String = Dr.Tables(0).Rows(i).Item("ptab").ToString
                    If preco.Length = 0 Then
                        preco = 0
                    End If
                    Novo.PrecoVenda = preco
                    Novo.Unidade = Dr.Tables(0).Rows(i).Item("unimed").ToString
                    ' Com is fixed at 1, and Embalagem is built from the raw unimed value before
                    ' the unit pass below maps it, e.g. unimed "7" gives "7 C/ 1" even if Unidade
                    ' later becomes a symbol.
                    Novo.Com = 1
                    Novo.Embalagem = Novo.Unidade & " C/ " & Novo.Com
                    Novo.CEST = Dr.Tables(0).Rows(i).Item("CEST").ToString
                    Novo.Barra = ""
                    ' These four ST values use IsDBNull followed by CDec: null gives 0, but a
                    ' non-null value that CDec cannot convert throws and discards the whole list
                    ' through the Catch. CBS, IBS and I_S below use IsNumeric instead, so
                    ' non-numeric text there just becomes 0.
                    If IsDBNull(Dr.Tables(0).Rows(i).Item("vBCSTRet")) = False Then
                        Novo.vBCSTRet = CDec(Dr.Tables(0).Rows(i).Item("vBCSTRet"))
                    Else
                        Novo.vBCSTRet = 0
                    End If
                    If IsDBNull(Dr.Tables(0).Rows(i).Item("pST")) = False Then
                        Novo.pST = CDec(Dr.Tables(0).Rows(i).Item("pST"))
                    Else
                        Novo.pST = 0
                    End If
                    If IsDBNull(Dr.Tables(0).Rows(i).Item("vICMSSubstituto")) = False Then
                        Novo.vICMSSubstituto = CDec(Dr.Tables(0).Rows(i).Item("vICMSSubstituto"))
                    Else
                        Novo.vICMSSubstituto = 0
                    End If
                    If IsDBNull(Dr.Tables(0).Rows(i).Item("vICMSSTRet")) = False Then
                        Novo.vICMSSTRet = CDec(Dr.Tables(0).Rows(i).Item("vICMSSTRet"))
                    Else
                        Novo.vICMSSTRet = 0
                    End If

                    ' Fields that this table does not supply are reset to fixed defaults:
                    ' Custo_NFentrada 0 and the three ANP fields empty.
                    Novo.Custo_NFentrada = 0
                    Novo.CodANP = ""
                    Novo.DescricaoANP = ""
                    Novo.UFANP = ""
                    ' IsNumeric is False for both DBNull and text such as "abc", so either case
                    ' stores 0; a numeric value is assigned with implicit conversion.
                    If IsNumeric(Dr.Tables(0).Rows(i).Item("CBS")) Then
                        Novo.CBS = Dr.Tables(0).Rows(i).Item("CBS")
                    Else
                        Novo.CBS = 0
                    End If
                    If IsNumeric(Dr.Tables(0).Rows(i).Item("IBS")) Then
                        Novo.IBS = Dr.Tables(0).Rows(i).Item("IBS")
                    Else
                        Novo.IBS = 0
                    End If

                    Novo.cCLASStRIB = Dr.Tables(0).Rows(i).Item("cCLASStRIB").ToString
                    Novo.CSTIbsCbs = Dr.Tables(0).Rows(i).Item("CSTIbsCbs").ToString
                    ' ProdutoImpostoLeitura.Preencher receives the object being built and the same
                    ' row, so it can fill further fields from columns read here; it runs after
                    ' cCLASStRIB and CSTIbsCbs are set and before I_S.
                    ProdutoImpostoLeitura.Preencher(Novo, Dr.Tables(0).Rows(i))
                    If IsNumeric(Dr.Tables(0).Rows(i).Item("I_S")) Then
                        Novo.I_S = Dr.Tables(0).Rows(i).Item("I_S")
                    Else
                        Novo.I_S = 0
                    End If
                    List.Add(Novo)
                End If

            Next
            ' agora tratar para buscar a abreviação da unidade correta.
            Retorno1 = Daounidade.PesquisaUnidade_Todos
            ' The unit table is loaded once before this loop, even when NaoConcideraUnidade is
            ' True. Each product's Unidade is compared with every unit's Codigo in order; the
            ' first match replaces it with Simbolo and stops. For example Unidade "3" with a unit
            ' whose Codigo is 3 and Simbolo "KG" becomes "KG"; with no match the raw code stays.
            For i As Integer = 0 To List.Count - 1
                If NaoConcideraUnidade = False Then
                    If Retorno1.Count > 0 Then
                        For ii As Integer = 0 To Retorno1.Count - 1
                            If Retorno1.Item(ii).Codigo = List.Item(i).Unidade Then
                                List.Item(i).Unidade = Retorno1.Item(ii).Simbolo
                                Exit For
                            End If
                        Next
                    End If
                Else
                    ' With the flag set every product's unit becomes "UN" without any lookup;
                    ' Replica_Icms loads products this way because it only needs their Codigo.
                    List.Item(i).Unidade = "UN"
                End If
            Next
        Catch ex As Exception
            ' Setting the list to Nothing makes the function return Nothing rather than the rows
            ' converted before the failure.
            List = Nothing
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFabrica.crialista" & vbCrLf
            If linhaerro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(linhaerro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return List
    End Function
    Public Function AlteraDatauLtimaVEndaProduto(ByVal data As Date, ByVal Codigo As Long) As Boolean Implements IProduto.AlteraDatauLtimaVEndaProduto

    End Function
    ''' <summary>
    ''' Codigo is a Long and is appended to the SQL without quotes. The result is an empty list when
    ''' no product has that code and Nothing on an exception.
    ''' </summary>
    Public Function PesquisaProduto_Codigo(ByVal Codigo As Long) As List(Of Produto) Implements IProduto.PesquisaProduto_Codigo
        Dim lista As New List(Of Produto)
        Try
            IniciaBase(Nothing)
            Dim dr As DataSet
            Dim sql As String = "Select * from Produto where codigo=" & Codigo
            dr = ClAcesso.ObtemDataset(sql, "")
            lista = CriaLista(dr)
        Catch ex As Exception
            ' On failure the user sees two message boxes, the full exception text first and then
            ' the short message; this handler does not extract a line number.
            MsgBox(ex.ToString)
            lista = Nothing
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFabrica.PesquisaProduto_Codigo" & vbCrLf
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por codigo")
        End Try
        Return lista
    End Function
    Public Function PesquisaProduto_CodigoManual(ByVal codigo_Manual As String) As List(Of Produto) Implements IProduto.PesquisaProduto_CodigoManual
        Dim lista As New List(Of Produto)
        Try
            IniciaBase(Nothing)
            Dim dr As DataSet
            ' Single quotes are doubled so the value stays inside the SQL literal, e.g. O'X
            ' becomes 'O''X'. A Nothing argument throws on Replace and the method returns Nothing.
            Dim sql As String = "Select * from Produto where cod='" & codigo_Manual.Replace("'", "''") & "'"
            dr = ClAcesso.ObtemDataset(sql, "")
            lista = CriaLista(dr)
        Catch ex As Exception
            lista = Nothing
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFaabrica.PesquisaProduto_CodigoManual" & vbCrLf
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por codigo manual:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por codigo manual")
        End Try
        Return lista
    End Function
    Public Function PesquisaProduto_Nome(ByVal Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_Nome
        Dim lista As New List(Of Produto)
        Try
            IniciaBase(Nothing)
            Dim dr As DataSet
            ' Prefix match: the trailing % means "Par" finds "Parafuso" but not "Chapa Par". An
            ' empty Nome gives LIKE '%' and returns every product.
            Dim sql As String = "Select * from Produto where Nome like '" & Nome.Replace("'", "''") & "%'"
            dr = ClAcesso.ObtemDataset(sql, "")
            lista = CriaLista(dr)
        Catch ex As Exception
            lista = Nothing
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFabrica.PesquisaProduto_Nome" & vbCrLf
            If linhaerro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(linhaerro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por Nome")
        End Try
        Return lista
    End Function
    ''' <summary>
    ''' Returns all products ordered by Nome; the flag is forwarded to CriaLista to choose between
    ''' symbol lookup and forcing "UN".
    ''' </summary>
    Public Function Pesquisaprodutos_Todos(Optional ByVal NaoConsideraUnidade As Boolean = False) As List(Of Produto) Implements IProduto.Pesquisaprodutos_Todos
        Dim lista As New List(Of Produto)
        Try
            IniciaBase(Nothing)
            Dim dr As DataSet
            Dim sql As String = "Select * from Produto order by Nome "
            dr = ClAcesso.ObtemDataset(sql, "")
            lista = CriaLista(dr, NaoConsideraUnidade)
        Catch ex As Exception
            lista = Nothing
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFabrica.PesquisaProduto_Nome" & vbCrLf
            If linhaerro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(linhaerro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando todos os produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro uscando todos os produtos:")
        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Builds a filtered query on produtoimposto and maps each row to an IcmsProduto. Empty string
    ''' arguments skip their filter. Rows come ordered by Codigo, so Item(0) of the result is the
    ''' matching rule with the lowest Codigo, which Replica_Icms relies on. Returns Nothing on an
    ''' exception.
    ''' </summary>
    Public Function IcmsProduto(ByVal CodigoProduto As Long, Estado As String, Optional ByVal CodigoTributo As Long = 0, Optional ByVal Tipo As String = "", Optional ByVal Cfop As String = "", Optional ByVal DescricaoCFOP As String = "") As List(Of IcmsProduto) Implements IProduto.IcmsProduto
        Dim ListIcmsProduto As New List(Of IcmsProduto)
        Try
            Dim sql As String = ""
            IniciaBase(Nothing)

            ' A positive CodigoTributo selects one rule by its own key and ignores CodigoProduto:
            ' IcmsProduto(10, "", 5) produces "where Codigo=5" whichever product rule 5 belongs
            ' to.
            If CodigoTributo > 0 Then
                sql = "Select * from produtoimposto where Codigo=" & CodigoTributo
            Else
                sql = "Select * from produtoimposto where CodigoProduto=" & CodigoProduto
            End If
            ' Each non-empty filter appends an AND clause; Tipo filters the Origem column. For
            ' example product 10 with Estado "SP" and Cfop "5102" gives "...where CodigoProduto=10
            ' And Estado='SP' and Cfop='5102' order by Codigo". Passing Nothing for any of these
            ' four throws on .Length and the method returns Nothing.
            If Estado.Length > 0 Then
                sql = sql & " And Estado='" & Estado.Replace("'", "''") & "'"
            End If
            If Tipo.Length > 0 Then
                sql = sql & " and Origem='" & Tipo.Replace("'", "''") & "'"
            End If
            If Cfop.Length > 0 Then
                sql = sql & " and Cfop='" & Cfop.Replace("'", "''") & "'"
            End If
            If DescricaoCFOP.Length > 0 Then
                sql = sql & " and DescricaoCFOP='" & DescricaoCFOP.Replace("'", "''") & "'"
            End If
            sql = sql & " order by Codigo"
            Dim dr As DataSet = ClAcesso.ObtemDataset(sql, "")
            For i As Integer = 0 To dr.Tables(0).Rows.Count - 1
                Dim Nova As New IcmsProduto
                ' Null AliquotaIPI and ValorPorUnidade become the text "0" before being assigned
                ' further down.
                Dim val1 As String = dr.Tables(0).Rows(i).Item("AliquotaIPI").ToString
                If val1.Length = 0 Then
                    val1 = 0
                End If
                Dim val2 As String = dr.Tables(0).Rows(i).Item("ValorPorUnidade").ToString
                If val2.Length = 0 Then
                    val2 = 0
                End If
                ' Codigo, the ICMS rates and the reduction and margin percentages are assigned
                ' straight from the row without a null check; a DBNull in any of them throws and
                ' the whole result becomes Nothing.
                Nova.Codigo = dr.Tables(0).Rows(i).Item("Codigo")
                Nova.AliquotaICMS = dr.Tables(0).Rows(i).Item("AliquotaIcms")
                Nova.AliquotaIcmsSubstituicao = dr.Tables(0).Rows(i).Item("AliquotaIcmsSubstituicao")
                Nova.CFOP = dr.Tables(0).Rows(i).Item("cfop").ToString
                Nova.CodigoProduto = dr.Tables(0).Rows(i).Item("CodigoProduto")
                ' The CST is the part of TipoTributacao before the first "-", with "ICMS" and
                ' spaces removed: "ICMS 00 - Tributada" gives "ICMS 00 " and then "00". A value
                ' without "-" is used whole, e.g. "40" stays "40".
                Dim CST As String() = dr.Tables(0).Rows(i).Item("TipoTributacao").ToString.Split("-")
                If CST.Length > 0 Then
                    Nova.CST = CST(0).Replace("ICMS", "").Replace(" ", "")
                Else
                    Nova.CST = ""
                End If
                Nova.Origem = dr.Tables(0).Rows(i).Item("origem").ToString
                Nova.PercentualMargemvalorAgregadoIcmsSubstituicao = dr.Tables(0).Rows(i).Item("PercentualMargemvalorAgregadoIcmsSubstituicao")
                Nova.PercentualReducaoBaseCalculo = dr.Tables(0).Rows(i).Item("PercentualReducaoBaseCalculo")
                Nova.PercentualReducaoBaseCalculoSubstituicao = dr.Tables(0).Rows(i).Item("PercentualReducaoBaseCalculoSubstituicao")
                Nova.Estado = dr.Tables(0).Rows(i).Item("Estado").ToString
                Nova.InformacaoComplementar = dr.Tables(0).Rows(i).Item("InformacaoComplementar").ToString
                Nova.AliquotaIcmsConsumidor = dr.Tables(0).Rows(i).Item("AliquotaIcmsConsumidor").ToString
                Nova.AliquotaConfins = dr.Tables(0).Rows(i).Item("AliquotaConfins").ToString
                Nova.AliquotaConfinsSt = dr.Tables(0).Rows(i).Item("AliquotaConfinsst").ToString
                Nova.AliquotaPis = dr.Tables(0).Rows(i).Item("Aliquotapis").ToString
                Nova.AliquotaPisST = dr.Tables(0).Rows(i).Item("AliquotaPisST").ToString
                Nova.SituacaoTributariaPIS = dr.Tables(0).Rows(i).Item("SituacaoTributariaPIS").ToString
                Nova.SituacaoTributariaConfins = dr.Tables(0).Rows(i).Item("SituacaoTributariaConfins").ToString
                Nova.OrigemProduto = dr.Tables(0).Rows(i).Item("origemproduto").ToString
                Nova.SituacaoTributariaIPI = dr.Tables(0).Rows(i).Item("SituacaoTributariaIPI").ToString
                Nova.ClasseEnquadramentoIPI = dr.Tables(0).Rows(i).Item("ClasseEnquadramentoIPI").ToString
                Nova.CodigoEnquadramentoIPI = dr.Tables(0).Rows(i).Item("CodigoEnquadramentoIPI").ToString
                Nova.CNPJProdutorIPI = dr.Tables(0).Rows(i).Item("CNPJProdutorIPI").ToString
                Nova.CodigoSeloControloIPI = dr.Tables(0).Rows(i).Item("CodigoSeloControloIPI").ToString
                Nova.QuantidadeSeloControle = dr.Tables(0).Rows(i).Item("QuantidadeSeloControle").ToString
                Nova.TipoCalculoIPI = dr.Tables(0).Rows(i).Item("TipoCalculoIPI").ToString
                Nova.AliquotaIPI = val1
                Nova.ValorPorUnidade = val2
                ' Columns.Contains lets tables without a Padrao column still load, with Padrao
                ' False; when present, the text "True" or "False" is converted on assignment.
                If dr.Tables(0).Columns.Contains("Padrao") Then
                    Nova.Padrao = dr.Tables(0).Rows(i).Item("Padrao").ToString
                Else
                    Nova.Padrao = False
                End If
                ' AliquotaInternaDestino, AliquotaInternaOrigem, pFCPUFDest and
                ' ValorIcmsDesoneracao fall back to 0 when the text is empty or not numeric;
                ' pICMSInter is copied as text with no check.
                If IsNumeric(dr.Tables(0).Rows(i).Item("AliquotaInternaDestino").ToString) Then
                    Nova.AliquotaInternaDestino = dr.Tables(0).Rows(i).Item("AliquotaInternaDestino").ToString
                Else
                    Nova.AliquotaInternaDestino = 0
                End If
                If IsNumeric(dr.Tables(0).Rows(i).Item("AliquotaInternaOrigem").ToString) Then
                    Nova.AliquotaInternaOrigem = dr.Tables(0).Rows(i).Item("AliquotaInternaOrigem").ToString
                Else
                    Nova.AliquotaInternaOrigem = 0
                End If
                If IsNumeric(dr.Tables(0).Rows(i).Item("pFCPUFDest").ToString) Then
                    Nova.pFCPUFDest = dr.Tables(0).Rows(i).Item("pFCPUFDest").ToString
                Else
                    Nova.pFCPUFDest = 0
                End If
                Nova.pICMSInter = dr.Tables(0).Rows(i).Item("pICMSInter").ToString
                Nova.DescricaoCFOP = dr.Tables(0).Rows(i).Item("DescricaoCFOP").ToString
                If IsNumeric(dr.Tables(0).Rows(i).Item("ValorIcmsDesoneracao").ToString) Then
                    Nova.ValorIcmsDesoneracao = dr.Tables(0).Rows(i).Item("ValorIcmsDesoneracao").ToString
                Else
                    Nova.ValorIcmsDesoneracao = 0
                End If

                Nova.MotivoDesoneracao = dr.Tables(0).Rows(i).Item("MotivoDesoneracao").ToString
                Nova.ModalidadeBcST = dr.Tables(0).Rows(i).Item("ModalidadeBcST").ToString
                ListIcmsProduto.Add(Nova)
            Next
        Catch ex As Exception
            ListIcmsProduto = Nothing
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFabrica.IcmsProduto" & vbCrLf
            TrataErro.LinhaErro = 0
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando a Lista de ICMS:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando Buscando a Lista de ICMS:")
        End Try
        Return ListIcmsProduto
    End Function

    ''' <summary>
    ''' Saves one tax rule: Codigo 0 means a new rule and produces an INSERT, any other value
    ''' rewrites the row with that Codigo. Returns ExecutaSql's result, or False on an exception.
    ''' The generated key is not read back, so after an insert the caller's object still has Codigo
    ''' 0 and saving it again inserts another row.
    ''' </summary>
    Public Function Grava_Icms_Produto(ByVal ListIcmsProduto As IcmsProduto) As Boolean Implements IProduto.Grava_Icms_Produto
        Dim Retorno As Boolean = False
        Try
            Dim sql As String = ""
            If ListIcmsProduto.Codigo = 0 Then

                ' Columns and values are matched by position, so adding or moving a column
                ' requires the same change in the values list that follows.
                sql = "Insert into produtoimposto(CodigoProduto,Origem,TipoTributacao,AliquotaIcms,PercentualReducaoBaseCalculo,"
                sql = sql & "AliquotaIcmsSubstituicao,PercentualReducaoBaseCalculoSubstituicao,PercentualMargemvalorAgregadoIcmsSubstituicao,"
                sql = sql & "Estado,CFOP,InformacaoComplementar,AliquotaIcmsConsumidor,SituacaoTributariaPIS,SituacaoTributariaConfins,AliquotaPIs,"
                sql = sql & "AliquotaPisST,AliquotaConfins,AliquotaConfinsST,SituacaoTributariaIPI,ClasseEnquadramentoIPI,CodigoEnquadramentoIPI,"
                sql = sql & "CNPJProdutorIPI,CodigoSeloControloIPI,QuantidadeSeloControle,TipoCalculoIPI,AliquotaIPI,ValorPorUnidade,origemProduto,ModalidadeBcST,Padrao,pFCPUFDest,pICMSInter,DescricaoCFOP,AliquotaInternaDestino,AliquotaInternaOrigem,ValorIcmsDesoneracao,MotivoDesoneracao) values ("
                sql = sql & ListIcmsProduto.CodigoProduto & ","
                sql = sql & "'" & TextoSql(ListIcmsProduto.Origem) & "',"
                ' The CST is stored in the TipoTributacao column; IcmsProduto splits that column
                ' on "-", so a plain value such as "00" reads back unchanged.
                sql = sql & "'" & TextoSql(ListIcmsProduto.CST) & "',"
                ' Numbers are converted with the current culture and commas are replaced with dots
                ' to form SQL decimal literals, e.g. 18,5 is written as 18.5.
                sql = sql & ListIcmsProduto.AliquotaICMS.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Replace(",", ".") & ","
                sql = sql & "'" & TextoSql(ListIcmsProduto.Estado.ToString) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.CFOP.ToString) & "',"
                ' InformacaoComplementar, DescricaoCFOP and MotivoDesoneracao call .ToString
                ' before Replace instead of going through TextoSql, so a Nothing value throws here
                ' and the save returns False.
                sql = sql & "'" & ListIcmsProduto.InformacaoComplementar.ToString.Replace("'", "''") & "',"
                sql = sql & ListIcmsProduto.AliquotaIcmsConsumidor.ToString.Replace(",", ".") & ","
                sql = sql & "'" & TextoSql(ListIcmsProduto.SituacaoTributariaPIS) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.SituacaoTributariaConfins) & "',"
                sql = sql & ListIcmsProduto.AliquotaPis.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.AliquotaPisST.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.AliquotaConfins.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.AliquotaConfinsSt.ToString.Replace(",", ".") & ","
                sql = sql & "'" & TextoSql(ListIcmsProduto.SituacaoTributariaIPI) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.ClasseEnquadramentoIPI) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.CodigoEnquadramentoIPI) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.CNPJProdutorIPI) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.CodigoSeloControloIPI) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.QuantidadeSeloControle) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.TipoCalculoIPI) & "',"
                sql = sql & ListIcmsProduto.AliquotaIPI.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.ValorPorUnidade.ToString.Replace(",", ".") & ","
                sql = sql & "'" & TextoSql(ListIcmsProduto.OrigemProduto) & "',"
                sql = sql & "'" & TextoSql(ListIcmsProduto.ModalidadeBcST) & "',"
                ' A Boolean concatenated into the string becomes the word True or False in the SQL
                ' text.
                sql = sql & ListIcmsProduto.Padrao & ","
                sql = sql & ListIcmsProduto.pFCPUFDest.ToString.Replace(",", ".") & ","
                sql = sql & "'" & TextoSql(ListIcmsProduto.pICMSInter) & "',"
                sql = sql & "'" & ListIcmsProduto.DescricaoCFOP.ToString.Replace("'", "''") & "',"
                sql = sql & ListIcmsProduto.AliquotaInternaDestino.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.AliquotaInternaOrigem.ToString.Replace(",", ".") & ","
                sql = sql & ListIcmsProduto.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                sql = sql & "'" & ListIcmsProduto.MotivoDesoneracao.ToString.Replace("'", "''") & "')"
            Else
                ' The UPDATE rewrites every column of the row chosen by Codigo, including
                ' CodigoProduto, so saving an object whose CodigoProduto differs moves that rule
                ' to another product.
                sql = "Update produtoimposto set "
                sql = sql & "CodigoProduto=" & ListIcmsProduto.CodigoProduto & ","
                sql = sql & "Origem='" & TextoSql(ListIcmsProduto.Origem) & "',"
                sql = sql & "Padrao=" & ListIcmsProduto.Padrao & ","
                sql = sql & "TipoTributacao='" & TextoSql(ListIcmsProduto.CST) & "',"
                sql = sql & "AliquotaIcms=" & ListIcmsProduto.AliquotaICMS.ToString.Replace(",", ".") & ","
                sql = sql & "PercentualReducaoBaseCalculo=" & ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                sql = sql & "AliquotaIcmsSubstituicao=" & ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Replace(",", ".") & ","
                sql = sql & "PercentualReducaoBaseCalculoSubstituicao=" & ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Replace(",", ".") & ","
                sql = sql & "PercentualMargemvalorAgregadoIcmsSubstituicao=" & ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Replace(",", ".") & ","
                sql = sql & "Estado='" & TextoSql(ListIcmsProduto.Estado.ToString) & "',"
                sql = sql & "InformacaoComplementar='" & ListIcmsProduto.InformacaoComplementar.ToString.Replace("'", "''") & "',"
                sql = sql & "AliquotaIcmsConsumidor=" & ListIcmsProduto.AliquotaIcmsConsumidor.ToString.Replace(",", ".") & ","
                sql = sql & "SituacaoTributariaPIS='" & TextoSql(ListIcmsProduto.SituacaoTributariaPIS) & "',"
                sql = sql & "SituacaoTributariaConfins='" & TextoSql(ListIcmsProduto.SituacaoTributariaConfins) & "',"
                sql = sql & "AliquotaPis=" & ListIcmsProduto.AliquotaPis.ToString.Replace(",", ".") & ","
                sql = sql & "AliquotaPisST=" & ListIcmsProduto.AliquotaPisST.ToString.Replace(",", ".") & ","
                sql = sql & "AliquotaConfins=" & ListIcmsProduto.AliquotaConfins.ToString.Replace(",", ".") & ","
                sql = sql & "SituacaoTributariaIPI='" & TextoSql(ListIcmsProduto.SituacaoTributariaIPI) & "',"
                sql = sql & "ClasseEnquadramentoIPI='" & TextoSql(ListIcmsProduto.ClasseEnquadramentoIPI) & "',"
                sql = sql & "CodigoEnquadramentoIPI='" & TextoSql(ListIcmsProduto.CodigoEnquadramentoIPI) & "',"
                sql = sql & "CNPJProdutorIPI='" & TextoSql(ListIcmsProduto.CNPJProdutorIPI) & "',"
                sql = sql & "CodigoSeloControloIPI='" & TextoSql(ListIcmsProduto.CodigoSeloControloIPI) & "',"
                sql = sql & "QuantidadeSeloControle='" & TextoSql(ListIcmsProduto.QuantidadeSeloControle) & "',"
                sql = sql & "TipoCalculoIPI='" & TextoSql(ListIcmsProduto.TipoCalculoIPI) & "',"
                sql = sql & "AliquotaIPI=" & ListIcmsProduto.AliquotaIPI.ToString.Replace(",", ".") & ","
                sql = sql & "ValorPorUnidade=" & ListIcmsProduto.ValorPorUnidade.ToString.Replace(",", ".") & ","
                sql = sql & "ModalidadeBcST='" & TextoSql(ListIcmsProduto.ModalidadeBcST) & "',"
                sql = sql & "AliquotaConfinsSt=" & ListIcmsProduto.AliquotaConfinsSt.ToString.Replace(",", ".") & ","
                sql = sql & "pFCPUFDest=" & ListIcmsProduto.pFCPUFDest.ToString.Replace(",", ".") & ","
                ' pICMSInter is written as quoted text, after any comma has been turned into a
                ' dot.
                sql = sql & "pICMSInter='" & TextoSql(ListIcmsProduto.pICMSInter.ToString.Replace(",", ".")) & "',"
                sql = sql & "DescricaoCFOP='" & ListIcmsProduto.DescricaoCFOP.ToString.Replace("'", "''") & "',"
                sql = sql & "AliquotaInternaOrigem=" & ListIcmsProduto.AliquotaInternaOrigem.ToString.Replace(",", ".") & ","
                sql = sql & "ValorIcmsDesoneracao=" & ListIcmsProduto.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                sql = sql & "AliquotaInternaDestino=" & ListIcmsProduto.AliquotaInternaDestino.ToString.Replace(",", ".") & ","
                sql = sql & "OrigemProduto='" & TextoSql(ListIcmsProduto.OrigemProduto) & "',"
                sql = sql & "MotivoDesoneracao='" & TextoSql(ListIcmsProduto.MotivoDesoneracao) & "',"
                sql = sql & "CFOP='" & TextoSql(ListIcmsProduto.CFOP.ToString) & "' "
                sql = sql & " where codigo=" & ListIcmsProduto.Codigo
            End If
            ' IniciaBase(Nothing) is called after the SQL is built and just before it runs; only
            ' the execution needs it here.
            IniciaBase(Nothing)
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            Else
                Retorno = False
            End If
        Catch ex As Exception
            Retorno = False
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFabrica.Grava_Icms_Produto" & vbCrLf
            If linhaerro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(linhaerro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gravando os dados do ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro ravando os dados do ICMS:")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Convert.ToString returns an empty string for Nothing, so null values are written as ''
    ''' instead of throwing, and single quotes are doubled to keep the value inside its literal.
    ''' </summary>
    Private Shared Function TextoSql(ByVal valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function
    Public Function Exclui_Icms_PRoduto(ByVal Codigo As Long) As Boolean Implements IProduto.Exclui_Icms_PRoduto
        Dim Retorno As Boolean = False
        Try
            ' Codigo 0 is the marker for an unsaved rule, so there is nothing to delete; the
            ' function returns False without touching the database.
            If Codigo = 0 Then
                Retorno = False
                Exit Function
            End If
            Dim sql As String = "Delete from produtoimposto where codigo=" & Codigo
            IniciaBase(Nothing)
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                Retorno = True
            Else
                Retorno = False
            End If
        Catch ex As Exception
            Retorno = False
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFabrica.Exclui_Icms_PRoduto" & vbCrLf
            If linhaerro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(linhaerro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Excluindo item do ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Excluindo item do ICMS")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Copies tax rules from Codigo_Produto to every other product. A positive CodigoTributo copies
    ''' only that rule, while 0 copies all of the source product's rules. Each copy updates the
    ''' target's existing rule with the same Estado, Origem and CFOP, or inserts a new one, through
    ''' Grava_Icms_Produto.
    ''' </summary>
    Public Function Replica_Icms(ByVal Codigo_Produto As Long, ByVal CodigoTributo As Long) As Boolean Implements IProduto.Replica_Icms
        ' All products are loaded with the unit lookup skipped; if this returns Nothing,
        ' ListProduto.Count throws inside the Try and the method returns False.
        Dim ListProduto As List(Of Produto) = Pesquisaprodutos_Todos(True)
        Dim tribut As New IcmsProduto
        Dim retorno As Boolean = False
        Try
            For i As Integer = 0 To ListProduto.Count - 1
                ' The source product is skipped so its own rules are never rewritten by
                ' themselves.
                If ListProduto.Item(i).Codigo <> Codigo_Produto Then
                    ' The source rules are read again for each target product with no Estado,
                    ' Origem or CFOP filter, so every rule selected by CodigoTributo or by the
                    ' product code is copied.
                    Dim ListaIcms As List(Of IcmsProduto) = IcmsProduto(Codigo_Produto, "", CodigoTributo, "", "", "")
                    For ii As Integer = 0 To ListaIcms.Count - 1
                        ' One IcmsProduto instance is reused for every save; every field it
                        ' writes, including Codigo below, is reassigned each time so no value
                        ' leaks from the previous rule.
                        tribut.AliquotaICMS = ListaIcms.Item(ii).AliquotaICMS
                        tribut.AliquotaIcmsSubstituicao = ListaIcms.Item(ii).AliquotaIcmsSubstituicao
                        tribut.CFOP = ListaIcms.Item(ii).CFOP
                        tribut.CodigoProduto = ListProduto.Item(i).Codigo
                        tribut.CST = ListaIcms.Item(ii).CST
                        tribut.Estado = ListaIcms.Item(ii).Estado
                        tribut.Origem = ListaIcms.Item(ii).Origem
                        tribut.PercentualMargemvalorAgregadoIcmsSubstituicao = ListaIcms.Item(ii).PercentualMargemvalorAgregadoIcmsSubstituicao
                        tribut.PercentualReducaoBaseCalculoSubstituicao = ListaIcms.Item(ii).PercentualReducaoBaseCalculoSubstituicao
                        tribut.AliquotaIcmsConsumidor = ListaIcms.Item(ii).AliquotaIcmsConsumidor
                        tribut.InformacaoComplementar = ListaIcms.Item(ii).InformacaoComplementar
                        tribut.AliquotaConfins = ListaIcms.Item(ii).AliquotaConfins
                        tribut.AliquotaConfinsSt = ListaIcms.Item(ii).AliquotaConfinsSt
                        tribut.AliquotaPis = ListaIcms.Item(ii).AliquotaPis
                        tribut.AliquotaPisST = ListaIcms.Item(ii).AliquotaPisST
                        tribut.SituacaoTributariaConfins = ListaIcms.Item(ii).SituacaoTributariaConfins
                        tribut.SituacaoTributariaPIS = ListaIcms.Item(ii).SituacaoTributariaPIS
                        tribut.pICMSInter = ListaIcms.Item(ii).pICMSInter
                        tribut.pFCPUFDest = ListaIcms.Item(ii).pFCPUFDest
                        tribut.DescricaoCFOP = ListaIcms.Item(ii).DescricaoCFOP
                        tribut.AliquotaInternaDestino = ListaIcms.Item(ii).AliquotaInternaDestino
                        tribut.AliquotaInternaOrigem = ListaIcms.Item(ii).AliquotaInternaOrigem
                        tribut.ValorIcmsDesoneracao = ListaIcms.Item(ii).ValorIcmsDesoneracao
                        tribut.MotivoDesoneracao = ListaIcms.Item(ii).MotivoDesoneracao
                        tribut.PercentualReducaoBaseCalculo = ListaIcms.Item(ii).PercentualReducaoBaseCalculo
                        tribut.SituacaoTributariaIPI = ListaIcms.Item(ii).SituacaoTributariaIPI
                        tribut.ClasseEnquadramentoIPI = ListaIcms.Item(ii).ClasseEnquadramentoIPI
                        tribut.CodigoEnquadramentoIPI = ListaIcms.Item(ii).CodigoEnquadramentoIPI
                        tribut.CNPJProdutorIPI = ListaIcms.Item(ii).CNPJProdutorIPI
                        tribut.CodigoSeloControloIPI = ListaIcms.Item(ii).CodigoSeloControloIPI
                        tribut.QuantidadeSeloControle = ListaIcms.Item(ii).QuantidadeSeloControle
                        tribut.TipoCalculoIPI = ListaIcms.Item(ii).TipoCalculoIPI
                        tribut.AliquotaIPI = ListaIcms.Item(ii).AliquotaIPI
                        tribut.ValorPorUnidade = ListaIcms.Item(ii).ValorPorUnidade
                        tribut.Padrao = ListaIcms.Item(ii).Padrao
                        tribut.OrigemProduto = ListaIcms.Item(ii).OrigemProduto
                        tribut.ModalidadeBcST = ListaIcms.Item(ii).ModalidadeBcST
                        ' The target's existing rule is matched on product, Estado, Origem and
                        ' CFOP; DescricaoCFOP is not part of the key. A match supplies its Codigo
                        ' so the save becomes an UPDATE of the lowest-coded match; no match leaves
                        ' Codigo 0 for an INSERT.
                        Dim IcmsExistente As List(Of IcmsProduto) = IcmsProduto(ListProduto.Item(i).Codigo, ListaIcms.Item(ii).Estado, 0, ListaIcms.Item(ii).Origem, ListaIcms.Item(ii).CFOP)
                        If IcmsExistente.Count > 0 Then
                            tribut.Codigo = IcmsExistente.Item(0).Codigo
                        Else
                            tribut.Codigo = 0
                        End If
                        ' The result of each save is not checked; retorno becomes True once both
                        ' loops finish without an exception.
                        Grava_Icms_Produto(tribut)
                    Next
                End If
            Next
            retorno = True
        Catch ex As Exception
            retorno = False
            'Solicita Tratamento de erro
            Dim TrataErro = TratamentoErro.IniciaControleErro()
            Dim linhaerro = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ProdutoFabrica.Replica_Icms" & vbCrLf
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Replicando o ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "ErroReplicando o ICMS:")
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Applies one stock movement per invoice item: Tipo 0 subtracts quantities, any other value
    ''' adds them. The returned value comes only from the last item processed, so an empty item list
    ''' returns False and earlier item failures are not reflected; failure text is left in Erro.
    ''' </summary>
    Public Function AlteraEstoqueProduto(ByVal Dadosnota As BeltaRex.Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional ByVal NumeroPedido As String = "") As Boolean Implements IProduto.AlteraEstoqueProduto
        Dim i As Integer = 0
        Dim ret As Boolean = False
        For i = 0 To DadosItemNota.Count - 1
            ' The unit value passed on is the price minus the per-unit discount rounded to two
            ' decimals: price 10.00, discount 3 and quantity 4 give 3/4 = 0.75 and 9.25.
            ret = ProcessaBaixaEstoque(Dadosnota, CSng(DadosItemNota.Item(i).Quantidade), DadosItemNota.Item(i).CodProduto, CInt(DadosItemNota.Item(i).Com), CSng(DadosItemNota.Item(i).ValorUnitario - Math.Round(DadosItemNota.Item(i).Desconto / DadosItemNota.Item(i).Quantidade, 2)), DadosItemNota.Item(i).Unidade, Tipo)
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Moves stock by Quantidade × com for one product: quantity 2 in packs of 6 gives 12 units. It
    ''' rewrites QuantEstoque from the stored value and, only when that succeeds, logs the movement
    ''' in TblFichaEstoque. Failures are not shown; the message goes to Erro and the result is
    ''' False.
    ''' </summary>
    Private Function ProcessaBaixaEstoque(ByVal Dadosnota As BeltaRex.Percistencia.NotaFiscal, ByVal Quantidade As Single, ByVal Codigo As Long, Optional com As Integer = 1, Optional ByVal ValorUnitario As Single = 0, Optional ByVal Unidade As String = "UN", Optional ByVal Tipo As Integer = 0) As Boolean
        Dim dr As DataSet
        Dim QuantidadeAtual As Single = 0
        Dim QuantidadeCalculada As Single = 0
        Dim qtdprod As Single = Quantidade * com
        Dim ver As Boolean = False
        Try
            IniciaBase(Nothing)
            Dim produto As String
            Dim sql As String = "Select * from produto where codigo=" & Codigo
            dr = ClAcesso.ObtemDataset(sql, "")
            ' When the product is missing, QuantidadeAtual stays 0 and the calculation below still
            ' runs from zero.
            If dr.Tables(0).Rows.Count > 0 Then
                QuantidadeAtual = CSng(dr.Tables(0).Rows(0).Item("QuantEstoque"))
                produto = dr.Tables(0).Rows(0).Item("nome")
                Dim unidade2 As String = dr.Tables(0).Rows(0).Item("unimed")
            End If
            ' The DataSet is released before the update; only QuantidadeAtual is used after this
            ' point.
            dr.Dispose()
            ' With stock 20 and qtdprod 12, Tipo 0 gives 8 and any other Tipo gives 32.
            If Tipo = 0 Then
                QuantidadeCalculada = QuantidadeAtual - qtdprod
            Else
                QuantidadeCalculada = QuantidadeAtual + qtdprod
            End If
            ' The new stock is written as a literal with dots, e.g. 7,5 under a comma culture
            ' becomes 7.5.
            Dim quant As String = QuantidadeCalculada.ToString
            sql = "UPDATE Produto SET QuantEstoque=" & quant.Replace(",", ".")
            sql = sql & " Where codigo=" & Codigo
            ' The ficha row records the moved quantity and the new balance. A failed update raises
            ' ClAcesso.ErroOcorrido, which the Catch below stores in Erro.
            If ClAcesso.ExecutaSql(sql, False, 0, False) Then
                ver = LancaFichaEstoque(Codigo, qtdprod, QuantidadeCalculada, Dadosnota)
            Else
                ver = False
                Throw New System.Exception(ClAcesso.ErroOcorrido)
            End If
        Catch ex As Exception
            ver = False
            Erro = ex.Message
        End Try

        Return ver
    End Function
    ''' <summary>
    ''' Inserts one TblFichaEstoque row with Status 'S' for every movement, whether stock went down
    ''' or up. The Tipo column holds "NF-e Nº: " followed by the note number, e.g. "NF-e Nº: 1234";
    ''' Estorna_Item and Estorna_Item_Devolucao search for exactly this text, so both sides must
    ''' stay in step. It does not call IniciaBase itself and runs with whatever state its caller set
    ''' up.
    ''' </summary>
    Public Function LancaFichaEstoque(ByVal codigo As Long, ByVal Quant As Single, ByVal Saldo As Single, ByVal DadosNotas As BeltaRex.Percistencia.NotaFiscal) As Boolean
        Dim sql As String = "Insert into TblFichaEstoque(CodMercadoria,Quantidade,data,tipo,Cliente,Saldo,Status)values("
        ' The date is written as a #-delimited literal in month/day/year order; the escaped
        ' slashes keep "/" as the separator whatever the culture's date separator is.
        sql = sql & codigo & "," & Quant.ToString.Replace(",", ".") & ",#" & Format(Date.Today, "MM\/dd\/yy") & "#,"
        sql = sql & "'NF-e Nº: " & DadosNotas.NumeroNota.Replace("'", "''") & "','" & DadosNotas.NomeCliente.Replace("'", "''") & "',"
        sql = sql & Saldo.ToString.Replace(",", ".") & ",'S')"
        Return ClAcesso.ExecutaSql(sql, False, 0, False)
    End Function
    ''' <summary>
    ''' Returns the product's QuantEstoque, or 0 when no product has that code. There is no Try
    ''' here, so database errors reach the caller.
    ''' </summary>
    Public Function Quantidade_Estoque(ByVal Codigo As Long, ByVal Fiscal As Boolean, ByVal Normal As Boolean) As Single Implements IProduto.Quantidade_Estoque
        Dim dr As DataSet
        IniciaBase(Nothing)
        Dim sql As String
        Dim Quantidade As Single = 0
        sql = "Select * from produto where codigo=" & Codigo
        dr = ClAcesso.ObtemDataset(sql, "")
        If dr.Tables(0).Rows.Count > 0 Then
            Quantidade = dr.Tables(0).Rows(0).Item("QuantEstoque")
        End If
        Return Quantidade
    End Function
    ''' <summary>
    ''' Reverses a note's outgoing movement: reads the product's stock and the note's 'S' ficha row,
    ''' adds that row's quantity back, writes the new stock and then logs an 'E' row. There is no
    ''' Try, so exceptions reach the caller.
    ''' </summary>
    Public Function Estorna_Item(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, Optional ByVal QuantidadeEstornar As Single = 0, Optional ByVal Cliente As String = "", Optional ByVal Unitario As Decimal = 0, Optional ByVal item As Integer = 0) As Boolean Implements IProduto.Estorna_Item
        Dim prod As DataSet
        Dim dr As DataSet
        Dim Quantidade1 As Single = 0
        Dim quantidade As Single = 0
        Dim Cliente1 As String = ""
        IniciaBase(Nothing)
        Dim sql As String
        sql = "Select * from Produto where codigo=" & Codigo_Produto
        prod = ClAcesso.ObtemDataset(sql, "")
        If prod.Tables(0).Rows.Count > 0 Then
            Quantidade1 = prod.Tables(0).Rows(0).Item("quantEstoque")
            Dim nome As String = prod.Tables(0).Rows(0).Item("nome")
        End If
        ' The search text must match what LancaFichaEstoque wrote. Only the first matching row is
        ' used; with no match the quantity stays 0 and Cliente stays "", yet the update and a
        ' zero-quantity 'E' row are still written. The 'E' rows carry the "Estorno NF-e Nº: "
        ' prefix, so this search never finds them.
        sql = "Select * from TblFichaEstoque where CodMercadoria=" & Codigo_Produto & " and Status='S' and Tipo='NF-e Nº: " & Nf.Replace("'", "''") & "'"
        dr = ClAcesso.ObtemDataset(sql, "")
        If dr.Tables(0).Rows.Count > 0 Then
            If IsNumeric(dr.Tables(0).Rows(0).Item("Quantidade")) Then
                quantidade = dr.Tables(0).Rows(0).Item("Quantidade")
            Else
                quantidade = 0
            End If
            Cliente1 = dr.Tables(0).Rows(0).Item("Cliente")
        End If
        ' With stock 8 and a ficha quantity of 12 the product goes back to 20.
        Quantidade1 = Quantidade1 + quantidade
        sql = "UPDATE Produto SET quantEstoque=" & Quantidade1.ToString.Replace(",", ".")
        sql = sql & " Where codigo=" & Codigo_Produto
        ' When the update fails, execution reaches End Function and the Boolean result is False;
        ' otherwise the result comes from the insert of the 'E' row.
        If ClAcesso.ExecutaSql(sql, False, 0, False) Then
            sql = "Insert into TblFichaEstoque(CodMercadoria,Quantidade,data,tipo,Cliente,Saldo,Status)values("
            sql = sql & Codigo_Produto & "," & quantidade.ToString.Replace(",", ".") & ",#" & Format(Date.Today, "MM\/dd\/yy") & "#,"
            sql = sql & "'Estorno NF-e Nº: " & Nf.Replace("'", "''") & "','" & Cliente1.Replace("'", "''") & "',"
            sql = sql & Quantidade1.ToString.Replace(",", ".") & ",'E')"
            Return ClAcesso.ExecutaSql(sql, False, 0, False)
        End If

    End Function
    Public Function AlteraProduto(ByVal Produto As Produto) As Integer Implements IProduto.AlteraProduto

    End Function

    Public Function BuscaGrupo(ByVal NomeGrupo As String) As Integer Implements IProduto.BuscaGrupo

    End Function

    Public Function BuscaSubGrupo(ByVal GrupoID As Integer, ByVal NomeSubGrupo As String) As Integer Implements IProduto.BuscaSubGrupo

    End Function

    Public Function GravaGrupo(ByVal Nome As String) As Integer Implements IProduto.GravaGrupo

    End Function

    Public Function GravaSubGrupo(ByVal GrupoID As Integer, ByVal Nome As String) As Integer Implements IProduto.GravaSubGrupo

    End Function

    Public Function IncluirProduto(ByVal Produto As Produto) As Integer Implements IProduto.IncluirProduto

    End Function

    Public Function AlteraEstoqueProdutoFiscal(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0) As Boolean Implements IProduto.AlteraEstoqueProdutoFiscal
        Return True
    End Function

    Public Function Estorna_ItemFiscal(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional ByVal Cliente As String = "", Optional ByVal ValorUnitario As Double = 0) As Boolean Implements IProduto.Estorna_ItemFiscal

    End Function
    ''' <summary>
    ''' Same lookup and logging as Estorna_Item but in the opposite direction: the quantity found on
    ''' the note's 'S' row is subtracted from stock instead of added.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, Optional ByVal QuantidadeEstornar As Single = 0, Optional ByVal Cliente As String = "", Optional ByVal Unitario As Decimal = 0, Optional ByVal item As Integer = 0) As Boolean Implements IProduto.Estorna_Item_Devolucao
        Dim prod As DataSet
        Dim dr As DataSet
        Dim Quantidade1 As Single = 0
        Dim quantidade As Single = 0
        Dim Cliente1 As String = ""
        IniciaBase(Nothing)
        Dim sql As String
        sql = "Select * from Produto where codigo=" & Codigo_Produto
        prod = ClAcesso.ObtemDataset(sql, "")
        If prod.Tables(0).Rows.Count > 0 Then
            Quantidade1 = prod.Tables(0).Rows(0).Item("quantEstoque")
            Dim nome As String = prod.Tables(0).Rows(0).Item("nome")
        End If
        sql = "Select * from TblFichaEstoque where CodMercadoria=" & Codigo_Produto & " and Status='S' and Tipo='NF-e Nº: " & Nf.Replace("'", "''") & "'"
        dr = ClAcesso.ObtemDataset(sql, "")
        If dr.Tables(0).Rows.Count > 0 Then
            If IsNumeric(dr.Tables(0).Rows(0).Item("Quantidade")) Then
                quantidade = dr.Tables(0).Rows(0).Item("Quantidade")
            Else
                quantidade = 0
            End If
            Cliente1 = dr.Tables(0).Rows(0).Item("Cliente")
        End If
        ' With stock 20 and a ficha quantity of 12 the product drops to 8.
        Quantidade1 = Quantidade1 - quantidade
        sql = "UPDATE Produto SET quantEstoque=" & Quantidade1.ToString.Replace(",", ".")
        sql = sql & " Where codigo=" & Codigo_Produto
        If ClAcesso.ExecutaSql(sql, False, 0, False) Then
            sql = "Insert into TblFichaEstoque(CodMercadoria,Quantidade,data,tipo,Cliente,Saldo,Status)values("
            sql = sql & Codigo_Produto & "," & quantidade.ToString.Replace(",", ".") & ",#" & Format(Date.Today, "MM\/dd\/yy") & "#,"
            sql = sql & "'Estorno NF-e Nº: " & Nf.Replace("'", "''") & "','" & Cliente1.Replace("'", "''") & "',"
            sql = sql & Quantidade1.ToString.Replace(",", ".") & ",'E')"
            Return ClAcesso.ExecutaSql(sql, False, 0, False)
        End If
    End Function
    Public Function Estorna_ItemFiscal_Devolucao(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, Optional ByVal QuantidadeEstornar As Single = 0, Optional ByVal Cliente As String = "", Optional ByVal ValorUnitario As Decimal = 0) As Boolean Implements IProduto.Estorna_ItemFiscal_Devolucao

    End Function

    Public Function PesquisaProduto_MarcadoUsarVenda(ByVal Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_MarcadoUsarVenda

    End Function

    ''' <summary>
    ''' Stock removal for a note: calls AlteraEstoqueProduto with Tipo 0, which subtracts each
    ''' item's quantity.
    ''' </summary>
    Public Function Baixa_Estoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), Optional ByVal NumeroPedido As String = "") As Boolean Implements IProduto.Baixa_Estoque
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 0, NumeroPedido)
    End Function
    ''' <summary>
    ''' Reversing a sale adds the quantities back using Tipo 1.
    ''' </summary>
    Public Function Estorna_Venda(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Venda
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 1)
    End Function

    ''' <summary>
    ''' Incoming goods add to stock using Tipo 1.
    ''' </summary>
    Public Function Entrada_Estoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Entrada_Estoque
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 1)
    End Function

    ''' <summary>
    ''' Reversing an incoming note subtracts again using Tipo 0.
    ''' </summary>
    Public Function Estorna_Entrada(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Entrada
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 0)
    End Function

    ''' <summary>
    ''' Looks up an NCM after removing dots, spaces and commas, so "8471.30.12" is searched as
    ''' "84713012". A found row sets Descricao and CEST. With no row Descricao gets a fixed
    ''' not-found message and CEST keeps the caller's value. Exceptions are swallowed, leaving both
    ''' ByRef arguments as they were passed. Although Private, it is reachable through IProduto.
    ''' </summary>
    Private Sub RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String) Implements IProduto.RecuperaInformacaoNCM
        ' A Nothing NCM becomes "" so the Replace chain below does not throw; the query then
        ' searches for an empty NCM.
        If IsNothing(NCM) Then
            NCM = ""
        End If
        Try
            Dim sql As String = "Select * from NCM where Ncm='" & NCM.Replace(".", "").Replace(" ", "").Replace(",", "").Replace("'", "''") & "'"
            IniciaBase(Nothing)
            ' Only the first row is read, and the Using block disposes the reader even if reading
            ' throws.
            Using dr As IDataReader = ClAcesso.ObtemDataRead(sql, False)
                If dr.Read Then
                    Descricao = dr!Descricao.ToString
                    CEST = dr!CEST.ToString

                Else
                    Descricao = "NCM não encontrado no cadastro."
                End If
                dr.Close()
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Public Function Lista_Produto_Contabil(Optional ByVal EstoqueFiscal As Boolean = False) As List(Of Produto) Implements IProduto.Lista_Produto_Contabil

    End Function
End Class
