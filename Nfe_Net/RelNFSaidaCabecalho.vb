''' <summary>
''' Holds one flat record of note header values as public auto-properties, with no methods,
''' validation or computed values. Callers assign and read every property directly, and nothing in
''' the class keeps related fields in step, so totals, tax bases and installment slots hold only
''' what the caller set. Properties never assigned keep their type defaults: 0 for Long and Single,
''' Nothing for String, False for Boolean and Date.MinValue for Date.
''' </summary>
Public Class RelNFSaidaCabecalho

    Public Property codigo As Long
    Public Property codnota As String
    Public Property emissao As Date
    Public Property datasaida As Date
    Public Property natureza As String
    Public Property horasaida As String
    Public Property codcliente As Long
    ''' <summary>
    ''' Monetary values are Single, which keeps about seven significant digits; for example
    ''' 1234567.89 is stored as 1234567.875, so sums of large amounts can differ from exact decimal
    ''' totals.
    ''' </summary>
    Public Property BASEICMS As Single
    Public Property VALORICMS As Single
    Public Property baseicmssubstit As Single
    Public Property valoricmssubst As Single
    Public Property valorfrete As Single
    Public Property valorseguro As Single
    Public Property outrasdespacessorias As Single
    Public Property valortotalipi As Single
    Public Property valortotalproduto As Single
    Public Property valortotalnota As Single
    Public Property transportadora As String
    Public Property freteconta As String
    Public Property placaveiculo As String
    Public Property uftransportadora As String
    Public Property cnpjtransportadora As String
    Public Property qntdTransportadora As Long
    Public Property especie As String
    Public Property marca As String
    Public Property numero As String
    ''' <summary>
    ''' Weights are kept as text, so no numeric parsing or range check happens when they are
    ''' assigned.
    ''' </summary>
    Public Property pesobruto As String
    Public Property pesoliquido As String
    Public Property informacoes As String
    ''' <summary>
    ''' The brackets only escape the identifier; the property's name is status.
    ''' </summary>
    Public Property [status] As String
    Public Property valordesconto As Single
    ''' <summary>
    ''' Due dates and installment amounts are separate fixed properties rather than arrays; the
    ''' class neither pairs a date with an amount nor checks QuantidadeParcela against how many
    ''' slots are filled.
    ''' </summary>
    Public Property Vencimento1 As Date
    Public Property Vencimento2 As Date
    Public Property Vencimento3 As Date
    Public Property ValorDuplicata As Single
    Public Property ValorDuplicata1 As Single
    Public Property ValorDuplicata2 As Single
    Public Property NUMNF As String
    Public Property DTEMIS As Date
    Public Property CLIENTE As Long
    Public Property TRANSP As String
    Public Property TIPOTRANS As String
    Public Property PLACATRANS As String
    Public Property UFTRANS As String
    Public Property CGCCPFTRAN As String
    Public Property ENDTRANS As String
    Public Property MUNICTRANS As String
    Public Property UFMUNIC As String
    Public Property INSCEST As String
    Public Property OBS02 As String
    Public Property OBS03 As String
    Public Property OBS04 As String
    Public Property CONTR As String
    Public Property valorproduto As Single
    ''' <summary>
    ''' ValorNota and valortotalnota have separate storage, so setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property ValorNota As Single
    Public Property Vendedor As Long
    Public Property fonetransp As String
    Public Property cidade As String
    Public Property cep As String
    Public Property formapag As String
    Public Property dias As String
    Public Property vencimento4 As Date
    Public Property vencimento5 As Date
    Public Property CondPag As String
    Public Property DESCONTO As Single
    Public Property ICMS As String
    Public Property CFOP As String
    Public Property Serie As String
    Public Property ValorDuplicata3 As Single
    Public Property Acrescimo As Single
    Public Property ChaveAcesso As String
    Public Property BaseCOFINS As Single
    Public Property ValorCofins As Single
    Public Property BasePIS As Single
    Public Property ValorPIS As Single
    Public Property NomeCliente As String
    Public Property FomaEmissao As String
    Public Property finalidadeEmissao As String
    Public Property NumeroPedido As String
    Public Property NumeroRecibo As String
    Public Property NumeroLote As String
    Public Property localentrega As String
    Public Property oc As String
    Public Property enderecoentrega As String
    Public Property Maquina As String
    Public Property ValorDuplicata4 As Single
    Public Property VlIcmsdoDesconto As Single
    Public Property VlSemDesconto As Single
    Public Property QuantidadeParcela As Single
    Public Property tiponota As String
    Public Property romaneiogerado As Long
    Public Property ValorIPI As Single
    Public Property outrasdespesas As Single
    Public Property seguro As Single
    Public Property InformacoesComplementares As String
    Public Property ValorPromissoria1 As Single
    Public Property ValorPromissoria2 As Single
    Public Property ValorPromissoria3 As Single
    Public Property ValorPromissoria4 As Single
    Public Property ValorPromissoria5 As Single
    Public Property ProtocoloNfe As String
    Public Property ProtocoloCancelamento As String
    ''' <summary>
    ''' A Date property cannot hold Nothing, so an unset cancellation date reads as Date.MinValue
    ''' rather than as empty.
    ''' </summary>
    Public Property DataCancelamento As Date
    Public Property MotivoCancelamento As String
    Public Property Volume As String
    Public Property Peso As String
    Public Property LiberadaSefaz As Long
    Public Property DataHoraRecibo As String
    Public Property UFVeiculo As String
    Public Property RNTC As String
    Public Property baseicmssubst As String
    Public Property Sintegra As Boolean
    Public Property TipoOperacao As String
    ''' <summary>
    ''' datacontigencia and DataContingencia are spelled differently, so even with Visual Basic's
    ''' case-insensitive names they are two independent properties.
    ''' </summary>
    Public Property datacontigencia As Date
    Public Property horacontigencia As String
    Public Property justificativa As String
    Public Property DataContingencia As Date
    ''' <summary>
    ''' transmitida and LiberadaSefaz are stored independently, so one can change without the other.
    ''' </summary>
    Public Property transmitida As Boolean
End Class
