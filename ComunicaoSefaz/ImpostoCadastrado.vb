''' <summary>
''' Uma linha de imposto já cadastrada no Quadro E, com a origem da alíquota.
''' </summary>
Public Class ImpostoCadastrado
    ''' <summary>
    ''' String properties start empty rather than Nothing, so they can be compared or concatenated
    ''' without null checks.
    ''' </summary>
    Public Property Uf As String = ""
    Public Property Cfop As String = ""
    Public Property Cst As String = ""
    Public Property AliquotaIcms As Decimal
    Public Property ReducaoBase As Decimal
    Public Property SituacaoPis As String = ""
    Public Property SituacaoCofins As String = ""
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal
    ''' <summary>True quando a alíquota veio do ICMS do DIFAL padrão.</summary>
    Public Property VeioDoDifalPadrao As Boolean
    ''' <summary>Origem da alíquota ICMS formatada para exibição.</summary>
    Public Property Origem As String = ""
End Class
