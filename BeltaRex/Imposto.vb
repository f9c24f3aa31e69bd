''' <summary>
''' Holds IBS, CBS and IS_ amounts for one UF, identified by ID.
''' </summary>
Public Class Imposto
    Public Property ID As Integer
    Public Property IBS As Decimal
    Public Property CBS As Decimal
    Public Property IS_ As Decimal
    Public Property UF As String
End Class
