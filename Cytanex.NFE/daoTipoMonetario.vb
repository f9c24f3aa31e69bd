''' <summary>
''' Stateless wrapper forwarding the list-all query to FabricaTipoMonetario.CriaTipoMonetario.
''' </summary>
Public Class DaoTipoMonetario
    Public Function PesquisaTipo_Todos() As System.Collections.Generic.List(Of TipoMonetario)
        Return FabricaTipoMonetario.CriaTipoMonetario.PesquisaTipo_Todos()
    End Function


End Class
