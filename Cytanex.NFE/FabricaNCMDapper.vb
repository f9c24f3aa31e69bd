''' <summary>
''' Builds an NCMDapper bound to the given connection and transaction, both optional.
''' </summary>
Public Class FabricaNCMDapper
    Public Shared Function CriaNcm(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As NCMDapper
        Return New NCMDapper(conn, transaction)
    End Function
End Class
