''' <summary>
''' Plain container of three text properties and five Boolean flags describing one field, with no
''' logic of its own.
''' </summary>
Public Class CampoItem

    Public Property Grupo As String
    Public Property Rotulo As String
    Public Property Propriedade As String
    Public Property Numerico As Boolean
    Public Property Calculado As Boolean
    Public Property SoComReforma As Boolean
    Public Property Centralizado As Boolean
    Public Property Largo As Boolean

End Class
