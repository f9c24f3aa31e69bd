Public Class RelNFE
    Private _CodNFE As Long
    Private _Entrada As DateTime
    Private _Emissao As DateTime
    Private _CodFornec As Long
    Private _NomeFornec As String
    Private _CGCFornec As String
    Private _NumNFE As String
    Private _Especie As String
    Private _Serie As String
    Private _CodFiscal As String
    Private _Frete As Decimal = 0
    Private _OutrasDesp As String
    Private _Seguro As String
    Private _BaseCalcIcms As Long
    Private _BaseCalSIcmsE As Long
    Private _BaseCalcSIcms As Long
    Private _SubIcmsE As Single = 0
    Private _ValorIpiE As Single = 0
    Private _SubIcms As Single = 0
    Private _ValorIpi As Single = 0
    Private _NumParcelas As String
    Private _IcmsNota As Single = 0
    Private _PrimeiraParc As String
    Private _Intervalo As String
    Private _FormaPag As String
    Private _TotalMerc As Single = 0
    Private _TotalNFE As Single = 0
    Private _BaseCalcIcmsE As Single = 0
    Private _IcmsE As Single = 0
    Private _TotalMercE As Single = 0
    Private _TotalNFEE As Single = 0
    Private _MODELO As String
    Private _OPERACAO As String
    Private _VOLUMES As Single
    Private _MARCA As String
    Private _COMPLEMENT1 As String
    Private _COMPLEMENT2 As String
    Private _COMPLEMENT3 As String
    Private _COMPLEMENT4 As String
    Private _DiferencalCMS As Single = 0
    Private _DiferencalCMSE As Single = 0
    Private _MeiaNota As Boolean
    Private _Finalizado As Boolean
    Private _PercDesconto As Single = 0
    Private _Desconto As Single = 0
    Private _Indice As Single
    Private _CFOPNota As String
    Private _Sintegra As Boolean
    Private _Filial As Boolean
    Private _ChaveAcesso As String
    Private _ProtocoloAutorizacao As String


    'Itens
    Private _CodCompra As Long
    Private _CodigoNFE As Long = 0
    Private _Item As Long = 0
    Private _CodMercadoria As Long = 0
    Private _DescMercadoria As String = ""
    Private _Quantidade As Single

    Private _ValorUnitario As Single
    Private _ValorTotal As Single
    Private _CodProVenda As Long
    Private _PrecoParaVenda As Single
    Private _PrecoOferta As Single = 0
    Private _ValorUnitalt As Single = 0
    Private _CompraAlt As Single = 0
    Private _Icms As Single = 0
    Private _Ipi As Long = 0
    Private _Cst As String
    Private _PercIcmsProduto As Single = 0
    Private _CustoMedio As Single
    Private _Estoque As Single
    Private _PrecoMedio As Single
    Private _CFOP As String
    Private _NCM As String

