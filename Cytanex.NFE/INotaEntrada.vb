''' <summary>
''' Incoming notes of each edition (NotaEntrada*).
''' </summary>
Public Interface INotaEntrada

    ''' <summary>
    ''' Every filter is optional, so a named argument such as Chave alone is enough.
    ''' </summary>
    Function Lista(Optional ByVal CodNFE As Integer = 0, Optional ByVal CodFornec As Integer = 0, Optional ByVal EmissaoI As String = "", Optional ByVal EmissaoF As String = "",
                   Optional ByVal NumNF As String = "", Optional ByVal Chave As String = "", Optional ByVal Protocolo As String = "") As List(Of NFEntrada)

    ''' <summary>
    ''' CodNFE is a Long here but an Integer in Lista; Parametros is a free string.
    ''' </summary>
    Function ListaDados(Optional ByVal CodNFE As Long = 0, Optional ByVal Parametros As String = "") As List(Of NFEntradaDados)

End Interface
