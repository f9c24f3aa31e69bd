''' <summary>
''' Data holders for a layout. A group keeps a title and a list of rows, each row an array of
''' blocks. A block keeps a label, text, an alignment name and fields that each carry a width, a
''' flag and a weight.
''' </summary>
Public Class CampoLeiaute

    Public Property Nome As String = ""
    Public Property Largura As Integer
    Public Property Elastico As Boolean
    Public Property Peso As Integer = 1

End Class

Public Class BlocoLeiaute

    Public Property Rotulo As String = ""
    Public Property Texto As String = ""
    Public Property Campos As CampoLeiaute() = New CampoLeiaute(-1) {}
    Public Property AlinhaCom As String = ""

End Class

Public Class GrupoLeiaute

    Public Property Titulo As String = ""
    Public Property Linhas As List(Of BlocoLeiaute()) = New List(Of BlocoLeiaute())

End Class
