''' <summary>
''' Holds the data for one invoice line item: product identity, commercial and taxable quantities
''' and values, and per-tax groups of fields for ICMS, IPI, import, PIS, Cofins, ISS and CBS/IBS/IS.
''' It has no methods or validation; every member is an auto-property, so unset strings stay
''' Nothing, numbers stay 0 and TemIS stays False. The Serializable attribute lets the runtime
''' serialize it, with each property's backing field serialized along with it.
''' </summary>
<Serializable()>
Public Class NotaFiscalDados

    ''' <summary>
    ''' Numero da nota fiscal
    ''' </summary>
    Public Property Nota_Fiscal As String
    Public Property ID_Fornededor_Cliente As Integer
    ''' <summary>
    ''' Int16 limits the item position to 32767.
    ''' </summary>
    Public Property Item As Int16
    Public Property CodProduto As String
    Public Property ProdutoID As Integer
    Public Property cEAN As String
    Public Property NomeProduto As String
    Public Property NCM As String
    Public Property EXTIPI As String
    Public Property CFOP As String
    Public Property Unidade As String
    Public Property Quantidade As Decimal
    Public Property ValorUnitario As Decimal
    ''' <summary>
    ''' The class does not derive ValorTotal from Quantidade and ValorUnitario: with 3 and 2.50 set,
    ''' ValorTotal stays 0 until the caller assigns 7.50.
    ''' </summary>
    Public Property ValorTotal As Decimal
    ''' <summary>
    ''' The _Trib fields form a second, independent set of barcode, unit, quantity and unit value,
    ''' and nothing here links them to the commercial fields above.
    ''' </summary>
    Public Property cEANTrib_CodigoBarras As String
    Public Property Unidade_Trib As String
    Public Property Quantidade_Trib As Decimal
    Public Property ValorUnitario_Trib As Decimal
    Public Property Frete As Decimal
    Public Property Seguro As Decimal
    Public Property Desconto As Decimal
    Public Property OutrasDesp As Decimal
    ''' <summary>
    ''' Kept as a String, not a Boolean, so the caller supplies its exact text.
    ''' </summary>
    Public Property indTot_IncluiTrib As String
    Public Property CST As String
    Public Property Origem As String
    Public Property modBC As String
    Public Property ValorBaseCalculo As Decimal
    Public Property AliquotaICMS As Decimal
    Public Property ValorIcms As Decimal
    Public Property modBCST As String
    Public Property PercentualValorAgregado As Decimal
    Public Property PercReducaoBaseST As Decimal
    Public Property valor_Base_ST As Decimal
    Public Property Aliquota_ICMS_ST As Decimal
    Public Property Valor_Icms_ST As Decimal
    Public Property PercReducaoBase As Decimal
    Public Property motDesICMS As String
    Public Property valor_BC_ST_Retido As Decimal
    Public Property valor_ICMS_ST_Retido As Decimal
    ''' <summary>
    ''' CSOSN and CST are separate strings, and either or both can be filled.
    ''' </summary>
    Public Property CSOSN As String
    Public Property percCredSN As Decimal
    Public Property valorCreditoICMSSN As Decimal
    Public Property Cl_Enquadramento_IPI As String
    Public Property CNPJ_Prod_IPI As String
    Public Property cSelo_IPI As String
    ''' <summary>
    ''' The only quantity stored as an integer; the other quantities are Decimal.
    ''' </summary>
    Public Property quant_Selo_IPI As Int32
    Public Property cod_Enq_IPI As String
    Public Property CST_IPI As String
    Public Property valor_BC_IPI As Decimal
    Public Property quant_Unid As Decimal
    Public Property valor_Unid As Decimal
    Public Property Aliquota_IPI As Decimal
    Public Property valor_IPI As Decimal
    Public Property valor_BC_Importacao As Decimal
    Public Property valor_Desp_aduaneiras As Decimal
    Public Property valor_II As Decimal
    Public Property valor_IOF As Decimal
    Public Property CST_PIS As String
    Public Property valor_BC_PIS As Decimal
    Public Property Aliquota_PIS As Decimal
    Public Property valor_PIS As Decimal
    Public Property quant_BC_Prod_PIS As Decimal
    Public Property valor_Aliq_Prod_Reais_PIS As Decimal
    Public Property valor_BC_ST_PIS As Decimal
    Public Property Aliquota_PIS_ST As Decimal
    Public Property valor_PIS_ST As Decimal
    Public Property quant_BC_Prod_ST_PIS As Decimal
    Public Property valor_Aliq_Prod_Reais_ST_PIS As Decimal
    Public Property CST_Cofins As String
    Public Property valor_BC_Cofins As Decimal
    Public Property Aliquota_Cofins As Decimal
    Public Property valor_Cofins As Decimal
    Public Property quant_BC_Prod_Cofins As Decimal
    Public Property valor_Aliq_Prod_Reais_Cofins As Decimal
    Public Property valor_BC_ST_Cofins As Decimal
    Public Property Aliquota_Cofins_ST As Decimal
    Public Property valor_Cofins_ST As Decimal
    Public Property quant_BC_Prod_ST_Cofins As Decimal
    Public Property valor_Aliq_Prod_Reais_ST_Cofins As Decimal
    Public Property Valor_BC_ISS As Decimal
    Public Property Aliquota_ISS As Decimal
    Public Property Valor_ISS As Decimal
    Public Property codigo_MunFG_Iss As String
    Public Property codigo_Sit_Trib_ISS As String
    ''' <summary>
    ''' Codigo and Codigo_Nota_Fiscal are numeric Long keys, while Nota_Fiscal holds the number as a
    ''' String.
    ''' </summary>
    Public Property Codigo As Long
    Public Property Codigo_Nota_Fiscal As Long
    ''' <summary>
    ''' Informa se o item da nota tem IS
    ''' </summary>
    Public Property TemIS As Boolean
    Public Property CSTIbsCbs As String
    Public Property cCLASStRIB As String
    ''' <summary>
    ''' CBS, IBS and I_S hold rates, and ValorCBS, ValorIBS and ValorIS hold amounts; neither is
    ''' calculated from the other here.
    ''' </summary>
    Public Property CBS As Decimal
    Public Property IBS As Decimal
    Public Property I_S As Decimal
    Public Property ValorCBS As Decimal
    Public Property ValorIBS As Decimal
    Public Property ValorIS As Decimal
    ''' <summary>
    ''' Bases are stored only for CBS and IBS.
    ''' </summary>
    Public Property ValorBcCBS As Decimal
    Public Property ValorBcIBS As Decimal
End Class
