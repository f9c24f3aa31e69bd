' Loads the e-mail and file-location settings from the configuracoes table into one
' configuracoesEmail object, reading each row through the inherited Query and GetValorString
' helpers. Every error is swallowed, so callers always get an object back, though it may be only
' partly filled.
Imports System.Data.SqlClient
Imports BeltaRex.Percistencia

Public Class ConfiguracoesFenravanDapper
    Inherits AdoBase
    Implements IConfiguracoes

    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub
    Public Function BuscaCOnfiguracoesEmail() As configuracoesEmail Implements IConfiguracoes.BuscaCOnfiguracoesEmail
        Dim cfg As New configuracoesEmail
        Try
            ' Every row overwrites the same object, so with two rows the second row's values are
            ' the ones returned.
            Dim registros = Me.Query(Of IDictionary(Of String, Object))("Select * from configuracoes", Nothing)
            If registros IsNot Nothing Then
                For Each registro In registros
                    cfg.EmailEnvio = GetValorString(registro, "emailenvio")
                    cfg.LocalImagemLocal = GetValorString(registro, "LocalImagemLocal")
                    cfg.LocalImagemServidor = GetValorString(registro, "LocalImagemServidor")
                    cfg.LocalTxtLocal = GetValorString(registro, "LocalTxtLocal")
                    cfg.LocalTxtServidor = GetValorString(registro, "LocalTxtServidor")
                    cfg.MaquinaAuto = GetValorString(registro, "MaquinaAuto")
                    cfg.ServidorSMPT = GetValorString(registro, "ServidorSMPT")
                    cfg.UsuarioEmail = GetValorString(registro, "UsuarioEmail")
                    ' Decryption errors are caught here so the port and SSL fields still load, and
                    ' SenhaEmail keeps whatever value it held before.
                    Try
                        Dim Crip As New Criptografia
                        cfg.SenhaEmail = Crip.DesCriptografar(GetValorString(registro, "Senha"))
                    Catch ex As Exception

                    End Try
                    cfg.PortaSMTP = GetValorString(registro, "PortaSMTP")
                    cfg.SSl = CBool(GetValorString(registro, "SSl"))
                    ' An empty port falls back to 587.
                    If cfg.PortaSMTP.Length = 0 Then
                        cfg.PortaSMTP = "587"
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        ' If the outer block fails, for example when CBool cannot convert the SSl value, the loop
        ' stops and the fields set so far are returned.
        Return cfg
    End Function
End Class
