''' <summary>
''' Holds one flat record of values as auto-implemented read/write properties and nothing else:
''' there are no constructors, methods, validation or computed members. Every property therefore
''' starts at its type's default and keeps whatever a caller assigns. No property is derived from or
''' kept in step with another, so the code that fills or reads an instance must set and interpret
''' each value itself.
''' </summary>
Public Class RelNFSaida
    Property codigo As Long
    Property codnota As String
    ''' <summary>
    ''' Unset Date properties hold Date.MinValue, so a caller cannot tell an unset date from that
    ''' value without a separate check.
    ''' </summary>
    Property emissao As Date
    Property datasaida As Date
    Property natureza As String
    Property horasaida As String
    Property codcliente As Long
    ''' <summary>
    ''' Amounts are Single and default to 0 when never assigned, so a zero here may mean either a
    ''' real zero or a value that was never set.
    ''' </summary>
    Property BASEICMS As Single
    Property VALORICMS As Single
    Property baseicmssubstit As Single
    Property valoricmssubst As Single
    Property valorfrete As Single
    Property valorseguro As Single
    Property outrasdespacessorias As Single
    Property valortotalipi As Single
    Property valortotalproduto As Single
    Property valortotalnota As Single
    Property transportadora As String
    Property freteconta As String
    Property placaveiculo As String
    Property uftransportadora As String
    Property cnpjtransportadora As String
    Property qntdTransportadora As Long
    Property especie As String
    Property marca As String
    Property numero As String
    ''' <summary>
    ''' The weights are kept as String, so any arithmetic with them needs parsing by the caller, and
    ''' an unset value is Nothing.
    ''' </summary>
    Property pesobruto As String
    Property pesoliquido As String
    Property informacoes As String
    Property status As String
    Property valordesconto As Single
    ''' <summary>
    ''' Due dates and installment amounts are separate numbered properties rather than a collection,
    ''' so code that walks them must name each one, and adding an installment means adding a
    ''' property.
    ''' </summary>
    Property Vencimento1 As Date
    Property Vencimento2 As Date
    Property Vencimento3 As Date
    Property ValorDuplicata As Single
    Property ValorDuplicata1 As Single
    Property ValorDuplicata2 As Single
    Property NUMNF As String
    Property DTEMIS As Date
    ''' <summary>
    ''' CLIENTE and codcliente are independent Long properties, and setting one leaves the other
    ''' untouched. Visual Basic names are case-insensitive, so a new property that differs from an
    ''' existing one only in case, such as Cliente, would not compile.
    ''' </summary>
    Property CLIENTE As Long
    Property TRANSP As String
    Property TIPOTRANS As String
    Property PLACATRANS As String
    Property UFTRANS As String
    Property CGCCPFTRAN As String
    Property ENDTRANS As String
    Property MUNICTRANS As String
    Property UFMUNIC As String
    Property INSCEST As String
    Property OBS02 As String
    Property OBS03 As String
    Property OBS04 As String
    Property CONTR As String
    Property valorproduto As Single
    Property ValorNota As Single
    Property Vendedor As Long
    Property fonetransp As String
    Property cidade As String
    Property cep As String
    Property formapag As String
    Property dias As String
    Property vencimento4 As Date
    Property vencimento5 As Date
    Property CondPag As String
    Property DESCONTO As Single
    Property ICMS As String
    Property CFOP As String
    Property Serie As String
    Property ValorDuplicata3 As Single
    Property Acrescimo As Single
    Property ChaveAcesso As String
    Property BaseCOFINS As Single
    Property ValorCofins As Single
    Property BasePIS As Single
    Property ValorPIS As Single
    Property NomeCliente As String
    Property FomaEmissao As String
    Property finalidadeEmissao As String
    Property NumeroPedido As String
    Property NumeroRecibo As String
    Property NumeroLote As String
    Property localentrega As String
    Property oc As String
    Property enderecoentrega As String
    Property Maquina As String
    Property ValorDuplicata4 As Single
    Property VlIcmsdoDesconto As Single
    Property VlSemDesconto As Single
    Property QuantidadeParcela As Single
    Property tiponota As String
    Property romaneiogerado As Long
    Property ValorIPI As Single
    Property outrasdespesas As Single
    Property seguro As Single
    Property InformacoesComplementares As String
    Property ValorPromissoria1 As Single
    Property ValorPromissoria2 As Single
    Property ValorPromissoria3 As Single
    Property ValorPromissoria4 As Single
    Property ValorPromissoria5 As Single
    Property ProtocoloNfe As String
    Property ProtocoloCancelamento As String
    Property DataCancelamento As Date
    Property MotivoCancelamento As String
    Property Volume As String
    Property Peso As String
    Property LiberadaSefaz As Long
    Property DataHoraRecibo As String
    Property UFVeiculo As String
    Property RNTC As String
    ''' <summary>
    ''' baseicmssubst is a String while baseicmssubstit is a Single. They have separate storage, and
    ''' the two are never synchronized.
    ''' </summary>
    Property baseicmssubst As String
    Property Sintegra As Boolean
    Property TipoOperacao As String
    ''' <summary>
    ''' datacontigencia and DataContingencia differ in spelling, so both compile as distinct Date
    ''' properties, and code must read the one that was actually assigned.
    ''' </summary>
    Property datacontigencia As Date
    Property horacontigencia As String
    Property justificativa As String
    Property DataContingencia As Date
    ''' <summary>
    ''' Boolean flags default to False.
    ''' </summary>
    Property transmitida As Boolean
    ''' <summary>
    ''' Several names from here on repeat earlier ones with a DadosNota suffix, such as codigo,
    ''' Serie, CFOP, NUMNF and emissao. Each has its own backing field with no link to its
    ''' counterpart, and icmsDadosNota is even a Single where ICMS is a String.
    ''' </summary>
    Property codigoDadosNota As Long
    Property codnotaDadosNota As String
    Property codproduto As Long
    Property nomeproduto As String
    Property cst As String
    Property UNIDADE As String
    Property quantidade As Single
    Property valorunitario As Single
    Property valortotal As Single
    Property icmsDadosNota As Single
    Property SerieDadosNota As String
    Property CFOPDadosNota As String
    Property ClassificacaoFiscal As String
    Property Item As String
    Property PercentualValorAgregado As Single
    Property QTDUM As Single
    Property ReducaoBaseIcms As Single
    Property Pis As Single
    Property confins As Single
    Property EmissaoDadosNota As Date
    Property NUMNFDadosNota As String
    Property GALPAO As String
    Property QTDE As Single
    Property VALUNIT As Single
    Property CONTRDadosNota As Single
    Property UNIMED As String
    Property QTDE01 As Single
    Property QTDE02 As Single
    Property QTDE03 As Single
    Property descricao As String
    ''' <summary>
    ''' codProd and codproduto are distinct Long properties, just as QTDE and quantidade are
    ''' distinct Singles.
    ''' </summary>
    Property codProd As Long
    Property CodigoNota As Long
    Property CstIPI As String
    Property ValorIPiDadosNota As Single
    Property BaseCalculoIPI As Single
    Property AliquotaIPI As Single
    Property BaseCalculoIcmsSTRetido As Single
    Property IcmsSTRetido As Single
    Property ModalidadeBaseCalculo As String
    Property BaseCalculoICMSST As Single
    Property CreditoIcmsAproveitado As Single
    Property AliquotaIcmsSubst As Single
    Property ValorIcmsSubstDadosNota As Single
    Property ValorBaseCalculoIcmsSubst As Single
    ''' <summary>
    ''' The modality fields are plain Strings, so any allowed set of values is enforced only by the
    ''' code that assigns them.
    ''' </summary>
    Property ModalidadeBaseIcmsSubst As String

End Class
