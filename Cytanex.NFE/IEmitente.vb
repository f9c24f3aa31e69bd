Imports AcessoDados

''' <summary>
''' Issuer data and its bank accounts, of each edition (Emitente*, emitenteFenravan). This is
''' Cytanex.NFE's own interface; BeltaRex.IEmitente is another one.
''' </summary>
Public Interface IEmitente

    Property NomeProjeto As String

    Function InciciaAcessoBase() As AcessoDadosST

    Function RecuperaDadosEmitente() As List(Of Emitente)

    Function Recupera_Dados_Conta(ByVal ID As Long, ByVal Conta As String) As List(Of PContaBanco)

    Function AtualizaNossoNumero(ByVal Conta As String) As Boolean

End Interface