#Region "Dados Houter"
    Public Property CodNFE() As Long
        Get
            Return Me._CodNFE
        End Get
        Set(ByVal value As Long)
            Me._CodNFE = value
        End Set
    End Property
    Public Property Entrada() As Date
        Get
            Return Me._Entrada
        End Get
        Set(ByVal value As Date)
            Me._Entrada = value
        End Set
    End Property
    Public Property Emissao() As Date
        Get
            Return Me._Emissao
        End Get
        Set(ByVal value As Date)
            Me._Emissao = value
        End Set
    End Property
    Public Property CodFornec() As Long
        Get
            Return Me._CodFornec
        End Get
        Set(ByVal value As Long)
            Me._CodFornec = value
        End Set
    End Property
    Public Property NomeFornec() As String
        Get
            Return Me._NomeFornec
        End Get
        Set(ByVal value As String)
            Me._NomeFornec = value
        End Set
    End Property
    Public Property CGCFornec() As String
        Get
            Return Me._CGCFornec
        End Get
        Set(ByVal value As String)
            Me._CGCFornec = value
        End Set
    End Property
    Public Property NumNFE() As String
        Get
            Return Me._NumNFE
        End Get
        Set(ByVal value As String)
            Me._NumNFE = value
        End Set
    End Property
    Public Property Especie() As String
        Get
            Return Me._Especie
        End Get
        Set(ByVal value As String)
            Me._Especie = value
        End Set
    End Property
    Public Property Serie() As String
        Get
            Return Me._Serie
        End Get
        Set(ByVal value As String)
            Me._Serie = value
        End Set
    End Property
    Public Property CodFiscal() As String
        Get
            Return Me._CodFiscal
        End Get
        Set(ByVal value As String)
            Me._CodFiscal = value
        End Set
    End Property
    Public Property Frete() As Decimal
        Get
            Return Me._Frete
        End Get
        Set(ByVal value As Decimal)
            Me._Frete = value
        End Set
    End Property
    Public Property OutrasDesp() As String
        Get
            Return Me._OutrasDesp
        End Get
        Set(ByVal value As String)
            Me._OutrasDesp = value
        End Set
    End Property
    Public Property Seguro() As String
        Get
            Return Me._Seguro
        End Get
        Set(ByVal value As String)
            Me._Seguro = value
        End Set
    End Property
    Public Property BaseCalcIcms() As Long
        Get
            Return Me._BaseCalcIcms
        End Get
        Set(ByVal value As Long)
            Me._BaseCalcIcms = value
        End Set
    End Property
    Public Property BaseCalSIcmsE() As Long
        Get
            Return Me._BaseCalSIcmsE
        End Get
        Set(ByVal value As Long)
            Me._BaseCalSIcmsE = value
        End Set
    End Property
    Public Property BaseCalcSIcms() As Long
        Get
            Return Me._BaseCalcSIcms
        End Get
        Set(ByVal value As Long)
            Me._BaseCalcSIcms = value
        End Set
    End Property
    Public Property SubIcmsE() As Single
        Get
            Return Me._SubIcmsE
        End Get
        Set(ByVal value As Single)
            Me._SubIcmsE = value
        End Set
    End Property
    Public Property ValorIpiE() As Single
        Get
            Return Me._ValorIpiE
        End Get
        Set(ByVal value As Single)
            Me._ValorIpiE = value
        End Set
    End Property
    Public Property SubIcms() As Single
        Get
            Return Me._SubIcms
        End Get
        Set(ByVal value As Single)
            Me._SubIcms = value
        End Set
    End Property
    Public Property ValorIpi() As Single
        Get
            Return Me._ValorIpi
        End Get
        Set(ByVal value As Single)
            Me._ValorIpi = value
        End Set
    End Property
    Public Property NumParcelas() As String
        Get
            Return Me._NumParcelas
        End Get
        Set(ByVal value As String)
            Me._NumParcelas = value
        End Set
    End Property
    Public Property IcmsNota() As Single
        Get
            Return Me._IcmsNota
        End Get
        Set(ByVal value As Single)
            Me._IcmsNota = value
        End Set
    End Property
    Public Property PrimeiraParc() As String
        Get
            Return Me._PrimeiraParc
        End Get
        Set(ByVal value As String)
            Me._PrimeiraParc = value
        End Set
    End Property
    Public Property Intervalo() As String
        Get
            Return Me._Intervalo
        End Get
        Set(ByVal value As String)
            Me._Intervalo = value
        End Set
    End Property
    Public Property FormaPag() As String
        Get
            Return Me._FormaPag
        End Get
        Set(ByVal value As String)
            Me._FormaPag = value
        End Set
    End Property
    Public Property TotalMerc() As Single
        Get
            Return Me._TotalMerc
        End Get
        Set(ByVal value As Single)
            Me._TotalMerc = value
        End Set
    End Property
    Public Property TotalNFE() As Single
        Get
            Return Me._TotalNFE
        End Get
        Set(ByVal value As Single)
            Me._TotalNFE = value
        End Set
    End Property
    Public Property BaseCalcIcmsE() As Single
        Get
            Return Me._BaseCalcIcmsE
        End Get
        Set(ByVal value As Single)
            Me._BaseCalcIcmsE = value
        End Set
    End Property
    Public Property IcmsE() As Single
        Get
            Return Me._IcmsE
        End Get
        Set(ByVal value As Single)
            Me._IcmsE = value
        End Set
    End Property
    Public Property TotalMercE() As Single
        Get
            Return Me._TotalMercE
        End Get
        Set(ByVal value As Single)
            Me._TotalMercE = value
        End Set
    End Property
    Public Property TotalNFEE() As Single
        Get
            Return Me._TotalNFEE
        End Get
        Set(ByVal value As Single)
            Me._TotalNFEE = value
        End Set
    End Property
    Public Property MODELO() As String
        Get
            Return Me._MODELO
        End Get
        Set(ByVal value As String)
            Me._MODELO = value
        End Set
    End Property
    Public Property OPERACAO() As String
        Get
            Return Me._OPERACAO
        End Get
        Set(ByVal value As String)
            Me._OPERACAO = value
        End Set
    End Property
    Public Property VOLUMES() As Single
        Get
            Return Me._VOLUMES
        End Get
        Set(ByVal value As Single)
            Me._VOLUMES = value
        End Set
    End Property
    Public Property MARCA() As String
        Get
            Return Me._MARCA
        End Get
        Set(ByVal value As String)
            Me._MARCA = value
        End Set
    End Property
    Public Property COMPLEMENT1() As String
        Get
            Return Me._COMPLEMENT1
        End Get
        Set(ByVal value As String)
            Me._COMPLEMENT1 = value
        End Set
    End Property
    Public Property COMPLEMENT2() As String
        Get
            Return Me._COMPLEMENT2
        End Get
        Set(ByVal value As String)
            Me._COMPLEMENT2 = value
        End Set
    End Property
    Public Property COMPLEMENT3() As String
        Get
            Return Me._COMPLEMENT3
        End Get
        Set(ByVal value As String)
            Me._COMPLEMENT3 = value
        End Set
    End Property
    Public Property COMPLEMENT4() As String
        Get
            Return Me._COMPLEMENT4
        End Get
        Set(ByVal value As String)
            Me._COMPLEMENT4 = value
        End Set
    End Property

    Public Property DiferencalCMS() As Single
        Get
            Return Me._DiferencalCMS
        End Get
        Set(ByVal value As Single)
            Me._DiferencalCMS = value
        End Set
    End Property
    Public Property DiferencalCMSE() As Single
        Get
            Return Me._DiferencalCMSE
        End Get
        Set(ByVal value As Single)
            Me._DiferencalCMSE = value
        End Set
    End Property
    Public Property MeiaNota() As Boolean
        Get
            Return Me._MeiaNota
        End Get
        Set(ByVal value As Boolean)
            Me._MeiaNota = value
        End Set
    End Property
    Public Property Finalizado() As Boolean
        Get
            Return Me._Finalizado
        End Get
        Set(ByVal value As Boolean)
            Me._Finalizado = value
        End Set
    End Property

    Public Property PercDesconto() As Single
        Get
            Return Me._PercDesconto
        End Get
        Set(ByVal value As Single)
            Me._PercDesconto = value
        End Set
    End Property

    Public Property Desconto() As Single
        Get
            Return Me._Desconto
        End Get
        Set(ByVal value As Single)
            Me._Desconto = value
        End Set
    End Property

    Public Property Indice() As Single
        Get
            Return Me._Indice
        End Get
        Set(ByVal value As Single)
            Me._Indice = value
        End Set
    End Property

    Public Property CFOPNota() As String
        Get
            Return Me._CFOPNota
        End Get
        Set(ByVal value As String)
            Me._CFOPNota = value
        End Set
    End Property

    Public Property Sintegra() As Boolean
        Get
            Return Me._Sintegra
        End Get
        Set(ByVal value As Boolean)
            Me._Sintegra = value
        End Set
    End Property

    Public Property Filial() As Boolean
        Get
            Return Me._Filial
        End Get
        Set(ByVal value As Boolean)
            Me._Filial = value
        End Set
    End Property
    Public Property ChaveAcesso() As String
        Get
            Return Me._ChaveAcesso
        End Get
        Set(ByVal value As String)
            Me._ChaveAcesso = value
        End Set
    End Property
    Public Property ProtocoloAutorizacao() As String
        Get
            Return Me._ProtocoloAutorizacao
        End Get
        Set(ByVal value As String)
            Me._ProtocoloAutorizacao = value
        End Set
    End Property
