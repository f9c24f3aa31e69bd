' Returns FabricaEmitente's emitter. The optional connection and transaction are accepted but not
' passed on.
Imports System.Data.SqlClient

Public Class FabricaEmitenteDapper
    Public Shared Function CriaEmitente(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IEmitente
        Return FabricaEmitente.CriaEmitente()
    End Function
End Class
