''' <summary>
''' Holds one finding from a fiscal check, with its severity, item number, product, field and
''' message; EhErro is true only for Erro severity.
''' </summary>
Public Class AchadoFiscal
    Public Property Gravidade As GravidadeFiscal
    Public Property Item As Integer
    Public Property Produto As String = ""
    Public Property Campo As String = ""
    Public Property Mensagem As String = ""
    Public ReadOnly Property EhErro As Boolean
        Get
            Return Gravidade = GravidadeFiscal.Erro
        End Get
    End Property
End Class
