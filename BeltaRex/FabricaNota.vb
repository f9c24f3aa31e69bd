Imports AcessoDados
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public MustInherit Class FabricaNota
    Public Shared Function CriaNotaFiscal(Optional conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing) As INotaFiscal
        Dim StringAcesso As String = ""
        Dim NotaFiscal As INotaFiscal = Nothing
        Dim Sistema As String
        Dim Acesso As AcessoDadosST = Nothing

        ' Without a usable connection, the base supplies both connection and access string.
        If conn Is Nothing OrElse String.IsNullOrEmpty(conn.ConnectionString) Then
            Acesso = IniciaBase(Nothing)
            conn = Acesso.ConexaoBase
            StringAcesso = Acesso.StringAcesso
        ElseIf Not String.IsNullOrEmpty(conn.ConnectionString) Then
            StringAcesso = conn.ConnectionString
        End If
        Sistema = Gl_SistemaImplementado.ToUpper
        Select Case Sistema

            Case "SELVINIX"
                NotaFiscal = New NotaSelvinix(conn, transaction)
            ' Access strings containing "OLEDB" in any case get the Access handler.
            Case "FENRAVAN"
                'Se String acesso i provider aponta para o fenravan ACCESS cria o tipo o vasculha
                If (StringAcesso.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0) Then
                    NotaFiscal = New NotaFenravanAccess(conn, transaction)
                Else
                    NotaFiscal = New NotaFenravan(conn, transaction)
                End If
            Case "FABRICA"
                NotaFiscal = New NotaIndustrial(conn, transaction)
            Case "AUTOPECAS"
                NotaFiscal = New NotaAutoPecas(conn, transaction)
        End Select
        If NotaFiscal IsNot Nothing Then
            ' CriarCampos needs the base object even when the caller passed a connection, so
            ' the base is started here too.
            If Acesso Is Nothing Then Acesso = IniciaBase(Nothing)
            NotaFiscal.CriarCampos(Acesso)
        End If

        ' Opens the base connection, not the caller's. An unknown edition with a caller
        ' connection leaves Acesso unset, so nothing is opened and Nothing is returned.
        If Acesso IsNot Nothing AndAlso Acesso.ConexaoBase IsNot Nothing AndAlso Acesso.ConexaoBase.State <> ConnectionState.Open Then Acesso.ConexaoBase.Open()
        Return NotaFiscal
    End Function

End Class
