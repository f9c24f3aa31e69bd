' Reads product and per-state tax rows through Dapper, and moves stock between the Santa1, Santa2
' and California columns of Produtos when notes are issued, reversed or received, writing each
' move as a HistoricoProduto row. All SQL runs on the connection and transaction given to the
' constructor, so the caller decides when work is committed or rolled back. Product reads pass
' through CriaLista, which normalises mapped rows and resolves unit symbols. Stock changes follow
' one order: read the row, recompute the columns, UPDATE Produtos, then INSERT history. Most
' methods catch their own exceptions, store the message in Erro and return Nothing, False or 0.
Imports AcessoDados
Imports Dapper
Imports DecisaoControleErros.Excecoes
Imports BeltaRex.ModelosControle
Imports BeltaRex.Percistencia

''' <summary>
''' Implements IProduto over the Produtos, produtoimposto, HistoricoProduto and NCM tables. All
''' methods share the Erro property and the _conn/_trans pair, and none of them opens, commits or
''' disposes the connection, so its lifetime belongs to whoever built this object.
''' </summary>
Public Class ProdutoSelvinixDapper
    Inherits AdoBase
    Implements IProduto

    ''' <summary>
    ''' Backing field for Erro. Only catch blocks and the failed-update branch of
    ''' ProcessaBaixaEstoque write it, and nothing in this class clears it, so a message can outlive
    ''' the call that set it; read it only after a call has reported failure through its return
    ''' value.
    ''' </summary>
    Private _Erro As String
    Public Property Erro As String Implements IProduto.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property
    Protected GlNomeProjeto As String
    ''' <summary>
    ''' The getter returns the protected copy, while the setter goes through UtilNFe.Gl_NomeProjeto,
    ''' so this instance and any other code reading that member see the same project name after a
    ''' non-blank assignment.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank, whitespace-only or Nothing value leaves UtilNFe.Gl_NomeProjeto untouched,
            ' and the read-back below then copies whatever it already held; for example, setting
            ' "A" and then "" leaves NomeProjeto as "A".
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    Protected SistemaImplementado As String
    ''' <summary>
    ''' These copies of the connection and transaction let the Dapper extension calls below run
    ''' directly on them. Every query and command in this class passes _trans, so each read and
    ''' write joins the caller's transaction instead of running on its own.
    ''' </summary>
    Private _conn As IDbConnection
    Private _trans As IDbTransaction
    ''' <summary>
    ''' The same connection and transaction go to AdoBase and to the local fields, so base-class
    ''' code and the Dapper calls here work inside one transaction.
    ''' </summary>
    Public Sub New(conn As IDbConnection, trans As IDbTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub
    ''' <summary>
    ''' Builds fresh Produto objects from Dapper-mapped rows. Stock is the sum of California, Santa2
    ''' and Santa1; empty cost and price text becomes 0; the unit code is turned into a symbol
    ''' through the unit table. Rows whose Codigo text is empty are skipped. Any exception inside
    ''' the loop, such as a non-numeric unit code on a single row, makes the whole result Nothing
    ''' and puts the message in Erro, so one bad row hides every other row from the caller.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Produto), Optional NaoConcideraUnidade As Boolean = False) As List(Of Produto)
        Dim lista As New List(Of Produto)
        Dim rg As New DAOUnidade
        ' The unit table is loaded once per call, before the loop, and each row is matched against
        ' this in-memory list rather than queried again. This load sits outside the Try, so its
        ' exceptions are not turned into Erro here.
        Dim lstunidade As List(Of Unidade) = rg.PesquisaUnidade_Todos()
        Try

            For Each item As Produto In dados
                Dim dr As New Produto
                Dim Cod As String = item.Codigo.ToString()

                If Cod.Length > 0 Then

                    Dim icali As Decimal = 0
                    Dim isanta2 As Decimal = 0
                    Dim isanta1 As Decimal = 0

                    ' IsNumeric on the text gates each stock column: NULL or non-numeric values
                    ' leave the local at 0. The assignment converts the text to Decimal
                    ' implicitly, which the language allows only with Option Strict Off.
                    If IsNumeric(item.Santa1.ToString()) Then
                        isanta1 = item.Santa1.ToString()
                    End If

                    If IsNumeric(item.Santa2.ToString()) Then
                        isanta2 = item.Santa2.ToString()
                    End If

                    If IsNumeric(item.California.ToString()) Then
                        icali = item.California.ToString()
                    End If

                    dr.Codigo = Cod
                    dr.Nome = item.Nome.ToString()
                    dr.CodigoManual = If(Not item.CodUsuario Is Nothing, item.CodUsuario.ToString(), "")
                    dr.ClassificacaoFiscal = item.ClassificacaoFiscal.ToString()
                    ' The Decimal sum is stored as text and later converted back when assigned to
                    ' Estoque. Example: California 10, Santa2 5, Santa1 2 gives "17", so Estoque
                    ' and QuantFiscal both become 17.
                    Dim ItemInfo As String = icali + isanta2 + isanta1
                    If ItemInfo.Length = 0 Then
                        ItemInfo = 0
                    End If
                    dr.Estoque = ItemInfo
                    dr.QuantFiscal = dr.Estoque
                    ' Cost and sale price follow the same text pattern: the mapped value is turned
                    ' to text, empty text is replaced by 0, and the assignment converts it back to
                    ' the target property's type.
                    ItemInfo = item.CustoTotal.ToString()

                    If ItemInfo.Length = 0 Then
                        ItemInfo = 0
                    End If
                    dr.PrecoCusto = ItemInfo

                    ItemInfo = item.preco.ToString()

                    If ItemInfo.Length = 0 Then
                        ItemInfo = 0
                    End If
                    dr.PrecoVenda = ItemInfo

                    ' When UnidMedida is Nothing or empty the unit code falls back to 1, so a
                    ' product with no unit recorded is looked up as unit 1 below instead of
                    ' failing the numeric check.
                    Dim iunid As String = If(Not String.IsNullOrEmpty(item.UnidMedida), item.UnidMedida.ToString(), 1)

                    dr.Com = item.QtdMedida.ToString()
                    Dim vequivale As Integer = 1
                    ' The divisor is QtdMedida only when it is above 1; 0, 1 or a negative value
                    ' keep the divisor at 1, so the display division below never divides by zero.
                    If dr.Com > 1 Then
                        vequivale = dr.Com
                    End If

                    ' EstoqueExibicao is stock expressed in packages. Example: Estoque 25 with Com
                    ' 12 gives 25 / 12 = 2.083, and CInt yields 2. CInt rounds halves to even, so
                    ' 30 / 12 = 2.5 gives 2 while 42 / 12 = 3.5 gives 4.
                    dr.EstoqueExibicao = CInt(dr.Estoque / vequivale)

                    ' A non-numeric unit code raises here; the exception is caught at the end of
                    ' CriaLista, which then discards the whole list and leaves this message in
                    ' Erro.
                    If Not IsNumeric(iunid) Then
                        Throw New Exception("A unidade de Medida do Produto " & dr.Codigo & " - " & dr.Nome & " Não foi cadastrada.")
                    End If

                    ' With NaoConcideraUnidade set, or with no unit list at all, every product
                    ' gets "UN". With a list that is empty or has no matching code, Unidade is not
                    ' assigned here and keeps whatever value a new Produto starts with.
                    If Not NaoConcideraUnidade AndAlso Not lstunidade Is Nothing Then
                        If lstunidade.Count > 0 Then

                            For i As Integer = 0 To lstunidade.Count - 1

                                ' The first unit whose Codigo equals the numeric code wins,
                                ' because Exit For stops the scan; duplicate codes in the unit
                                ' table therefore resolve to the earliest one in list order.
                                If lstunidade.Item(i).Codigo = CLng(iunid) Then
                                    dr.Unidade = lstunidade.Item(i).Simbolo
                                    Exit For
                                End If

                            Next

                        End If
                    Else
                        dr.Unidade = "UN"
                    End If

                    ' Com is forced to at least 1 only after the display division, so packaging
                    ' text never shows 0. Example: Unidade "CX" with QtdMedida 12 gives Embalagem
                    ' "CX C/ 12"; QtdMedida 0 gives "CX C/ 1".
                    dr.Com = If(dr.Com > 0, dr.Com, 1)
                    dr.Base = ""
                    dr.Prefixo = ""
                    dr.Sufixo = ""
                    dr.Embalagem = dr.Unidade & " C/ " & dr.Com
                    dr.CEST = If(Not item.CEST Is Nothing, item.CEST.ToString(), "")

                    dr.Barra = ""

                    If Not IsDBNull(item.vBCSTRet) Then
                        dr.vBCSTRet = item.vBCSTRet
                    Else
                        dr.vBCSTRet = 0
                    End If

                    If Not IsDBNull(item.pST) Then
                        dr.pST = item.pST
                    Else
                        dr.pST = 0
                    End If

                    If Not IsDBNull(item.vICMSSubstituto) Then
                        dr.vICMSSubstituto = item.vICMSSubstituto
                    Else
                        dr.vICMSSubstituto = 0
                    End If

                    If Not IsDBNull(item.vICMSSTRet) Then
                        dr.vICMSSTRet = item.vICMSSTRet
                    Else
                        dr.vICMSSTRet = 0
                    End If

                    dr.Custo_NFentrada = 0

                    dr.CodANP = ""
                    dr.DescricaoANP = ""
                    dr.UFANP = ""

                    ' CBS, IBS and I_S use the same rule as the stock columns: a value whose text
                    ' is not numeric, including NULL, becomes 0 instead of being copied.
                    If IsNumeric(item.CBS.ToString()) Then
                        dr.CBS = item.CBS
                    Else
                        dr.CBS = 0
                    End If

                    If IsNumeric(item.IBS.ToString()) Then
                        dr.IBS = item.IBS
                    Else
                        dr.IBS = 0
                    End If

                    dr.cCLASStRIB = item.cCLASStRIB.ToString()
                    dr.CSTIbsCbs = item.CSTIbsCbs.ToString()

                    If IsNumeric(item.I_S.ToString()) Then
                        dr.I_S = item.I_S
                    Else
                        dr.I_S = 0
                    End If

                    ' Copiar runs after every assignment above, so any field it sets takes its
                    ' value over the one set in this loop.
                    ProdutoImpostoLeitura.Copiar(dr, item)

                    lista.Add(dr)

                End If

            Next

        Catch ex As Exception
            ' Setting the list to Nothing on failure means callers cannot tell a failed read from
            ' a partial one by count; a Nothing result always comes with a message in Erro.
            lista = Nothing
            Erro = ex.Message
        End Try

        Return lista
    End Function
    Public Function AlteraDatauLtimaVEndaProduto(data As Date, Codigo As Long) As Boolean Implements IProduto.AlteraDatauLtimaVEndaProduto
        ' Ja vamos fazer automatizado com SQL 
        Return True
    End Function

    ''' <summary>
    ''' Returns the rows whose Codigo equals the argument, normalised by CriaLista. An empty list
    ''' means no match; Nothing means the query or the mapping failed, with the reason in Erro.
    ''' </summary>
    Public Function PesquisaProduto_Codigo(Codigo As Long) As List(Of Produto) Implements IProduto.PesquisaProduto_Codigo

        Dim lista As List(Of Produto) = New List(Of Produto)

        Try
            ' SELECT * is followed by aliases so the Aliq_Pis and aliq_cofins columns also fill
            ' the AliquotaPis and AliquotaCofins properties, which Dapper matches by column name.
            Dim sql As String = "SELECT *, Aliq_Pis AS AliquotaPis, aliq_cofins AS AliquotaCofins FROM Produtos WHERE Codigo = @codigo"
            ' The arguments are the anonymous parameter object, the shared transaction and
            ' buffered = True, so all rows are read into memory before CriaLista walks them.
            Dim produtos = _conn.Query(Of Produto)(sql, New With {.codigo = Codigo}, _trans, True)
            lista = CriaLista(produtos)
        Catch ex As Exception
            Erro = ex.Message
            lista = Nothing
        End Try

        Return lista

    End Function
    ''' <summary>
    ''' Matches CodUsuario exactly; the same text surfaces on each returned product as CodigoManual.
    ''' </summary>
    Public Function PesquisaProduto_CodigoManual(codigo_Manual As String) As List(Of Produto) Implements IProduto.PesquisaProduto_CodigoManual
        Dim lista As List(Of Produto) = New List(Of Produto)
        Try
            Dim sql As String = "SELECT *, Aliq_Pis AS AliquotaPis, aliq_cofins AS AliquotaCofins FROM Produtos WHERE CodUsuario = @codusuario"
            Dim produtos = _conn.Query(Of Produto)(sql, New With {.codusuario = codigo_Manual}, _trans, True)
            lista = CriaLista(produtos)
        Catch ex As Exception
            Erro = ex.Message
            lista = Nothing
        End Try
        Return lista
    End Function
    Public Function PesquisaProduto_Nome(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_Nome
        Dim lista As List(Of Produto) = New List(Of Produto)
        Try
            Dim sql As String = "SELECT *, Aliq_Pis AS AliquotaPis, aliq_cofins AS AliquotaCofins FROM Produtos WHERE nome LIKE @nome"
            ' Appending % makes this a prefix search: "CAN" becomes "CAN%". Any % or _ already in
            ' the argument still acts as a wildcard, and an empty name becomes "%", which matches
            ' every product.
            Dim produtos = _conn.Query(Of Produto)(sql, New With {.nome = Nome + "%"}, _trans, True)
            lista = CriaLista(produtos)
        Catch ex As Exception
            Erro = ex.Message
            lista = Nothing
        End Try
        Return lista
    End Function
    ''' <summary>
    ''' Returns every product ordered by name. NaoConsideraUnidade is handed to CriaLista, where
    ''' True gives every product the unit "UN" and skips the unit lookup; Replica_Icms calls it that
    ''' way.
    ''' </summary>
    Public Function Pesquisaprodutos_Todos(Optional NaoConsideraUnidade As Boolean = False) As List(Of Produto) Implements IProduto.Pesquisaprodutos_Todos
        Dim lista As List(Of Produto) = New List(Of Produto)
        Try
            Dim sql As String = "SELECT *, Aliq_Pis AS AliquotaPis, aliq_cofins AS AliquotaCofins FROM Produtos ORDER BY nome"
            Dim produtos = _conn.Query(Of Produto)(sql, Nothing, _trans, True)
            lista = CriaLista(produtos, NaoConsideraUnidade)
        Catch ex As Exception
            Erro = ex.Message
            lista = Nothing
        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Reads produtoimposto rows with filters chosen from the arguments and copies each into a new
    ''' IcmsProduto, normalising text and numeric fields. A CodigoTributo above 0 selects one row by
    ''' its own Codigo and ignores CodigoProduto; otherwise rows are filtered by product. Empty
    ''' Estado, Tipo, Cfop or DescricaoCFOP skip that filter. A Nothing string argument throws at
    ''' its Length check, which is caught and yields Nothing with Erro set.
    ''' </summary>
    Public Function IcmsProduto(CodigoProduto As Long, Estado As String, Optional CodigoTributo As Long = 0, Optional Tipo As String = "", Optional Cfop As String = "", Optional DescricaoCFOP As String = "") As List(Of IcmsProduto) Implements IProduto.IcmsProduto
        Dim lista As List(Of IcmsProduto) = New List(Of IcmsProduto)
        Try
            ' WHERE 1=1 lets every later filter be appended with AND, whether or not any earlier
            ' filter was added.
            Dim sql As String = "SELECT * FROM produtoimposto WHERE 1=1"
            Dim parameters As New Dictionary(Of String, Object)

            ' Tipo is matched against the Origem column, not a column called Tipo; Replica_Icms
            ' passes an existing row's Origem here.
            If CodigoTributo > 0 Then
                sql += " AND Codigo = @codigo"
                parameters("codigo") = CodigoTributo
            Else
                sql += " AND CodigoProduto = @codproduto"
                parameters("codproduto") = CodigoProduto
            End If

            If Estado.Length > 0 Then
                sql += " AND Estado = @estado"
                parameters("estado") = Estado
            End If

            If Tipo.Length > 0 Then
                sql += " AND Origem = @origem"
                parameters("origem") = Tipo
            End If

            If Cfop.Length > 0 Then
                sql += " AND Cfop = @cfop"
                parameters("cfop") = Cfop
            End If

            If DescricaoCFOP.Length > 0 Then
                sql += " AND DescricaoCFOP = @desccfop"
                parameters("desccfop") = DescricaoCFOP
            End If

            sql += " ORDER BY Codigo"

            ' Converter para DynamicParameters
            Dim dynamicParameters As New DynamicParameters()
            ' Keys are stored without the @ prefix; Dapper binds them to the matching @codigo,
            ' @estado and other placeholders in the SQL text.
            For Each item In parameters
                dynamicParameters.Add(item.Key, item.Value)
            Next

            ' Usar Dapper para buscar os dados
            Dim itens As List(Of IcmsProduto) = _conn.Query(Of IcmsProduto)(sql, dynamicParameters, _trans, True).ToList()

            ' Criar List direto (sem ToTable)
            For Each linha In itens
                Dim dr As New IcmsProduto

                dr.Codigo = linha.Codigo
                dr.AliquotaICMS = linha.AliquotaICMS
                dr.AliquotaIcmsSubstituicao = linha.AliquotaIcmsSubstituicao
                dr.CFOP = linha.CFOP.ToString()
                dr.CodigoProduto = linha.CodigoProduto
                dr.ModalidadeBcST = linha.ModalidadeBcST.ToString()
                dr.AliquotaCreditoICMS = linha.AliquotaCreditoICMS.ToString()
                ' CST is the part of TipoTributacao before the first hyphen, with "ICMS" and every
                ' space removed. Example: "ICMS 10 - X" splits into "ICMS 10 " and " X", and the
                ' first part becomes "10". Text with no hyphen is used whole after the same
                ' removals.
                Dim cst() As String = linha.TipoTributacao.ToString().Split("-"c)
                If cst.Length > 0 Then
                    dr.CST = cst(0).Replace("ICMS", "").Replace(" ", "")
                Else
                    dr.CST = ""
                End If
                ' Empty AliquotaIPI and ValorPorUnidade text becomes 0 before being stored, the
                ' same pattern CriaLista uses for cost and price.
                Dim info As String = linha.AliquotaIPI.ToString()
                If info.Length = 0 Then info = 0
                Dim ValorPorUnidade As String = linha.ValorPorUnidade.ToString()
                If ValorPorUnidade.Length = 0 Then ValorPorUnidade = 0
                dr.Origem = linha.Origem.ToString()
                dr.PercentualMargemvalorAgregadoIcmsSubstituicao = linha.PercentualMargemvalorAgregadoIcmsSubstituicao
                dr.PercentualReducaoBaseCalculo = linha.PercentualReducaoBaseCalculo
                dr.PercentualReducaoBaseCalculoSubstituicao = linha.PercentualReducaoBaseCalculoSubstituicao
                dr.Estado = linha.Estado.ToString()
                dr.InformacaoComplementar = linha.InformacaoComplementar.ToString()
                dr.AliquotaIcmsConsumidor = linha.AliquotaIcmsConsumidor.ToString()
                dr.AliquotaConfins = linha.AliquotaConfins.ToString()
                dr.AliquotaConfinsSt = linha.AliquotaConfinsSt.ToString()
                dr.AliquotaPis = linha.AliquotaPis.ToString()
                dr.AliquotaPisST = linha.AliquotaPisST.ToString()
                dr.SituacaoTributariaPIS = linha.SituacaoTributariaPIS.ToString()
                dr.SituacaoTributariaConfins = linha.SituacaoTributariaConfins.ToString()
                dr.OrigemProduto = linha.OrigemProduto.ToString()
                dr.SituacaoTributariaIPI = linha.SituacaoTributariaIPI.ToString()
                dr.ClasseEnquadramentoIPI = linha.ClasseEnquadramentoIPI.ToString()
                dr.CodigoEnquadramentoIPI = linha.CodigoEnquadramentoIPI.ToString()
                dr.CNPJProdutorIPI = linha.CNPJProdutorIPI.ToString()
                dr.CodigoSeloControloIPI = linha.CodigoSeloControloIPI.ToString()
                dr.QuantidadeSeloControle = linha.QuantidadeSeloControle.ToString()
                dr.TipoCalculoIPI = linha.TipoCalculoIPI.ToString()
                dr.ModalidadeST = linha.ModalidadeST.ToString()
                dr.Padrao = linha.Padrao
                ' AliquotaInternaDestino, AliquotaInternaOrigem, pFCPUFDest and
                ' ValorIcmsDesoneracao fall back to 0 when their text is not numeric, so NULL
                ' columns reach callers as 0 rather than as empty text.
                If IsNumeric(linha.AliquotaInternaDestino.ToString()) Then
                    dr.AliquotaInternaDestino = linha.AliquotaInternaDestino.ToString()
                Else
                    dr.AliquotaInternaDestino = 0
                End If

                If IsNumeric(linha.AliquotaInternaOrigem.ToString()) Then
                    dr.AliquotaInternaOrigem = linha.AliquotaInternaOrigem.ToString()
                Else
                    dr.AliquotaInternaOrigem = 0
                End If

                If IsNumeric(linha.pFCPUFDest.ToString()) Then
                    dr.pFCPUFDest = linha.pFCPUFDest.ToString()

                Else
                    dr.pFCPUFDest = 0
                End If


                dr.pICMSInter = linha.pICMSInter.ToString()
                dr.DescricaoCFOP = linha.DescricaoCFOP.ToString()
                dr.AliquotaIPI = info
                dr.ValorPorUnidade = ValorPorUnidade
                If IsNumeric(linha.ValorIcmsDesoneracao.ToString()) Then
                    dr.ValorIcmsDesoneracao = linha.ValorIcmsDesoneracao.ToString()
                Else
                    dr.ValorIcmsDesoneracao = 0
                End If

                dr.MotivoDesoneracao = linha.MotivoDesoneracao.ToString()

                lista.Add(dr)
            Next
        Catch ex As Exception
            Erro = ex.Message
            lista = Nothing
        End Try

        Return lista
    End Function

    ''' <summary>
    ''' Saves one tax row: Codigo 0 inserts a new row, any other value updates the row with that
    ''' Codigo. Returns True when the command affected at least one row; an update aimed at a
    ''' missing Codigo affects none and returns False without writing Erro.
    ''' </summary>
    Public Function Grava_Icms_Produto(ListIcmsProduto As IcmsProduto) As Boolean Implements IProduto.Grava_Icms_Produto
        Dim resultado As Boolean = False

        Try
            ' Codigo 0 is the marker for a new row. Replica_Icms relies on it, setting Codigo
            ' either to an existing row's key or to 0 before each call.
            If ListIcmsProduto.Codigo = 0 Then
                Dim sql As String = "INSERT INTO produtoimposto (CodigoProduto, Origem, TipoTributacao, AliquotaIcms, PercentualReducaoBaseCalculo, AliquotaIcmsSubstituicao, PercentualReducaoBaseCalculoSubstituicao, PercentualMargemvalorAgregadoIcmsSubstituicao, Estado, " &
                            "CFOP, InformacaoComplementar, AliquotaIcmsConsumidor, SituacaoTributariaPIS, SituacaoTributariaConfins, AliquotaPIs, AliquotaPisST, AliquotaConfins, AliquotaConfinsST, " &
                            "SituacaoTributariaIPI, ClasseEnquadramentoIPI, CodigoEnquadramentoIPI, CNPJProdutorIPI, CodigoSeloControloIPI, QuantidadeSeloControle, TipoCalculoIPI, AliquotaIPI, " &
                            "ValorPorUnidade, origemProduto, ModalidadeBcST, AliquotaCreditoICMS, Padrao, pFCPUFDest, pICMSInter, DescricaoCFOP, AliquotaInternaDestino, AliquotaInternaOrigem, ValorIcmsDesoneracao, MotivoDesoneracao) " &
                            "VALUES (@codprod, @origem, @cst, @aliq, @percred, @aliqsub, @percredsub, @percmargem, @estado, " &
                            "@cfop, @info, @aliqcons, @sitpis, @sitconfins, @aliqpis, @aliqpist, @aliqconf, @aliqconfst, " &
                            "@sitipi, @classeipi, @codeq, @cnpj, @codselo, @qtselo, @tipocalc, @aliquipi, " &
                            "@valortun, @origprod, @modbc, @aliqcred, @padrao, @pfcp, @picms, @desccfop, @aliqintdest, @aliqintorig, @valicmsdeson, @motdeson)"

                ' The CST property is written into the TipoTributacao column. Reads derive CST by
                ' trimming TipoTributacao, so a row saved here holds the short code, e.g. "10",
                ' and reads back unchanged.
                resultado = _conn.Execute(sql, New With {
                    .codprod = ListIcmsProduto.CodigoProduto,
                    .origem = ListIcmsProduto.Origem,
                    .cst = ListIcmsProduto.CST,
                    .aliq = ListIcmsProduto.AliquotaICMS,
                    .percred = ListIcmsProduto.PercentualReducaoBaseCalculo,
                    .aliqsub = ListIcmsProduto.AliquotaIcmsSubstituicao,
                    .percredsub = ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao,
                    .percmargem = ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao,
                    .estado = ListIcmsProduto.Estado,
                    .cfop = ListIcmsProduto.CFOP,
                    .info = ListIcmsProduto.InformacaoComplementar,
                    .aliqcons = ListIcmsProduto.AliquotaIcmsConsumidor,
                    .sitpis = ListIcmsProduto.SituacaoTributariaPIS,
                    .sitconfins = ListIcmsProduto.SituacaoTributariaConfins,
                    .aliqpis = ListIcmsProduto.AliquotaPis,
                    .aliqpist = ListIcmsProduto.AliquotaPisST,
                    .aliqconf = ListIcmsProduto.AliquotaConfins,
                    .aliqconfst = ListIcmsProduto.AliquotaConfinsSt,
                    .sitipi = ListIcmsProduto.SituacaoTributariaIPI,
                    .classeipi = ListIcmsProduto.ClasseEnquadramentoIPI,
                    .codeq = ListIcmsProduto.CodigoEnquadramentoIPI,
                    .cnpj = ListIcmsProduto.CNPJProdutorIPI,
                    .codselo = ListIcmsProduto.CodigoSeloControloIPI,
                    .qtselo = ListIcmsProduto.QuantidadeSeloControle,
                    .tipocalc = ListIcmsProduto.TipoCalculoIPI,
                    .aliquipi = ListIcmsProduto.AliquotaIPI,
                    .valortun = ListIcmsProduto.ValorPorUnidade,
                    .origprod = ListIcmsProduto.OrigemProduto,
                    .modbc = ListIcmsProduto.ModalidadeBcST,
                    .aliqcred = ListIcmsProduto.AliquotaCreditoICMS,
                    .padrao = ListIcmsProduto.Padrao,
                    .pfcp = ListIcmsProduto.pFCPUFDest,
                    .picms = ListIcmsProduto.pICMSInter,
                    .desccfop = ListIcmsProduto.DescricaoCFOP,
                    .aliqintdest = ListIcmsProduto.AliquotaInternaDestino,
                    .aliqintorig = ListIcmsProduto.AliquotaInternaOrigem,
                    .valicmsdeson = ListIcmsProduto.ValorIcmsDesoneracao,
                    .motdeson = ListIcmsProduto.MotivoDesoneracao
                }, _trans) <> 0
            Else
                ' The key goes in as @codigo while @codprod rewrites CodigoProduto, so an update
                ' can also move a tax row to another product.
                Dim sql As String = "UPDATE produtoimposto SET CodigoProduto = @codprod, Origem = @origem, Padrao = @padrao, TipoTributacao = @cst, AliquotaIcms = @aliq, PercentualReducaoBaseCalculo = @percred, AliquotaIcmsSubstituicao = @aliqsub, PercentualReducaoBaseCalculoSubstituicao = @percredsub, PercentualMargemvalorAgregadoIcmsSubstituicao = @percmargem, Estado = @estado, " &
                            "InformacaoComplementar = @info, AliquotaIcmsConsumidor = @aliqcons, SituacaoTributariaPIS = @sitpis, SituacaoTributariaConfins = @sitconfins, origemProduto = @origprod, AliquotaPis = @aliqpis, AliquotaPisST = @aliqpist, AliquotaConfins = @aliqconf, AliquotaConfinsSt = @aliqconfst, " &
                            "SituacaoTributariaIPI = @sitipi, ClasseEnquadramentoIPI = @classeipi, CodigoEnquadramentoIPI = @codeq, CNPJProdutorIPI = @cnpj, CodigoSeloControloIPI = @codselo, QuantidadeSeloControle = @qtselo, TipoCalculoIPI = @tipocalc, AliquotaIPI = @aliquipi, ValorPorUnidade = @valortun, " &
                            "ModalidadeBcST = @modbc, AliquotaCreditoICMS = @aliqcred, pFCPUFDest = @pfcp, pICMSInter = @picms, DescricaoCFOP = @desccfop, AliquotaInternaDestino = @aliqintdest, AliquotaInternaOrigem = @aliqintorig, ValorIcmsDesoneracao = @valicmsdeson, MotivoDesoneracao = @motdeson, CFOP = @cfop, ModalidadeST = @modsst " &
                            "WHERE codigo = @codigo"

                resultado = _conn.Execute(sql, New With {
                    .codigo = ListIcmsProduto.Codigo,
                    .codprod = ListIcmsProduto.CodigoProduto,
                    .origem = ListIcmsProduto.Origem,
                    .padrao = ListIcmsProduto.Padrao,
                    .cst = ListIcmsProduto.CST,
                    .aliq = ListIcmsProduto.AliquotaICMS,
                    .percred = ListIcmsProduto.PercentualReducaoBaseCalculo,
                    .aliqsub = ListIcmsProduto.AliquotaIcmsSubstituicao,
                    .percredsub = ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao,
                    .percmargem = ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao,
                    .estado = ListIcmsProduto.Estado,
                    .info = ListIcmsProduto.InformacaoComplementar,
                    .aliqcons = ListIcmsProduto.AliquotaIcmsConsumidor,
                    .sitpis = ListIcmsProduto.SituacaoTributariaPIS,
                    .sitconfins = ListIcmsProduto.SituacaoTributariaConfins,
                    .origprod = ListIcmsProduto.OrigemProduto,
                    .aliqpis = ListIcmsProduto.AliquotaPis,
                    .aliqpist = ListIcmsProduto.AliquotaPisST,
                    .aliqconf = ListIcmsProduto.AliquotaConfins,
                    .aliqconfst = ListIcmsProduto.AliquotaConfinsSt,
                    .sitipi = ListIcmsProduto.SituacaoTributariaIPI,
                    .classeipi = ListIcmsProduto.ClasseEnquadramentoIPI,
                    .codeq = ListIcmsProduto.CodigoEnquadramentoIPI,
                    .cnpj = ListIcmsProduto.CNPJProdutorIPI,
                    .codselo = ListIcmsProduto.CodigoSeloControloIPI,
                    .qtselo = ListIcmsProduto.QuantidadeSeloControle,
                    .tipocalc = ListIcmsProduto.TipoCalculoIPI,
                    .aliquipi = ListIcmsProduto.AliquotaIPI,
                    .valortun = ListIcmsProduto.ValorPorUnidade,
                    .modbc = ListIcmsProduto.ModalidadeBcST,
                    .aliqcred = ListIcmsProduto.AliquotaCreditoICMS,
                    .pfcp = ListIcmsProduto.pFCPUFDest,
                    .picms = ListIcmsProduto.pICMSInter,
                    .desccfop = ListIcmsProduto.DescricaoCFOP,
                    .aliqintdest = ListIcmsProduto.AliquotaInternaDestino,
                    .aliqintorig = ListIcmsProduto.AliquotaInternaOrigem,
                    .valicmsdeson = ListIcmsProduto.ValorIcmsDesoneracao,
                    .motdeson = ListIcmsProduto.MotivoDesoneracao,
                    .cfop = ListIcmsProduto.CFOP,
                    .modsst = ListIcmsProduto.ModalidadeST
                }, _trans) <> 0
            End If

        Catch ex As Exception
            Erro = ex.Message
            resultado = False
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Deletes one tax row by its own key. A Codigo of 0 returns False at once, without touching
    ''' the database or Erro; otherwise the result is True only when a row was actually deleted.
    ''' </summary>
    Public Function Exclui_Icms_PRoduto(Codigo As Long) As Boolean Implements IProduto.Exclui_Icms_PRoduto
        Dim resultado As Boolean = False

        Try
            If Codigo = 0 Then
                Return False
            End If

            Dim sql As String = "DELETE FROM produtoimposto WHERE codigo = @codigo"

            resultado = _conn.Execute(sql, New With {.codigo = Codigo}, _trans) <> 0
        Catch ex As Exception
            Erro = ex.Message
            resultado = False
        End Try

        Return resultado
    End Function
    ''' <summary>
    ''' Copies tax rows from Codigo_Produto to every other product: all source rows, or just the row
    ''' CodigoTributo when it is above 0. For each target and source row it looks for a target row
    ''' with the same Estado, Origem and CFOP, updates it if found and inserts otherwise. One
    ''' IcmsProduto object is reused for each write, with Codigo reset every time. Returns True once
    ''' the loops finish; individual Grava_Icms_Produto failures show only in Erro.
    ''' </summary>
    Public Function Replica_Icms(Codigo_Produto As Long, CodigoTributo As Long) As Boolean Implements IProduto.Replica_Icms
        Dim LimpaIcmsLista As List(Of Produto) = Pesquisaprodutos_Todos(True)
        Dim ListIcmsProduto As IcmsProduto = New IcmsProduto()
        Dim retorno As Boolean = False
        Try
            ' If the product list came back Nothing, reading Count throws inside the Try, so the
            ' method returns False with that exception's message in Erro.
            For index As Integer = 0 To LimpaIcmsLista.Count - 1
                If LimpaIcmsLista(index).Codigo <> Codigo_Produto Then
                    ' Estado is passed as "", so the source rows for every state are copied.
                    Dim itens As List(Of IcmsProduto) = IcmsProduto(Codigo_Produto, "", CodigoTributo)
                    For ii As Integer = 0 To itens.Count - 1
                        ListIcmsProduto.AliquotaICMS = itens.Item(ii).AliquotaICMS
                        ListIcmsProduto.AliquotaIcmsSubstituicao = itens.Item(ii).AliquotaIcmsSubstituicao
                        ListIcmsProduto.CFOP = itens.Item(ii).CFOP
                        ListIcmsProduto.CodigoProduto = LimpaIcmsLista(index).Codigo
                        ListIcmsProduto.CST = itens.Item(ii).CST
                        ListIcmsProduto.Estado = itens.Item(ii).Estado
                        ListIcmsProduto.Origem = itens.Item(ii).Origem
                        ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao = itens.Item(ii).PercentualMargemvalorAgregadoIcmsSubstituicao
                        ListIcmsProduto.PercentualReducaoBaseCalculo = itens.Item(ii).PercentualReducaoBaseCalculo
                        ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao = itens.Item(ii).PercentualReducaoBaseCalculoSubstituicao

                        ListIcmsProduto.AliquotaIcmsConsumidor = itens.Item(ii).AliquotaIcmsConsumidor
                        ListIcmsProduto.InformacaoComplementar = itens.Item(ii).InformacaoComplementar
                        ListIcmsProduto.AliquotaConfins = itens.Item(ii).AliquotaConfins
                        ListIcmsProduto.AliquotaConfinsSt = itens.Item(ii).AliquotaConfinsSt
                        ListIcmsProduto.AliquotaPis = itens.Item(ii).AliquotaPis
                        ListIcmsProduto.AliquotaPisST = itens.Item(ii).AliquotaPisST
                        ListIcmsProduto.SituacaoTributariaConfins = itens.Item(ii).SituacaoTributariaConfins
                        ListIcmsProduto.SituacaoTributariaPIS = itens.Item(ii).SituacaoTributariaPIS

                        ListIcmsProduto.AliquotaIPI = itens.Item(ii).AliquotaIPI
                        ListIcmsProduto.ClasseEnquadramentoIPI = itens.Item(ii).ClasseEnquadramentoIPI
                        ListIcmsProduto.CNPJProdutorIPI = itens.Item(ii).CNPJProdutorIPI
                        ListIcmsProduto.CodigoEnquadramentoIPI = itens.Item(ii).CodigoEnquadramentoIPI
                        ListIcmsProduto.CodigoSeloControloIPI = itens.Item(ii).CodigoSeloControloIPI
                        ListIcmsProduto.OrigemProduto = itens.Item(ii).OrigemProduto
                        ListIcmsProduto.QuantidadeSeloControle = itens.Item(ii).QuantidadeSeloControle
                        ListIcmsProduto.SituacaoTributariaIPI = itens.Item(ii).SituacaoTributariaIPI
                        ListIcmsProduto.TipoCalculoIPI = itens.Item(ii).TipoCalculoIPI
                        ListIcmsProduto.ValorPorUnidade = itens.Item(ii).ValorPorUnidade

                        ListIcmsProduto.pICMSInter = itens.Item(ii).pICMSInter
                        ListIcmsProduto.pFCPUFDest = itens.Item(ii).pFCPUFDest
                        ListIcmsProduto.DescricaoCFOP = itens.Item(ii).DescricaoCFOP
                        ListIcmsProduto.AliquotaInternaDestino = itens.Item(ii).AliquotaInternaDestino
                        ListIcmsProduto.AliquotaInternaOrigem = itens.Item(ii).AliquotaInternaOrigem
                        ListIcmsProduto.ValorIcmsDesoneracao = itens.Item(ii).ValorIcmsDesoneracao
                        ListIcmsProduto.MotivoDesoneracao = itens.Item(ii).MotivoDesoneracao

                        ListIcmsProduto.AliquotaCreditoICMS = itens.Item(ii).AliquotaCreditoICMS
                        ListIcmsProduto.ModalidadeBcST = itens.Item(ii).ModalidadeBcST

                        ListIcmsProduto.ModalidadeST = itens.Item(ii).ModalidadeST
                        ListIcmsProduto.Padrao = itens.Item(ii).Padrao

                        ' DescricaoCFOP is left at its default of "", so it is not part of the
                        ' match key. When several target rows match, the first in Codigo order is
                        ' updated, because IcmsProduto sorts by Codigo.
                        Dim IcmsExistente As List(Of IcmsProduto) = IcmsProduto(LimpaIcmsLista(index).Codigo, itens.Item(ii).Estado, 0, itens.Item(ii).Origem, itens.Item(ii).CFOP)

                        If IcmsExistente.Count > 0 Then
                            ListIcmsProduto.Codigo = IcmsExistente.Item(0).Codigo
                        Else
                            ListIcmsProduto.Codigo = 0
                        End If
                        Grava_Icms_Produto(ListIcmsProduto)
                    Next
                End If
            Next
            retorno = True
        Catch ex As Exception
            Erro = ex.Message
            retorno = False
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Lowers stock for every item of a note through ProcessaBaixaEstoque. The unit value passed on
    ''' is ValorUnitario minus the per-unit discount rounded to 2 places. Example: ValorUnitario 10,
    ''' Desconto 3, Quantidade 4 gives 3 / 4 = 0.75, so 9.25. Math.Round rounds halves to even, so a
    ''' per-unit discount of 0.125 becomes 0.12.
    ''' </summary>
    Public Function AlteraEstoqueProduto(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional NumeroPedido As String = "") As Boolean Implements IProduto.AlteraEstoqueProduto
        Dim resultado As Boolean = False
        Try
            UtilNFe.LeConfiguracaoSomaNFE()
            For index As Integer = 0 To DadosItemNota.Count - 1
                ' resultado is overwritten for each item, so the return value reflects only the
                ' last item; an empty item list returns False, and earlier failures show only in
                ' Erro.
                resultado = ProcessaBaixaEstoque(Dadosnota, DadosItemNota.Item(index).Quantidade, DadosItemNota.Item(index).CodProduto, DadosItemNota.Item(index).Com,
                                                 DadosItemNota.Item(index).ValorUnitario - Math.Round(DadosItemNota.Item(index).Desconto / DadosItemNota.Item(index).Quantidade, 2), DadosItemNota.Item(index).Unidade, Tipo)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return resultado
    End Function

    ''' <summary>
    ''' Takes Quantidade × com units out of stock: first from the Santa1 + Santa2 pool, then from
    ''' California, and any remainder drives Santa2 negative. Santa1 is always written as 0 because
    ''' its quantity is merged into Santa2. Example: Santa1 2, Santa2 3, California 10, Quantidade
    ''' 2, com 6 gives 12 to remove; 5 come from the pool and 7 from California, leaving Santa2 0
    ''' and California 3, so QuantEstoque becomes 3.
    ''' </summary>
    Private Function ProcessaBaixaEstoque(Dadosnota As Percistencia.NotaFiscal, Quantidade As Single, Codigo As Long, Optional com As Integer = 1, Optional ValorUnitario As Single = 0, Optional Unidade As String = "UN", Optional Tipo As Integer = 0) As Boolean
        Dim QuanTemp As Double = (Quantidade * com)
        Dim retorno As Boolean = False
        Try
            ' Obter produto atual
            Dim sql As String = "SELECT * FROM produtos WHERE codigo = @codigo"
            ' Reads the current row inside the caller's transaction, so the new balances are
            ' computed from what this transaction can see.
            Dim dadosProduto = _conn.QueryFirstOrDefault(Of Produto)(sql, New With {.codigo = Codigo}, _trans)

            If dadosProduto IsNot Nothing Then
                Dim icali As Decimal = If(IsNumeric(dadosProduto.California.ToString()), dadosProduto.California, 0)
                Dim isant2 As Decimal = If(IsNumeric(dadosProduto.Santa2.ToString()), dadosProduto.Santa2, 0)
                ' Santa1 is added into the Santa2 pool here; from this point isant2 holds both
                ' columns, which is why the UPDATE can set santa1 to 0.
                isant2 += If(IsNumeric(dadosProduto.Santa1.ToString()), dadosProduto.Santa1, 0)
                Dim fisico As Decimal = icali + isant2
                Dim Nome As String = dadosProduto.Nome
                Dim CodigoUnidade As String = dadosProduto.UnidMedida
                Dim saida2 As Decimal = 0
                Dim saida As Decimal = 0

                ' The previous QuantEstoque is kept only for the history row's Anterior column;
                ' the new balance is rebuilt from the columns, not from this value.
                Dim ianterior As Decimal = If(IsNumeric(dadosProduto.QuantEstoque.ToString()), dadosProduto.QuantEstoque, 0)

                ' A pool that is 0 or negative is skipped entirely, so the whole quantity then
                ' tries California first.
                If isant2 > 0 Then
                    If isant2 >= QuanTemp Then
                        isant2 -= QuanTemp
                        saida2 = QuanTemp
                        QuanTemp = 0
                    Else
                        saida2 = isant2
                        QuanTemp -= isant2
                        isant2 = 0
                    End If
                End If

                If QuanTemp > 0 AndAlso icali > 0 Then
                    If icali >= QuanTemp Then
                        icali -= QuanTemp
                        saida = QuanTemp
                        QuanTemp = 0
                    Else
                        saida = icali
                        QuanTemp -= icali
                        icali = 0
                    End If
                End If

                ' Whatever neither source could cover is recorded as taken from Santa2. Example:
                ' pool 5, California 0, 8 to remove gives saida2 8 and Santa2 −3, so QuantEstoque
                ' becomes −3.
                If QuanTemp > 0 Then
                    saida2 += QuanTemp
                    isant2 -= QuanTemp
                End If

                ' The new balance is california + santa2. Santa1 was moved into santa2 above,
                ' so the update below sets it to 0.
                fisico = icali + isant2
                ' Atualizar estoque
                Dim sqlupdate As String = "UPDATE Produtos SET santa1 = 0, santa2 = @santa2, california = @california, QuantEstoque = @saldo WHERE codigo = @codigo"
                ' The history row is written only after the stock UPDATE succeeds. If
                ' LancaFichaEstoque then fails, the UPDATE has already run on the same transaction
                ' and only a rollback by the caller undoes it.
                If _conn.Execute(sqlupdate, New With {.santa2 = isant2, .california = icali, .saldo = fisico, .codigo = Codigo}, _trans) <> 0 Then
                    retorno = LancaFichaEstoque(Codigo, Nome, 0, saida2, saida, Unidade, CodigoUnidade, Dadosnota, ianterior, fisico)
                Else
                    retorno = False
                    Erro = "Falha ao atualizar estoque"
                End If
            Else
                ' A missing product raises here; the catch below stores this message in Erro and
                ' the method returns False.
                Throw New Exception("Produto não encontrado para baixar.")
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Writes one "S" history row. The date is stored as MM/dd/yy text, with the escaped slashes
    ''' forcing a literal / whatever the culture's date separator; Estorna_Item finds sale rows by
    ''' formatting its date the same way, so the two formats must change together. Quantities land
    ''' in the santa, santa2 and california columns as given, and ProcessaBaixaEstoque always passes
    ''' 0 for santa.
    ''' </summary>
    Private Function LancaFichaEstoque(codigo As Long, Descricao As String, santa1 As Single, santa2 As Single, california As Single, unidade As String, CodigoUnidade As String, DadosNotas As Percistencia.NotaFiscal, Anterior As Decimal, Saldo As Decimal) As Boolean
        Dim retorno As Boolean = False
        Try
            ' Inserir histórico
            Dim sql As String = "INSERT INTO HistoricoProduto (produto, descricao, santa, santa2, california, nf, data, tipo, unidade, ClienteForn, CodUnid, anterior, Saldo) " &
                                "VALUES (@produto, @descricao, @santa, @santa2, @california, @nf, @data, @tipo, @unidade, @cliente, @codunid, @anterior, @saldo)"

            retorno = _conn.Execute(sql, New With {
                .produto = codigo,
                .descricao = Descricao,
                .santa = santa1,
                .santa2 = santa2,
                .california = california,
                .nf = DadosNotas.NumeroNota,
                .data = Format(DadosNotas.Emissao, "MM\/dd\/yy"),
                .tipo = "S",
                .unidade = unidade,
                .cliente = DadosNotas.NomeCliente,
                .codunid = CodigoUnidade,
                .anterior = Anterior,
                .saldo = Saldo
            }, _trans) <> 0

        Catch ex As Exception
            Erro = ex.Message
            retorno = False
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Returns California + Santa2 for one product, or 0 when the product is missing or the read
    ''' fails. Santa1 is not selected, so it does not count toward this total.
    ''' </summary>
    Public Function Quantidade_Estoque(Codigo As Long, Fiscal As Boolean, Normal As Boolean) As Single Implements IProduto.Quantidade_Estoque
        Dim retorno As Single = 0
        Try
            ' Obter produto
            Dim sql As String = "SELECT California, Santa2 FROM produtos WHERE codigo = @codigo"
            ' Only two columns are selected, so every other property of the mapped Produto keeps
            ' its default value.
            Dim dadosProduto = _conn.QueryFirstOrDefault(Of Produto)(sql, New With {.codigo = Codigo}, _trans)

            If dadosProduto IsNot Nothing Then
                Dim icali As Double = If(IsNumeric(dadosProduto.California.ToString()), dadosProduto.California, 0)
                Dim isant2 As Double = If(IsNumeric(dadosProduto.Santa2.ToString()), dadosProduto.Santa2, 0)

                retorno = CSng(icali + isant2)
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Undoes a sale of one product on one note: finds that note's "S" history row, adds its santa,
    ''' santa2 and california amounts back to the matching columns, recomputes QuantEstoque as their
    ''' sum and logs a "CS" row. With no matching history row, QuantidadeEstornar goes back to
    ''' Santa1 alone. Returns True only when the UPDATE touched a row, so an unknown product gives
    ''' False with no message in Erro.
    ''' </summary>
    Public Function Estorna_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item
        Dim Santa1 As Single = 0
        ' Santa2 is held as text. The + below converts it to Double, adds, and stores the result
        ' back as text, e.g. "3" plus 5 gives "8"; the Saldo sum converts it the same way.
        Dim Santa2 As String = 0
        Dim cali As Single = 0
        Dim saida As Single
        Dim saida2 As Single
        Dim saidaCali As Single
        Dim ianterior As Decimal = 0
        Dim Nome As String = ""
        Dim Unid As String = ""
        Dim ClienteFornecedor As String = ""

        Try
            ' Obter produto atual
            Dim sql As String = "SELECT * FROM Produtos WHERE codigo = @codigo"
            ' The row comes back as Object, so each column access below is late-bound and resolved
            ' at run time; a misspelt or absent column fails only when that line runs, inside the
            ' Try.
            Dim dadosProduto As Object = _conn.QueryFirstOrDefault(Of Object)(sql, New With {.codigo = Codigo_Produto}, _trans)

            ' A missing product leaves all stock locals at 0 and Nome empty; the UPDATE below then
            ' matches no row and the method returns False.
            If dadosProduto IsNot Nothing Then
                ianterior = If(IsNumeric(dadosProduto.QuantEstoque.ToString()), dadosProduto.QuantEstoque, 0)
                Santa1 = If(IsNumeric(dadosProduto.santa1.ToString()), dadosProduto.santa1, 0)
                Santa2 = If(IsNumeric(dadosProduto.santa2.ToString()), dadosProduto.santa2.ToString(), "0")
                cali = If(IsNumeric(dadosProduto.california.ToString()), dadosProduto.california, 0)
                Nome = dadosProduto.nome
            End If

            ' Obter histórico para o NF específico
            Dim sql2 As String = "SELECT * FROM Historicoproduto WHERE produto = @produto AND tipo = 'S' AND Nf = @nf AND data = @data"
            ' A sale row matches only if its MM/dd/yy text equals the formatted Data.
            ' Estorna_Venda passes the note's issue date, which the sale row records. Only the
            ' first matching row is read, so two items of the same product on one invoice both
            ' reverse that first row's amounts.
            Dim produto_hs As Object = _conn.QueryFirstOrDefault(Of Object)(sql2, New With {.produto = Codigo_Produto, .nf = Nf, .data = Format(Data, "MM\/dd\/yy")}, _trans)

            If produto_hs IsNot Nothing Then
                saida = If(IsNumeric(produto_hs.santa.ToString()), produto_hs.santa, 0)
                saida2 = If(IsNumeric(produto_hs.santa2.ToString()), produto_hs.santa2, 0)
                saidaCali = If(IsNumeric(produto_hs.california.ToString()), produto_hs.california, 0)
                Unid = produto_hs.unidade.ToString()
                ClienteFornecedor = produto_hs.ClienteForn.ToString()
            Else
                ' Without a history row only Santa1 receives the returned quantity; saida2 and
                ' saidaCali keep their initial 0.
                saida = QuantidadeEstornar
            End If

            Santa1 += saida
            Santa2 += saida2
            cali += saidaCali
            ' Example: Santa1 0, Santa2 "0", California 3, and a history row with santa 0, santa2
            ' 5, california 7 give Santa2 5, California 10 and Saldo 15.
            Dim Saldo As Single = CSng(cali + Santa1 + Santa2)

            Dim sqlupdate As String = "UPDATE Produtos SET santa1 = @santa1, santa2 = @santa2, california = @california, QuantEstoque = @saldo WHERE codigo = @codigo"
            ' The "CS" history INSERT runs only after the stock UPDATE has succeeded; if that
            ' INSERT throws, the method returns False although the UPDATE has already run on the
            ' caller's transaction.
            If _conn.Execute(sqlupdate, New With {.santa1 = Santa1, .santa2 = Santa2, .california = cali, .saldo = Saldo, .codigo = Codigo_Produto}, _trans) <> 0 Then
                Dim sql3 As String = "INSERT INTO HistoricoProduto (produto, descricao, santa, santa2, california, nf, data, tipo, unidade, codunid, ClienteForn, Anterior, Saldo) " &
                                     "VALUES (@produto, @descricao, @santa, @santa2, @california, @nf, @data, @tipo, @unidade, @codunid, @cliente, @anterior, @saldo)"
                _conn.Execute(sql3, New With {
                    .produto = Codigo_Produto,
                    .descricao = Nome,
                    .santa = saida,
                    .santa2 = saida2,
                    .california = saidaCali,
                    .nf = Nf,
                    .data = Format(DateTime.Now, "yyyy-MM-dd"),
                    .tipo = "CS",
                    .unidade = Unid,
                    .codunid = "0",
                    .cliente = ClienteFornecedor,
                    .anterior = ianterior,
                    .saldo = Saldo
                }, _trans)
                Return True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return False ' Retorno padrão caso ocorra um erro ou não seja feita nenhuma alteração no banco de dados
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
    ''' Reads the product's three stock columns, writes them back with QuantEstoque recomputed as
    ''' their sum, and logs a "DS" history row dated with today's MM/dd/yy text. Returns True only
    ''' when the UPDATE touched a row, so an unknown Codigo_Produto gives False with no message in
    ''' Erro.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item_Devolucao
        Dim retorno As Boolean = False
        Dim Santa1 As Single = 0
        ' As in Estorna_Item, Santa2 is text that the arithmetic below converts to Double and
        ' back.
        Dim Santa2 As String = 0
        Dim cali As Single = 0
        Dim saida As Single
        Dim saida2 As Single
        Dim saidaCali As Single
        Dim ianterior As Decimal = 0
        Dim Nome As String = ""
        Dim Unid As String = ""
        Dim ClienteFornecedor As String = ""
        Try
            ' Pesquisa item atual
            Dim dadosProduto As Object = _conn.QueryFirstOrDefault(Of Object)("SELECT * FROM Produtos WHERE codigo = @codigo", New With {.codigo = Codigo_Produto}, _trans)
            ' Only the product row is read; no history row is looked up, and unit and client text
            ' stay empty in the logged row.
            If dadosProduto IsNot Nothing Then
                ' Farei a baixa
                ianterior = If(IsNumeric(dadosProduto.QuantEstoque.ToString()), dadosProduto.QuantEstoque, 0)
                Santa1 = If(IsNumeric(dadosProduto.Santa1.ToString()), dadosProduto.Santa1, 0)
                Santa2 = If(IsNumeric(dadosProduto.Santa2.ToString()), dadosProduto.Santa2.ToString(), "0")
                cali = If(IsNumeric(dadosProduto.California.ToString()), dadosProduto.California, 0)
                Nome = dadosProduto.nome
            End If

            Santa1 -= saida
            Santa2 -= saida
            cali -= saidaCali
            Dim sqlupdate As String = "UPDATE Produtos SET santa1 = @santa1, santa2 = @santa2, california = @california, QuantEstoque = @saldo WHERE codigo = @codigo"
            Dim Saldo As Single = CSng(cali + Santa1 + Santa2)

            If _conn.Execute(sqlupdate, New With {.santa1 = Santa1, .santa2 = Santa2, .california = cali, .saldo = Saldo, .codigo = Codigo_Produto}, _trans) <> 0 Then
                ' Lança ficha
                Dim sql3 As String = "INSERT INTO HistoricoProduto (produto, descricao, santa, santa2, california, nf, data, tipo, unidade, codunid, ClienteForn, Anterior, Saldo) " &
                    "VALUES (@produto, @descricao, @santa, @santa2, @california, @nf, @data, @tipo, @unidade, @codunid, @cliente, @anterior, @saldo)"
                ' Lançar inventário de saida
                _conn.Execute(sql3, New With {.produto = Codigo_Produto, .descricao = Nome, .santa = saida, .santa2 = saida2, .california = saidaCali, .nf = Nf, .data = Format(DateTime.Now, "MM\/dd\/yy"),
                .tipo = "DS", .unidade = Unid, .codunid = "0", .cliente = ClienteFornecedor, .anterior = ianterior, .saldo = Saldo}, _trans)
                retorno = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return retorno
    End Function

    Public Function Estorna_ItemFiscal_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Decimal = 0) As Boolean Implements IProduto.Estorna_ItemFiscal_Devolucao
        Return True
    End Function

    Public Function PesquisaProduto_MarcadoUsarVenda(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_MarcadoUsarVenda
        Return New List(Of Produto)
    End Function

    ''' <summary>
    ''' Same work as AlteraEstoqueProduto with Tipo 0.
    ''' </summary>
    Public Function Baixa_Estoque(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional NumeroPedido As String = "") As Boolean Implements IProduto.Baixa_Estoque
        Return AlteraEstoqueProduto(Dadosnota, DadosItemNota, 0, NumeroPedido)
    End Function

    ''' <summary>
    ''' retorno stays True whatever each Estorna_Item returns, so a failed reversal shows up only in
    ''' Erro; callers that need certainty must check Erro after the call.
    ''' </summary>
    Public Function Estorna_Venda(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Venda
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim retorno As Boolean = True
        ' Each item is reversed with the note's issue date, the date the sale history row records.
        For i As Integer = 0 To DadosItemNota.Count - 1
            Estorna_Item(DadosItemNota.Item(i).CodProduto, Dadosnota.NumeroNota, Dadosnota.Emissao, DadosItemNota.Item(i).Quantidade, Dadosnota.NomeCliente, DadosItemNota.Item(i).ValorUnitario, 0)
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Returns False if any item fails. Per-item failures appear in Erro.
    ''' </summary>
    Public Function Entrada_Estoque(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Entrada_Estoque
        ' Entra_Item's result is checked for every item, so one failure turns the return value
        ' False while the remaining items are still processed.
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim retorno As Boolean = True
        For i As Integer = 0 To DadosItemNota.Count - 1
            If Not Entra_Item(DadosItemNota.Item(i).CodProduto, Dadosnota.NumeroNota, DateTime.Now, DadosItemNota.Item(i).Quantidade, Dadosnota.NomeCliente, DadosItemNota.Item(i).ValorUnitario, DadosItemNota(i).Item, DadosItemNota(i).Com) Then retorno = False
        Next
        Return retorno
    End Function

    ''' <summary>
    ''' Adds a received quantity to Santa2, keeps Santa1 and California as read, recomputes
    ''' QuantEstoque as the sum of all three and logs an "NE" row. Example: Santa1 2, Santa2 "3",
    ''' California 10, quantity 4 gives Santa2 "7" and QuantEstoque 19. Returns True only when the
    ''' UPDATE touched a row; an unknown product leaves everything at 0 and returns False.
    ''' </summary>
    Public Function Entra_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0, Optional Lc_Com As Decimal = 0) As Boolean
        Dim saida2 As Decimal = 0
        Dim saida As Decimal = 0
        Dim saidaCali As Decimal = 0
        Dim Santa1 As Decimal = 0
        Dim isant1 As Decimal = 0
        ' Santa2 is text, so the += below converts it to Double, adds the quantity and stores the
        ' result as text again.
        Dim Santa2 As String = 0
        Dim cali As Decimal = 0
        Dim ianterior As Decimal = 0
        Dim Nome As String = ""
        Dim Unid As String = ""
        Dim ClienteFornecedor As String = ""
        Dim Lc_Com2 As Decimal = 1
        Try
            ' Pesquisa item atual
            Dim sql As String = "SELECT * FROM Produtos WHERE codigo = @codigo"
            Dim dadosProduto As Object = _conn.QueryFirstOrDefault(Of Object)(sql, New With {.codigo = Codigo_Produto}, _trans)
            ' The row is late-bound; each column is copied only when its text is numeric, so NULL
            ' columns stay 0.
            If dadosProduto IsNot Nothing Then

                If IsNumeric(dadosProduto.QuantEstoque.ToString()) Then
                    ianterior = dadosProduto.QuantEstoque
                End If

                If IsNumeric(dadosProduto.santa2.ToString()) Then
                    Santa2 = dadosProduto.santa2.ToString()
                End If

                ' Santa1 and California keep their stock. isant1 is kept apart from Santa1, which
                ' only picks the history column below.
                If IsNumeric(dadosProduto.santa1.ToString()) Then
                    isant1 = dadosProduto.santa1
                End If

                If IsNumeric(dadosProduto.california.ToString()) Then
                    cali = dadosProduto.california
                End If

                Nome = dadosProduto.nome
            End If

            Santa1 = Santa1 + saida
            Santa2 += (QuantidadeEstornar * Lc_Com2)
            Dim sqlupdate As String = "UPDATE Produtos SET santa1 = @santa1, santa2 = @santa2, california = @california, QuantEstoque = @saldo WHERE codigo = @codigo"
            Dim Saldo As Decimal = cali + isant1 + Santa2
            ' The history row is written only after a successful UPDATE; if it fails, the stock
            ' change stands within the caller's transaction and the method returns False with Erro
            ' set.
            If _conn.Execute(sqlupdate, New With {.santa1 = isant1, .santa2 = Santa2, .california = cali, .saldo = Saldo, .codigo = Codigo_Produto}, _trans) <> 0 Then
                ' The history row puts the quantity under santa2 when its new value is nonzero,
                ' else under california when that is nonzero, else under santa2. Santa1 is 0
                ' here, so its branch is never taken.
                If Santa1 <> 0 Then
                    saida = (QuantidadeEstornar * Lc_Com2)
                ElseIf Santa2 <> 0 Then
                    saida2 = (QuantidadeEstornar * Lc_Com2)
                ElseIf cali <> 0 Then
                    saidaCali = (QuantidadeEstornar * Lc_Com2)
                Else
                    saida2 = (QuantidadeEstornar * Lc_Com2)
                End If

                ' O inventário de entrada

                Dim sqlInsert As String = "INSERT INTO HistoricoProduto (produto, descricao, santa, santa2, california, nf, data, tipo, unidade, codunid, ClienteForn, Anterior, Saldo) " &
                                   "VALUES (@produto, @descricao, @santa, @santa2, @california, @nf, @data, @tipo, @unidade, @codunid, @cliente, @anterior, @saldo)"
                _conn.Execute(sqlInsert, New With {
                   .produto = Codigo_Produto,
                   .descricao = Nome,
                   .santa = saida,
                   .santa2 = saida2,
                   .california = saidaCali,
                   .nf = Nf,
                   .data = Format(DateTime.Now, "MM\/dd\/yy"),
                   .tipo = "NE",
                   .unidade = Unid,
                   .codunid = "0",
                   .cliente = ClienteFornecedor,
                   .anterior = ianterior,
                   .saldo = Saldo
                }, _trans)
                Return True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Calls Estorna_Item_Devolucao for each item with today's date; retorno stays True whatever
    ''' each call returns, so per-item failures show up only in Erro.
    ''' </summary>
    Public Function Estorna_Entrada(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Entrada
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim retorno As Boolean = True
        For i As Integer = 0 To DadosItemNota.Count - 1
            Estorna_Item_Devolucao(DadosItemNota.Item(i).CodProduto, Dadosnota.NumeroNota, DateTime.Now, DadosItemNota.Item(i).Quantidade, Dadosnota.NomeCliente, DadosItemNota.Item(i).ValorUnitario, 0)
        Next

        Return retorno
    End Function


    ''' <summary>
    ''' Declared Private yet implementing IProduto.RecuperaInformacaoNCM, so callers reach it only
    ''' through an IProduto reference. It fills Descricao and CEST from the NCM table through the
    ''' ByRef arguments.
    ''' </summary>
    Private Sub RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String) Implements IProduto.RecuperaInformacaoNCM
        Try
            If NCM Is Nothing Then
                NCM = ""
            End If
            ' Dots, spaces and commas are removed before the lookup, so "1234.56.78" and "1234 56
            ' 78" both search for "12345678". A Nothing argument becomes "", which searches for an
            ' empty code.
            Dim Ncm2 As String = NCM.Replace(".", "").Replace(" ", "").Replace(",", "")

            ' Pesquisa o Ncm
            Dim sql As String = "SELECT * FROM NCM WHERE Ncm = @ncm"
            Dim Item As Object = _conn.QueryFirstOrDefault(Of Object)(sql, New With {.ncm = Ncm2}, _trans)
            ' Descricao is assigned before CEST is read, so if reading CEST throws, the caller
            ' keeps the new Descricao and its old CEST, and the message goes to Erro.
            If Item IsNot Nothing Then
                Descricao = Item.descricao.ToString()
                CEST = Item.CEST.ToString()
            Else
                ' When no row matches, only Descricao changes; CEST keeps whatever value the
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
