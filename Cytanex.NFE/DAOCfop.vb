Imports BeltaRex


Public Class DAOCfop

    ''' <summary>
    ''' Pesquisa o cfop de saída no banco de dados
    ''' </summary>
    ''' <param name="Cfop"></param>
    ''' <returns></returns>
    Public Function PesquisaCfop(Cfop As String) As List(Of CFOP)
        ' The code is passed as typed, with no trimming or validation, and a List is returned even
        ' for a single code.
        Return FabricaCFOP.CriaFabricaCFOP.PesquisaCFOP(Cfop)
    End Function


End Class
