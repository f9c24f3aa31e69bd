''' <summary>
''' One receivable (an instalment of a note), as the IContasReceber editions list it.
''' </summary>
Public Class ContasReceber
    Public Property Codigo As Long
    Public Property Cliente As Long
    Public Property Nome_CLiente As String = ""
    Public Property NF As String = ""
    Public Property Emissao As Date
    Public Property DataLançamento As String = ""
    Public Property Vencimento As Date
    Public Property Valor As Single
    Public Property ValorPago As Single
    Public Property Acrescimo As Single
    Public Property DataPagamento As Date
    Public Property CodigoTipoMonetario As String = ""
    Public Property TipoMonetario As String = ""
    Public Property NossoNumero As String = ""
    Public Property Gerado As String = ""
    Public Property BoletoCaixa As Boolean
End Class
