' Creates the carrier repository by passing the optional connection and transaction straight to
' TransportadoraDapper.
Imports BeltaRex
Imports System.Data

Public Class FabricaTransportadoraDapper

    Public Shared Function CriaTransportadora(Optional conn As IDbConnection = Nothing,
                                              Optional transaction As IDbTransaction = Nothing) As ITransportadora

        Return New TransportadoraDapper(conn, transaction)
    End Function

End Class
