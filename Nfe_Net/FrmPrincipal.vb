Imports System.Threading
Imports System.Xml
Imports AcessoDados
Imports BeltaRex
Imports Cytanex.NFE
Imports System.IO
Imports System.Security.AccessControl
Imports ComunicaoSefaz

Public Class FrmPrincipal
    Public Cl As New Util
    ''' <summary>
    ''' Captured once in the constructor on the UI thread. VerBloqueio runs on worker threads and
    ''' hands every label, title and menu change to this context with Post, so those changes execute
    ''' on the UI thread. It must be set before any thread that runs VerBloqueio starts.
    ''' </summary>
    Dim m_SyncContext As SynchronizationContext

    ''' <summary>
    ''' Declared WithEvents so that FrmFinalizar_FinalizarAPP can attach through Handles.
    ''' Atualizacao assigns a new instance each time an update finishes, and the handler follows
    ''' whichever instance the field currently holds.
    ''' </summary>
    Private WithEvents FrmFinalizar As FrmFinalizaAtualizacao

    ''' <summary>
    ''' The context is read after InitializeComponent because WinForms installs its synchronization
    ''' context on the current thread when the first control is created. If it were read earlier,
    ''' Current could still be Nothing, and every Post made from VerBloqueio would fail.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_SyncContext = SynchronizationContext.Current
    End Sub
    ''' <summary>
    ''' Each registry menu handler creates a fresh form and calls Show(Me). The form is modeless and
    ''' owned by this window, so it stays above the main menu and minimizes with it. Opening the
    ''' menu twice creates two independent instances.
    ''' </summary>
    Private Sub ClientesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientesToolStripMenuItem.Click
        Dim frm As New FrmCliente
        frm.Show(Me)
    End Sub

    ''' <summary>
    ''' Activated fires every time this window regains focus, not only once. Each activation starts
    ''' another VerBloqueio thread in addition to the one started in Load. The title set here is
    ''' later replaced by the one VerBloqueio posts.
    ''' </summary>
    Private Sub FrmPrincipal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim t As New Thread(AddressOf VerBloqueio)
        t.Start()
        Me.Text = "Menu - Nota Fiscal " & BeltaRex.UtilNFe.Versão_da_Aplicação

    End Sub

    ''' <summary>
    ''' Startup checks called once from Load. The configuration files are copied first. The external
    ''' transmitter is located and started only when Transmissao_Direta is off. After that the local
    ''' database file and the working folder tree are ensured.
    ''' </summary>
    Sub Verificacao()
        AcertaConfig()
        If Not Cytanex.NFE.Variaveis.Transmissao_Direta Then
            ' The path is empty when the executable is still not found after the installer runs.
            ' VerificaSeUnifeRodando then starts a Process with an empty FileName, which throws
            ' and reaches Load.
            Dim CaminhoUnife As String = VerificaUNIFEInstalado()
            VerificaSeUnifeRodando(CaminhoUnife)
        End If
        VerificaSeTemBase()
        VerificaPastas()
    End Sub

    ''' <summary>
    ''' Disposing the shared access object and clearing it comes first, because End then stops the
    ''' process at once. End skips the closing events of other open forms and stops running threads.
    ''' Any exception during disposal is swallowed, so End may not be reached in that case.
    ''' </summary>
    Private Sub FrmPrincipal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If ClAcesso IsNot Nothing Then
                ClAcesso.Dispose()
                ClAcesso = Nothing
            End If
            End
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection object returned by ClAcesso.AbreConexao, then ends the process
    ''' directly. Because End is used, FormClosing does not run here.
    ''' </summary>
    Private Sub SairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairToolStripMenuItem.Click
        ClAcesso.AbreConexao.Close()
        End
    End Sub

    Private Sub FuncionáriosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FuncionáriosToolStripMenuItem.Click
        Dim frm As New FrmFuncionario
        frm.Show(Me)
    End Sub

    Private Sub FornecedorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FornecedorToolStripMenuItem.Click
        Dim frm As New FrmFornecedor
        frm.Show(Me)
    End Sub

    Private Sub CidadesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CidadesToolStripMenuItem.Click
        Dim frm As New FrmCidade
        frm.Show(Me)
    End Sub

    ''' <summary>
    ''' Builds a command line from the folder of this executable. For an executable at
    ''' C:\App\Prog.exe the result is C:\App\FenravanNet.exe followed by option 12, the current user
    ''' and the project name. Shell starts the program without waiting, and the returned process id
    ''' is kept in i but not used.
    ''' </summary>
    Private Sub NotaFiscalEntradaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotaFiscalEntradaToolStripMenuItem.Click
        Dim Caminho As String
        Dim i As Double

        Caminho = Application.ExecutablePath
        Caminho = Caminho.Substring(0, Caminho.LastIndexOf(IO.Path.DirectorySeparatorChar))

        Caminho = Caminho & IO.Path.DirectorySeparatorChar & "FenravanNet.exe 12 " & GlUsuario & " FENRAVAN"

        i = Shell(Caminho, AppWinStyle.NormalFocus)


    End Sub

    Private Sub GruposToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GruposToolStripMenuItem.Click
        Dim frm As New FrmGrupo
        frm.Show(Me)
    End Sub

    Private Sub CSTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSTToolStripMenuItem.Click
        Dim frm As New FrmCst
        frm.Show(Me)
    End Sub

    Private Sub TipoDocumentoCFOPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDocumentoCFOPToolStripMenuItem.Click
        Dim frm As New FrmTipoDoc
        frm.Show(Me)
    End Sub

    Private Sub SubGrupoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubGrupoToolStripMenuItem.Click
        Dim frm As New FrmSubGrupo
        frm.Show(Me)
    End Sub

    Private Sub TipoMonetarioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoMonetarioToolStripMenuItem.Click
        Dim frm As New FrmTipoMonetario
        frm.Show(Me)
    End Sub

    Private Sub ProdutoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProdutoToolStripMenuItem.Click
        Dim frm As New FrmProdutoNfe
        frm.Show(Me)
    End Sub

    Private Sub MarcaFabricanteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarcaFabricanteToolStripMenuItem.Click
        Dim frm As New FrmMarca
        frm.Show(Me)
    End Sub

    ''' <summary>
    ''' When Ativa_Depuracao is on, message boxes trace each step of opening the invoice form. Any
    ''' exception thrown while building or showing the form is displayed in full with ex.ToString
    ''' instead of propagating.
    ''' </summary>
    Private Sub NotaFiscalEletronicaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotaFiscalEletronicaToolStripMenuItem.Click
        Try
            If UtilNFe.Ativa_Depuracao Then
                MsgBox("Chamando o Decisão NFe")
            End If
            ' The empty string passed to the constructor is handed through unchanged. The project
            ' name and the implemented system are set before Show so the form has them when it
            ' loads.
            Dim Frm As New FrmNotaFiscalSaida("")
            Frm.Nome_do_Projeto = "FENRAVAN"
            Frm.Sistema_Implementado = Geral.GlSistemaImplementado
            If UtilNFe.Ativa_Depuracao Then
                MsgBox(String.Format(" Nome Projeto: {0} Sistema {1}", Frm.Nome_do_Projeto, Frm.Sistema_Implementado))
            End If
            Frm.Show(Me)
            If UtilNFe.Ativa_Depuracao Then
                MsgBox("Decisão NFe chamado com sucesso!")
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the invoice form: the project name and the implemented system are set before
    ''' the cancellation form is shown as an owned modeless window.
    ''' </summary>
    Private Sub CancelarNotaFiscalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelarNotaFiscalToolStripMenuItem.Click
        Dim Frm As New FrmCancelaNFe
        Frm.Nome_do_Projeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.Show(Me)
    End Sub

    ''' <summary>
    ''' Reads the folder's ACL, adds an Allow FullControl entry for the well-known World SID, and
    ''' writes the ACL back. ContainerInherit with InheritOnly makes the entry inheritable by
    ''' subfolders only: it does not apply to files or to the folder itself. Any failure, such as a
    ''' missing folder or lack of rights, is reported in a message box naming the folder.
    ''' </summary>
    Sub AcertaPermissao(ByVal FileName As String)
        Try
            Dim dInfo As New DirectoryInfo(FileName)

            Dim dSecurity As DirectorySecurity = Directory.GetAccessControl(FileName)
            ' Chose one or combine multiple rights; I chose FullControl
            dSecurity.AddAccessRule(New FileSystemAccessRule(New Security.Principal.SecurityIdentifier(Security.Principal.WellKnownSidType.WorldSid, Nothing), FileSystemRights.FullControl, InheritanceFlags.ContainerInherit, PropagationFlags.InheritOnly, System.Security.AccessControl.AccessControlType.Allow))
            ' The added rule has no effect until SetAccessControl writes the modified descriptor
            ' back to disk.
            Directory.SetAccessControl(FileName, dSecurity)
        Catch ex As Exception
            MsgBox("Erro acertando Async permissões NameOf pasta:" & FileName & vbCr & vbCr & ex.Message)
        End Try



    End Sub

    ''' <summary>
    ''' The whole tree is created only when the root folder is missing. If the root exists but a
    ''' subfolder was deleted, nothing is recreated. CreateDirectory also creates missing parents,
    ''' so the first call creates the root, and Gerados\Autorizados would work even without the
    ''' Gerados line.
    ''' </summary>
    Sub VerificaPastas()
        If Not Directory.Exists("c:\UNIFE") Then
            Directory.CreateDirectory("c:\UNIFE\Backup")
            Directory.CreateDirectory("c:\UNIFE\Enviados")
            Directory.CreateDirectory("c:\UNIFE\enviar")
            Directory.CreateDirectory("c:\UNIFE\EnvioLote")
            Directory.CreateDirectory("c:\UNIFE\erros")
            Directory.CreateDirectory("c:\UNIFE\Gerados")
            Directory.CreateDirectory("c:\UNIFE\Retorno")
            Directory.CreateDirectory("c:\UNIFE\SoValidar")
            Directory.CreateDirectory("c:\UNIFE\XML Baixado Receita")
            Directory.CreateDirectory("c:\UNIFE\XML buscado Receita")
            Directory.CreateDirectory("c:\UNIFE\Gerados\Autorizados")
        End If
        ' Each of these two folders is checked and created on its own, independently of the tree
        ' above.
        If Not Directory.Exists("C:\XmlEntrada") Then
            Directory.CreateDirectory("c:\XmlEntrada")
        End If
        If Not Directory.Exists("C:\Sintegra") Then
            Directory.CreateDirectory("c:\Sintegra")
        End If

    End Sub
    ''' <summary>
    ''' Returns the full path of the executable if it can be found, or an empty string otherwise.
    ''' The fixed folder is searched recursively. If the file is absent, the installer beside this
    ''' program is run and waited for, and the search is repeated once. On Error Resume Next means
    ''' any failing statement is skipped, so the function always returns whatever Caminho holds at
    ''' that point.
    ''' </summary>
    Function VerificaUNIFEInstalado() As String
        Dim di As New DirectoryInfo("C:\Unimake")
        ' GetFiles matches patterns case-insensitively, so the uppercase mask still finds
        ' lowercase names. The exact check that follows uppercases both sides: a file named with
        ' mixed case matches, while a file that only starts with the mask does not.
        Dim mask = "uninfe*".ToUpper
        Dim NomeArquivo As String = "uninfe.exe".ToUpper
        Dim VersaoOK As Boolean = False
        Dim Caminho As String = ""
        On Error Resume Next
        If Directory.Exists("C:\Unimake") Then
            Dim Arquivos As FileInfo() = di.GetFiles(mask, SearchOption.AllDirectories)
            For Each File In Arquivos
                If File.Name.ToUpper = NomeArquivo Then
                    Caminho = File.FullName
                    VersaoOK = True
                    Exit For
                End If
            Next
        End If
        If VersaoOK = False Then
            Dim Str As String
            Dim i As Integer
            Str = Application.ExecutablePath
            ' Cuts the executable path at its last backslash to get its folder. For example,
            ' C:\App\Prog.exe becomes C:\App, then C:\App\ and finally C:\App\ plus the installer
            ' name. The trailing-separator test matters only when the executable sits in a drive
            ' root, where the cut leaves C:.
            i = Str.LastIndexOf("\")
            Str = Str.Substring(0, i)
            If Strings.Right(Str, 1) <> "\" Then Str = Str & "\"
            Str = Str & "iuninfe.exe"
            Dim prc As New Process
            prc.StartInfo.FileName = Str
            prc.StartInfo.Arguments = ""
            prc.Start()
            ' WaitForExit blocks the calling thread until the installer closes. This is what lets
            ' the second search below see the files it installed. When called from Load, the main
            ' window stays frozen during installation.
            prc.WaitForExit()
            If Directory.Exists("C:\Unimake") Then
                Dim Arquivos As FileInfo() = di.GetFiles(mask, SearchOption.AllDirectories)
                For Each File In Arquivos
                    If File.Name.ToUpper = NomeArquivo Then
                        Caminho = File.FullName
                        VersaoOK = True
                        Exit For
                    End If
                Next
            End If
        End If


        Return Caminho
    End Function

    ''' <summary>
    ''' Same search, install and wait sequence as VerificaUNIFEInstalado, but it only ensures the
    ''' executable exists and returns nothing.
    ''' </summary>
    Sub VerificaUNIDANFEInstalado()
        Dim di As New DirectoryInfo("C:\Unimake")
        Dim mask = "unidanfe*".ToUpper
        Dim NomeArquivo As String = "unidanfe.exe".ToUpper
        Dim VersaoOK As Boolean = False
        On Error Resume Next
        If Directory.Exists("C:\Unimake") Then
            Dim Arquivos As FileInfo() = di.GetFiles(mask, SearchOption.AllDirectories)
            For Each File In Arquivos
                If File.Name.ToUpper = NomeArquivo Then
                    VersaoOK = True
                    Exit For
                End If
            Next

        End If
        If VersaoOK = False Then
            Dim Str As String
            Dim i As Integer
            Str = Application.ExecutablePath
            i = Str.LastIndexOf("\")
            Str = Str.Substring(0, i)
            If Strings.Right(Str, 1) <> "\" Then Str = Str & "\"
            Str = Str & "iunidanfe.exe"
            Dim prc As New Process
            prc.StartInfo.FileName = Str
            prc.StartInfo.Arguments = ""
            prc.Start()
            prc.WaitForExit()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other checks, this one searches this program's own folder and subfolders for the
    ''' runtime installer package. If the package is not found, it tries to start it from the
    ''' executable's folder and waits. Afterwards the package file in the executable's folder is
    ''' deleted. On Error Resume Next lets each step run even when an earlier one throws.
    ''' </summary>
    Sub VerificaCrystalInstalado()


        Dim Caminho As String = Application.ExecutablePath
        Caminho = Caminho.Substring(0, Caminho.LastIndexOf("\"))


        Dim di As New DirectoryInfo(Caminho)
        Dim mask = "CRRuntime_32bit_13_0_16*".ToUpper
        Dim NomeArquivo As String = "CRRuntime_32bit_13_0_16.msi".ToUpper
        Dim VersaoOK As Boolean = False
        On Error Resume Next
        If Directory.Exists(Caminho) Then
            Dim Arquivos As FileInfo() = di.GetFiles(mask, SearchOption.AllDirectories)
            For Each File In Arquivos
                If File.Name.ToUpper = NomeArquivo Then
                    VersaoOK = True
                    Exit For
                End If
            Next

        End If
        If VersaoOK = False Then
            Dim Str As String
            Dim i As Integer
            Str = Application.ExecutablePath
            i = Str.LastIndexOf("\")
            Str = Str.Substring(0, i)
            If Strings.Right(Str, 1) <> "\" Then Str = Str & "\"
            Str = Str & "CRRuntime_32bit_13_0_16.msi"
            Dim prc As New Process
            prc.StartInfo.FileName = Str
            prc.StartInfo.Arguments = ""
            prc.Start()
            prc.WaitForExit()

            File.Delete(Str)
        End If
        ' The installer path is rebuilt and deleted whether or not the block above ran. The
        ' package next to the executable is therefore removed on every call, and File.Delete does
        ' nothing if it is already gone.
        Dim Instalador As String = Application.ExecutablePath
        Dim idx As Integer = Instalador.LastIndexOf("\")
        Instalador = Instalador.Substring(0, idx)
        If Strings.Right(Instalador, 1) <> "\" Then Instalador = Instalador & "\"
        Instalador = Instalador & "CRRuntime_32bit_13_0_16.msi"

        File.Delete(Instalador)
    End Sub

    ''' <summary>
    ''' Same search, install and wait sequence as the other checks, applied to its own fixed folder,
    ''' mask, executable name and installer.
    ''' </summary>
    Sub VerificaDanferViewInstalado()
        Dim di As New DirectoryInfo("C:\DANFEView")
        Dim mask = "danfev*".ToUpper
        Dim NomeArquivo As String = "danfev.exe".ToUpper
        Dim VersaoOK As Boolean = False
        On Error Resume Next
        If Directory.Exists("C:\DANFEView") Then
            Dim Arquivos As FileInfo() = di.GetFiles(mask, SearchOption.AllDirectories)
            For Each File In Arquivos
                If File.Name.ToUpper = NomeArquivo Then
                    VersaoOK = True
                    Exit For
                End If
            Next

        End If
        If VersaoOK = False Then
            Dim Str As String
            Dim i As Integer
            Str = Application.ExecutablePath
            i = Str.LastIndexOf("\")
            Str = Str.Substring(0, i)
            If Strings.Right(Str, 1) <> "\" Then Str = Str & "\"
            Str = Str & "idanfeview.exe"
            Dim prc As New Process
            prc.StartInfo.FileName = Str
            prc.StartInfo.Arguments = ""
            prc.Start()
            prc.WaitForExit()
        End If
    End Sub

    ''' <summary>
    ''' The database file is copied from the executable's folder only when the data folder had to be
    ''' created or when the file is missing inside it. An existing database is never overwritten. A
    ''' failed copy, for example because the source file is missing, is swallowed, and startup
    ''' continues without a database file.
    ''' </summary>
    Sub VerificaSeTemBase()
        Dim BaseOrigem As String = Application.ExecutablePath
        Dim i As Integer = BaseOrigem.LastIndexOf(IO.Path.DirectorySeparatorChar)
        BaseOrigem = BaseOrigem.Substring(0, i)
        If Strings.Right(BaseOrigem, 1) <> IO.Path.DirectorySeparatorChar Then BaseOrigem = BaseOrigem & IO.Path.DirectorySeparatorChar
        BaseOrigem = BaseOrigem & "nfe.mdb"

        Dim CopiaBase As Boolean = False
        If Not Directory.Exists("C:\BaseDados") Then
            CopiaBase = True
            Directory.CreateDirectory("c:\BaseDados")
        End If
        If CopiaBase = False Then
            ' Windows paths are case-insensitive, so this lowercase path refers to the same folder
            ' created above.
            If Not File.Exists("c:\basedados\nfe.mdb") Then
                CopiaBase = True
            End If
        End If

        If CopiaBase Then
            Try
                'Realiza a copia
                File.Copy(BaseOrigem, "c:\basedados\nfe.mdb")
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the configuration files from the executable's folder into the fixed config folder.
    ''' The trigger is only the config folder or NFT_NET.ini being missing. Each file is copied only
    ''' if it exists beside the executable.
    ''' </summary>
    Sub AcertaConfig()

        Dim PastaExe As String = Application.ExecutablePath
        Dim i As Integer = PastaExe.LastIndexOf(IO.Path.DirectorySeparatorChar)
        PastaExe = PastaExe.Substring(0, i)
        If Strings.Right(PastaExe, 1) <> IO.Path.DirectorySeparatorChar Then PastaExe = PastaExe & IO.Path.DirectorySeparatorChar

        Dim CopiaArquivo As Boolean = False
        If Not Directory.Exists("c:\config") Then
            CopiaArquivo = True
            Directory.CreateDirectory("c:\config")
        End If
        If CopiaArquivo = False Then
            If Not File.Exists("c:\config\NFT_NET.ini") Then
                CopiaArquivo = True
            End If
        End If

        If CopiaArquivo Then
            'Realiza a copia
            If File.Exists(PastaExe & "NFT_NET.ini") Then
                File.Copy(PastaExe & "NFT_NET.ini", "c:\config\NFT_NET.ini")
            End If
            ' File.Copy without the overwrite flag throws when the target exists. If NFE.ini is
            ' already present while NFT_NET.ini was missing, this line raises an IOException,
            ' which no Try here catches.
            If File.Exists(PastaExe & "NFE.ini") Then
                File.Copy(PastaExe & "NFE.ini", "c:\config\NFE.ini")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The process name is given without the .exe extension, as GetProcessesByName expects. A new
    ''' instance is started only when none is running, and this method does not wait for it. An
    ''' empty Caminho makes Process.Start throw.
    ''' </summary>
    Sub VerificaSeUnifeRodando(ByVal Caminho As String)
        Dim Rodando As Boolean

        Rodando = Process.GetProcessesByName("UNINFE").Length > 0
        If Not Rodando Then
            Dim Processo As New Process
            Processo.StartInfo.FileName = Caminho
            Processo.StartInfo.Arguments = ""
            Processo.Start()
        End If
    End Sub

    ''' <summary>
    ''' Kills every process with that name. The list is taken a second time inside the loop, so a
    ''' process that exits between the check and the loop is simply not in the list.
    ''' </summary>
    Sub ParaUnife(ByVal Caminho As String)
        Dim Rodando As Boolean

        Rodando = Process.GetProcessesByName("UNINFE").Length > 0
        If Rodando Then
            For Each Processo As Process In Process.GetProcessesByName("UNINFE")
                Processo.Kill()
            Next

        End If
    End Sub


    Sub LocalizaUnifeParaASConfiguracoes()
        Dim dir As New DirectoryInfo("c:\Pasta")
        Dim files As FileInfo() = dir.GetFiles

        For Each file In files
            Console.WriteLine(file.FullName)
        Next

        Dim dirs As DirectoryInfo() = dir.GetDirectories

        For Each d In dirs
            Console.WriteLine(d.FullName)
        Next

    End Sub

    Private Sub FrmPrincipal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

    End Sub

    ''' <summary>
    ''' Runs on a worker thread started by Load and acts only when the database is Access. It copies
    ''' the database file into a daily backup named dd-MM-yy.MDB, overwriting a backup from the same
    ''' day. It then deletes only the backup dated exactly 30 days earlier, so backups from days the
    ''' program was not run on that date stay. Every error is swallowed.
    ''' </summary>
    Sub CopiaBase()
        Try
            If ClAcesso.TipoBanco = AcessoDados.AcessoAdoNet.TipodoBanco.Access Then
                Dim ArquivoBackup As String
                Dim ArquivoPassado As String
                ArquivoBackup = Format$(DateTime.Now, "dd-MM-yy") & ".MDB"
                ArquivoPassado = Format(DateTime.Now.AddDays(-30), "dd-MM-yy") & ".MDB"

                Dim Caminho As String

                Caminho = "c:\backupNFe"
                Dim di As New DirectoryInfo(Caminho)

                If Not Directory.Exists(di.FullName) Then
                    Directory.CreateDirectory(di.FullName)
                End If
                ' The old file name contains no wildcards, so GetFiles returns only files with
                ' exactly that name, in the backup folder or any of its subfolders.
                Dim Arquivos As FileInfo() = di.GetFiles(ArquivoPassado, SearchOption.AllDirectories)
                For Each Arquivo In Arquivos
                    If Arquivo.Name.LastIndexOf(ArquivoPassado) > -1 Then
                        File.Delete(Arquivo.FullName)
                    End If
                Next
                File.Copy(ClAcesso.BancoDados, di.FullName & "\" & ArquivoBackup, True)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Started on its own thread from Load. It restores each fixed folder that is missing from C:
    ''' by copying it from another drive. The caption is saved first so it can be restored even if a
    ''' copy throws. The restore sits in its own Try so a failure there is ignored too.
    ''' </summary>
    Sub VerificaSeCopiouPastas()
        Dim TituloOriginal As String = Me.Text
        Try
            Me.Text = "Verifcando a estrutura de pastas..."
            Application.DoEvents()
            If Not Directory.Exists("C:\BaseDados") Then
                CopiaParaPastaCerta("C:\BaseDados")
            End If
            If Not Directory.Exists("C:\Unimake") Then
                CopiaParaPastaCerta("C:\Unimake")
            End If

        Catch ex As Exception

        End Try
        Try
            Me.Text = TituloOriginal
            Application.DoEvents()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Removes the C:\ prefix to get the folder's relative name, looks for that name at the root of
    ''' each drive in enumeration order, and copies it with Xcopy. For example, C:\BaseDados becomes
    ''' BaseDados; if D:\BaseDados exists, the command is Xcopy D:\BaseDados\*.* C:\BaseDados
    ''' /a/s/y. Replace is case-sensitive, so the destination must start with an uppercase C:\.
    ''' </summary>
    Sub CopiaParaPastaCerta(ByVal PastaDestino As String)
        Dim PastaOrigem As String = PastaDestino.Replace("C:\", "")

        Dim Caminho As String = ""

        ' DriveInfo.ToString returns the root, such as D:\, so concatenating the relative name
        ' gives a full path. The first drive that has the folder wins. Drive C: is tested too, but
        ' callers invoke this only when the C: folder is missing.
        For Each rDrive As DriveInfo In DriveInfo.GetDrives
            If Directory.Exists(rDrive.ToString & PastaOrigem) Then
                Caminho = rDrive.ToString & PastaOrigem
                Exit For
            End If

        Next
        ' /s copies subfolders except empty ones, /y suppresses overwrite prompts, and /a copies
        ' only files that have the archive attribute set.
        Dim Comando As String = "Xcopy " & Caminho & "\*.* " & PastaDestino & " /a/s/y"

        Directory.CreateDirectory(PastaDestino)
        ' The destination is created first so Xcopy does not ask whether it is a file or a folder.
        ' Shell runs the command hidden and waits up to 90000 ms (90 seconds), after which it
        ' returns while the copy may still be running.
        Shell(Comando, AppWinStyle.Hide, True, 90000)
    End Sub

    ''' <summary>
    ''' The SQL script beside the executable acts as a switch. Load runs ProcessaTabela and the
    ''' tax-regime adjustment only when this file exists.
    ''' </summary>
    Private Function ExisteTabelas() As Boolean
        Dim ArquivoTabelas As String = Application.ExecutablePath
        Dim i As Integer = ArquivoTabelas.LastIndexOf(IO.Path.DirectorySeparatorChar)
        ArquivoTabelas = ArquivoTabelas.Substring(0, i)
        If Strings.Right(ArquivoTabelas, 1) <> IO.Path.DirectorySeparatorChar Then ArquivoTabelas = ArquivoTabelas & IO.Path.DirectorySeparatorChar
        ArquivoTabelas = ArquivoTabelas & "Tabelas.sql"

        Return (File.Exists(ArquivoTabelas))
    End Function

    ''' <summary>
    ''' GetConexao returns a pair: Item1 is the connection and Item2 the transaction. The DAO saves
    ''' the schema folder under that transaction. The transaction is committed only if the
    ''' connection is open and a transaction exists, and any exception rolls it back under the same
    ''' conditions.
    ''' </summary>
    Sub AcertaLocalSchema()
        Dim conn = Cytanex.NFE.Variaveis.GetConexao
        Try
            Dim DAO As New BeltaRex.DAONotaFiscal(conn.Item1, conn.Item2)
            Dim Local As String = "C:\Schemas"
            If Not (Directory.Exists(Local)) Then
                Directory.CreateDirectory(Local)
            End If
            DAO.Salva_Local_Schema(Local)
            If conn.Item1?.State = ConnectionState.Open AndAlso conn.Item2 IsNot Nothing Then
                conn.Item2.Commit()
            End If
        Catch ex As Exception
            If conn.Item1.State = ConnectionState.Open AndAlso conn.Item2 IsNot Nothing Then
                conn.Item2.Rollback()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Startup order matters here. The global names are set first, then folder permissions, then
    ''' background folder copy and backup, then configuration and table processing, then the startup
    ''' checks, the schema and the database version gate. Only after that is the block check
    ''' started, or the import dialog shown.
    ''' </summary>
    Private Sub FrmPrincipal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' These globals are read by library code invoked later in Load, so they are assigned
        ' before anything else.
        UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        UtilNFe.Gl_SistemaImplementado = "FENRAVAN"

        ' Gives library code a way to open the client registry modally for a given code, owned by
        ' this window. The Using block disposes the form once the dialog closes.
        AcoesDoSistema.AbrirCadastroCliente = Sub(codigo As String)
                                                  Using FrmCadastroCliente As New FrmCliente(codigo)
                                                      FrmCadastroCliente.ShowDialog(Me)
                                                  End Using
                                              End Sub

        ' Runs before any folder is created or copied. It reads the configuration itself because
        ' the send folder it checks comes from that configuration.
        VerificaPermissoesPasta()


        ' Load never joins this thread. Verificacao and the rest of startup may therefore run
        ' while Xcopy is still copying folders.
        Dim t1 As New System.Threading.Thread(AddressOf VerificaSeCopiouPastas)
        t1.Start()

        Cl.IniciaLog()

        GlNomeMaquina = Cl.NomeMaquina
        RodapeMaquina.Text = GlNomeMaquina
        RodapeUsuario.Text = GlUsuario
        ' Saved so the success path can restore the designer title after the status text shown
        ' below.
        Dim TituloOriginal As String = Me.Text
        Me.Text = "Verificando estrutura do banco de dados..."
        Label1.Text = "Verificando estrutura do banco de dados..."
        ' DoEvents processes pending paint messages so the status text appears before the long
        ' synchronous work that follows.
        Application.DoEvents()

        Dim t As New Thread(AddressOf CopiaBase)
        t.Start()
        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        ' Label1 is published to the shared LabelMSG before ProcessaTabela runs.
        LabelMSG = Label1
        If ExisteTabelas() Then
            ProcessaTabela()
        End If


        Verificacao()
        ' Reads the first character of CRT, so an empty CRT makes Substring throw out of Load. The
        ' regime adjustment runs only when that character is 3 and the SQL script exists.
        If BeltaRex.Variaveis.ConfigSoma.CRT.Substring(0, 1) = "3" Then
            If ExisteTabelas() Then
                AjustaConfiguracaoRegimeNovo()
            End If
        End If

        AcertaLocalSchema()

        ' GarantirAtualizado receives a fresh base access object and this form. When it returns
        ' False, an application update is attempted with any error ignored, and the application
        ' then exits without reaching the rest of Load.
        If Not AtualizacaoBanco.GarantirAtualizado(BeltaRex.Variaveis.IniciaBase(Nothing), Me) Then
            Try
                Atualizacao()
            Catch

            End Try
            'Horrível, mas quando a atualização do banco não é realizada, fecha sem dar tempo nem de atualizar a parte do label com a mensagem da atualização do sistema.
            Application.Exit()
            Exit Sub
        Else
            Me.Text = TituloOriginal
            ' The marker file switches the program into import-only mode. In that mode the block
            ' check is not started and the import dialog opens modally instead.
            If Not E_So_Para_Importar() Then

                Label1.Text = ""

                ' This first block check runs off the UI thread. Its results return to this window
                ' through m_SyncContext.
                Dim u As New Thread(AddressOf VerBloqueio)
                u.Start()


            Else
                Dim Frm As New ImportaXML
                Frm.ShowDialog()
            End If

        End If
        ' Reached on both branches of the gate above, so a successful start always ends by
        ' checking for a newer version.
        Atualizacao()
    End Sub

    ''' <summary>
    ''' Only the existence of the marker file in the startup folder counts; its content is never
    ''' read.
    ''' </summary>
    Function E_So_Para_Importar() As Boolean
        Return File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & "SoImportar.txt")
    End Function
    ''' <summary>
    ''' Applies AcertaPermissao to the executable's folder and to each fixed folder in turn. Each
    ''' folder has its own error handling inside AcertaPermissao, so one failing folder shows a
    ''' message and the rest are still processed.
    ''' </summary>
    Sub AcertarASPermissoes()
        Dim St As String = Application.ExecutablePath
        St = St.Substring(0, St.LastIndexOf("\"))
        AcertaPermissao(St)
        AcertaPermissao("c:\UNIFE")
        AcertaPermissao("C:\BaseDados")
        AcertaPermissao("C:\Unimake")
        AcertaPermissao("C:\Schemas")

    End Sub
    ''' <summary>
    ''' Reads the configuration, then for each of five folders grants access to everyone, but only
    ''' when the folder exists and PastaTemPermissaoTodos reports it lacks that access. Any
    ''' exception stops the remaining checks and is swallowed.
    ''' </summary>
    Sub VerificaPermissoesPasta()
        Try
            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            BeltaRex.UtilNFe.LeXMLConfiguracao()
            Dim PastaExecutavel As String = Application.StartupPath
            Dim PastaUnife As String = "C:\Unimake"
            Dim PastaNotas As String = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviar
            ' Derives the parent of the send folder. For example, C:\UNIFE\enviar\ loses its
            ' trailing backslash to become C:\UNIFE\enviar. InStrRev then returns the 1-based
            ' position 9 of the last backslash, and Substring(0, 9) keeps C:\UNIFE\. Without any
            ' backslash the position is 0 and the result is empty, so Directory.Exists skips that
            ' folder.
            If Strings.Right(PastaNotas, 1) = "\" Then
                PastaNotas = PastaNotas.Substring(0, PastaNotas.Length - 1)
            End If
            Dim Posicao As Integer = InStrRev(PastaNotas, "\")
            PastaNotas = PastaNotas.Substring(0, Posicao)
            Dim PastaBase As String = ""
            PastaBase = "C:\BaseDados"
            Dim PastaSchema As String = "C:\Schemas"

            If Directory.Exists(PastaExecutavel) Then
                If Not Usuarios.PastaTemPermissaoTodos(PastaExecutavel) Then
                    Usuarios.GarantirPermissaoTodos(PastaExecutavel)
                End If
            End If

            If Directory.Exists(PastaUnife) Then
                If Not Usuarios.PastaTemPermissaoTodos(PastaUnife) Then
                    Usuarios.GarantirPermissaoTodos(PastaUnife)
                End If
            End If

            If Directory.Exists(PastaNotas) Then
                If Not Usuarios.PastaTemPermissaoTodos(PastaNotas) Then
                    Usuarios.GarantirPermissaoTodos(PastaNotas)
                End If
            End If

            If Directory.Exists(PastaBase) Then
                If Not Usuarios.PastaTemPermissaoTodos(PastaBase) Then
                    Usuarios.GarantirPermissaoTodos(PastaBase)
                End If
            End If

            If Directory.Exists(PastaSchema) Then
                If Not Usuarios.PastaTemPermissaoTodos(PastaSchema) Then
                    Usuarios.GarantirPermissaoTodos(PastaSchema)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs on worker threads started by Load and Activated. It creates and opens the shared access
    ''' object when there is none or it has no connection. It then runs the block check and posts
    ''' the messages, title and menu states back to the UI thread. Post returns immediately, and the
    ''' callbacks run later in the order they were posted.
    ''' </summary>
    Sub VerBloqueio()
        If ClAcesso Is Nothing OrElse ClAcesso.ConexaoBase Is Nothing Then
            ClAcesso = New AcessoDados.AcessoAdoNet
            ClAcesso.NomeProjeto = "FENRAVAN"
            ClAcesso.LerConfiguracao()
            ClAcesso.AbreConexao()
        End If

        ' No transaction is passed; the DAO works on the shared connection only.
        Dim Dap As New BeltaRex.DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
        ' This local Cl hides the form's Cl field for the rest of the method.
        Dim Cl As New Cytanex.NFE.ControleBloqueioNFe(Dap)
        Cl.Nome_do_Projeto = "FENRAVAN"
        Cl.Sistema_Implementado = Geral.GlSistemaImplementado
        Application.DoEvents()

        Cl.VerificaBloqueio()
        m_SyncContext.Post(New SendOrPostCallback(AddressOf UpdateLabel1), Cl.Msg1)
        m_SyncContext.Post(New SendOrPostCallback(AddressOf UpdateLabel2), Cl.Msg2)
        ' An empty caption from the check falls back to the default menu title with the
        ' application version.
        If Cl.Caption.Length > 0 Then
            m_SyncContext.Post(New SendOrPostCallback(AddressOf UpdateTitulo), Cl.Caption)
        Else
            m_SyncContext.Post(New SendOrPostCallback(AddressOf UpdateTitulo), "Menu Principal " & BeltaRex.UtilNFe.Versão_da_Aplicação)
        End If
        Application.DoEvents()
        ' When the web service is reported inactive, neither menu is changed, so both keep their
        ' current enabled state.
        If Not Cl.WebServiceNaoAtivo Then
            ' When the issuing company is not configured, the fiscal menu is disabled but the
            ' registry menu stays enabled, so the company can still be set up there.
            If Cl.NaoConfigurado Then
                m_SyncContext.Post(New SendOrPostCallback(AddressOf UpdateLabel1), "Configure a Empresa emitente da Nota Fiscal")
                m_SyncContext.Post(New SendOrPostCallback(AddressOf UpdateLabel2), "No menu Cadastro/Empresa.")
                m_SyncContext.Post(New SendOrPostCallback(AddressOf LiberaMenuFiscal), False)
                m_SyncContext.Post(New SendOrPostCallback(AddressOf LiberaMenuCadastro), True)
            Else
                ' Otherwise both menus follow the same flag: both are disabled when
                ' SistemaBloquado is set and enabled otherwise.
                m_SyncContext.Post(New SendOrPostCallback(AddressOf LiberaMenuFiscal), Not Cl.SistemaBloquado)
                m_SyncContext.Post(New SendOrPostCallback(AddressOf LiberaMenuCadastro), Not Cl.SistemaBloquado)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes Object to fit SendOrPostCallback; CBool unboxes the Boolean passed to Post.
    ''' </summary>
    Private Sub LiberaMenuFiscal(ByVal Liberacao As Object)
        Me.FiscalToolStripMenuItem.Enabled = CBool(Liberacao)
    End Sub
    Private Sub LiberaMenuCadastro(ByVal Liberacao As Object)
        Me.CadastroToolStripMenuItem.Enabled = CBool(Liberacao)
    End Sub

    ''' <summary>
    ''' TypeOf is False for Nothing and for non-string values, so a null message posted by
    ''' VerBloqueio leaves the label unchanged rather than clearing it.
    ''' </summary>
    Private Sub UpdateLabel1(ByVal texto As Object)
        If TypeOf (texto) Is String Then
            Me.Label1.Text = CType(texto, String)
        End If
    End Sub
    Private Sub UpdateLabel2(ByVal texto As Object)
        If TypeOf (texto) Is String Then
            Me.Label2.Text = CType(texto, String)
        End If
    End Sub
    Private Sub UpdateTitulo(ByVal Texto As Object)
        If TypeOf (Texto) Is String Then
            Me.Text = CType(Texto, String)
        End If

    End Sub
    Private Sub ClientesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientesToolStripMenuItem1.Click
        Dim frm As New FrmRelCliente
        frm.Show(Me)
    End Sub

    Private Sub FornecedorToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FornecedorToolStripMenuItem1.Click
        Dim frm As New FrmRelFornecedor
        frm.Show(Me)
    End Sub

    Private Sub ProdutosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProdutosToolStripMenuItem.Click
        Dim frm As New FrmRelProduto
        frm.Show(Me)
    End Sub

    Private Sub NotaFiscalEntradaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotaFiscalEntradaToolStripMenuItem1.Click
        Dim frm As New FrmRelNFE
        frm.Show(Me)

    End Sub

    ''' <summary>
    ''' Refreshes the footer clock on each tick, using the current culture's long time format.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        RodapeHora.Text = DateTime.Now.ToLongTimeString
    End Sub

    Private Sub NotaFiscaleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotaFiscaleToolStripMenuItem.Click
        Dim frm As New FrmRelNFSaida
        frm.Show(Me)
    End Sub

    Private Sub InutilizaçãoDeNúmerosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InutilizaçãoDeNúmerosToolStripMenuItem.Click
        Dim Frm As New FrmRelNumerosInutilizados
        Frm.Nome_do_Projeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        ' Shown without an owner, unlike the other menu forms, so this window is not kept above
        ' the main menu.
        Frm.Show()
    End Sub

    Private Sub InutilizarNúmeroNFeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InutilizarNúmeroNFeToolStripMenuItem.Click
        Dim Frm As New FrmInutilizacao
        Frm.Nome_do_Projeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.Show(Me)
    End Sub

    Private Sub NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem.Click
        Dim Frm As New FrmNaturezaOperacao
        Frm.Nome_do_Projeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.Show(Me)
    End Sub

    Private Sub EmpresaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmpresaToolStripMenuItem.Click
        Dim Frm As New FrmEmpresa
        Frm.Show(Me)
    End Sub

    Private Sub ConfiguraçãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfiguraçãoToolStripMenuItem.Click
        Dim Frm As New FrmConfiguracao
        Frm.Show(Me)
    End Sub

    ''' <summary>
    ''' Opens the library's connection settings form, then opens the connection again with the new
    ''' settings on the existing access object.
    ''' </summary>
    Private Sub ConfigurarBaseDeDadosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurarBaseDeDadosToolStripMenuItem.Click
        ClAcesso.AbrirFormConfig()
        ClAcesso.AbreConexao()
    End Sub

    ''' <summary>
    ''' ShowDialog blocks this window until the import form closes, the same form used in
    ''' import-only mode.
    ''' </summary>
    Private Sub ImportaçãoViaXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportaçãoViaXMLToolStripMenuItem.Click
        Dim Frm As New ImportaXML
        Frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Starts the second external program from this executable's folder with no arguments, without
    ''' waiting.
    ''' </summary>
    Private Sub SintegraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SintegraToolStripMenuItem.Click

        Dim Caminho As String
        Dim i As Double

        Caminho = Application.ExecutablePath
        Caminho = Caminho.Substring(0, Caminho.LastIndexOf(IO.Path.DirectorySeparatorChar))

        Caminho = Caminho & IO.Path.DirectorySeparatorChar & "FenravanSintegra.exe"

        i = Shell(Caminho, AppWinStyle.NormalFocus)

    End Sub

    ''' <summary>
    ''' Same launcher as the incoming invoice entry, but with option 18 followed by the current user
    ''' and the project name.
    ''' </summary>
    Private Sub PosisãoContabilToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PosisãoContabilToolStripMenuItem.Click

        Dim Caminho As String
        Dim i As Double

        Caminho = Application.ExecutablePath
        Caminho = Caminho.Substring(0, Caminho.LastIndexOf(IO.Path.DirectorySeparatorChar))

        Caminho = Caminho & IO.Path.DirectorySeparatorChar & "FenravanNet.exe 18 " & GlUsuario & " FENRAVAN"

        i = Shell(Caminho, AppWinStyle.NormalFocus)

    End Sub

    Private Sub RankingProdutosVendidosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RankingProdutosVendidosToolStripMenuItem.Click

        Dim Frm As New FrmRanking
        Frm.ShowDialog()


    End Sub

    ''' <summary>
    ''' Option 34 is passed with fixed argument text rather than the logged-in user.
    ''' </summary>
    Private Sub TransportadoraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransportadoraToolStripMenuItem.Click

        Dim Caminho As String
        Dim i As Double

        Caminho = Application.ExecutablePath
        Caminho = Caminho.Substring(0, Caminho.LastIndexOf(IO.Path.DirectorySeparatorChar))

        Caminho = Caminho & IO.Path.DirectorySeparatorChar & "FenravanNet.exe 34 Usuario FENRAVAN FENRAVAN"

        i = Shell(Caminho, AppWinStyle.NormalFocus)

    End Sub

    Private Sub DadosEmissãoBoletoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DadosEmissãoBoletoToolStripMenuItem.Click
        Dim Frm As New FrmCedente
        Frm.ShowDialog()
    End Sub

    Private Sub FrmPrincipal_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated

    End Sub

    Private Sub ResponsávelTécnicoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponsávelTécnicoToolStripMenuItem.Click
        Dim Frm As New FrmResponsavelTecnico
        Frm.ShowDialog()
    End Sub

    Private Sub GerarMDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Any exception raised while setting properties or during the modal dialog is swallowed.
    ''' </summary>
    Private Sub GerarMDFeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GerarMDFeToolStripMenuItem.Click
        Dim Frm As New FrmNotaFiscalMDFe
        Try
            Frm.NomeProjeto = Geral.GlSistemaImplementado
            Frm.Sistema_Implementado = Geral.GlSistemaImplementado
            Frm.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub GerarEventoMDFeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GerarEventoMDFeToolStripMenuItem.Click
        Dim Frm As New FrmEventosMDF
        Frm.NomeProjeto = Geral.GlSistemaImplementado
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.ShowDialog()
    End Sub

    Private Sub NFSeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NFSeToolStripMenuItem.Click
        Dim Frm As New FrmNFSe
        Frm.NomeProjeto = Geral.GlSistemaImplementado
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.ShowDialog()
    End Sub

    Private Sub DIFALPadrãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DIFALPadrãoToolStripMenuItem.Click
        Dim Frm As New FrmDifalPadrao
        Frm.NomeProjeto = Geral.GlSistemaImplementado
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.ShowDialog()
    End Sub

    Private Sub AtualizarVersãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AtualizarVersãoToolStripMenuItem.Click
        Atualizacao()
    End Sub

    ''' <summary>
    ''' Extracts the file name after the last separator, so C:\App\Prog.exe gives Prog.exe. That
    ''' name and the version string go to Inicia_Processo_Atualizacao_PermissaoUso. When it returns
    ''' True, the finishing dialog opens modally, and its FinalizarAPP event ends the process.
    ''' </summary>
    Sub Atualizacao()


        Dim CaminhoEXE As String = Application.ExecutablePath
        Dim Arquivo As String = CaminhoEXE.Substring(CaminhoEXE.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)

        If Inicia_Processo_Atualizacao_PermissaoUso("6.01.10", Arquivo) Then
            Call String.Format("O processo de atualização foi Finalizado. O sistema será encerrado.{0} Abra novamente para usar a Nova Versão.", vbCrLf)

            FrmFinalizar = New FrmFinalizaAtualizacao
            FrmFinalizar.ShowDialog()

        End If

    End Sub


    ''' <summary>
    ''' Raised by the finishing dialog. End terminates the process at once, so the new version is
    ''' used on the next start.
    ''' </summary>
    Private Sub FrmFinalizar_FinalizarAPP() Handles FrmFinalizar.FinalizarAPP
        End
    End Sub

    Private Sub ImpostosPorProdutoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImpostosPorProdutoToolStripMenuItem.Click
        Dim Frm As New FrmCadastroIcmsProduto
        Frm.Nome_do_Projeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.Show(Me)
    End Sub

    Private Sub ImpostosIbsCbsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImpostosIbsCbsToolStripMenuItem.Click
        ' This form receives the project name and the implemented system through its constructor
        ' instead of properties.
        Dim Frm As New FrmCadastroNovoImposto("FENRAVAN", Geral.GlSistemaImplementado)
        Frm.Show(Me)
    End Sub

    Private Sub TabelasDeImpostosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabelasDeImpostosToolStripMenuItem.Click
        Dim Frm As New FrmImposto
        ' The tax table form gets its own base access object from IniciaBase rather than the
        ' shared ClAcesso.
        Frm.ClAcesso = BeltaRex.Variaveis.IniciaBase(Nothing)
        Frm.Show(Me)
    End Sub

    Private Sub TestarCNPJAlfanuméricoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestarCNPJAlfanuméricoToolStripMenuItem.Click
        Dim Frm As New FrmTesterCNPJAlfanumerico
        Frm.Show(Me)
    End Sub

    Private Sub ExportarXMLSaídaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportarXMLSaídaToolStripMenuItem.Click
        Dim Frm As New FrmExportaXMLsaida
        Frm.Nome_do_Projeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.Show(Me)
    End Sub

    Private Sub RecuperarXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecuperarXMLToolStripMenuItem.Click
        Dim Frm As New FrmRecuperaXML
        Frm.GLNomeProgeto = "FENRAVAN"
        Frm.SistemaImplementado = Geral.GlSistemaImplementado
        Frm.Show(Me)
    End Sub

    Private Sub BaixarNFeSefazToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaixarNFeSefazToolStripMenuItem.Click
        Dim Frm As New FrmBaixa_NFe_Sefaz
        Frm.NomeProjeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        ' The supplier list is queried synchronously before Show, so the form opens only after the
        ' query returns. The list is ordered by the Nome classification.
        Frm.ListaFornecedor = New AdoFornecedor().Lista(0, "", AdoFornecedor.Classificacao.Nome, False, "")
        Frm.Show(Me)
    End Sub

    Private Sub DownloadXMLEntradaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadXMLEntradaToolStripMenuItem.Click
        Dim Frm As New FrmDownloadXMLEntrada
        Frm.NomeProjeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.Show(Me)
    End Sub

    Private Sub ManifestoDestinatárioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManifestoDestinatárioToolStripMenuItem.Click
        ' Like the new-tax form, the recipient manifest form takes the project name and system
        ' through its constructor.
        Dim Frm As New FrmManifestoCliente("FENRAVAN", Geral.GlSistemaImplementado)
        Frm.Show(Me)
    End Sub

    Private Sub ComissãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComissãoToolStripMenuItem.Click
        ' The commission form gets the project name and implemented system as properties before it
        ' opens as an owned modeless window.
        Dim Frm As New FrmIniciaComissao
        Frm.Nome_do_Projeto = "FENRAVAN"
        Frm.Sistema_Implementado = Geral.GlSistemaImplementado
        Frm.Show(Me)
    End Sub

    Private Sub InformaçõesComplementaresToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InformaçõesComplementaresToolStripMenuItem.Click
        Dim Frm As New FrmInformacoesComplementares
        Frm.ShowDialog()
    End Sub
End Class
