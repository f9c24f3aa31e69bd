' Holds every value of one invoice record as plain settable members, with nested objects for
' issuer, recipient, items, totals, transport, billing, authorization and export data beside many
' flat values of similar meaning. Nothing here computes, validates or synchronizes anything: each
' member keeps whatever the caller last assigned. Reference-typed members start as Nothing,
' numeric ones at zero and Boolean ones at False, so code reading a fresh instance must handle
' those defaults.
Namespace Percistencia
Public Class NotaFiscal
    ''' <summary>
    ''' A public field rather than a property, so reflection or data binding that enumerates
    ''' properties does not see it; it is also unrelated to the Long Codigo further down.
    ''' </summary>
    Public CodigoAutomatico As Integer

    Public Property ChaveAcesso As String
    Public Property NaturezaOperacao As String
    Public Property Modelo As String
    Public Property NumeroAleatorio As String
    Public Property DigitoVerificador As String
    Public Property Serie As String
    Public Property NumeroNota As String
    ''' <summary>
    ''' Dates and times are kept as strings, so no format is enforced; Emissao further down is the
    ''' only Date-typed member and holds Date.MinValue when never set.
    ''' </summary>
    Public Property DataEmissao As String
    Public Property HoraEmisssao As String
    Public Property DataSaida As String
    Public Property CodigoMunicipio As String
    ''' <summary>
    ''' Integer here, while FormaPagamanto, CodFormaPag and FormaPagNFe further down are separate
    ''' members; assigning one never updates the others.
    ''' </summary>
    Public Property FormaPagamento As Integer
    Public Property HoraSaida As String
    Public Property TipoOperacao As String
    Public Property DestinoOperacao As String
    Public Property TipoImpressaoDanfe As Integer
    Public Property TipoEmissao As String
    Public Property TipoAmbiente As String
    Public Property FinalidadeEmissao As String
    Public Property ConsumidorFinal As String
    Public Property PresenteNoEstabelecimento As String
    Public Property DataContigencia As String
    Public Property HoraContigencia As String
    Public Property JustificativaContigencia As String
    ''' <summary>
    ''' Starts as Nothing, so a caller must assign a list before adding referenced invoices;
    ''' Produtos below behaves the same way.
    ''' </summary>
    Public Property ListaNFReferenciada As List(Of NotaReferencia)

    Public Property Emitente As DadosEmitente
    Public Property Destinatario As DadosDestinatario
    Public Property Produtos As List(Of DadosProdutos)
    ''' <summary>
    ''' This nested totals object is not linked to the flat Decimal totals such as ValorNota or
    ''' ValorIcms further down, so whoever fills the instance keeps them consistent.
    ''' </summary>
    Public Property TotaisNotaFiscal As DadosTotalizacaoNota
    Public Property Transporte As DadosTransporte
    Public Property Cobranca As DadosCobranca


    Public Property InformacoesComplementares As String
    Public Property TextoCRCod As String
    Public Property urlChave As String

    Public Property Autorizacao As DadosAutorizacao
    Public Property Exportacao As DadosExportacao

    Public Property CustoTotal As Decimal
    Public Property LucroTotal As Decimal
    Public Property quantidadeItem As Integer

    Public Property Vendedor As Integer
    Public Property NomeVendedor As String
    Public Property Status As String
    Public Property NumeroPedido As String
    ''' <summary>
    ''' Installments occupy ten fixed slots, 1 to 5 further down and 6 to 10 here, each a string
    ''' date paired with a Decimal value; nothing ties QuantidadeParcela to how many slots hold
    ''' data.
    ''' </summary>
    Public Property Vencimento6 As String
    Public Property Vencimento7 As String
    Public Property Vencimento8 As String
    Public Property Vencimento9 As String
    Public Property Vencimento10 As String
    Public Property ValorPromissoria6 As Decimal
    Public Property ValorPromissoria7 As Decimal
    Public Property ValorPromissoria8 As Decimal
    Public Property ValorPromissoria9 As Decimal
    Public Property ValorPromissoria10 As Decimal
    ''' <summary>
    ''' False on a new instance, as are the other Boolean flags such as LiberadaSefaz and
    ''' _CalcularDifal.
    ''' </summary>
    Public Property Transmitida As Boolean
    Public Property NumeroEvento As Integer
    Public Property UfEmbarque As String
    Public Property LocalEmbarque As String
    Public Property MotivoCancelamento As String
    Public Property ProtocoloCancelamento As String

    Public Property TipoAtendimento As String

    Public Property NomeVendedorImprimir As String
    Public Property NumeroVale As String

    Public Property ValorTotalFCP As Decimal
    Public Property ValorTotalICMSDestino As Decimal
    Public Property ValorTotalICMSEmitente As Decimal
    Public Property ValorTotalIPI_Devolucao As Decimal

    Public Property efornecedor As Boolean
    Public Property CodigoOrdem As Integer

    Public Property CalculaDifalPorDentro As Boolean
    Public Property ValorIcmsDesoneracao As Decimal

    Public Property Recebedor As String
    Public Property Recebedor_CNPJ As String
    Public Property Recebedor_IE As String
    Public Property Recebedor_Endereco As String
    Public Property Recebedor_Numero As String
    Public Property Recebedor_Complemento As String
    Public Property Recebedor_Bairro As String
    Public Property Recebedor_Municipio As String
    Public Property Recebedor_CodMunicipio As String
    Public Property Recebedor_UF As String
    Public Property Recebedor_CEP As String
    Public Property Recebedor_Tel As String
    Public Property Recebedor_Email As String
    Public Property ID_Contas_Rec As Integer
    Public Property Justificativa As String
    Public Property ChaveComplementar As String

    Public Property Especie As String
    Public Property RNTC As String
    Public Property UFVeiculo As String
    Public Property DataHoraRecibo As String
    Public Property LiberadaSefaz As Boolean
    Public Property Volume As String
    Public Property Peso As String
    Public Property Protocolo As String
    Public Property ItemBaixo As Boolean

    Public Property NumeroRecibo As String
    Public Property NumeroLote As String

    Public Property frete As Decimal
    Public Property seguro As Decimal
    Public Property outrasdespesas As Decimal

    Public Property ExibeNumeroPedido As String

    Public Property ValorIPI As Decimal
    Public Property BasePIS As Decimal
    Public Property ValorPIS As Decimal
    Public Property BaseCOFINS As Decimal
    Public Property ValorCofins As Decimal

    Public Property FomaEmissao As String

    Public Property Condicao_Pagamento As String

    Public Property VlIcmsdoDesconto As Decimal
    Public Property VlSemDesconto As Decimal

    Public Property ValorPromissoria1 As Decimal
    Public Property ValorPromissoria2 As Decimal
    Public Property ValorPromissoria3 As Decimal
    Public Property ValorPromissoria4 As Decimal
    Public Property ValorPromissoria5 As Decimal
    Public Property QuantidadeParcela As Decimal

    Public Property EnderecoEntrega As String
    Public Property Oc As String
    Public Property LocalEntrega As String

    ''' <summary>
    ''' Independent of Condicao_Pagamento above; the two strings are never kept in step.
    ''' </summary>
    Public Property CodicaoPagamento As String
    Public Property Vencimento1 As String
    Public Property Vencimento2 As String
    Public Property Vencimento3 As String
    Public Property Vencimento4 As String
    Public Property Vencimento5 As String
    Public Property dias As String

    Public Property CepTransp As String
    Public Property FoneTransp As String
    Public Property InscricaoTransp As String
    Public Property UFmunic As String
    Public Property MunicipioTrans As String
    Public Property EndTrans As String
    Public Property CNPJTrans As String
    Public Property UFTrans As String
    Public Property PlacaTrans As String
    Public Property TipoTrans As String
    Public Property Transportadora As String
    Public Property NomeCliente As String

    Public Property Codigo As Long

    Public Property Emissao As Date
    Public Property Natureza As String
    Public Property Cliente As Long
    ''' <summary>
    ''' Amounts are stored as given: ValorNota is not derived from ValorProduto, Acrescimo, Desconto
    ''' or the tax values, so setting ValorProduto to 100 and Desconto to 10 leaves ValorNota at 0
    ''' until it is assigned.
    ''' </summary>
    Public Property ValorProduto As Decimal
    Public Property Acrescimo As Decimal
    Public Property BaseCalculoIcms As Decimal
    Public Property ValorIcms As Decimal
    Public Property BaseCalculoIcmsSubst As Decimal
    Public Property ValorIcmsSubst As Decimal
    Public Property ValorNota As Decimal

    Public Property FormaPagamanto As String
    Public Property Desconto As Decimal

    Public Property CodFormaPag As Integer
    Public Property FormaPagNFe As String
    Public Property ValorAproveitamento As Decimal
    Public Property Operadora As String
    Public Property Bandeira As String

    ''' <summary>
    ''' Distinct from CalculaDifalPorDentro; setting either flag leaves the other unchanged.
    ''' </summary>
    Public Property _CalcularDifal As Boolean

End Class
End Namespace
