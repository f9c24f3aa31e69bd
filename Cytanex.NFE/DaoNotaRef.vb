Imports BeltaRex

Public Class DaoNotaRef
    ''' <summary>
    ''' pesquisa a nota fiscal de referência
    ''' </summary>
    ''' <param name="CodigoNF"></param>
    ''' <returns></returns>
    Public Function PesquisaNota(CodigoNF As Integer) As List(Of NotaReferencia)
        ' Lookups use the Integer note code, which is the same key that Excluir takes.
        Return FabricaNotaRef.CriaFabricaNotaRef.PesquisaNota(CodigoNF)
    End Function

    ''' <summary>
    ''' inclui a nota fiscal de referência 
    ''' </summary>
    ''' <param name="Dados"></param>
    ''' <param name="conn"></param>
    ''' <param name="Trans"></param>
    ''' <returns></returns>
    Public Function incluir(Dados As List(Of NotaReferencia), Optional conn As IDbConnection = Nothing, Optional Trans As IDbTransaction = Nothing) As Boolean
        ' Pass conn and Trans together so the insert joins the caller's transaction. This class
        ' never opens, commits or closes either one.
        Return FabricaNotaRef.CriaFabricaNotaRef.incluir(Dados, conn, Trans)
    End Function

    ''' <summary>
    ''' exclui a nota de referencia
    ''' </summary>
    ''' <param name="CodNota"></param>
    ''' <param name="conn"></param>
    ''' <param name="Trans"></param>
    ''' <returns></returns>
    Public Function Excluir(CodNota As Integer, Optional conn As IDbConnection = Nothing, Optional Trans As IDbTransaction = Nothing) As Boolean
        ' The delete takes only the note code, so it acts on every reference stored under that
        ' code, within Trans when one is given.
        Return FabricaNotaRef.CriaFabricaNotaRef.Excluir(CodNota, conn, Trans)
    End Function
End Class
