Imports BeltaRex

''' <summary>
''' Every call builds a new persistence object through FabricaNotaEntrada, so no state is kept
''' between calls.
''' </summary>
Public Class DaoNotaEntrada

    ''' <summary>
    ''' Lista os dados da nota fiscal
    ''' </summary>
    ''' <param name="CodNFE"></param>
    ''' <param name="CodFornec"></param>
    ''' <param name="EmissaoI"></param>
    ''' <param name="EmissaoF"></param>
    ''' <param name="NumNF"></param>
    ''' <param name="Chave"></param>
    ''' <returns></returns>
    Public Function Lista(Optional CodNFE As Integer = 0, Optional CodFornec As Integer = 0, Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional NumNF As String = "", Optional Chave As String = "", Optional Protocolo As String = "") As List(Of NFEntrada)
        ' All filters pass through unchanged. An omitted filter reaches the persistence layer as 0
        ' or an empty string, and the dates go as strings in whatever format that layer expects.
        Return FabricaNotaEntrada.CriaNotaFiscal.Lista(CodNFE, CodFornec, EmissaoI, EmissaoF, NumNF, Chave, Protocolo)
    End Function


    ''' <summary>
    ''' busca os dados da nota
    ''' </summary>
    ''' <param name="CodNFE"></param>
    ''' <param name="Parametros"></param>
    ''' <returns></returns>
    Public Function ListaDados(Optional ByVal CodNFE As Int64 = 0, Optional Parametros As String = "") As List(Of NFEntradaDados)
        ' CodNFE is Int64 here but Integer in Lista, so a code above the Integer range can be read
        ' here but cannot be passed to Lista.
        Return FabricaNotaEntrada.CriaNotaFiscal.ListaDados(CodNFE, Parametros)
    End Function
End Class
