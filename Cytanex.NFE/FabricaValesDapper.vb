Imports BeltaRex
Imports System.Data

Public Class FabricaValesDapper

    Public Shared Function CriaVales(Optional conn As IDbConnection = Nothing,
                                     Optional transaction As IDbTransaction = Nothing) As IVales

        Dim vales As IVales = Nothing

        ' Only SELVINIX has a vouchers repository; every other system gets Nothing.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                vales = New ValesSelvinixDapper(conn, transaction)
        End Select

        Return vales

    End Function

End Class
