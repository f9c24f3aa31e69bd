' Delegates to FabricaTipoMonetario.CriaTipoMonetario. The optional connection and transaction
' parameters are accepted but ignored.
Imports System.Data.SqlClient

Public Class FabricaTipoMonetarioDapper
    Public Shared Function CriaTipoMonetario(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As ITipoMonetario
        Return FabricaTipoMonetario.CriaTipoMonetario()
    End Function
End Class
