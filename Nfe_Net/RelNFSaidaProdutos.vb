''' <summary>
''' Holds one product line of an outgoing-invoice report as auto-implemented properties with no
''' logic, validation or links between fields, so callers set and read each value on its own.
''' </summary>
Public Class RelNFSaidaProdutos
    ''' <summary>
    ''' Long identifiers read as 0 until assigned, and String properties such as the next one read
    ''' as Nothing.
    ''' </summary>
    Public Property codigoDadosNota As Long
    Public Property codnotaDadosNota As String
    Public Property codproduto As Long
    Public Property nomeproduto As String
    Public Property cst As String
    Public Property UNIDADE As String
    Public Property quantidade As Single
    ''' <summary>
    ''' Amounts use Single, which keeps about seven significant digits, so a value like 123456.78 is
    ''' stored only to that precision. This class never computes totals from quantity and unit
    ''' price.
    ''' </summary>
    Public Property valorunitario As Single
    Public Property valortotal As Single
    Public Property icmsDadosNota As Single
    Public Property SerieDadosNota As String
    Public Property CFOPDadosNota As String
    Public Property ClassificacaoFiscal As String
    Public Property Item As String
    Public Property PercentualValorAgregado As Single
    Public Property QTDUM As Single
    Public Property ReducaoBaseIcms As Single
    Public Property Pis As Single
    Public Property confins As Single
    ''' <summary>
    ''' If this is never assigned, it holds the default Date value rather than Nothing.
    ''' </summary>
    Public Property EmissaoDadosNota As Date
    Public Property NUMNFDadosNota As String
    Public Property GALPAO As String
    Public Property QTDE As Single
    Public Property VALUNIT As Single
    Public Property CONTRDadosNota As Single
    Public Property UNIMED As String
    Public Property QTDE01 As Single
    Public Property QTDE02 As Single
    Public Property QTDE03 As Single
    Public Property descricao As String
    Public Property codProd As Long
    Public Property CodigoNota As Long
    Public Property CstIPI As String
    Public Property ValorIPiDadosNota As Single
    Public Property BaseCalculoIPI As Single
    Public Property AliquotaIPI As Single
    Public Property BaseCalculoIcmsSTRetido As Single
    Public Property IcmsSTRetido As Single
    Public Property ModalidadeBaseCalculo As String
    Public Property BaseCalculoICMSST As Single
    Public Property CreditoIcmsAproveitado As Single
    Public Property AliquotaIcmsSubst As Single
    Public Property ValorIcmsSubstDadosNota As Single
    Public Property ValorBaseCalculoIcmsSubst As Single
    Public Property ModalidadeBaseIcmsSubst As String
End Class
