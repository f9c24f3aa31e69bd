''' <summary>
''' Looks up an NCM record by delegating to FabricaNCM.CriaFabricaNCM.PesquisaNCM.
''' </summary>
Public Class DAONcm

    Public Function PesquisaNCM(ByVal NCM As String) As Percistencia.NCM
        Return FabricaNCM.CriaFabricaNCM.PesquisaNCM(NCM)
    End Function
End Class
