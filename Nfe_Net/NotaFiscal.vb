''' <summary>
''' Carries the data of one fiscal note as a flat set of auto-implemented properties, with no
''' methods, validation or computed values of its own. The properties fall into groups by name:
''' identification and status, one referenced note, issuer (Emitente), recipient (Destinatario),
''' monetary totals, transport (Transp) and export boarding. Because there is only one set of
''' referenced-note fields and one set of transport fields, an instance can hold at most one of
''' each. The Serializable attribute lets runtime serializers copy every backing field, so renaming
''' or retyping a property changes the serialized shape.
''' </summary>
<Serializable>
Public Class NotaFiscal
    ''' <summary>
    ''' Int64 defaults to 0 on a new instance, so a code of 0 cannot be told apart from one that was
    ''' never assigned.
    ''' </summary>
    Public Property Codigo As Int64
    ''' <summary>
    ''' Every String property starts as Nothing rather than as text, so readers must handle Nothing
    ''' for any field the caller never filled.
    ''' </summary>
    Public Property ChaveAcesso As String
    Public Property codigoNumerico_NF As String
    Public Property Natureza As String
    Public Property ind_Forma_Pag As String
    Public Property Modelo As String
    Public Property Serie As String
    Public Property NumeroNota As String
    ''' <summary>
    ''' Dates and times are kept as text, so no format or range is checked here; Emissao,
    ''' Data_Saida_Entrada, Hora_Saida_Entrada, dhCont and DataHoraRecibo hold whatever the caller
    ''' assigns.
    ''' </summary>
    Public Property Emissao As String
    Public Property Data_Saida_Entrada As String
    Public Property Hora_Saida_Entrada As String
    Public Property Tipo_Operacao As String
    Public Property Forma_Impressao_Danfe As String
    Public Property Tipo_Emissao As String
    Public Property Digito_Verificador As String
    Public Property tpAmb As String
    Public Property finNFe As String
    Public Property procEmi As String
    Public Property verProc As String
    Public Property dhCont As String
    Public Property Just_Contigencia As String
    Public Property CRT As String
    Public Property Protocolo As String
    Public Property DataHoraRecibo As String
    Public Property Status As String
    ''' <summary>
    ''' The referenced note's key, number, issuer and period are separate strings, so nothing here
    ''' keeps ChaveAcesso_Referenciada consistent with the other referenced fields.
    ''' </summary>
    Public Property Cod_Municipio_Emitente_Referenciada As String
    Public Property Numero_Nota_Referenciada As String
    Public Property ChaveAcesso_Referenciada As String
    Public Property cUF_Emitente_Referenciada As String
    Public Property AAMM_Referenciada As String
    Public Property CNPJ_Emitente_Referenciada As String
    Public Property Modelo_Referenciada As String
    Public Property Serie_Referenciada As String
    Public Property Informacoes_Compl As String
    Public Property CNPJ_Emitente As String
    Public Property CPF_Emitente As String
    Public Property Nome_Emitente As String
    Public Property Fantasia_Emitente As String
    Public Property Logradouro_Emitente As String
    Public Property Numero_Emitente As String
    Public Property Complemento_Emitente As String
    Public Property Bairro_Emitente As String
    Public Property Cod_municipio_Emitente As String
    Public Property Nome_Municipio_Emitente As String
    Public Property UF_Emitente As String
    Public Property CEP_Emitente As String
    Public Property Cod_Pais_Emitente As String
    Public Property Pais_Emitente As String
    Public Property fone_Emitente As String
    Public Property Cod_UF_Emitente As String
    Public Property IE_Emitente As String
    Public Property IE_Substituto_Tribut As String
    Public Property IMunic_Emitente As String
    Public Property CNAE_Emitente As String
    Public Property CPF_Destinatario As String
    Public Property CNPJ_Destinatario As String
    Public Property Nome_Destinatario As String
    Public Property Logradouro_Destinatario As String
    Public Property Numero_Destinatario As String
    Public Property Complemento_Destinatario As String
    Public Property Bairro_Destinatario As String
    Public Property Cod_municipio_Destinatario As String
    Public Property Nome_Municipio_Destinatario As String
    Public Property UF_Destinatario As String
    Public Property CEP_Destinatario As String
    Public Property Cod_Pais_Destinatario As String
    Public Property Pais_Destinatario As String
    Public Property fone_Destinatario As String
    Public Property IE_Destinatario As String
    Public Property SUFRAMA As String
    Public Property Email_Destinatario As String
    ''' <summary>
    ''' Monetary values are Decimal, which avoids binary rounding on cents; any total that is never
    ''' set reads as 0.
    ''' </summary>
    Public Property valor_BC_ICMS As Decimal
    Public Property Valor_ICMS As Decimal
    Public Property valor_BC_ICMS_ST As Decimal
    Public Property valor_ICMS_ST As Decimal
    Public Property valor_Produtos As Decimal
    Public Property valor_Frete As Decimal
    Public Property valor_Seguro As Decimal
    Public Property valor_Desconto As Decimal
    Public Property valor_II As Decimal
    Public Property Valor_IPI As Decimal
    Public Property Valor_PIS As Decimal
    Public Property Valor_Cofins As Decimal
    Public Property Valor_Outros As Decimal
    ''' <summary>
    ''' Valor_Total_NF is stored, not derived, so nothing in this type keeps it equal to products
    ''' plus freight, insurance, taxes and others minus discount; whoever changes a part must update
    ''' it too.
    ''' </summary>
    Public Property Valor_Total_NF As Decimal
    Public Property Valor_Total_Servico As Decimal
    Public Property valor_BC_ISS As Decimal
    Public Property Valor_ISS As Decimal
    Public Property Valor_PIS_Serv As Decimal
    Public Property Valor_Cofins_Serv As Decimal
    Public Property Valor_PIS_Ret As Decimal
    Public Property Valor_Cofins_Ret As Decimal
    Public Property Valor_CSLL_Ret As Decimal
    Public Property Valor_BC_IRRF_Ret As Decimal
    Public Property Valor_IRRF_Ret As Decimal
    Public Property valor_BC_Ret_Prev As Decimal
    Public Property valor_Ret_Prev As Decimal
    Public Property modFrete As String
    Public Property CNPJ_Transp As String
    Public Property CPF_Transp As String
    Public Property Nome_Transp As String
    Public Property IE_Transp As String
    Public Property Endereco_Transp As String
    Public Property Municipio_Transp As String
    Public Property UF_Transp As String
    Public Property Valor_Serv_Transp As Decimal
    Public Property Valor_BC_Transp As Decimal
    Public Property Aliquota_RT_Transp As Decimal
    Public Property Valor_ICMS_Transp As Decimal
    Public Property CFOP_Transp As String
    Public Property Cod_Mun_ICMS_Transp As String
    Public Property Placa_Transp As String
    Public Property UF_Placa_Transp As String
    Public Property RNTC_Transp As String
    Public Property Volumes_Transp As String
    Public Property Especie_Transp As String
    Public Property Marca_Vol_Transp As String
    ''' <summary>
    ''' Quant_Vol_Transp is text while the weights below are Decimal, so volume counts get no
    ''' numeric check here.
    ''' </summary>
    Public Property Quant_Vol_Transp As String
    Public Property Peso_Liq_Transp As Decimal
    Public Property Peso_Bruto_Transp As Decimal
    Public Property UFEmbarq As String
    Public Property LocEmbarq As String
    ''' <summary>
    ''' Assinatura is a plain string and is serialized along with every other field.
    ''' </summary>
    Public Property Assinatura As String
    ''' <summary>
    ''' Avulsa is the only Boolean and defaults to False when it is not set.
    ''' </summary>
    Public Property Avulsa As Boolean
    Public Property ConsumidorFinal As String
    Public Property DestinoOperacao As String
    ''' <summary>
    ''' These three totals default to 0, like the other Decimals, when a note never sets them.
    ''' </summary>
    Public Property ValorTotalFCP As Decimal
    Public Property ValorTotalICMSDestino As Decimal
    Public Property ValorTotalICMSEmitente As Decimal
End Class
