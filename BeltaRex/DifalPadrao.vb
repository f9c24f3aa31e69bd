''' <summary>
''' One row of DifalPadrao: the default interstate DIFAL rates of a destination state.
''' </summary>
Public Class DifalPadrao
    Public Property Id As Integer
    Public Property CFOP As String
    Public Property CST As String
    Public Property Estado As String
    Public Property PerInterEstadual As Decimal
    Public Property PerInterno As Decimal
    Public Property PerFCP As Decimal
    Public Property CalculoPorDentro As Boolean
    Public Property Data As Date
    Public Property CstPisCofins As String
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal
End Class
