Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal

Public Class Usuarios
    Public Shared Function PastaTemPermissaoTodos(caminhoPasta As String) As Boolean
        Dim dirInfo As New DirectoryInfo(caminhoPasta)

        ' Pega as regras de acesso da pasta
        Dim accessControl = dirInfo.GetAccessControl()
        ' Translating to NTAccount yields localized names, which is why both the English and
        ' Portuguese spellings are compared below.
        Dim rules = accessControl.GetAccessRules(True, True, GetType(NTAccount))

        Dim temPermissao As Boolean = False

        For Each rule As FileSystemAccessRule In rules
            ' Verifica se a permissão é para "Everyone" (Todos)
            If rule.IdentityReference.Value.Equals("Everyone", StringComparison.OrdinalIgnoreCase) _
           OrElse rule.IdentityReference.Value.Equals("Todos", StringComparison.OrdinalIgnoreCase) Then

                ' Verifica se tem permissão de controle total
                If rule.FileSystemRights.HasFlag(FileSystemRights.FullControl) AndAlso rule.AccessControlType = AccessControlType.Allow Then
                    temPermissao = True
                End If
            End If
        Next

        Return temPermissao
    End Function
    ''' <summary>
    ''' When the process is not elevated, starts a new copy of the executable with the runas verb
    ''' and asks the current application to exit; if the elevation prompt is refused, Process.Start
    ''' throws and the method returns with the process still unelevated.
    ''' </summary>
    Public Shared Sub AcertaRodarcomoAdmin()
        Dim identity = WindowsIdentity.GetCurrent()
        Dim principal = New WindowsPrincipal(identity)
        If (Not principal.IsInRole(WindowsBuiltInRole.Administrator)) Then
            Dim startInfo = New ProcessStartInfo() With {
                .FileName = Application.ExecutablePath,
                .UseShellExecute = True,
                .Verb = "runas"
            }
            Try
                Process.Start(startInfo)
            Catch
                ' O usuário cancelou o pedido de elevação de privilégio.
                Return
            End Try

            ' Fecha a aplicação sem administrador
            Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Garante que a pasta permita acesso Total para Todos (Everyone)
    ''' </summary>
    Public Shared Sub GarantirPermissaoTodos(caminhoPasta As String)
        Try
            AcertaRodarcomoAdmin()
            Dim dirInfo As New DirectoryInfo(caminhoPasta)
            Dim dirSecurity As DirectorySecurity = dirInfo.GetAccessControl()

            ' The check matches by name, but the new rule uses WorldSid, so it targets Everyone
            ' whatever the system language; ContainerInherit and ObjectInherit carry it down to
            ' subfolders and files.
            If Not Usuarios.PastaTemPermissaoTodos(caminhoPasta) Then
                ' Cria a permissão total para "Everyone" (Todos)
                Dim accessRule As New FileSystemAccessRule(
                New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing),
                FileSystemRights.FullControl,
                InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit,
                PropagationFlags.None,
                AccessControlType.Allow)

                dirSecurity.AddAccessRule(accessRule)
                dirInfo.SetAccessControl(dirSecurity)

                Console.WriteLine("Permissão de 'Todos' adicionada em: " & caminhoPasta)
            Else
                Console.WriteLine("Permissão de 'Todos' já existe em: " & caminhoPasta)
            End If

        Catch ex As Exception
            Console.WriteLine("Erro ao definir permissão: " & ex.Message)
            ' Failures, including a missing folder or denied access, go to the console and to
            ' ControleErro.
            Call New ControleErro().ErroOcorrido("BeltaRex", "Usuarios", ex.Message, "", "GarantirPermissaoTodos")
        End Try
    End Sub


End Class
