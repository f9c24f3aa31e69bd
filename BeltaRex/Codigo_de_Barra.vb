''' <summary>
''' Serializable wrapper around one byte array, with no length check.
''' </summary>
<Serializable()>
Public Class Codigo_de_Barra

    Public Property CodigoBarra As Byte()

End Class
