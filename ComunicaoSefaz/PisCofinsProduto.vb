''' <summary>
''' PIS/COFINS amarrado nas tabelas de produto, separado do ICMS.
''' </summary>
Public Class PisCofinsProduto
    ''' <summary>
    ''' Starts empty, not Nothing; both rates default to zero.
    ''' </summary>
    Public Property Cst As String = ""
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal
End Class
