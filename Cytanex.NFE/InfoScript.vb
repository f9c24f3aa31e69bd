''' <summary>
''' Holds a script entry's number, name and type, each set once by the constructor and read-only
''' afterwards.
''' </summary>
Public Class InfoScript

    Public ReadOnly Property Numero As Integer
    Public ReadOnly Property Nome As String
    Public ReadOnly Property Tipo As TipoVersaoScript

    Public Sub New(numero As Integer, nome As String, tipo As TipoVersaoScript)
        _Numero = numero
        _Nome = nome
        _Tipo = tipo
    End Sub

End Class
