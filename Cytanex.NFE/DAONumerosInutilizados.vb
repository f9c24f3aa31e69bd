Imports BeltaRex

Public Class DAONumerosInutilizados


    ''' <summary>
    ''' The Boolean from the persistence layer is returned as is. Nothing is caught here, so a
    ''' failure surfaces to the caller.
    ''' </summary>
    Public Function Grava_Inutilizacao(DadosInutilizacao As numerosinutilizados) As Boolean
        Return FabricaNumerosInutilizados.CriaNotaFiscal.Grava_Inutilizacao(DadosInutilizacao)
    End Function

    ''' <summary>
    ''' busca as inutilizações da nota fiscal
    ''' </summary>
    ''' <param name="DataI"></param>
    ''' <param name="dataF"></param>
    ''' <returns></returns>
    Public Function Pesquisa_Inutilizacao(Optional DataI As String = "", Optional dataF As String = "") As List(Of numerosinutilizados)
        ' DataI and dataF are strings and are not parsed or checked here.
        Return FabricaNumerosInutilizados.CriaNotaFiscal.Pesquisa_Inutilizacao(DataI, dataF)
    End Function
End Class
