' Loads the e-mail and SMTP settings from the configuracoes table into a configuracoesEmail
' object. The data-access object is created on the first call and reused after that. The whole
' table is then read into a DataSet, and each row overwrites the values of the row before it, so
' the last row wins. The password is copied as stored.
Imports AcessoDados

Public Class ConfiguracoesAutoPecas
    Implements IConfiguracoes
    Private ClAcesso As AcessoDadosST
  
    Public Function BuscaCOnfiguracoesEmail() As configuracoesEmail Implements IConfiguracoes.BuscaCOnfiguracoesEmail
        Dim Dt As DataSet
        Dim Email As New configuracoesEmail
        Try
            If ClAcesso Is Nothing Then
                ClAcesso = Variaveis.IniciaBase()
            End If

            Dim sql = "Select * from configuracoes"
            ClAcesso.AbreConexao()
            Dt = ClAcesso.ObtemDataset(sql)
            For i = 0 To Dt.Tables(0).Rows.Count - 1
                Email.EmailEnvio = Dt.Tables(0).Rows(i).Item("EmailEnvio").ToString
                ' HoraProgramada is set only when its text parses as a date; a null or malformed
                ' value leaves it as Nothing.
                If IsDate(Dt.Tables(0).Rows(i).Item("HoraProgramada").ToString) Then
                    Email.HoraProgramada = CDate(Dt.Tables(0).Rows(i).Item("HoraProgramada").ToString)
                Else
                    Email.HoraProgramada = Nothing
                End If

                Email.LocalImagemLocal = Dt.Tables(0).Rows(i).Item("LocalImagemLocal").ToString
                Email.LocalImagemServidor = Dt.Tables(0).Rows(i).Item("LocalImagemServidor").ToString
                Email.LocalTxtLocal = Dt.Tables(0).Rows(i).Item("LocalTxtLocal").ToString
                Email.LocalTxtServidor = Dt.Tables(0).Rows(i).Item("LocalTxtServidor").ToString
                Email.MaquinaAuto = Dt.Tables(0).Rows(i).Item("MaquinaAuto").ToString
                Email.ServidorSMPT = Dt.Tables(0).Rows(i).Item("ServidorSMPT").ToString
                Email.UsuarioEmail = Dt.Tables(0).Rows(i).Item("UsuarioEmail").ToString
                Email.SenhaEmail = Dt.Tables(0).Rows(i).Item("Senha").ToString
                Email.PortaSMTP = Dt.Tables(0).Rows(i).Item("PortaSMTP").ToString
                ' A null port becomes an empty string through ToString, so a blank column falls
                ' back to 587.
                If Email.PortaSMTP.Length = 0 Then
                    Email.PortaSMTP = "587"
                End If
                Email.SSl = (Dt.Tables(0).Rows(i).Item("SSl"))
            Next


        Catch ex As Exception
            ' Errors are only shown to the user, so the caller gets the fields filled before the
            ' failure, or defaults if none were filled.
            MsgBox(ex.ToString)

        End Try
        Return Email
    End Function
   
End Class
