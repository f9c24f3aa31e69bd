' Appends timestamped log entries to one text file per day under a fixed folder, and grants the
' current Windows user full control over a given folder. The two shared methods are independent,
' and Gravar creates its folder itself. Both discard any exception, so callers get no sign that a
' write or a permission change failed.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal

Public Class AcessoArquivoTxt

    ''' <summary>
    ''' The folder is combined once, when the class is first used, and is an absolute path on drive
    ''' C regardless of where the program runs.
    ''' </summary>
    Private Shared ReadOnly BasePath As String = Path.Combine("C:\Cytanex_Log", "logNFe")

    Public Shared Sub Gravar(ByVal Descricao As String, ByVal nf As String)
        Try
            ' Garante que o diretório exista
            If Not Directory.Exists(BasePath) Then Directory.CreateDirectory(BasePath)

            ' The name is eight digits of year, month and day, so every entry written on the same
            ' calendar day goes into the same file.
            Dim arquivo As String = Path.Combine(BasePath, $"{Date.Now:yyyyMMdd}.txt")

            ' True opens the file in append mode and creates it if absent; the Using block closes
            ' it after each entry, so other processes can read the log between calls.
            Using sw As New StreamWriter(arquivo, True)
                sw.WriteLine($"Hora: {Date.Now:HH:mm:ss}")
                sw.WriteLine("-------------------------------------------------------------------")
                sw.WriteLine(Descricao)
                sw.WriteLine("-------------------------------------------------------------------")
                sw.WriteLine("NFe: " & nf)
                sw.WriteLine("*******************************************************************")
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub GarantirPermissaoTotal(ByVal caminho As String)
        Try
            ' Verifica se o diretório existe
            If Not Directory.Exists(caminho) Then Directory.CreateDirectory(caminho)

            ' Obtém as permissões de acesso ao diretório
            Dim dirInfo As New DirectoryInfo(caminho)
            Dim acl As DirectorySecurity = dirInfo.GetAccessControl()

            ' Adiciona permissão total para o usuário atual
            Dim identidade As String = WindowsIdentity.GetCurrent().Name
            ' ContainerInherit with ObjectInherit makes the rule flow to subfolders and files, and
            ' PropagationFlags.None also applies it to the folder itself.
            Dim regra As New FileSystemAccessRule(identidade,
                                                  FileSystemRights.FullControl,
                                                  InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit,
                                                  PropagationFlags.None,
                                                  AccessControlType.Allow)
            ' The rule is only added to the in-memory copy read above; nothing changes on disk
            ' until SetAccessControl writes the whole list back.
            acl.AddAccessRule(regra)

            ' Aplica as permissões
            dirInfo.SetAccessControl(acl)
        Catch ex As Exception
        End Try
    End Sub

End Class
