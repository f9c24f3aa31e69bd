Public Class ImpostoGeral

    Public Property Id As Integer
    Public Property CFOP As String = ""
    Public Property Abrangencia As String = "TODAS"
    Public Property TipoCliente As String = "TODOS"
    Public Property CfopNaoContribuinte As String = ""

    Public Property CST As String = ""
    Public Property OrigemProduto As String = "0"
    Public Property AliquotaIcms As Decimal
    Public Property ReducaoBase As Decimal

    Public Property ModalidadeBc As String = ""
    Public Property ModalidadeBcSt As String = ""
    Public Property Mva As Decimal
    Public Property AliquotaIcmsSt As Decimal
    Public Property ReducaoBaseSt As Decimal

    Public Property CstIpi As String = ""
    Public Property AliquotaIpi As Decimal

    Public Property CstPisCofins As String = ""
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal

    Public Property InformacaoComplementar As String = ""
    Public Property Ativo As Boolean = True
    ''' <summary>
    ''' Defaults to the moment the instance is built, not to a stored value.
    ''' </summary>
    Public Property DataAlteracao As DateTime = DateTime.Now

    ''' <summary>
    ''' A rule whose CFOP is empty or whitespace counts as the default PIS/COFINS rule.
    ''' </summary>
    Public ReadOnly Property EhPadraoPisCofins As Boolean
        Get
            Return String.IsNullOrWhiteSpace(CFOP)
        End Get
    End Property

End Class
