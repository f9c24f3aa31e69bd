' Makes sure the database schema is up to date before the system uses it. GarantirAtualizado runs
' ExecutorAtualizacoes.Aplicar through the generic retry loop in GarantirAtualizadoComExecutor. On
' failure it logs to a daily file and shows a Retry/Cancel dialog. Only successful checks are
' cached for the rest of the session, per system, database type and database name.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports AcessoDados
Imports BeltaRex

''' <summary>Garante que o banco esteja com a ESTRUTURA das tabelas do sistema em dia. Se a
''' atualizacao falhar, grava em log e mostra por MENSAGEM um botao de Tentar de novo ou
''' Cancelar.</summary>
Public Module AtualizacaoBanco

    'cache da sessao: por combinacao (sistema, tipo, banco) ja verificada com ok, nao repete.
    'Falha nao cacheia
    Private ReadOnly _jaVerificado As New HashSet(Of String)()

    Public Function GarantirAtualizado(clAcesso As AcessoDadosST, dono As Form) As Boolean

        ' The key joins system, database type and database name with "|". Switching to another
        ' database in the same session therefore triggers a new check.
        Dim chave = $"{UtilNFe.Gl_SistemaImplementado}|{clAcesso.TipoBanco}|{clAcesso.BancoDados}"
        If _jaVerificado.Contains(chave) Then Return True

        Dim sistema As String = UtilNFe.Gl_SistemaImplementado
        Dim computador As String = Environment.MachineName
        Dim versaoApp As String = UtilNFe.Versão_da_Aplicação

        Dim formFaltaEtapa As FrmAguarde = Nothing
        Dim ultimoResultado As ResultadoAtualizacao = Nothing

        'laço: o usuário lê a mensagem e tem um único botão de Tentar de novo ou Cancelar
        Dim ok = GarantirAtualizadoComExecutor(Function()
                            ' The wait form is created on the first attempt and reused on every
                            ' retry.
                            If formFaltaEtapa Is Nothing Then _
                                formFaltaEtapa = FrmAguarde.Mostrar(dono, "Verificando estrutura do banco de dados...")
                            Try
                                ' Failures to open the connection or apply updates become failed
                                ' results, so the loop treats them like failures reported by the
                                ' executor.
                                Dim con As IDbConnection = clAcesso.AbreConexao(False, True)
                                ultimoResultado = ExecutorAtualizacoes.Aplicar(con, clAcesso.TipoBanco, sistema, computador,
                                                      versaoApp, Sub(texto) formFaltaEtapa.Etapa(texto))
                            Catch ex As Exception
                                ultimoResultado = New ResultadoAtualizacao With {
                                    .Sucesso = False,
                                    .Mensagem = ex.Message}
                            End Try
                            ' Kept in ultimoResultado so the retry callback can log the version
                            ' and command of this same attempt.
                            Return ultimoResultado
                        End Function, Sub(texto)
                                      End Sub, Function(mensagem)

                                ' The log is written before the dialog, so every failed attempt is
                                ' recorded even if the user cancels.
                                RegistraLog(ultimoResultado, mensagem)
                                Return MessageBox.Show(
                                    "Atualização do banco pendente: " & mensagem & vbCrLf & vbCrLf &
                                    "Feche o sistema nas outras estações e tente de novo.",
                                    "Estrutura do banco de dados", MessageBoxButtons.RetryCancel,
                                    MessageBoxIcon.Exclamation) = DialogResult.Retry
                            End Function)
        ' Closes the wait form after the loop, whether the outcome was success or cancellation.
        If formFaltaEtapa IsNot Nothing Then formFaltaEtapa.Fechar()
        ' Failures are never cached, so the next call checks again.
        If ok Then _jaVerificado.Add(chave)
        Return ok
    End Function

    Public Function GarantirAtualizadoComExecutor(
            aplicar As Func(Of ResultadoAtualizacao),
            etapa As Action(Of String),
            perguntaTentarDeNovo As Func(Of String, Boolean)) As Boolean

        Dim resultado As ResultadoAtualizacao
        Do
            ' aplicar always runs at least once. After a failure, the message goes to
            ' perguntaTentarDeNovo: True repeats the attempt, False ends with False. For example,
            ' fail, retry, then succeed means two calls and a result of True.
            resultado = aplicar()
            ' aplicar must not return Nothing, because Sucesso is read directly.
            If resultado.Sucesso Then Return True
        Loop While perguntaTentarDeNovo(resultado.Mensagem)

        Return False
    End Function

    Private Sub RegistraLog(resultado As ResultadoAtualizacao, mensagem As String)
        Try
            ' Creates one file per day, for example Banco_2024-01-31.txt, in a LogAtualizacao
            ' folder next to the executable.
            Dim pasta As String = Path.Combine(Application.StartupPath, "LogAtualizacao")
            Directory.CreateDirectory(pasta)
            Dim arquivo As String = Path.Combine(pasta, $"Banco_{Date.Today:yyyy-MM-dd}.txt")
            ' Each line holds the time and message, plus the failed version and command when
            ' present, separated by " | ".
            Dim linha As New StringBuilder($"{Date.Now:HH:mm:ss} {mensagem}")
            If resultado IsNot Nothing Then
                If resultado.VersaoComErro.HasValue Then linha.Append($" | versão {resultado.VersaoComErro.Value}")
                If Not String.IsNullOrEmpty(resultado.Comando) Then linha.Append($" | comando: {resultado.Comando}")
            End If
            linha.Append(vbCrLf)
            ' The empty Catch keeps a logging failure from interrupting the retry dialog.
            File.AppendAllText(arquivo, linha.ToString(), Encoding.UTF8)
        Catch
        End Try
    End Sub

End Module
