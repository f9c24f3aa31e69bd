Imports Dapper

''' <summary>
''' E-mail settings of the FABRICA edition (table configuracoes, the row of this machine), read
''' with Dapper on the connection and transaction passed in. As in ConfiguracoesIndustrial, the
''' password is stored encrypted.
''' </summary>
Public Class ConfiguracoesIndustrialDapper
    Inherits AdoBase
    Implements IConfiguracoes

    ''' <summary>
    ''' The connection and transaction are kept for the Dapper query and are also given to AdoBase.
    ''' </summary>
    Private ReadOnly DapperConn As IDbConnection
    Private ReadOnly DapperTransaction As IDbTransaction

    Public Sub New(ByVal conn As IDbConnection, ByVal trans As IDbTransaction)
        MyBase.New(conn, trans)
        DapperConn = conn
        DapperTransaction = trans
    End Sub

    Public Function BuscaCOnfiguracoesEmail() As configuracoesEmail Implements IConfiguracoes.BuscaCOnfiguracoesEmail
        Dim Email As New configuracoesEmail
        Try
            Dim sql = "Select * from configuracoes where maquina=@maquina"
            ' Rows are read as untyped objects, and GetValorString reads each field by column
            ' name. If several rows match this machine the last one wins, and with none Email
            ' keeps its defaults.
            For Each u In DapperConn.Query(Of Object)(sql, New With {.maquina = Variaveis.GlMaquina}, DapperTransaction)
                Email.EmailEnvio = GetValorString(u, "emailenvio")
                Email.LocalImagemLocal = GetValorString(u, "LocalImagemLocal")
                Email.LocalImagemServidor = GetValorString(u, "LocalImagemServidor")
                Email.LocalTxtLocal = GetValorString(u, "LocalTxtLocal")
                Email.LocalTxtServidor = GetValorString(u, "LocalTxtServidor")
                Email.MaquinaAuto = GetValorString(u, "MaquinaAuto")
                Email.ServidorSMPT = GetValorString(u, "ServidorSMPT")
                Email.UsuarioEmail = GetValorString(u, "UsuarioEmail")
                Email.SenhaEmail = New Criptografia().DesCriptografar(GetValorString(u, "Senha"))
                Email.PortaSMTP = GetValorString(u, "PortaSMTP")
                ' An empty port falls back to "587".
                If Email.PortaSMTP.Length = 0 Then
                    Email.PortaSMTP = "587"
                End If
                ' Text that CBool cannot read, such as an empty value, ends in the Catch. That
                ' skips any later rows.
                Email.SSl = CBool(GetValorString(u, "SSl"))
            Next
        Catch ex As Exception
            ' The error is shown but not rethrown, so the caller gets Email as filled before the
            ' failure.
            MsgBox(ex.ToString)
        End Try
        Return Email
    End Function
End Class
