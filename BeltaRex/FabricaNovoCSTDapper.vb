Public Class FabricaNovoCSTDapper
    ''' <summary>
    ''' Each call opens a new connection.
    ''' </summary>
    Public Shared Function CriaNovoCST() As IADOCSTNovoRegimeRepository
        Return New ADOCSTNovoRegimeRepository()
    End Function

End Class