#End Region

#Region "Dados Itens"
    Public Property CodCompra() As Long
        Get
            Return Me._CodCompra
        End Get
        Set(ByVal value As Long)
            Me._CodCompra = value
        End Set
    End Property
    Public Property CodigoNFE() As Long
        Get
            Return Me._CodigoNFE
        End Get
        Set(ByVal value As Long)
            Me._CodigoNFE = value
        End Set
    End Property
    Public Property Item() As Long
        Get
            Return Me._Item
        End Get
        Set(ByVal value As Long)
            Me._Item = value
        End Set
    End Property
    Public Property CodMercadoria() As Long
        Get
            Return Me._CodMercadoria
        End Get
        Set(ByVal value As Long)
            Me._CodMercadoria = value
        End Set
    End Property
    Public Property DescMercadoria() As String
        Get
            Return Me._DescMercadoria
        End Get
        Set(ByVal value As String)
            Me._DescMercadoria = value
        End Set
    End Property
    Public Property Quantidade() As Single
        Get
            Return Me._Quantidade
        End Get
        Set(ByVal value As Single)
            Me._Quantidade = value
        End Set
    End Property
    Public Property ValorUnitario() As Single
        Get
            Return Me._ValorUnitario
        End Get
        Set(ByVal value As Single)
            Me._ValorUnitario = value
        End Set
    End Property


    Public Property ValorTotal() As Single
        Get
            Return Me._ValorTotal
        End Get
        Set(ByVal value As Single)
            Me._ValorTotal = value
        End Set
    End Property
    Public Property CodProVenda() As Long
        Get
            Return Me._CodProVenda
        End Get
        Set(ByVal value As Long)
            Me._CodProVenda = value
        End Set
    End Property
    Public Property PrecoParaVenda() As Single
        Get
            Return Me._PrecoParaVenda
        End Get
        Set(ByVal value As Single)
            Me._PrecoParaVenda = value
        End Set
    End Property
    Public Property PrecoOferta() As Single
        Get
            Return Me._PrecoOferta
        End Get
        Set(ByVal value As Single)
            Me._PrecoOferta = value
        End Set
    End Property

    Public Property ValorUnitalt() As Single
        Get
            Return Me._ValorUnitalt
        End Get
        Set(ByVal value As Single)
            Me._ValorUnitalt = value
        End Set
    End Property
    Public Property CompraAlt() As Single
        Get
            Return Me._CompraAlt
        End Get
        Set(ByVal value As Single)
            Me._CompraAlt = value
        End Set
    End Property
    Public Property Icms() As Single
        Get
            Return Me._Icms
        End Get
        Set(ByVal value As Single)
            Me._Icms = value
        End Set
    End Property
    Public Property Ipi() As Long
        Get
            Return Me._Ipi
        End Get
        Set(ByVal value As Long)
            Me._Ipi = value
        End Set
    End Property
    Public Property Cst() As String
        Get
            Return Me._Cst
        End Get
        Set(ByVal value As String)
            Me._Cst = value
        End Set
    End Property
    Public Property PercIcmsProduto() As Single
        Get
            Return Me._PercIcmsProduto
        End Get
        Set(ByVal value As Single)
            Me._PercIcmsProduto = value
        End Set
    End Property
    Public Property CustoMedio() As Single
        Get
            Return Me._CustoMedio
        End Get
        Set(ByVal value As Single)
            Me._CustoMedio = value
        End Set
    End Property
    Public Property Estoque() As Single
        Get
            Return Me._Estoque
        End Get
        Set(ByVal value As Single)
            Me._Estoque = value
        End Set
    End Property
    Public Property PrecoMedio() As Single
        Get
            Return Me._PrecoMedio
        End Get
        Set(ByVal value As Single)
            Me._PrecoMedio = value
        End Set
    End Property
    Public Property CFOP() As String
        Get
            Return Me._CFOP
        End Get
        Set(ByVal value As String)
            Me._CFOP = value
        End Set
    End Property
    Public Property NCM() As String
        Get
            Return Me._NCM
        End Get
        Set(ByVal value As String)
            Me._NCM = value
        End Set
    End Property
#End Region

End Class
