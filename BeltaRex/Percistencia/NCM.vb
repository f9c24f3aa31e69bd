Namespace Percistencia
''' <summary>
''' Classe NCM (Nomenclatura Comum do Mercosul) com propriedades de alíquota e CEST.
''' </summary>
''' <remarks>
''' Namespace: BeltaRex.Percistencia
''' </remarks>
Public Class NCM
    Public Property ID As Integer
    ''' <summary>
    ''' Held as text, so leading zeros are kept.
    ''' </summary>
    Public Property NCM As String
    Public Property Nome As String
    ''' <summary>
    ''' No range is enforced on the rate.
    ''' </summary>
    Public Property Aliquota As Decimal
    Public Property CEST As String
End Class
End Namespace
