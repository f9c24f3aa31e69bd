''' <summary>
''' One unit of measure as the Unidade* repositories fill it. Com holds the unit's quantity.
''' </summary>
Public Class Unidade
    Public Property Codigo As Long
    Public Property Nome As String
    Public Property Com As Single
    Public Property Simbolo As String
End Class
