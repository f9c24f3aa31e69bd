''' <summary>
''' Um pedido de interação do CliSiTef (mensagem, confirmação, menu, espera, coleta numérica ou de
''' valor, QR Code) que a Class_SITEF passa à tela pelos eventos; a tela devolve a resposta em
''' RespostaSitef e pede interrupção ou volta por Interromper e Voltar.
''' </summary>
Public Class TefFuncaoInterativa

    Public Enum DataTypeEnum
        Message
        Confirmation
        Menu
        Await
        Numeric
        Currency
        QrCode
    End Enum

    Public Property DataType As DataTypeEnum
    Public Property TipoCampo As Integer
    Public Property Comando As Integer
    Public Property Mensagem As String = ""
    Public Property Titulo As String = ""
    Public Property ItensMenu As String()
    Public Property TamanhoMinimo As Integer
    Public Property TamanhoMaximo As Integer
    Public Property RespostaSitef As String = ""
    Public Property Interromper As Boolean
    Public Property Voltar As Boolean
    ''' <summary>O painel do QR Code está aberto na tela.</summary>
    Public Property FormAberto As Boolean
    ''' <summary>Pede à tela que feche o painel do QR Code.</summary>
    Public Property FormFechar As Boolean

End Class
