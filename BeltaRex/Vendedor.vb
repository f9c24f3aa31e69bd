''' <summary>
''' One salesperson as the Vendedor* repositories fill it and the combo boxes bind it
''' (ValueMember "Codigo", DisplayMember "Nome").
''' </summary>
Public Class Vendedor
    Public Property Codigo As Long
    Public Property Nome As String
    Public Property Comissao As Single
End Class
