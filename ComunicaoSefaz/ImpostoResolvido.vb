''' <summary>
''' Holds one set of tax parameters (ICMS, ST, IPI, PIS/COFINS and DIFAL rates) plus fields
''' recording whether and how they were found; it has no logic, so callers fill it and read it.
''' </summary>
Public Class ImpostoResolvido

    ''' <summary>
    ''' String properties start as empty strings rather than Nothing, so readers can compare or
    ''' concatenate them without null checks.
    ''' </summary>
    Public Property Cfop As String = ""
    Public Property Cst As String = ""
    ''' <summary>
    ''' Unlike the other codes, this one defaults to "0", so an unset origin still reads as a code.
    ''' </summary>
    Public Property OrigemProduto As String = "0"
    Public Property AliquotaIcms As Decimal
    Public Property ReducaoBase As Decimal
    Public Property Mva As Decimal
    Public Property AliquotaIcmsSt As Decimal
    Public Property ReducaoBaseSt As Decimal
    Public Property ModalidadeBc As String = ""
    Public Property ModalidadeBcSt As String = ""

    Public Property CstIpi As String = ""
    Public Property AliquotaIpi As Decimal

    Public Property CstPisCofins As String = ""
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal

    Public Property InformacaoComplementar As String = ""

    Public Property AplicaDifal As Boolean
    Public Property AliquotaInterestadual As Decimal
    Public Property AliquotaInternaDestino As Decimal
    Public Property PercentualFcp As Decimal
    Public Property DifalPorDentro As Boolean

    ''' <summary>
    ''' Both origins start at Nenhuma, Decimal rates at zero and Encontrado at False until a caller
    ''' sets them.
    ''' </summary>
    Public Property Origem As OrigemImposto = OrigemImposto.Nenhuma
    Public Property OrigemPisCofins As OrigemImposto = OrigemImposto.Nenhuma
    Public Property Encontrado As Boolean
    Public Property Motivo As String = ""
    Public Property CfopUsado As String = ""
    Public Property AbrangenciaUsada As String = ""

End Class
