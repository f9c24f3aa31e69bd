' Product contract covering lookups, stock moves and their reversals, per-state ICMS rules, and
' group and subgroup registration. Stock methods are driven by a NotaFiscal header plus its
' NotaFiscalDados items, and most have both a plain and a Fiscal variant. Results come back as
' Boolean or Integer, next to a read/write Erro string.
Imports BeltaRex.Percistencia

Public Interface IProduto
    Function PesquisaProduto_Codigo(ByVal Codigo As Long) As List(Of Produto)
    Function Lista_Produto_Contabil(Optional ByVal EstoqueFiscal As Boolean = False) As List(Of Produto)
    Function PesquisaProduto_MarcadoUsarVenda(ByVal Nome As String) As List(Of Produto)
    Function PesquisaProduto_Nome(ByVal Nome As String) As List(Of Produto)
    Function PesquisaProduto_CodigoManual(ByVal codigo_Manual As String) As List(Of Produto)
    Function Pesquisaprodutos_Todos(Optional NaoConsideraUnidade As Boolean = False) As List(Of Produto)
    Property Erro() As String
    ''' <summary>
    ''' tipo defaults to 0 and NumeroPedido to an empty string, and the fiscal variant below takes
    ''' no NumeroPedido.
    ''' </summary>
    Function AlteraEstoqueProduto(ByVal Dadosnota As NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), ByVal Optional tipo As Integer = 0, ByVal Optional NumeroPedido As String = "") As Boolean
    Function AlteraEstoqueProdutoFiscal(ByVal Dadosnota As NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), ByVal Optional tipo As Integer = 0) As Boolean
    Function AlteraDatauLtimaVEndaProduto(ByVal data As Date, ByVal Codigo As Long) As Boolean

    ''' <summary>
    ''' CodigoTributo defaults to 0 through Nothing and the three String filters default to empty,
    ''' so a call giving only product and state passes those values.
    ''' </summary>
    Function IcmsProduto(ByVal CodigoProduto As Long, ByVal Estado As String, ByVal Optional CodigoTributo As Long = Nothing, ByVal Optional Tipo As String = "", ByVal Optional CFOP As String = "", ByVal Optional DescricaoCFOP As String = "") As List(Of IcmsProduto)

   

    Function Grava_Icms_Produto(ByVal IcmsProduto As IcmsProduto) As Boolean

    Function Exclui_Icms_PRoduto(ByVal Codigo As Long) As Boolean

    Function Replica_Icms(ByVal Codigo_Produto As Long, ByVal CodigoTributo As Long) As Boolean

    ''' <summary>
    ''' Fiscal and Normal are separate flags, so a caller can ask for either stock, both, or
    ''' neither, and the result is a Single.
    ''' </summary>
    Function Quantidade_Estoque(ByVal Codigo As Long, ByVal Fiscal As Boolean, ByVal Normal As Boolean) As Single

    ''' <summary>
    ''' Omitted numeric options become zero through Nothing, so QuantidadeEstornar, Unitario and
    ''' Item are all 0, and an omitted quantity cannot be told apart from reversing zero units.
    ''' </summary>
    Function Estorna_Item(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, ByVal Optional QuantidadeEstornar As Single = Nothing, ByVal Optional Cliente As String = "", ByVal Optional Unitario As Decimal = Nothing, Optional ByVal Item As Integer = Nothing) As Boolean

    ''' <summary>
    ''' Unlike the non-fiscal reversal, the unit value here is a Double and there is no Item
    ''' parameter.
    ''' </summary>
    Function Estorna_ItemFiscal(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, ByVal Optional QuantidadeEstornar As Single = Nothing, ByVal Optional Cliente As String = "", ByVal Optional ValorUnitario As Double = Nothing) As Boolean

    Function Estorna_Item_Devolucao(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, ByVal Optional QuantidadeEstornar As Single = Nothing, ByVal Optional Cliente As String = "", ByVal Optional Unitario As Decimal = Nothing, Optional ByVal item As Integer = Nothing) As Boolean

    Function Estorna_ItemFiscal_Devolucao(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, ByVal Optional QuantidadeEstornar As Single = Nothing, ByVal Optional Cliente As String = "", Optional ValorUnitario As Decimal = Nothing) As Boolean

    ''' <summary>
    ''' Group and subgroup calls return Integer ids, and the subgroup calls need a GrupoID from
    ''' BuscaGrupo or GravaGrupo first.
    ''' </summary>
    Function BuscaGrupo(NomeGrupo As String) As Integer

    Function BuscaSubGrupo(GrupoID As Integer, NomeSubGrupo As String) As Integer

    Function GravaGrupo(ByVal Nome As String) As Integer

    Function GravaSubGrupo(GrupoID As Integer, ByVal Nome As String) As Integer

    Function AlteraProduto(Produto As Produto) As Integer

    Function IncluirProduto(Produto As Produto) As Integer

    Function Baixa_Estoque(ByVal Dadosnota As NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), ByVal Optional NumeroPedido As String = "") As Boolean

    Function Estorna_Venda(ByVal Dadosnota As NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean

    Function Entrada_Estoque(ByVal Dadosnota As NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean

    Function Estorna_Entrada(ByVal Dadosnota As NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean

    ''' <summary>
    ''' Descricao and CEST are written back through ByRef into the caller's variables instead of
    ''' being returned.
    ''' </summary>
    Sub RecuperaInformacaoNCM(ByVal NCM As String, ByRef Descricao As String, ByRef CEST As String)

End Interface
