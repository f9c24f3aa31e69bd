' Loads the e-mail and SMTP settings from the whole configuracoes table into a configuracoesEmail
' object, creating the data-access object on first use and decrypting the stored password. Errors
' are swallowed, so callers always get an object back, possibly with default fields.
Imports AcessoDados

Public Class configuracoesFenravan
    Implements IConfiguracoes
    Private ClAcesso As AcessoDadosST
    Public Function BuscaCOnfiguracoesEmail() As configuracoesEmail Implements IConfiguracoes.BuscaCOnfiguracoesEmail
        Dim Email As New configuracoesEmail
        Try
            If ClAcesso Is Nothing Then
                ClAcesso = Variaveis.IniciaBase()
            End If
            Dim sql = "Select * from configuracoes"
            Dim Dt As DataSet
            Dt = ClAcesso.ObtemDataset(sql)
            ' Each row overwrites the previous values, so the last row wins; an empty table leaves
            ' every field at its default.
            For i = 0 To Dt.Tables(0).Rows.Count - 1
                Email.EmailEnvio = Dt.Tables(0).Rows(i).Item("emailenvio").ToString
                Email.LocalImagemLocal = Dt.Tables(0).Rows(i).Item("LocalImagemLocal").ToString
                Email.LocalImagemServidor = Dt.Tables(0).Rows(i).Item("LocalImagemServidor").ToString
                Email.LocalTxtLocal = Dt.Tables(0).Rows(i).Item("LocalTxtLocal").ToString
                Email.LocalTxtServidor = Dt.Tables(0).Rows(i).Item("LocalTxtServidor").ToString
                Email.MaquinaAuto = Dt.Tables(0).Rows(i).Item("MaquinaAuto").ToString
                Email.ServidorSMPT = Dt.Tables(0).Rows(i).Item("ServidorSMPT").ToString
                Email.UsuarioEmail = Dt.Tables(0).Rows(i).Item("UsuarioEmail").ToString
                ' A failed decryption only leaves SenhaEmail unset, and the remaining fields are
                ' still read.
                Try
                    Dim cript = New Criptografia
                    Email.SenhaEmail = cript.DesCriptografar(Dt.Tables(0).Rows(i).Item("Senha").ToString)

                Catch ex As Exception

                End Try
                Email.PortaSMTP = Dt.Tables(0).Rows(i).Item("PortaSMTP").ToString
                ' SSl is converted from its text, so "True" or "False" work. A blank value throws
                ' and ends the loop before the port default is applied.
                Email.SSl = CBool(Dt.Tables(0).Rows(i).Item("SSl").ToString)
                If Email.PortaSMTP.Length = 0 Then
                    Email.PortaSMTP = "587"
                End If
            Next

        Catch ex As Exception

        End Try
        Return Email
    End Function
End Class
