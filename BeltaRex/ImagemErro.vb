''' <summary>
''' Declares a class with no members, fields or behavior.
''' </summary>
Public Class ImagemErro

End Class
