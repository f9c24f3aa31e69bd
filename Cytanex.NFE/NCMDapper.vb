' Looks up one NCM record in tblNCM through the AdoBase Query helper, after stripping formatting
' from the code supplied.
Option Explicit On
Option Strict On

Imports Dapper
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.Data

Public Class NCMDapper
    Inherits AdoBase

    Public Sub New(conn As IDbConnection, Optional transaction As IDbTransaction = Nothing)

        MyBase.New(conn, transaction)

    End Sub


    ''' <summary>
    ''' Pesquisa NCM na tabela tblNCM
    ''' </summary>
    Public Function PesquisaNCM(ncm As String) As NCM

        If String.IsNullOrWhiteSpace(ncm) Then Return Nothing

        ' Remove formatação (pontos, vírgulas, traços, espaços) mantendo apenas números
        Dim ncmLimpo As String = ncm.Replace(".", "").Replace(",", "").Replace("-", "").Replace(" ", "").Trim()
        ' Input made only of separators, such as "..-", is empty after cleaning and returns
        ' Nothing. "2202.10.00" is searched as "22021000".
        If String.IsNullOrWhiteSpace(ncmLimpo) Then Return Nothing

        Const sql As String = "SELECT ID, NCM, Nome, Aliquota, CEST FROM tblNCM WHERE NCM = @NCM"

        Try
            Dim p As New DynamicParameters()
            p.Add("@NCM", ncmLimpo)
            Return Query(Of NCM)(sql, p).FirstOrDefault

        Catch ex As Exception
            ' A query error returns Nothing, just like a code that is not found, so callers cannot
            ' tell the two apart.
            Return Nothing
        End Try

    End Function

End Class
