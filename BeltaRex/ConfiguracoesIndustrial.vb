' Loads the e-mail and SMTP settings of the current machine from the configuracoes table and
' decrypts the stored password. The data-access object is created lazily, either by
' InciciaAcessoBase or on the first BuscaCOnfiguracoesEmail call, and is kept for later calls.
' NomeProjeto keeps the global project name and this instance's copy in step.
Imports AcessoDados

Public Class ConfiguracoesIndustrial
    Implements IConfiguracoes
    Dim Iniciado As Boolean
    Private ClAcesso As AcessoDadosST
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' A blank value leaves the global Gl_NomeProjeto unchanged, but the local copy is refreshed
    ''' from the global in every case, so setting "" after "X" still reads back "X".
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

            If ClAcesso Is Nothing Then
                ClAcesso = Variaveis.IniciaBase()
            End If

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
        Dim Dt As DataSet
        Dim Email As New configuracoesEmail
        Try
            If ClAcesso Is Nothing Then
                ClAcesso = Variaveis.IniciaBase()
            End If
            ' Apostrophes in the machine name are doubled so the name stays inside the SQL string
            ' literal.
            Dim sql = "Select * from configuracoes where maquina='" & Replace(Variaveis.GlMaquina, "'", "''") & "'"
            Dt = ClAcesso.ObtemDataset(sql)
            If Dt.Tables.Count > 0 Then
                ' If several rows exist for the same machine, the last one's values win.
                For i = 0 To Dt.Tables(0).Rows.Count - 1
                    Email.EmailEnvio = Dt.Tables(0).Rows(i).Item("emailenvio").ToString
                    Email.LocalImagemLocal = Dt.Tables(0).Rows(i).Item("LocalImagemLocal").ToString
                    Email.LocalImagemServidor = Dt.Tables(0).Rows(i).Item("LocalImagemServidor").ToString
                    Email.LocalTxtLocal = Dt.Tables(0).Rows(i).Item("LocalTxtLocal").ToString
                    Email.LocalTxtServidor = Dt.Tables(0).Rows(i).Item("LocalTxtServidor").ToString
                    Email.MaquinaAuto = Dt.Tables(0).Rows(i).Item("MaquinaAuto").ToString
                    Email.ServidorSMPT = Dt.Tables(0).Rows(i).Item("ServidorSMPT").ToString
                    Email.UsuarioEmail = Dt.Tables(0).Rows(i).Item("UsuarioEmail").ToString
                    Dim cript = New Criptografia
                    Email.SenhaEmail = cript.DesCriptografar(Dt.Tables(0).Rows(i).Item("Senha").ToString)
                    Email.PortaSMTP = Dt.Tables(0).Rows(i).Item("PortaSMTP").ToString
                    If Email.PortaSMTP.Length = 0 Then
                        Email.PortaSMTP = "587"
                    End If
                    Email.SSl = (Dt.Tables(0).Rows(i).Item("SSl"))
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return Email
    End Function
End Class
