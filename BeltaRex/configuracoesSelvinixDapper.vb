' Reads the e-mail and SMTP settings from the first configuracoes row with Dapper, on a connection
' and transaction supplied by the caller. Column values are fetched by name through GetValorString
' from AdoBase, and errors are rethrown instead of being shown.
Imports System.Data.OleDb
Imports Dapper
Imports AcessoDados

Public Class configuracoesSelvinixDapper
    Inherits AdoBase
    Implements IConfiguracoes
    Private Const NomeInstancia As String = "Access"
    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                Gl_NomeProjeto = value
            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
        Get
            Return GlNomeProjeto
        End Get
    End Property
    ''' <summary>
    ''' The connection and transaction are handed to AdoBase and are also kept here for the Dapper
    ''' query below.
    ''' </summary>
    Public Sub New(ByVal conn As IDbConnection, ByVal trans As IDbTransaction)
        MyBase.New(conn, trans)
        DapperConn = conn
        DapperTransaction = trans

    End Sub
    Private ReadOnly DapperConn As IDbConnection
    Private ReadOnly DapperTransaction As IDbTransaction

    Public Function BuscaCOnfiguracoesEmail() As configuracoesEmail Implements IConfiguracoes.BuscaCOnfiguracoesEmail
        Dim Email As New configuracoesEmail

        Try
            Dim sql = "Select * from configuracoes"
            ' Passing the transaction makes the read run inside the caller's transaction.
            ' FirstOrDefault gives Nothing when the table is empty, which leaves every field at
            ' its default.
            Dim u = DapperConn.Query(Of Object)(sql, Nothing, DapperTransaction).FirstOrDefault
            If Not u Is Nothing Then
                Email.EmailEnvio = GetValorString(u, "emailenvio")
                Email.LocalImagemLocal = GetValorString(u, "LocalImagemLocal")
                Email.LocalImagemServidor = GetValorString(u, "LocalImagemServidor")
                Email.LocalTxtLocal = GetValorString(u, "LocalTxtLocal")
                Email.LocalTxtServidor = GetValorString(u, "LocalTxtServidor")
                Email.MaquinaAuto = GetValorString(u, "MaquinaAuto")
                Email.ServidorSMPT = GetValorString(u, "ServidorSMPT")
                Email.UsuarioEmail = GetValorString(u, "UsuarioEmail")
                Email.SenhaEmail = GetValorString(u, "Senha")
                Email.PortaSMTP = GetValorString(u, "PortaSMTP")
                ' A blank SSl makes CBool throw, which skips the port default; the Catch passes
                ' the error on to the caller.
                Email.SSl = CBool(GetValorString(u, "SSl"))
                ' A blank port falls back to 587; this is reached only when the SSl conversion
                ' above succeeds.
                If Email.PortaSMTP.Length = 0 Then
                    Email.PortaSMTP = "587"
                End If

            End If

        Catch ex As Exception
            ' Throw without an argument keeps the original stack trace for the caller.
            Throw
        End Try
        Return Email
    End Function
End Class
