' Reads the e-mail and SMTP settings from the first row of configuracoes through a data reader on
' the shared Variaveis.ClAcesso. Each BuscaCOnfiguracoesEmail call first runs InciciaAcessoBase,
' which reports start-up errors through TratamentoErro instead of throwing. The password is copied
' as stored, and the reader is closed whatever happens.
Imports AcessoDados
Imports System.Data.OleDb
Public Class configuracoesSelvinix
    Implements IConfiguracoes
    Dim Iniciado As Boolean
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' A blank value keeps the previous global project name; the local copy is refreshed from the
    ''' global in every case.
    ''' </summary>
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
    Public Sub InciciaAcessoBase()
        Try

            ' The returned object is not kept here; reads go through Variaveis.ClAcesso instead.
            Variaveis.IniciaBase()
        Catch ex As Exception
            Dim t = TratamentoErro.IniciaControleErro
            Dim s() As String = Split(ex.ToString.ToUpper, "LINE")
            t.DescricaoErro = ex.ToString & vbCr & vbCr
            t.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If s.Length > 1 Then t.LinhaErro = CInt(Val(s(1)))
            t.ProcessaErro()
        End Try
    End Sub
    Public Function BuscaCOnfiguracoesEmail() As configuracoesEmail Implements IConfiguracoes.BuscaCOnfiguracoesEmail
        Dim Dte As IDataReader = Nothing
        Dim Email As New configuracoesEmail
        Try
            InciciaAcessoBase()
            Dim sql = "Select * from configuracoes"
            Dte = Variaveis.ClAcesso.ObtemDataRead(sql, False)
            ' Only the first row is read; an empty table returns an object with default fields.
            If Dte.Read Then
                Email.EmailEnvio = Dte!emailenvio.ToString
                Email.LocalImagemLocal = Dte!LocalImagemLocal.ToString
                Email.LocalImagemServidor = Dte!LocalImagemServidor.ToString
                Email.LocalTxtLocal = Dte!LocalTxtLocal.ToString
                Email.LocalTxtServidor = Dte!LocalTxtServidor.ToString
                Email.MaquinaAuto = Dte!MaquinaAuto.ToString
                Email.ServidorSMPT = Dte!ServidorSMPT.ToString
                Email.UsuarioEmail = Dte!UsuarioEmail.ToString
                Email.SenhaEmail = Dte!Senha.ToString
                Email.PortaSMTP = Dte!PortaSMTP.ToString
                Email.SSl = CBool(Dte!SSl)
                If Email.PortaSMTP.Length = 0 Then
                    Email.PortaSMTP = "587"
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Try
                If Dte IsNot Nothing Then
                    Dte.Close()
                End If

            Catch ex As Exception

            End Try

        End Try
        Return Email
    End Function
End Class
