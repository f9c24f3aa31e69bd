' Reads and writes products, their per-state tax rules and stock movements in SQL Server through
' Dapper, on a connection and transaction supplied by the caller. Product searches load rows as
' Produto objects and pass them through CriaLista, which fills defaults and turns unit codes into
' unit symbols. Tax rows in produtoimposto are read by IcmsProduto and saved by
' Grava_Icms_Produto. Replica_Icms chains those two calls to copy one product's rules to every
' other product. Stock entry points funnel into AlteraEstoqueProduto, which updates QuantEstoque
' for each item and logs a TblFichaEstoque row; failures are reported through Erro instead of
' exceptions.
Imports BeltaRex.Percistencia
Imports System.Data.SqlClient
Imports Dapper

Partial Public Class ProdutoINdustrialDapper
    Inherits AdoBase
    Implements IProduto


    ''' <summary>
    ''' Holds the last failure message. Methods here write it only when something fails and never
    ''' clear it, so callers should check the return value first and read Erro only after a failure.
    ''' </summary>
    Private _Erro As String
    ''' <summary>
    ''' Local copy of the project name, kept in step with UtilNFe.Gl_NomeProjeto by the NomeProjeto
    ''' setter.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Each public method catches its own exceptions and stores the message here, returning
    ''' Nothing, False or 0 instead of throwing.
    ''' </summary>
    Public Property Erro As String Implements IProduto.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the local copy, which is only refreshed on assignment, so a later change to
    ''' UtilNFe.Gl_NomeProjeto elsewhere is not seen until the property is set again.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or Nothing value leaves the shared UtilNFe value as it is; the next line
            ' then copies whatever the shared value holds, so setting "" picks up the current
            ' project name.
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    'Controla Transaction 
    Private _conn As SqlConnection
    ''' <summary>
    ''' Passed as the transaction argument to every Dapper call in this class, so all reads and
    ''' writes take part in the caller's transaction and commit or roll back with it.
    ''' </summary>
    Private _trans As SqlTransaction

    ''' <summary>
    ''' The same connection and transaction are handed to AdoBase and kept here for the Dapper
    ''' calls. A transaction can only exist on an open connection, so the caller opens it and owns
    ''' its lifetime.
    ''' </summary>
    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Shared post-processing for every product search. It keeps rows with a non-empty Codigo,
    ''' fills blank numeric text with 0, sets fixed defaults, then maps unit codes to symbols. Any
    ''' exception, including one from the unit lookup, makes it return Nothing and set Erro, so
    ''' callers get Nothing rather than a partial list.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Produto), Optional NaoConcideraUnidade As Boolean = False) As List(Of Produto)
        Dim Lista As New List(Of Produto)
        Dim DAOUn As New DAOUnidade
        Try
            For Each item In dados
                Dim dti As New Produto
                ' Codigo is turned into text so the empty check below works; a row whose Codigo
                ' text is empty is skipped and never reaches the list.
                Dim Codigo = item.Codigo.ToString

                If Codigo.Length > 0 Then

                    dti.Codigo = CLng(Codigo)
                    dti.Nome = item.Nome.ToString

                    dti.CodigoManual = item.CodigoManual.ToString
                    dti.ClassificacaoFiscal = item.ClassificacaoFiscal.ToString
                    Dim estoque = item.Estoque.ToString
                    ' Empty text becomes 0 before CSng, because CSng("") throws and would abort
                    ' the whole list.
                    If estoque.Length = 0 Then estoque = 0
                    dti.Estoque = CSng(estoque)
                    dti.EstoqueExibicao = dti.Estoque
                    Dim custo = item.PrecoCusto.ToString
                    If custo.Length = 0 Then custo = 0
                    dti.PrecoCusto = CSng(custo)
                    Dim venda = item.PrecoVenda.ToString
                    If venda.Length = 0 Then venda = 0
                    dti.PrecoVenda = CSng(venda)
                    dti.Unidade = item.Unidade.ToString

                    ' Every product is treated as sold in packs of one. Embalagem is built here
                    ' from the raw unit code, before the unit loop below replaces Unidade with its
                    ' symbol. For example, code "3" with symbol "KG" ends as Unidade "KG" and
                    ' Embalagem "3 C/ 1".
                    dti.Com = 1
                    dti.Embalagem = dti.Unidade & " C/ " & CStr(dti.Com)
                    dti.CEST = item.CEST.ToString
                    dti.Barra = ""
                    ' Each of these four tax values falls back to 0 when the mapped value is
                    ' DBNull.
                    If Not IsDBNull(item.vBCSTRet) Then
                        dti.vBCSTRet = item.vBCSTRet
                    Else
                        dti.vBCSTRet = 0
                    End If
                    If Not IsDBNull(item.pST) Then
                        dti.pST = item.pST
                    Else
                        dti.pST = 0
                    End If
                    If Not IsDBNull(item.vICMSSubstituto) Then
                        dti.vICMSSubstituto = item.vICMSSubstituto
                    Else
                        dti.vICMSSubstituto = 0
                    End If
                    If Not IsDBNull(item.vICMSSTRet) Then
                        dti.vICMSSTRet = item.vICMSSTRet
                    Else
                        dti.vICMSSTRet = 0
                    End If

                    dti.Custo_NFentrada = 0
                    dti.CodANP = ""
                    dti.DescricaoANP = ""
                    dti.UFANP = ""
                    ' IsNumeric filters out blank or non-numeric text, which becomes 0 instead of
                    ' failing the assignment; the same rule applies to IBS and I_S below.
                    If IsNumeric(item.CBS.ToString) Then
                        dti.CBS = item.CBS
                    Else
                        dti.CBS = 0
                    End If
                    If IsNumeric(item.IBS.ToString) Then
                        dti.IBS = item.IBS
                    Else
                        dti.IBS = 0
                    End If
                    dti.cCLASStRIB = item.cCLASStRIB.ToString
                    dti.CSTIbsCbs = item.CSTIbsCbs.ToString
                    If IsNumeric(item.I_S.ToString) Then
                        dti.I_S = item.I_S
                    Else
                        dti.I_S = 0
                    End If

                    'Adicionado na versão 7.1
                    ProdutoImpostoLeitura.Copiar(dti, item)

                    ' ProdutoImpostoLeitura.Copiar runs after every field above is set, so any
                    ' field it assigns on dti overrides the values set earlier.
                    Lista.Add(dti)
                End If
            Next
            ' The unit table is read once for the whole list, not once per product.
            Dim U As List(Of Unidade) = DAOUn.PesquisaUnidade_Todos
            For J As Integer = 0 To Lista.Count - 1
                'Verifica se vai converter unidade
                If NaoConcideraUnidade = False Then
                    ' Each product's unit code is compared with the unit codes in list order. On
                    ' the first match Unidade becomes that unit's Simbolo; a product with no match
                    ' keeps its raw code.
                    If U.Count > 0 Then
                        For It As Integer = 0 To U.Count - 1
                            If U(It).Codigo = Lista(J).Unidade Then
                                Lista(J).Unidade = U(It).Simbolo
                                Exit For
                            End If
                        Next
                    End If
                Else
                    ' When the caller asks to ignore units, every product gets "UN" and no symbol
                    ' lookup takes place.
                    Lista(J).Unidade = "UN"
                End If

            Next
        Catch ex As Exception
            ' Discards any rows already built, so a failure never returns a half-filled list.
            Lista = Nothing
            Erro = ex.Message
        End Try
        Return Lista
    End Function

    Public Function AlteraDatauLtimaVEndaProduto(data As DateTime, Codigo As Long) As Boolean Implements IProduto.AlteraDatauLtimaVEndaProduto
        Return True
    End Function

    ''' <summary>
    ''' Returns a list, not a single product, so the caller can tell "not found" (empty list) apart
    ''' from a failure (Nothing, with Erro set).
    ''' </summary>
    Public Function PesquisaProduto_Codigo(Codigo As Long) As List(Of Produto) Implements IProduto.PesquisaProduto_Codigo
        Dim Lista As New List(Of Produto)

        Try
            Dim sSQL = "SELECT * FROM Produto WHERE Codigo = @codigo"
            ' The final True asks Dapper for a buffered result, so all rows are read before
            ' CriaLista runs on the open connection.
            Dim itens = Dapper.SqlMapper.Query(Of Produto)(_conn, sSQL, New With {.codigo = Codigo}, _trans, True)
            Lista = CriaLista(itens)
        Catch ex As Exception
            Erro = ex.Message
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function PesquisaProduto_CodigoManual(codigo_Manual As String) As List(Of Produto) Implements IProduto.PesquisaProduto_CodigoManual
        Dim Lista As New List(Of Produto)

        Try
            ' Searches the cod column with the manual code, an exact match on the whole text.
            Dim sSQL = "SELECT * FROM Produto WHERE cod = @cod"
            Dim itens = Dapper.SqlMapper.Query(Of Produto)(_conn, sSQL, New With {.cod = codigo_Manual}, _trans, True)
            Lista = CriaLista(itens)
        Catch ex As Exception
            Erro = ex.Message
            Lista = Nothing
        End Try
        Return Lista
    End Function
    Public Function PesquisaProduto_Nome(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_Nome
        Dim Lista As New List(Of Produto)

        Try
            Dim sSQL = "SELECT * FROM Produto WHERE Nome LIKE @nome"
            ' Appending "%" makes this a prefix search: "Para" matches "Parafuso" but not "Chave
            ' Para". Any % or _ the caller types is passed through as a LIKE wildcard.
            Dim itens = Dapper.SqlMapper.Query(Of Produto)(_conn, sSQL, New With {.nome = Nome & "%"}, _trans, True)
            Lista = CriaLista(itens)
        Catch ex As Exception
            Erro = ex.Message
            Lista = Nothing
        End Try
        Return Lista
    End Function


    ''' <summary>
    ''' Loads every product sorted by Nome. The flag goes to CriaLista, where True sets every unit
    ''' to "UN" instead of looking up unit symbols; Replica_Icms calls it that way because it only
    ''' needs the codes.
    ''' </summary>
    Public Function Pesquisaprodutos_Todos(Optional NaoConsideraUnidade As Boolean = False) As List(Of Produto) Implements IProduto.Pesquisaprodutos_Todos
        Dim Lista As New List(Of Produto)
        Try
            Dim sSQL = "SELECT * FROM Produto ORDER BY Nome"
            Dim itens = Dapper.SqlMapper.Query(Of Produto)(_conn, sSQL, Nothing, _trans, True)
            Lista = CriaLista(itens, NaoConsideraUnidade)
        Catch ex As Exception
            Erro = ex.Message
            Lista = Nothing
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Builds a filtered query on produtoimposto and then copies each row into a fresh IcmsProduto,
    ''' normalising CST and turning blank numeric text into 0. Passing Nothing for Estado, Tipo,
    ''' Cfop or DescricaoCFOP throws on .Length, which the Catch turns into a Nothing result with
    ''' Erro set.
    ''' </summary>
    Public Function IcmsProduto(CodigoProduto As Long, Estado As String, Optional CodigoTributo As Long = 0, Optional Tipo As String = "", Optional Cfop As String = "", Optional DescricaoCFOP As String = "") As List(Of IcmsProduto) Implements IProduto.IcmsProduto
        Dim Lista As New List(Of IcmsProduto)
        Try
            ' "WHERE 1=1" lets every later filter be appended as " AND ..." without tracking
            ' whether it is the first one.
            Dim Where = "SELECT * FROM produtoimposto WHERE 1=1"
            Dim Dict As New Dictionary(Of String, Object)

            ' A tax row code takes precedence: when CodigoTributo is above 0 the product code is
            ' not used at all, so the row is found even if it belongs to another product.
            If CodigoTributo > 0 Then
                Where &= " AND Codigo = @codigo"
                Dict("codigo") = CodigoTributo
            Else
                Where &= " AND CodigoProduto = @codproduto"
                Dict("codproduto") = CodigoProduto
            End If
            ' An empty string means "no filter" for Estado and the filters below, so
            ' IcmsProduto(5, "") returns every state's rules for product 5.
            If Estado.Length > 0 Then
                Where &= " AND Estado = @estado"
                Dict("estado") = Estado
            End If
            If Tipo.Length > 0 Then
                Where &= " AND Origem = @origem"
                Dict("origem") = Tipo
            End If
            If Cfop.Length > 0 Then
                Where &= " AND Cfop = @cfop"
                Dict("cfop") = Cfop
            End If
            If DescricaoCFOP.Length > 0 Then
                Where &= " AND DescricaoCFOP = @desccfop"
                Dict("desccfop") = DescricaoCFOP
            End If
            Where &= " ORDER BY Codigo"

            ' Cria DynamicParameters a partir do dicionário
            Dim params As New DynamicParameters()
            ' Every key added to the dictionary has a matching @name in the SQL built above, so
            ' the two must be changed together.
            For Each kvp In Dict
                params.Add(kvp.Key, kvp.Value)
            Next

            ' Executa a query e retorna List(Of IcmsProduto)
            Dim dados = Dapper.SqlMapper.Query(Of IcmsProduto)(_conn, Where, params, _trans, True).ToList()

            ' Each result row is copied into a new object instead of being returned as mapped, so
            ' values can be normalised on the way.
            For Each c In dados
                Dim dt As New IcmsProduto
                Dim Aliq = c.AliquotaIPI.ToString
                If Aliq.Length = 0 Then Aliq = 0
                Dim valor = c.ValorPorUnidade.ToString
                If valor.Length = 0 Then valor = 0
                dt.Codigo = c.Codigo
                dt.AliquotaICMS = c.AliquotaICMS
                dt.AliquotaIcmsSubstituicao = c.AliquotaIcmsSubstituicao
                dt.CFOP = c.CFOP.ToString
                dt.CodigoProduto = c.CodigoProduto
                ' Keeps only the text before the first "-" and strips "ICMS" and spaces, so "ICMS
                ' 00 - Tributada" becomes "00".
                Dim cst = c.CST.ToString.Split("-"c)
                If cst.Length > 0 Then
                    dt.CST = cst(0).Replace("ICMS", "").Replace(" ", "")
                Else
                    dt.CST = ""
                End If
                dt.Origem = c.Origem.ToString
                dt.PercentualMargemvalorAgregadoIcmsSubstituicao = c.PercentualMargemvalorAgregadoIcmsSubstituicao
                dt.PercentualReducaoBaseCalculo = c.PercentualReducaoBaseCalculo
                dt.PercentualReducaoBaseCalculoSubstituicao = c.PercentualReducaoBaseCalculoSubstituicao
                dt.Estado = c.Estado.ToString
                dt.InformacaoComplementar = c.InformacaoComplementar.ToString

                ' These five conversions have no blank check, so an empty value in any of them
                ' makes CSng throw and the whole call returns Nothing.
                dt.AliquotaIcmsConsumidor = CSng(c.AliquotaIcmsConsumidor.ToString)
                dt.AliquotaConfins = CSng(c.AliquotaConfins.ToString)
                dt.AliquotaConfinsSt = CSng(c.AliquotaConfinsSt.ToString)
                dt.AliquotaPis = CSng(c.AliquotaPis.ToString)
                dt.AliquotaPisST = CSng(c.AliquotaPisST.ToString)

                dt.SituacaoTributariaPIS = c.SituacaoTributariaPIS.ToString
                dt.SituacaoTributariaConfins = c.SituacaoTributariaConfins.ToString

                dt.OrigemProduto = c.OrigemProduto.ToString

                'Conforme solicitação do cliente, alterado dia 06/12/2021
                dt.SituacaoTributariaIPI = c.SituacaoTributariaIPI.ToString
                dt.ClasseEnquadramentoIPI = c.ClasseEnquadramentoIPI.ToString
                dt.CodigoEnquadramentoIPI = c.CodigoEnquadramentoIPI.ToString
                dt.CNPJProdutorIPI = c.CNPJProdutorIPI.ToString
                dt.CodigoSeloControloIPI = c.CodigoSeloControloIPI.ToString
                dt.QuantidadeSeloControle = c.QuantidadeSeloControle.ToString
                dt.TipoCalculoIPI = c.TipoCalculoIPI.ToString
                dt.AliquotaIPI = CSng(Aliq)
                dt.ValorPorUnidade = CSng(valor)
                ' Padrao is copied only when IsNumeric accepts it; otherwise the row is marked as
                ' not the default.
                If IsNumeric(c.Padrao) Then
                    dt.Padrao = c.Padrao
                Else
                    dt.Padrao = False
                End If

                '31/01/2023
                If IsNumeric(c.AliquotaInternaDestino.ToString) Then
                    ' Blank or non-numeric values fall back to 0 here and in the two blocks below,
                    ' and again for ValorIcmsDesoneracao.
                    dt.AliquotaInternaDestino = CDec(c.AliquotaInternaDestino.ToString)
                Else
                    dt.AliquotaInternaDestino = 0
                End If

                If IsNumeric(c.AliquotaInternaOrigem.ToString) Then
                    dt.AliquotaInternaOrigem = CDec(c.AliquotaInternaOrigem.ToString)
                Else
                    dt.AliquotaInternaOrigem = 0
                End If

                If IsNumeric(c.pFCPUFDest.ToString) Then
                    dt.pFCPUFDest = CDec(c.pFCPUFDest.ToString)
                Else
                    dt.pFCPUFDest = 0
                End If

                dt.pICMSInter = c.pICMSInter.ToString
                dt.DescricaoCFOP = c.DescricaoCFOP.ToString


                If IsNumeric(c.ValorIcmsDesoneracao.ToString) Then
                    dt.ValorIcmsDesoneracao = CDec(c.ValorIcmsDesoneracao.ToString)
                Else
                    dt.ValorIcmsDesoneracao = 0
                End If

                dt.MotivoDesoneracao = c.MotivoDesoneracao.ToString
                dt.ModalidadeBcST = c.ModalidadeBcST

                Lista.Add(dt)
            Next

        Catch ex As Exception
            Erro = ex.Message
            Lista = Nothing
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Saves a single tax row, inserting or updating by its Codigo. Returns True when the command
    ''' affected at least one row, so an update whose Codigo no longer exists returns False without
    ''' setting Erro.
    ''' </summary>
    Public Function Grava_Icms_Produto(ListIcmsProduto As IcmsProduto) As Boolean Implements IProduto.Grava_Icms_Produto
        Dim Retorno As Boolean = False
        Try
            ' Codigo 0 marks a row not yet stored. After the insert the new key is not read back,
            ' so the object still holds 0 and saving it again would insert a second row.
            If ListIcmsProduto.Codigo = 0 Then
                Dim SQLC As String = "INSERT INTO produtoimposto (CodigoProduto, Origem, TipoTributacao, AliquotaIcms, PercentualReducaoBaseCalculo, AliquotaIcmsSubstituicao, PercentualReducaoBaseCalculoSubstituicao, PercentualMargemvalorAgregadoIcmsSubstituicao, Estado, CFOP, InformacaoComplementar, AliquotaIcmsConsumidor, SituacaoTributariaPIS, SituacaoTributariaConfins, AliquotaPIs, AliquotaPisST, AliquotaConfins, AliquotaConfinsST, SituacaoTributariaIPI, ClasseEnquadramentoIPI, CodigoEnquadramentoIPI, CNPJProdutorIPI, CodigoSeloControloIPI, QuantidadeSeloControle, TipoCalculoIPI, AliquotaIPI, ValorPorUnidade, origemProduto, ModalidadeBcST, Padrao, pFCPUFDest, pICMSInter, DescricaoCFOP, AliquotaInternaDestino, AliquotaInternaOrigem, ValorIcmsDesoneracao, MotivoDesoneracao) VALUES (@codprod, @origem, @cst, @aliq, @percred, @aliqsub, @percredsub, @percmargem, @estado, @cfop, @info, @aliqcons, @sitpis, @sitconfins, @aliqpis, @aliqpist, @aliqconf, @aliqconfst, @sitipi, @classeipi, @codeq, @cnpj, @codselo, @qtselo, @tipocalc, @aliquipi, @valortun, @origprod, @modbc, @padrao, @pfcp, @picms, @desccfop, @aliqintdest, @aliqintorig, @valicmsdeson, @motdeson)"
                ' The CST value is written to the TipoTributacao column, and IcmsProduto reads it
                ' back into CST for the next save.
                Retorno = _conn.Execute(SQLC, New With {.codprod = ListIcmsProduto.CodigoProduto, .origem = ListIcmsProduto.Origem, .cst = ListIcmsProduto.CST, .aliq = ListIcmsProduto.AliquotaICMS, .percred = ListIcmsProduto.PercentualReducaoBaseCalculo, .aliqsub = ListIcmsProduto.AliquotaIcmsSubstituicao, .percredsub = ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao, .percmargem = ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao, .estado = ListIcmsProduto.Estado, .cfop = ListIcmsProduto.CFOP, .info = ListIcmsProduto.InformacaoComplementar, .aliqcons = ListIcmsProduto.AliquotaIcmsConsumidor, .sitpis = ListIcmsProduto.SituacaoTributariaPIS, .sitconfins = ListIcmsProduto.SituacaoTributariaConfins, .aliqpis = ListIcmsProduto.AliquotaPis, .aliqpist = ListIcmsProduto.AliquotaPisST, .aliqconf = ListIcmsProduto.AliquotaConfins, .aliqconfst = ListIcmsProduto.AliquotaConfinsSt, .sitipi = ListIcmsProduto.SituacaoTributariaIPI, .classeipi = ListIcmsProduto.ClasseEnquadramentoIPI, .codeq = ListIcmsProduto.CodigoEnquadramentoIPI, .cnpj = ListIcmsProduto.CNPJProdutorIPI, .codselo = ListIcmsProduto.CodigoSeloControloIPI, .qtselo = ListIcmsProduto.QuantidadeSeloControle, .tipocalc = ListIcmsProduto.TipoCalculoIPI, .aliquipi = ListIcmsProduto.AliquotaIPI, .valortun = ListIcmsProduto.ValorPorUnidade, .origprod = ListIcmsProduto.OrigemProduto, .modbc = ListIcmsProduto.ModalidadeBcST, .padrao = ListIcmsProduto.Padrao, .pfcp = ListIcmsProduto.pFCPUFDest, .picms = ListIcmsProduto.pICMSInter, .desccfop = ListIcmsProduto.DescricaoCFOP.Replace("'", "''"), .aliqintdest = ListIcmsProduto.AliquotaInternaDestino, .aliqintorig = ListIcmsProduto.AliquotaInternaOrigem, .valicmsdeson = ListIcmsProduto.ValorIcmsDesoneracao, .motdeson = ListIcmsProduto.MotivoDesoneracao.Replace("'", "''")}, _trans) <> 0
            Else
                Dim SQLC As String = "UPDATE produtoimposto SET CodigoProduto = @codprod, Origem = @origem, Padrao = @padrao, TipoTributacao = @cst, AliquotaIcms = @aliq, PercentualReducaoBaseCalculo = @percred, AliquotaIcmsSubstituicao = @aliqsub, PercentualReducaoBaseCalculoSubstituicao = @percredsub, PercentualMargemvalorAgregadoIcmsSubstituicao = @percmargem, Estado = @estado, InformacaoComplementar = @info, AliquotaIcmsConsumidor = @aliqcons, SituacaoTributariaPIS = @sitpis, SituacaoTributariaConfins = @sitconfins, AliquotaPis = @aliqpis, AliquotaPisST = @aliqpist, AliquotaConfins = @aliqconf, AliquotaConfinsSt = @aliqconfst, SituacaoTributariaIPI = @sitipi, ClasseEnquadramentoIPI = @classeipi, CodigoEnquadramentoIPI = @codeq, CNPJProdutorIPI = @cnpj, CodigoSeloControloIPI = @codselo, QuantidadeSeloControle = @qtselo, TipoCalculoIPI = @tipocalc, AliquotaIPI = @aliquipi, ValorPorUnidade = @valortun, ModalidadeBcST = @modbc, pFCPUFDest = @pfcp, pICMSInter = @picms, DescricaoCFOP = @desccfop, AliquotaInternaDestino = @aliqintdest, AliquotaInternaOrigem = @aliqintorig, ValorIcmsDesoneracao = @valicmsdeson, MotivoDesoneracao = @motdeson, origemProduto = @origprod, CFOP = @cfop WHERE codigo = @codigo"
                Retorno = _conn.Execute(SQLC, New With {.codigo = ListIcmsProduto.Codigo, .codprod = ListIcmsProduto.CodigoProduto, .origem = ListIcmsProduto.Origem, .padrao = ListIcmsProduto.Padrao, .cst = ListIcmsProduto.CST, .aliq = ListIcmsProduto.AliquotaICMS, .percred = ListIcmsProduto.PercentualReducaoBaseCalculo, .aliqsub = ListIcmsProduto.AliquotaIcmsSubstituicao, .percredsub = ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao, .percmargem = ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao, .estado = ListIcmsProduto.Estado, .info = ListIcmsProduto.InformacaoComplementar, .aliqcons = ListIcmsProduto.AliquotaIcmsConsumidor, .sitpis = ListIcmsProduto.SituacaoTributariaPIS, .sitconfins = ListIcmsProduto.SituacaoTributariaConfins, .aliqpis = ListIcmsProduto.AliquotaPis, .aliqpist = ListIcmsProduto.AliquotaPisST, .aliqconf = ListIcmsProduto.AliquotaConfins, .aliqconfst = ListIcmsProduto.AliquotaConfinsSt, .sitipi = ListIcmsProduto.SituacaoTributariaIPI, .classeipi = ListIcmsProduto.ClasseEnquadramentoIPI, .codeq = ListIcmsProduto.CodigoEnquadramentoIPI, .cnpj = ListIcmsProduto.CNPJProdutorIPI, .codselo = ListIcmsProduto.CodigoSeloControloIPI, .qtselo = ListIcmsProduto.QuantidadeSeloControle, .tipocalc = ListIcmsProduto.TipoCalculoIPI, .aliquipi = ListIcmsProduto.AliquotaIPI, .valortun = ListIcmsProduto.ValorPorUnidade, .modbc = ListIcmsProduto.ModalidadeBcST, .pfcp = ListIcmsProduto.pFCPUFDest, .picms = ListIcmsProduto.pICMSInter, .desccfop = ListIcmsProduto.DescricaoCFOP.Replace("'", "''"), .aliqintdest = ListIcmsProduto.AliquotaInternaDestino, .aliqintorig = ListIcmsProduto.AliquotaInternaOrigem, .valicmsdeson = ListIcmsProduto.ValorIcmsDesoneracao, .motdeson = ListIcmsProduto.MotivoDesoneracao.Replace("'", "''"), .origprod = ListIcmsProduto.OrigemProduto, .cfop = ListIcmsProduto.CFOP}, _trans) <> 0
            End If

        Catch ex As Exception
            Erro = ex.Message
            Retorno = False
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Deletes a tax row by its own code. Code 0 returns False at once, without running a query or
    ''' setting Erro.
    ''' </summary>
    Public Function Exclui_Icms_PRoduto(Codigo As Long) As Boolean Implements IProduto.Exclui_Icms_PRoduto
        Dim Retorno As Boolean = False
        Try
            If Codigo = 0 Then Return False
            Dim SQL As String = "DELETE FROM produtoimposto WHERE codigo = @codigo"
            Retorno = _conn.Execute(SQL, New With {.codigo = Codigo}, _trans) <> 0
        Catch ex As Exception
            Erro = ex.Message
            Retorno = False
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Copies the tax rows of Codigo_Produto to every other product. For each target it updates a
    ''' row matching the same state, origin and CFOP, or inserts a new one if none matches. Returns
    ''' True once the loops finish; the result of each save is not checked.
    ''' </summary>
    Public Function Replica_Icms(Codigo_Produto As Long, CodigoTributo As Long) As Boolean Implements IProduto.Replica_Icms
        ' True skips the unit-symbol lookup, since only product codes are used here. If this
        ' search fails it returns Nothing, and Lista.Count then throws inside the Try, so the
        ' method returns False with Erro set.
        Dim Lista As List(Of Produto) = Pesquisaprodutos_Todos(True)
        Dim G As New IcmsProduto
        Dim Retorno As Boolean = False

        Try

            For I As Integer = 0 To Lista.Count - 1
                If Lista(I).Codigo <> Codigo_Produto Then
                    ' Re-read for every target product with the same arguments. With CodigoTributo
                    ' above 0 only that one tax row is copied; with 0 all of the source product's
                    ' rows are copied, for every state.
                    Dim ListaTributo As List(Of IcmsProduto) = IcmsProduto(Codigo_Produto, "", CodigoTributo)
                    For j As Integer = 0 To ListaTributo.Count - 1

                        G.AliquotaICMS = ListaTributo(j).AliquotaICMS
                        G.AliquotaIcmsSubstituicao = ListaTributo(j).AliquotaIcmsSubstituicao
                        G.CFOP = ListaTributo(j).CFOP
                        ' A single IcmsProduto is reused for every save, so each field is
                        ' overwritten from the current source row before saving; only
                        ' CodigoProduto points at the target.
                        G.CodigoProduto = Lista(I).Codigo
                        G.CST = ListaTributo(j).CST
                        G.Estado = ListaTributo(j).Estado
                        G.Origem = ListaTributo(j).Origem
                        G.PercentualMargemvalorAgregadoIcmsSubstituicao = ListaTributo(j).PercentualMargemvalorAgregadoIcmsSubstituicao
                        G.PercentualReducaoBaseCalculoSubstituicao = ListaTributo(j).PercentualReducaoBaseCalculoSubstituicao
                        G.AliquotaIcmsConsumidor = ListaTributo(j).AliquotaIcmsConsumidor
                        G.InformacaoComplementar = ListaTributo(j).InformacaoComplementar

                        G.AliquotaConfins = ListaTributo(j).AliquotaConfins
                        G.AliquotaConfinsSt = ListaTributo(j).AliquotaConfinsSt
                        G.AliquotaPis = ListaTributo(j).AliquotaPis
                        G.AliquotaPisST = ListaTributo(j).AliquotaPisST

                        G.SituacaoTributariaConfins = ListaTributo(j).SituacaoTributariaConfins
                        G.SituacaoTributariaPIS = ListaTributo(j).SituacaoTributariaPIS

                        '31/01/2023
                        G.pICMSInter = ListaTributo(j).pICMSInter
                        G.pFCPUFDest = ListaTributo(j).pFCPUFDest
                        G.DescricaoCFOP = ListaTributo(j).DescricaoCFOP
                        G.AliquotaInternaDestino = ListaTributo(j).AliquotaInternaDestino
                        G.AliquotaInternaOrigem = ListaTributo(j).AliquotaInternaOrigem
                        G.ValorIcmsDesoneracao = ListaTributo(j).ValorIcmsDesoneracao
                        G.MotivoDesoneracao = ListaTributo(j).MotivoDesoneracao
                        G.PercentualReducaoBaseCalculo = ListaTributo(j).PercentualReducaoBaseCalculo
                        G.SituacaoTributariaIPI = ListaTributo(j).SituacaoTributariaIPI
                        G.ClasseEnquadramentoIPI = ListaTributo(j).ClasseEnquadramentoIPI
                        G.CodigoEnquadramentoIPI = ListaTributo(j).CodigoEnquadramentoIPI
                        G.CNPJProdutorIPI = ListaTributo(j).CNPJProdutorIPI
                        G.CodigoSeloControloIPI = ListaTributo(j).CodigoSeloControloIPI
                        G.QuantidadeSeloControle = ListaTributo(j).QuantidadeSeloControle
                        G.TipoCalculoIPI = ListaTributo(j).TipoCalculoIPI
                        G.AliquotaIPI = ListaTributo(j).AliquotaIPI
                        G.ValorPorUnidade = ListaTributo(j).ValorPorUnidade
                        G.Padrao = ListaTributo(j).Padrao
                        G.OrigemProduto = ListaTributo(j).OrigemProduto
                        G.ModalidadeBcST = ListaTributo(j).ModalidadeBcST


                        'Busca se o produto já possui aquele estado igual
                        Dim l As List(Of IcmsProduto) = IcmsProduto(Lista(I).Codigo, ListaTributo(j).Estado, , ListaTributo(j).Origem, ListaTributo(j).CFOP)
                        ' Matches on state, origin and CFOP for the target product. If it already
                        ' has such a row, the row is overwritten through its Codigo; otherwise
                        ' Codigo 0 makes Grava_Icms_Produto insert. For example, a source row for
                        ' state SP, CFOP 5102 updates the target's SP/5102 row if there is one, or
                        ' creates it.
                        If l.Count > 0 Then
                            G.Codigo = l(0).Codigo
                        Else
                            G.Codigo = 0
                        End If
                        Grava_Icms_Produto(G)

                    Next
                End If
            Next
            Retorno = True
        Catch ex As Exception
            Erro = ex.Message
            Retorno = False
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Applies one stock movement per invoice item: Tipo 0 subtracts and any other value adds. The
    ''' returned value is that of the last item processed, and an empty item list returns False.
    ''' </summary>
    Public Function AlteraEstoqueProduto(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional NumeroPedido As String = "") As Boolean Implements IProduto.AlteraEstoqueProduto
        'Faz a movimentação de estoque
        Dim Retorno As Boolean = False

        Try
            For I As Integer = 0 To DadosItemNota.Count - 1
                ' The unit price passed on is net of the per-unit discount, rounded to two places:
                ' ValorUnitario 10, Desconto 3 and Quantidade 4 give 10 - 0.75 = 9.25.
                Retorno = ProcessaBaixaEstoque(Dadosnota, DadosItemNota(I).Quantidade, DadosItemNota(I).CodProduto, DadosItemNota(I).Com, DadosItemNota(I).ValorUnitario - Math.Round(DadosItemNota(I).Desconto / DadosItemNota(I).Quantidade, 2), DadosItemNota(I).Unidade, Tipo)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Reads the current stock, computes the new balance, writes it to QuantEstoque and then logs
    ''' the movement. Returns True only when both the update and the log insert affect a row.
    ''' </summary>
    Private Function ProcessaBaixaEstoque(Dadosnota As NotaFiscal, Quantidade As Single, Codigo As Long, Optional com As Integer = 1, Optional ValorUnitario As Single = 0, Optional Unidade As String = "UN", Optional Tipo As Integer = 0) As Boolean
        Dim Estoque As Single = 0
        Dim saldo As Single = 0
        ' The quantity is scaled by the pack size: 2 packs of 12 move 24 units.
        Dim QuantidadeEstorno As Single = Quantidade * com

        Dim Retorno As Boolean = False
        Dim Nproduto As String
        Try
            Dim SQL As String = "SELECT * FROM produto WHERE codigo = @codigo"
            Dim dados = _conn.QueryFirstOrDefault(Of Produto)(SQL, New With {.codigo = Codigo}, _trans)
            ' A missing product leaves Estoque at 0. The update below then matches no row, so the
            ' method returns False with the "Falha ao atualizar estoque" message.
            If dados IsNot Nothing Then
                Estoque = dados.Estoque
                Nproduto = dados.Nome
            End If

            ' Tipo 0 is an outgoing movement, such as a sale or reversing an entry; any other
            ' value adds stock back.
            If Tipo = 0 Then
                saldo = Estoque - QuantidadeEstorno

            Else
                saldo = Estoque + QuantidadeEstorno

            End If

            Dim SQLC As String = "UPDATE Produto SET QuantEstoque = @saldo WHERE codigo = @codigo"
            ' Executa o comando de atualização do estoque
            If _conn.Execute(SQLC, New With {.saldo = saldo, .codigo = Codigo}, _trans) <> 0 Then
                ' The log is only written after the balance update succeeds, so its Saldo matches
                ' the value just stored.
                Retorno = LancaFichaEstoque(Codigo, QuantidadeEstorno, saldo, Dadosnota)
            Else
                Retorno = False
                Erro = "Falha ao atualizar estoque"
            End If
        Catch ex As Exception
            Retorno = False
            Erro = ex.Message

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Inserts one stock-card row with status "S" and the invoice number in tipo. Estorna_Item
    ''' later finds the row through that text, so the "NF-e Nº: " prefix must stay the same in both
    ''' places. Returns True when the row was inserted.
    ''' </summary>
    Private Function LancaFichaEstoque(codigo As Long, Quant As Single, Saldo As Single, DadosNotas As NotaFiscal) As Boolean
        Try

            Const SQL As String = "INSERT INTO TblFichaEstoque " & _
                                  "(CodMercadoria, Quantidade, data, tipo, Cliente, Saldo, Status) " & _
                                  "VALUES " & _
                                  "(@codigo, @quantidade, @data, @tipo, @cliente, @saldo, @status)"

            ' The date is stored as MM/dd/yy text; the escaped slashes keep "/" as the separator
            ' whatever the current culture. The logged quantity is always the positive scaled
            ' amount, whichever way the stock moved.
            Return _conn.Execute(SQL, New With {.codigo = codigo, .quantidade = Quant, .data = Format(Date.Today, "MM\/dd\/yy"), .tipo = "NF-e Nº: " & DadosNotas.NumeroNota, .cliente = DadosNotas.NomeCliente.Replace("'", "''"), .saldo = Saldo, .status = "S"}, _trans) <> 0

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the stored stock of one product, or 0 when it is not found or the query fails; only
    ''' a failure sets Erro.
    ''' </summary>
    Public Function Quantidade_Estoque(Codigo As Long, Fiscal As Boolean, Normal As Boolean) As Single Implements IProduto.Quantidade_Estoque
        Dim Estoque As Single = 0
        Try
            Dim SQL As String = "SELECT QuantEstoque FROM produto WHERE codigo = @codigo"
            Dim dados = _conn.QueryFirstOrDefault(Of Produto)(SQL, New With {.codigo = Codigo}, _trans)
            If dados IsNot Nothing Then
                Estoque = dados.Estoque
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Estoque
    End Function

    ''' <summary>
    ''' Reverses an invoice's stock movement for one product. It finds the first stock-card row
    ''' whose tipo starts with "NF-e Nº: " followed by Nf, adds its quantity back, saves the new
    ''' stock and logs an "Estorno" row with status "E". Returns True as soon as the stock update
    ''' affects a row.
    ''' </summary>
    Public Function Estorna_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item
        Dim Estoque As Single = 0
        Dim EstoqueEstorno As Single = 0
        Dim ClienteNumero As String = ""

        Try
            Dim SQL As String = "SELECT * FROM Produto WHERE codigo = @codigo"
            Dim dados = _conn.QueryFirstOrDefault(Of Produto)(SQL, New With {.codigo = Codigo_Produto}, _trans)
            If dados IsNot Nothing Then
                Estoque = dados.Estoque
                Dim nProduto As String = dados.Nome
            End If

            Dim SqlF As String = "SELECT * FROM TblFichaEstoque WHERE CodMercadoria = @codigo AND tipo LIKE @tipo"
            ' Reading as Object gives a dynamic Dapper row, so Quantidade and Cliente are resolved
            ' by column name at run time. LIKE with a trailing % is a prefix match, and only the
            ' first row returned is used.
            Dim DadosF = _conn.QueryFirstOrDefault(Of Object)(SqlF, New With {.codigo = Codigo_Produto, .tipo = "NF-e Nº: " & Nf & "%"}, _trans)
            If DadosF IsNot Nothing Then
                If IsNumeric(DadosF.Quantidade.ToString) Then
                    EstoqueEstorno = CSng(DadosF.Quantidade)
                Else
                    EstoqueEstorno = 0
                End If
                ClienteNumero = DadosF.Cliente.ToString
            End If

            ' With no matching stock-card row EstoqueEstorno stays 0, so the stock is written back
            ' unchanged and a reversal of 0 is still logged.
            Estoque = Estoque + EstoqueEstorno
            Const SQLC As String = "UPDATE Produto SET QuantEstoque = @saldo WHERE codigo = @codigo"
            If _conn.Execute(SQLC, New With {.saldo = Estoque, .codigo = Codigo_Produto}, _trans) <> 0 Then

                Const SQLFicha As String = "INSERT INTO TblFichaEstoque " & _
                                      "(CodMercadoria, Quantidade, data, tipo, Cliente, Saldo, Status) " & _
                                      "VALUES " & _
                                      "(@codigo, @quantidade, @data, @tipo, @cliente, @saldo, @status)"
                ' The insert's result does not affect the return value, so True is returned even
                ' if no log row was written.
                _conn.Execute(SQLFicha, New With {.codigo = Codigo_Produto, .quantidade = EstoqueEstorno, .data = Format(Date.Today, "MM\/dd\/yy"), .tipo = "Estorno NF-e Nº: " & Nf, .cliente = ClienteNumero.Replace("'", "''"), .saldo = Estoque, .status = "E"}, _trans)
                Return True
            End If


        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return False
    End Function

    Public Function AlteraProduto(Produto As Produto) As Integer Implements IProduto.AlteraProduto
        Return 0
    End Function

    Public Function BuscaGrupo(NomeGrupo As String) As Integer Implements IProduto.BuscaGrupo
        Return 0
    End Function

    Public Function BuscaSubGrupo(GrupoID As Integer, NomeSubGrupo As String) As Integer Implements IProduto.BuscaSubGrupo
        Return 0
    End Function

    Public Function GravaGrupo(Nome As String) As Integer Implements IProduto.GravaGrupo
        Return 0
    End Function

    Public Function GravaSubGrupo(GrupoID As Integer, Nome As String) As Integer Implements IProduto.GravaSubGrupo
        Return 0
    End Function

    Public Function IncluirProduto(Produto As Produto) As Integer Implements IProduto.IncluirProduto
        Return 0
    End Function

    Public Function AlteraEstoqueProdutoFiscal(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0) As Boolean Implements IProduto.AlteraEstoqueProdutoFiscal
        Return True
    End Function

    Public Function Estorna_ItemFiscal(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Double = 0) As Boolean Implements IProduto.Estorna_ItemFiscal
        Return True
    End Function

    ''' <summary>
    ''' Reads the product's stock, writes the computed saldo back and, when that update touches a
    ''' row, logs an "Estorno NF-e Nº: " entry with status "E". It returns True only in that case,
    ''' and False on a missing product or an error.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item_Devolucao
        Dim Estoque As Single = 0
        Dim EstoqueEstorno As Single = 0
        Dim ClienteNumero As String = ""

        Try
            Dim SQL As String = "SELECT * FROM Produto WHERE codigo = @codigo"
            Dim dados = _conn.QueryFirstOrDefault(Of Produto)(SQL, New With {.codigo = Codigo_Produto}, _trans)
            If dados IsNot Nothing Then
                Estoque = dados.Estoque
                Dim nProduto As String = dados.Nome
            End If

            Estoque = Estoque - EstoqueEstorno

            Const SQLC As String = "UPDATE Produto SET QuantEstoque = @saldo WHERE codigo = @codigo"
            If _conn.Execute(SQLC, New With {.saldo = Estoque, .codigo = Codigo_Produto}, _trans) <> 0 Then

                Const SQLf As String = "INSERT INTO TblFichaEstoque " & _
                                      "(CodMercadoria, Quantidade, data, tipo, Cliente, Saldo, Status) " & _
                                      "VALUES " & _
                                      "(@codigo, @quantidade, @data, @tipo, @cliente, @saldo, @status)"
                _conn.Execute(SQLf, New With {.codigo = Codigo_Produto, .quantidade = EstoqueEstorno, .data = Format(Date.Today, "MM\/dd\/yy"), .tipo = "Estorno NF-e Nº: " & Nf, .cliente = ClienteNumero.Replace("'", "''"), .saldo = Estoque, .status = "E"}, _trans)
                Return True
            End If


        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return False
    End Function

    Public Function Estorna_ItemFiscal_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Decimal = 0) As Boolean Implements IProduto.Estorna_ItemFiscal_Devolucao
        Return True
    End Function

    Public Function PesquisaProduto_MarcadoUsarVenda(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_MarcadoUsarVenda
        Return New List(Of Produto)
    End Function
    
    ''' <summary>
    ''' A sale takes stock out (Tipo 0).
    ''' </summary>
    Public Function Baixa_Estoque(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional NumeroPedido As String = "") As Boolean Implements IProduto.Baixa_Estoque
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 0, NumeroPedido)
    End Function

    ''' <summary>
    ''' Reversing a sale puts the stock back (Tipo 1).
    ''' </summary>
    Public Function Estorna_Venda(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Venda
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 1)
    End Function

    ''' <summary>
    ''' An incoming invoice adds stock (Tipo 1).
    ''' </summary>
    Public Function Entrada_Estoque(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Entrada_Estoque
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 1)
    End Function

    ''' <summary>
    ''' Reversing an incoming invoice takes the stock out again (Tipo 0).
    ''' </summary>
    Public Function Estorna_Entrada(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Entrada
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 0)
    End Function

    ''' <summary>
    ''' Private, so it can only be reached through the IProduto interface. Results come back through
    ''' the ByRef arguments, and failures only set Erro.
    ''' </summary>
    Private Sub RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String) Implements IProduto.RecuperaInformacaoNCM
        Try
            If NCM Is Nothing Then NCM = ""
            ' Removes dots, spaces and commas before the lookup, so "8471.30.12" is searched as
            ' "84713012".
            Dim SNcm = NCM.Replace(".", "").Replace(" ", "").Replace(",", "")
            Dim SQL = "SELECT * FROM NCM WHERE Ncm = @ncm"
            Dim DadosNcm = _conn.QueryFirstOrDefault(Of Object)(SQL, New With {.NCM = SNcm}, _trans)
            If DadosNcm IsNot Nothing Then
                Descricao = DadosNcm.Descricao.ToString
                CEST = DadosNcm.CEST.ToString
            Else
                ' When nothing is found only Descricao is set; CEST keeps whatever value the
                ' caller passed in.
                Descricao = "NCM não encontrado no cadastro."
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' This edition keeps no accounting product list, as in its ADO class.
    ''' </summary>
    Public Function Lista_Produto_Contabil(Optional EstoqueFiscal As Boolean = False) As List(Of Produto) Implements IProduto.Lista_Produto_Contabil
        Return New List(Of Produto)
    End Function
End Class
