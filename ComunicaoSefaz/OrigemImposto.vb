''' <summary>
''' De onde veio o imposto escolhido para um item (SelecaoImposto, ConversaoImposto,
''' ImpostoResolvido). Nenhuma: nenhuma regra achou imposto.
''' </summary>
Public Enum OrigemImposto
    Nenhuma
    Padrao
    PadraoEmpresa
    Produto
    ProdutoCfop
    ProdutoZero
    ProdutoZeroPorCfop
    NaturezaCfop
    PisCofinsProduto
    GeralGrupo
    GeralUf
    ListaLegadaDoProduto
    DifalPadrao
End Enum
