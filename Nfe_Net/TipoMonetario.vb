''' <summary>
''' Holds one entry's code, name, value, text fields and flags as plain properties with no behavior.
''' </summary>
Public Class TipoMonetario
    Public Property Codigo As Long
    Public Property Nome As String
    ''' <summary>
    ''' Single cannot hold every cent above 131072, where its spacing grows to 0.015625.
    ''' </summary>
    Public Property Valor As Single
    Public Property Local As String
    Public Property Quitado As Boolean
    Public Property Parcela As String
    Public Property Cedente As String
    Public Property Custo As String
    Public Property CentroCusto As Long
    Public Property PlanoConta As Long
    ''' <summary>
    ''' AVista, Cheque and Cartao are independent flags, and nothing here stops more than one being
    ''' True.
    ''' </summary>
    Public Property AVista As Boolean
    Public Property Cheque As Boolean
    Public Property Cartao As Boolean
    Public Property DescricaoNFE As String
End Class
