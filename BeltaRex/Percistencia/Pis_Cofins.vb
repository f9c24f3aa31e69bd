' Holds one PIS/COFINS situation code with its description, both rates, and flags for editable and
' default.
Namespace Percistencia

Public Class Pis_Cofins
    Public Property id As Integer
    Public Property CST As String
    Public Property Descricao As String
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal
    Public Property EditaAliquota As Boolean
    Public Property Padrao As Boolean
End Class

End Namespace
