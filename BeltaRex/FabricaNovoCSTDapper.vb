Public Class FabricaNovoCSTDapper
    ''' <summary>
    ''' Each call opens a new connection with its own transaction.
    ''' </summary>
    Public Shared Function CriaNovoCST() As IADOCSTNovoRegimeRepository
        Return New ADOCSTNovoRegimeRepository()
    End Function

End Class
