' Shared helpers of the NF-e program, in four groups: properties and functions that forward to the
' globals of BeltaRex.Variaveis, checks that find or install UniNFe, UniDANFE and DANFEView under
' fixed folders, validators for CNPJ, CPF and state registration, and the routes that build and
' print a DANFE. Most path logic first calls UtilNFe.LeXMLConfiguracao or LeConfiguracaoSomaNFE,
' so that ConfiguracaoNFE and ConfigSoma hold the current settings before folders are read from
' them. GetConexao opens a connection with a transaction already begun. GeraDanfeEspelho and
' GeraDanfeAlternativo commit that transaction after generating the XML, roll it back on error and
' close it in Finally, while EVenda borrows the caller's pair. ImprimeDAnfe chooses between
' printing the authorised XML and regenerating one through GeraDanfeAlternativo.
Imports ComunicaoSefaz
Imports System.Xml
Imports System.IO


''' <summary>
''' A module: every member is shared and can be called without qualification anywhere in the
''' project.
''' </summary>
Public Module Variaveis


    ''' <summary>
    ''' The native validator is loaded by file name on its first call. CopiaParaSistem places
    ''' DllInscE32.dll in the system folder, one of the places Windows searches for it.
    ''' Valida_Inscricao turns its integer result into the program's convention.
    ''' </summary>
    Public Declare Function ConsisteInscricaoEstadual Lib "DllInscE32.dll" ( _
    ByVal Insc As String, _
    ByVal UF As String) As Integer

    ' The code of Cytanex.NFE also names the shared settings of BeltaRex.Variaveis through this
    ' module's name; these members are those same settings.
    Public Property StrSql As String
        Get
            Return BeltaRex.Variaveis.StrSql
        End Get
        Set(value As String)
            BeltaRex.Variaveis.StrSql = value
        End Set
    End Property

    ''' <summary>
    ''' IniciaBase assigns the opened connection class here, and the setter writes it through to
    ''' BeltaRex.Variaveis.ClAcesso.
    ''' </summary>
    Public Property ClAcesso As AcessoDados.AcessoDadosST
        Get
            Return BeltaRex.Variaveis.ClAcesso
        End Get
        Set(value As AcessoDados.AcessoDadosST)
            BeltaRex.Variaveis.ClAcesso = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. Its content comes from UtilNFe.LeConfiguracaoSomaNFE, which the methods
    ''' below call before reading it.
    ''' </summary>
    Public ReadOnly Property ConfigSoma As BeltaRex.Variaveis.DadosSoma
        Get
            Return BeltaRex.Variaveis.ConfigSoma
        End Get
    End Property

    Public Property GlErro As String
        Get
            Return BeltaRex.Variaveis.GlErro
        End Get
        Set(value As String)
            BeltaRex.Variaveis.GlErro = value
        End Set
    End Property

    Public Property GlMD5 As String
        Get
            Return BeltaRex.Variaveis.GlMD5
        End Get
        Set(value As String)
            BeltaRex.Variaveis.GlMD5 = value
        End Set
    End Property

    Public Property GlNomeArquivoNotaEmProcesso As String
        Get
            Return BeltaRex.Variaveis.GlNomeArquivoNotaEmProcesso
        End Get
        Set(value As String)
            BeltaRex.Variaveis.GlNomeArquivoNotaEmProcesso = value
        End Set
    End Property

    Public Property GlPastaAplicativo As String
        Get
            Return BeltaRex.Variaveis.GlPastaAplicativo
        End Get
        Set(value As String)
            BeltaRex.Variaveis.GlPastaAplicativo = value
        End Set
    End Property

    Public Property Ativa_Depuracao As Boolean
        Get
            Return BeltaRex.Variaveis.Ativa_Depuracao
        End Get
        Set(value As Boolean)
            BeltaRex.Variaveis.Ativa_Depuracao = value
        End Set
    End Property

    Public Property GlListaNota As BeltaRex.Percistencia.NotaFiscal
        Get
            Return BeltaRex.Variaveis.GlListaNota
        End Get
        Set(value As BeltaRex.Percistencia.NotaFiscal)
            BeltaRex.Variaveis.GlListaNota = value
        End Set
    End Property

    Public Property GlListaDadosNota As List(Of BeltaRex.NotaFiscalDados)
        Get
            Return BeltaRex.Variaveis.GlListaDadosNota
        End Get
        Set(value As List(Of BeltaRex.NotaFiscalDados))
            BeltaRex.Variaveis.GlListaDadosNota = value
        End Set
    End Property

    ''' <summary>
    ''' Forwarder: the rounding and formatting rules are those of BeltaRex.Variaveis.acertaNumero.
    ''' </summary>
    Public Function acertaNumero(ByVal Numero As String, ByVal CasasDecimais As Integer) As String
        Return BeltaRex.Variaveis.acertaNumero(Numero, CasasDecimais)
    End Function

    Public Function IniciaBaseAccess() As AcessoDados.AcessoDadosST
        Return BeltaRex.Variaveis.IniciaBaseAccess()
    End Function

    ''' <summary>
    ''' Builds the fixed folder tree under c:\UNIFE. Each folder is created only when absent, so
    ''' repeated calls change nothing. CreateDirectory also creates any missing parents, so the
    ''' order of the lines does not matter.
    ''' </summary>
    Public Sub VerificaPastas()

        If Not System.IO.Directory.Exists("c:\UNIFE") Then System.IO.Directory.CreateDirectory("c:\UNIFE")
        If Not System.IO.Directory.Exists("c:\UNIFE\Backup") Then System.IO.Directory.CreateDirectory("c:\UNIFE\Backup")
        If Not System.IO.Directory.Exists("c:\UNIFE\Enviados") Then System.IO.Directory.CreateDirectory("c:\UNIFE\Enviados")
        If Not System.IO.Directory.Exists("c:\UNIFE\enviar") Then System.IO.Directory.CreateDirectory("c:\UNIFE\enviar")
        If Not System.IO.Directory.Exists("c:\UNIFE\EnvioLote") Then System.IO.Directory.CreateDirectory("c:\UNIFE\EnvioLote")
        If Not System.IO.Directory.Exists("c:\UNIFE\erros") Then System.IO.Directory.CreateDirectory("c:\UNIFE\erros")
        If Not System.IO.Directory.Exists("c:\UNIFE\Gerados") Then System.IO.Directory.CreateDirectory("c:\UNIFE\Gerados")
        If Not System.IO.Directory.Exists("c:\UNIFE\Retorno") Then System.IO.Directory.CreateDirectory("c:\UNIFE\Retorno")
        If Not System.IO.Directory.Exists("c:\UNIFE\SoValidar") Then System.IO.Directory.CreateDirectory("c:\UNIFE\SoValidar")
        If Not System.IO.Directory.Exists("c:\UNIFE\XML Baixado Receita") Then System.IO.Directory.CreateDirectory("c:\UNIFE\XML Baixado Receita")
        If Not System.IO.Directory.Exists("c:\UNIFE\XML buscado Receita") Then System.IO.Directory.CreateDirectory("c:\UNIFE\XML buscado Receita")

        If Not System.IO.Directory.Exists("c:\UNIFE\Gerados\Autorizados") Then System.IO.Directory.CreateDirectory("c:\UNIFE\Gerados\Autorizados")
        If Not System.IO.Directory.Exists("c:\UNIFE\PDF") Then System.IO.Directory.CreateDirectory("c:\UNIFE\PDF")

    End Sub

    ''' <summary>
    ''' Looks for uninfe.exe anywhere below C:\Unimake. GetFiles narrows the search by the pattern,
    ''' and the name is then compared in upper case, so the match ignores case. Returns the full
    ''' path of the first match, or "" when the folder or the program is absent. Nothing is
    ''' installed here.
    ''' </summary>
    Public Function ObtemCaminho() As String

        Dim Dir As New IO.DirectoryInfo("C:\Unimake")

        Dim NomeP As String = "uninfe*".ToUpper
        Dim NomeArquivo As String = "uninfe.exe".ToUpper

        Dim CaminhoUnife As String = ""

        If System.IO.Directory.Exists("C:\Unimake") Then


            Dim D As IO.FileInfo() = Dir.GetFiles(NomeP, SearchOption.AllDirectories)
            For Each F As IO.FileInfo In D
                If F.Name.ToUpper = NomeArquivo Then
                    CaminhoUnife = F.FullName
                    Exit For
                End If
            Next
        End If
        Return CaminhoUnife
    End Function


    ''' <summary>
    ''' Works like ObtemCaminho, but when UniNFe is not found it runs the installer iuninfe.exe from
    ''' the program's own folder, waits for it to end and searches again. If the program now exists,
    ''' CopiaConfig prepares the company files in the folder that holds uninfe.exe. Returns the path
    ''' found, or "".
    ''' </summary>
    Public Function VerificaUNIFEInstalado() As String

        Dim Dir As New IO.DirectoryInfo("C:\Unimake")

        Dim NomeP As String = "uninfe*".ToUpper
        Dim NomeArquivo As String = "uninfe.exe".ToUpper
        Dim Encontrado As Boolean = False

        Dim CaminhoUnife As String = ""
        ' Under On Error Resume Next, a failing step, such as a missing installer or a folder that
        ' cannot be read, is skipped and the method goes on. The result is then "" rather than an
        ' exception.
        On Error Resume Next

        If System.IO.Directory.Exists("C:\Unimake") Then


            Dim D As IO.FileInfo() = Dir.GetFiles(NomeP, SearchOption.AllDirectories)
            For Each F As IO.FileInfo In D
                If F.Name.ToUpper = NomeArquivo Then
                    CaminhoUnife = F.FullName
                    Encontrado = True
                    Exit For
                End If
            Next
        End If

        If Not Encontrado Then

            ' The program folder is the executable path cut at its last backslash, with a trailing
            ' backslash ensured before the installer name is appended.
            Dim CaminhoPrograma As String = System.Windows.Forms.Application.ExecutablePath
            Dim PosBarra As Integer = CaminhoPrograma.LastIndexOf("\")

            CaminhoPrograma = CaminhoPrograma.Substring(0, PosBarra)
            If Microsoft.VisualBasic.Right(CaminhoPrograma, 1) <> "\"c Then CaminhoPrograma &= "\"
            CaminhoPrograma &= "iuninfe.exe"

            Dim Proc1 As New Process()
            Proc1.StartInfo.FileName = CaminhoPrograma
            Proc1.StartInfo.Arguments = ""

            Proc1.Start()
            ' WaitForExit blocks until the installer closes, so the second search sees what it
            ' installed.
            Proc1.WaitForExit()


            If System.IO.Directory.Exists("C:\Unimake") Then


                Dim D As IO.FileInfo() = Dir.GetFiles(NomeP, SearchOption.AllDirectories)
                For Each F As IO.FileInfo In D
                    If F.Name.ToUpper = NomeArquivo Then
                        CaminhoUnife = F.FullName
                        Encontrado = True
                        Exit For
                    End If
                Next

                If Encontrado Then
                    Dim Path As String

                    ' The folder of uninfe.exe keeps a trailing backslash, because CopiaConfig
                    ' appends file and folder names to it directly.
                    Path = CaminhoUnife.Substring(0, CaminhoUnife.LastIndexOf("\"))
                    If Microsoft.VisualBasic.Right(Path, 1) <> "\"c Then Path &= "\"

                    CopiaConfig(Path)

                End If
            End If
        End If

        Return CaminhoUnife

    End Function

    ''' <summary>
    ''' Registers the issuer with UniNFe. It writes UniNfeEmpresa.xml in the folder CaminhoUnife,
    ''' which must end in a backslash, and creates a folder named after the issuer's CNPJ that holds
    ''' a copy of UniNfeConfig.dll from the program folder. Only the first issuer returned by
    ''' RecuperaDadosEmitente is used; with none, nothing happens.
    ''' </summary>
    Public Sub CopiaConfig(CaminhoUnife)

        Dim CaminhoPrograma As String = System.Windows.Forms.Application.ExecutablePath
        Dim PosBarra As Integer = CaminhoPrograma.LastIndexOf("\")

        CaminhoPrograma = CaminhoPrograma.Substring(0, PosBarra)
        If Microsoft.VisualBasic.Right(CaminhoPrograma, 1) <> "\"c Then CaminhoPrograma &= "\"

        Dim DAEmpresa As New DAOEmitente()

        Dim Emit = DAEmpresa.RecuperaDadosEmitente()

        If Emit.Count > 0 Then
            Dim RazaoSocial As String = Emit(0).Nome
            ' The CNPJ loses its dots, commas, hyphens, backslashes and slashes, so the formatted
            ' number becomes the digit string used as the issuer's folder name and as the Registro
            ' attribute.
            Dim CNPJ As String = Emit(0).CNPJ.Replace(".", "").Replace(",", "").Replace("-", "").Replace("\", "").Replace("/", "")
            ' The file is rewritten when it is missing or when the CNPJ folder is missing. With
            ' both present nothing is touched, so an existing registration is kept.
            Dim Gravar = False
            If Not System.IO.File.Exists(CaminhoUnife & "UniNfeEmpresa.xml") Then
                Gravar = True
            End If

            If Not System.IO.Directory.Exists(CaminhoUnife & CNPJ) Then
                Gravar = True
            End If
            If Gravar Then
                ' Append is False, so any earlier content of UniNfeEmpresa.xml is replaced and the
                ' file holds only this one Registro.
                Using sw As New StreamWriter((CaminhoUnife & "UniNfeEmpresa.xml"), False)
                    Dim conteudo As String = ""

                    conteudo = "<?xml version=""1.0"" encoding=""utf-8""?>"

                    conteudo &= "<Empresa>"
                    conteudo &= "<Registro CNPJ=""" & CNPJ & """>"
                    ' SecurityElement.Escape turns characters such as & and < in the company name
                    ' into entities, keeping the hand-built XML well formed.
                    conteudo &= "<Nome>" & System.Security.SecurityElement.Escape(RazaoSocial) & "</Nome>"

                    conteudo &= "</Registro>"
                    conteudo &= "</Empresa>"
                    sw.WriteLine(conteudo)

                    sw.Close()
                End Using

                ' CriaDiretorio envio lote
                If Not System.IO.Directory.Exists(CaminhoUnife & CNPJ) Then
                    ' The DLL is copied only when the CNPJ folder is new; a folder that already
                    ' exists keeps its contents. When only UniNfeEmpresa.xml was missing, the file
                    ' alone is rewritten.
                    System.IO.Directory.CreateDirectory(CaminhoUnife & CNPJ)
                    ' copia config
                    System.IO.File.Copy(CaminhoPrograma & "UniNfeConfig.dll", CaminhoUnife & CNPJ & "\UniNfeConfig.dll")

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks for unidanfe.exe below C:\Unimake the same way as ObtemCaminho. When it is absent, it
    ''' runs iunidanfe.exe from the program folder and waits. No second search follows and nothing
    ''' is returned; ImpressaoDANFE.GeraPeloUnidanfe looks the program up again each time it prints.
    ''' </summary>
    Public Sub VerificaUNIDANFEInstalado()

        Dim Dir As New IO.DirectoryInfo("C:\Unimake")

        Dim NomeP As String = "unidanfe*".ToUpper

        Dim NomeArquivo As String = "unidanfe.exe".ToUpper
        Dim Encontrado As Boolean = False
        On Error Resume Next

        If System.IO.Directory.Exists("C:\Unimake") Then

            Dim D As IO.FileInfo() = Dir.GetFiles(NomeP, SearchOption.AllDirectories)
            For Each F As IO.FileInfo In D
                If F.Name.ToUpper = NomeArquivo Then
                    Encontrado = True
                    Exit For
                End If
            Next
        End If

        If Not Encontrado Then

            Dim CaminhoPrograma As String = System.Windows.Forms.Application.ExecutablePath
            Dim PosBarra As Integer = CaminhoPrograma.LastIndexOf("\")

            CaminhoPrograma = CaminhoPrograma.Substring(0, PosBarra)
            If Microsoft.VisualBasic.Right(CaminhoPrograma, 1) <> "\"c Then CaminhoPrograma &= "\"
            CaminhoPrograma &= "iunidanfe.exe"

            Dim Proc1 As New Process()
            Proc1.StartInfo.FileName = CaminhoPrograma
            Proc1.StartInfo.Arguments = ""
            Proc1.Start()
            Proc1.WaitForExit()
        End If

    End Sub

    ''' <summary>
    ''' Copies DllInscE32.dll and EXTENS32.dll from the program folder to the Windows system folder
    ''' when they are not already there, and never overwrites existing copies. Because of On Error
    ''' Resume Next, a failed copy, for instance without write access to the system folder, is
    ''' passed over silently.
    ''' </summary>
    Public Sub CopiaParaSistem()
        Dim Caminho As String = System.Environment.SystemDirectory.ToString
        If Microsoft.VisualBasic.Right(Caminho, 1) <> "\"c Then Caminho &= "\"
        On Error Resume Next

        Dim CaminhoPrograma As String = System.Windows.Forms.Application.ExecutablePath
        Dim PosBarra As Integer = CaminhoPrograma.LastIndexOf("\")

        CaminhoPrograma = CaminhoPrograma.Substring(0, PosBarra)
        If Microsoft.VisualBasic.Right(CaminhoPrograma, 1) <> "\"c Then CaminhoPrograma &= "\"

        If Not File.Exists(Caminho & "DllInscE32.dll") Then
            File.Copy(CaminhoPrograma & "DllInscE32.dll", Caminho & "DllInscE32.dll")
        End If
        If Not File.Exists(Caminho & "EXTENS32.dll") Then
            File.Copy(CaminhoPrograma & "EXTENS32.dll", Caminho & "EXTENS32.dll")
        End If

    End Sub

    ''' <summary>
    ''' Performs the same check for danfev.exe below C:\DANFEView, running idanfeview.exe from the
    ''' program folder when it is not there.
    ''' </summary>
    Public Sub VerificaDanferViewInstalado()

        Dim Dir As New IO.DirectoryInfo("C:\DANFEView")


        Dim NomeP As String = "danfev*".ToUpper
        Dim NomeArquivo As String = "danfev.exe".ToUpper
        Dim Encontrado As Boolean = False
        On Error Resume Next

        If System.IO.Directory.Exists("C:\DANFEView") Then


            Dim D As IO.FileInfo() = Dir.GetFiles(NomeP, SearchOption.AllDirectories)
            For Each F As IO.FileInfo In D
                If F.Name.ToUpper = NomeArquivo Then
                    Encontrado = True
                    Exit For
                End If
            Next
        End If

        If Not Encontrado Then

            Dim CaminhoPrograma As String = System.Windows.Forms.Application.ExecutablePath
            Dim PosBarra As Integer = CaminhoPrograma.LastIndexOf("\")

            CaminhoPrograma = CaminhoPrograma.Substring(0, PosBarra)
            If Microsoft.VisualBasic.Right(CaminhoPrograma, 1) <> "\"c Then CaminhoPrograma &= "\"
            CaminhoPrograma &= "idanfeview.exe"

            Dim Proc1 As New Process()
            Proc1.StartInfo.FileName = CaminhoPrograma
            Proc1.StartInfo.Arguments = ""
            Proc1.Start()
            Proc1.WaitForExit()
        End If

    End Sub

    ''' <summary>
    ''' Starts the program at Caminho, without arguments and without waiting for it, unless a
    ''' process named UNINFE is already running.
    ''' </summary>
    Public Sub VerificaSeUnifeRodando(Caminho As String)


        Dim UniNfeRodando As Boolean

        Dim TodosProcessos() As Process = Process.GetProcessesByName("UNINFE")

        If TodosProcessos.Length > 0 Then
            UniNfeRodando = True
        Else
            UniNfeRodando = False
        End If


        If Not UniNfeRodando Then

            Dim Proc1 As New Process()
            Proc1.StartInfo.FileName = Caminho
            Proc1.StartInfo.Arguments = ""

            Proc1.Start()

        End If

    End Sub

    ''' <summary>
    ''' Writes to the console the full names of the files, then of the subfolders, found directly in
    ''' c:\Pasta, without recursing. GetFiles throws when that folder does not exist.
    ''' </summary>
    Public Sub LocalizaUnifeParaASConfiguracoes()
        Dim di As New IO.DirectoryInfo("c:\Pasta")
        Dim ArquivosDaPasta As IO.FileInfo() = di.GetFiles
        Dim contador As Integer
        For contador = 0 To ArquivosDaPasta.Length - 1
            System.Console.WriteLine(ArquivosDaPasta(contador).FullName)
        Next

        Dim dir As IO.DirectoryInfo() = di.GetDirectories
        Dim d As IO.DirectoryInfo
        For Each d In dir
            System.Console.WriteLine(d.FullName)
        Next

    End Sub


    ''' <summary>
    ''' Startup sequence. It looks for UniNFe without installing it, installs UniDANFE if absent,
    ''' creates the c:\UNIFE folders and copies the validation DLLs to the system folder. UniNFe
    ''' itself is installed only through VerificaUNIFEInstalado.
    ''' </summary>
    Public Sub VerificaInstalacao()
        ObtemCaminho()
        VerificaUNIDANFEInstalado()
        VerificaPastas()
        CopiaParaSistem()
    End Sub

    ''' <summary>
    ''' Searches NomePasta and all its subfolders for files matching the pattern NomeArquivo. It
    ''' returns the last path in the order GetFiles gives, or "" when nothing matches. A missing
    ''' folder raises an exception from GetFiles.
    ''' </summary>
    Function LocalizaArquivo(ByVal NomePasta As String, NomeArquivo As String) As String
        Dim Arquivos() As String
        Dim ArquivoLocalizado = ""

        Arquivos = System.IO.Directory.GetFiles(NomePasta, NomeArquivo, System.IO.SearchOption.AllDirectories)

        ' Retorna o último arquivo encontrado
        For Each dir As String In Arquivos
            ArquivoLocalizado = dir
        Next

        Return ArquivoLocalizado
    End Function

    ''' <summary>
    ''' Rounds half up: the value is scaled by 10^Casas, 0.5 is added and Int takes the floor. For
    ''' example, 1.25 with 1 place gives Int(12.5 + 0.5) = 13, that is 1.3. Because Int floors,
    ''' -1.25 gives Int(-12.0) = -12, that is -1.2. Any error gives 0.
    ''' </summary>
    Public Function Arredonda(ByVal Valor As Double, Casas As Integer) As Double
        Dim TotalArr As Double = 0
        Try
            TotalArr = Int(Valor * 10 ^ Casas + 0.5) / 10 ^ Casas
        Catch ex As Exception
            TotalArr = 0
        End Try
        Return TotalArr
    End Function

    ''' <summary>
    ''' Procura se existe a nota autorizada xml na pasta autorizados, caso exista, coloque no caminho cancelad, 
    ''' com o parametro cancelada=1.
    ''' </summary>
    Public Function ImprimeDAnfe(Optional NomeArquivo As String = "", Optional Cancelada As Boolean = False, Optional ListNotas As BeltaRex.Percistencia.NotaFiscal = Nothing, Optional ListaDadosNota As List(Of BeltaRex.NotaFiscalDados) = Nothing, Optional Reimpressao As Boolean = False) As Boolean
        Dim Gerar As New ImpressaoDANFE()

        Call BeltaRex.UtilNFe.LeXMLConfiguracao()
        Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        Dim CaminhoArq As String = ""
        Dim Caminhosematributo As String = ""

        ' Caminhoenviados is read only after LeXMLConfiguracao has refreshed ConfiguracaoNFE.
        CaminhoArq = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados
        If Microsoft.VisualBasic.Right(CaminhoArq, 1) <> "\" Then CaminhoArq &= "\"
        ' ListNotas is read here, before the Try, so it must not be Nothing even though it is
        ' declared Optional. The folder is the yyyyMM of the emission date, where TransmissaoNFe
        ' files the authorised XML (UtilNFe.Get_Caminho_NFe_Completo).
        Caminhosematributo = Path.Combine(CaminhoArq, "Autorizados", Format(ListNotas.Emissao, "yyyyMM"))

        CaminhoArq = Path.Combine(Caminhosematributo, ListNotas.ChaveAcesso & "-procNFe.xml")

        Try


            ' The authorised XML exists, so it is printed, after making sure the auxiliary file
            ' beside it exists.
            If File.Exists(CaminhoArq) Then
                ' The suffix becomes part of the argument string that GeraPeloUnidanfe passes to
                ' unidanfe.exe, so UniDANFE receives the option after the file name.
                If Cancelada Then CaminhoArq &= " cancelada=1"
                'ver se o danfe existe no disco,se não, gera-lo no disco
                If Not File.Exists(Gerar.Gera_Nome_Arquivo_Auxiliar(ListNotas.ChaveAcesso, ListNotas.DataSaida)) Then
                    ' Gerar o arquivo auxiliar para a nota, para que a mesma fique armazenada no pc do cliente para vesões posteriores.
                    Gerar.GeraDocAuxiliar(ListNotas.DataSaida, ListNotas.HoraSaida, ListNotas.ChaveAcesso, Caminhosematributo, "")

                End If

                ' A NomeArquivo given by the caller is printed instead of the authorised file, and
                ' the cancelled option is not added to it.
                If NomeArquivo.Length > 0 Then
                    Gerar.GeraPeloUnidanfe(NomeArquivo, ListNotas)
                Else

                    Gerar.GeraPeloUnidanfe(CaminhoArq, ListNotas)
                End If
            Else

                ' caso não existam o arquivo a gerar, então vamos gerar
                If NomeArquivo.Length > 0 Then
                    If NomeArquivo.Length = 0 Then
                        NomeArquivo = CaminhoArq
                    End If
                    Gerar.GeraPeloUnidanfe(NomeArquivo, ListNotas)
                Else
                    ' With no authorised XML and no explicit file, the note is rebuilt from
                    ' ListNotas and ListaDadosNota and printed from the storage folder of
                    ' ConfigSoma.
                    GeraDanfeAlternativo(ListNotas, ListaDadosNota)
                End If
            End If
        Catch ex As Exception
            ' Any failure here, including one from the auxiliary file or from launching UniDANFE,
            ' ends in a message box with the full exception text instead of propagating.
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Prints a preview of a note (EspelhoNota = True). It generates the XML through
    ''' Gera_Arquivo_NFe_XML inside a fresh transaction from GetConexao, stores the generated access
    ''' key back in ListNotas and commits. It then writes the auxiliary file in
    ''' ConfigSoma.LocalArmazenamento and has UniDANFE print Chave-nfe.xml from there. The caller's
    ''' ListNotas changes: its ChaveAcesso takes the new key.
    ''' </summary>
    Public Sub GeraDanfeEspelho(ListNotas As BeltaRex.Percistencia.NotaFiscal, ListaDadosNota As List(Of BeltaRex.NotaFiscalDados))
        Dim Gerar As New ImpressaoDANFE()
        Dim Caminhosematributo As String = ""
        Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        ' GetConexao is called outside the Try, so if it fails its exception reaches the caller
        ' and the Finally below is never entered.
        Dim Conexoes As (IDbConnection, IDbTransaction) = GetConexao()
        Try
            Dim GerarArquivos As New Gera_Arquivo_NFe_XML(Conexoes.Item1, Conexoes.Item2)

            Dim CaminhoArq As String = ""

            GerarArquivos.EspelhoNota = True
            GerarArquivos.Lista_nota = ListNotas
            GerarArquivos.Lista_nota_Dados = ListaDadosNota
            GerarArquivos.eFornecedor = ListNotas.efornecedor
            GerarArquivos.GeraArquivoTxt(False, "", False)
            ListNotas.ChaveAcesso = GerarArquivos.Chave_Acesso
            ' The commit comes before printing, so the work done through the transaction stays
            ' even if printing then fails.
            Conexoes.Item2.Commit()
            GerarArquivos = Nothing

            CaminhoArq = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
            If Microsoft.VisualBasic.Right(CaminhoArq, 1) <> "\" Then CaminhoArq &= "\"
            Caminhosematributo = CaminhoArq

            CaminhoArq &= ListNotas.ChaveAcesso & "-nfe.xml"

            ' Gerar o arquivo auxiliar para a nota, para que a mesma fique armazenada no pc do cliente para vesões posteriores.
            Gerar.GeraDocAuxiliar(ListNotas.DataSaida, ListNotas.HoraSaida, ListNotas.ChaveAcesso, Caminhosematributo, "")

            Gerar.GeraPeloUnidanfe(CaminhoArq, ListNotas)
        Catch ex As Exception
            ' Errors end here with a rollback and no message, and the method returns normally.
            Try
                If Not IsNothing(Conexoes.Item2) Then
                    Conexoes.Item2.Rollback()
                End If
            Catch
            End Try
        Finally
            ' Each cleanup step has its own Try, so a failure in one still lets the others run.
            ' The transaction is disposed before the connection is closed and disposed.
            Try
                If Not IsNothing(Conexoes.Item2) Then
                    Conexoes.Item2.Dispose()
                End If
            Catch
            End Try
            Try
                If Not IsNothing(Conexoes.Item1) Then
                    Conexoes.Item1.Close()
                End If
            Catch
            End Try
            Try
                If Not IsNothing(Conexoes.Item1) Then
                    Conexoes.Item1.Dispose()
                End If
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Prints a note from its -nfe.xml in ConfigSoma.LocalArmazenamento, regenerating the XML when
    ''' the note has no key yet or its file is missing. In both generating paths, the new key
    ''' replaces ListNotas.ChaveAcesso and the transaction is committed before the auxiliary file is
    ''' written and the note is printed.
    ''' </summary>
    Public Sub GeraDanfeAlternativo(ListNotas As BeltaRex.Percistencia.NotaFiscal, ListaDadosNota As List(Of BeltaRex.NotaFiscalDados))
        Dim Gerar As New ImpressaoDANFE()
        Dim Caminhosematributo As String = ""
        Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        Dim Conexoes As (IDbConnection, IDbTransaction) = GetConexao()
        Try
            Dim GerarArquivos As New Gera_Arquivo_NFe_XML(Conexoes.Item1, Conexoes.Item2)

            Dim CaminhoArq As String = ""

            ' A note that already has a key is printed from its stored file; the Else branch
            ' handles a note that was never generated. ChaveAcesso must not be Nothing, because
            ' its Length is read.
            If ListNotas.ChaveAcesso.Length > 0 Then

                CaminhoArq = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
                If Microsoft.VisualBasic.Right(CaminhoArq, 1) <> "\" Then CaminhoArq &= "\"
                Caminhosematributo = CaminhoArq

                CaminhoArq &= ListNotas.ChaveAcesso & "-nfe.xml"
                ' A missing XML is regenerated and committed before printing, as in the branch
                ' without a key below.
                If Not File.Exists(CaminhoArq) Then

                    GerarArquivos.Lista_nota = ListNotas
                    GerarArquivos.Lista_nota_Dados = ListaDadosNota
                    GerarArquivos.GeraArquivoTxt(False, "", False)
                    ListNotas.ChaveAcesso = GerarArquivos.Chave_Acesso
                    CaminhoArq = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
                    If Microsoft.VisualBasic.Right(CaminhoArq, 1) <> "\" Then CaminhoArq &= "\"
                    Caminhosematributo = CaminhoArq

                    CaminhoArq &= ListNotas.ChaveAcesso & "-nfe.xml"
                    If Conexoes.Item2 IsNot Nothing Then Conexoes.Item2.Commit()
                End If

                ' Gerar o arquivo auxiliar para a nota, para que a mesma fique armazenada no pc do cliente para vesões posteriores.
                Gerar.GeraDocAuxiliar(ListNotas.DataSaida, ListNotas.HoraSaida, ListNotas.ChaveAcesso, Caminhosematributo, "")

                Gerar.GeraPeloUnidanfe(CaminhoArq, ListNotas)
            Else
                GerarArquivos.Lista_nota = ListNotas
                GerarArquivos.Lista_nota_Dados = ListaDadosNota
                GerarArquivos.GeraArquivoTxt(False, "", False)
                ListNotas.ChaveAcesso = GerarArquivos.Chave_Acesso
                CaminhoArq = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
                If Microsoft.VisualBasic.Right(CaminhoArq, 1) <> "\" Then CaminhoArq &= "\"
                Caminhosematributo = CaminhoArq

                CaminhoArq &= ListNotas.ChaveAcesso & "-nfe.xml"
                If Conexoes.Item2 IsNot Nothing Then
                    Conexoes.Item2.Commit()

                End If


                ' Gerar o arquivo auxiliar para a nota, para que a mesma fique armazenada no pc do cliente para vesões posteriores.
                Gerar.GeraDocAuxiliar(ListNotas.DataSaida, ListNotas.HoraSaida, ListNotas.ChaveAcesso, Caminhosematributo, "")

                Gerar.GeraPeloUnidanfe(CaminhoArq, ListNotas)


            End If
        Catch ex As Exception
            Try
                If Not IsNothing(Conexoes.Item2) Then
                    Conexoes.Item2.Rollback()
                End If
            Catch
            End Try
        Finally
            Try
                If Not IsNothing(Conexoes.Item2) Then
                    Conexoes.Item2.Dispose()
                End If
            Catch
            End Try
            Try
                If Not IsNothing(Conexoes.Item1) Then
                    Conexoes.Item1.Close()
                End If
            Catch
            End Try
            Try
                If Not IsNothing(Conexoes.Item1) Then
                    Conexoes.Item1.Dispose()
                End If
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Tells whether note CodigoNota is outgoing. The answer is True unless the nature stored on
    ''' the note, looked up by name, has Origem "ENTRADA" in any case. As a side result, eFornecedor
    ''' takes the nature's UsarFornecedor; when the note or the nature is not found, eFornecedor
    ''' keeps the caller's value. Any exception is swallowed and the answer stays True.
    ''' </summary>
    Public Function EVenda(CodigoNota As Long, ByRef eFornecedor As Boolean, Conexoes As (IDbConnection, IDbTransaction)) As Boolean
        Dim Saida As Boolean = True
        Try
            ' The connection and transaction stay the caller's: they are used, not closed, so the
            ' caller can go on with its own transaction after EVenda returns.
            Dim Conexao = Conexoes.Item1
            Dim _Notas As New List(Of BeltaRex.Percistencia.NotaFiscal)
            ' Both DAOs run on the caller's connection and transaction, so the lookups see the
            ' changes that transaction has made so far.
            Using daoNotas As New BeltaRex.DAONotaFiscalDapper(Conexao, Conexoes.Item2)
                _Notas = daoNotas.Pesquisa_Codigo(CodigoNota)
                If _Notas.Count > 0 Then
                    Dim nomenatureza As String = _Notas(0).Natureza
                    Using Daonatureza As New DAONaturezaDapper(Conexao, Conexoes.Item2)
                        Dim NaturezaLista As List(Of NaturezaOperacao) = Daonatureza.PesquisaNatureza_Nome(nomenatureza)
                        ' Only the first nature returned for the name is considered.
                        If NaturezaLista.Count > 0 Then
                            If NaturezaLista(0).Origem.ToUpper = "ENTRADA" Then
                                Saida = False
                            End If
                            eFornecedor = NaturezaLista(0).UsarFornecedor
                        End If
                    End Using
                End If
            End Using
        Catch ex As Exception
        End Try
        Return Saida
    End Function

    ''' <summary>
    ''' Gera campo data sintegra no formato Texto.
    ''' </summary>
    ''' <param name="Data">Valor a ser gerado no Txt</param>
    ''' <remarks>No caso de algum erro na hora reserva retorna branco "".</remarks>
    Public Function AcertaDataSintegra(Data As Date) As String

        ' The format yyyyMMdd gives eight digits with no separators, year first, so the text sorts
        ' the same way as the date.
        Dim RetornaTxt As String = ""
        Try
            RetornaTxt = Format(Data, "yyyyMMdd")
        Catch ex As Exception

        End Try
        Return RetornaTxt
    End Function

    Public Function RetiraCaracteres(LcValor As String) As String

        ' Trims the text and strips single and double quotes, CR and LF, #, <, >, ~, |, and four
        ' characters given by their code points. The & is replaced by the letter e rather than
        ' dropped, so "A & B" becomes "A e B".
        Return Trim(LcValor).Replace("'", "").Replace(Chr(34), "").Replace(Chr(13), "").Replace(Chr(10), "").Replace("#", "").Replace(Convert.ToChar(168), "").Replace("&", "e").Replace("<", "").Replace(">", "").Replace("~", "").Replace(Convert.ToChar(186), "").Replace(Convert.ToChar(170), "").Replace(Convert.ToChar(176), "").Replace("|", "")

    End Function

    ''' <summary>
    ''' Maps a state abbreviation to its two-digit IBGE code by scanning a table of "code-name-UF"
    ''' entries. For example, "sp" gives "35", because Estado is upper-cased before the comparison.
    ''' An unknown abbreviation gives "".
    ''' </summary>
    Public Function RecuperaCodigoIBGEEstado(Estado As String) As String
        Dim Saida As String = ""
        Dim List As New ArrayList
        List.Add("11-Rondônia-RO")
        List.Add("12-Acre-AC")
        List.Add("13-Amazonas-AM")
        List.Add("14-Roraima-RR")
        List.Add("15-Pará-PA")
        List.Add("16-Amapá-AP")
        List.Add("17-Tocantins-TO")
        List.Add("21-Maranhão-MA")
        List.Add("22-Piauí-PI")
        List.Add("23-Ceará-CE")
        List.Add("24-Rio Grande do Norte-RN")
        List.Add("25-Paraíba-PB")
        List.Add("26-Pernambuco-PE")
        List.Add("27-Alagoas-AL")
        List.Add("28-Sergipe-SE")
        List.Add("29-Bahia-BA")
        List.Add("31-Minas Gerais-MG")
        List.Add("32-Espírito Santo-ES")
        List.Add("33-Rio de Janeiro-RJ")
        List.Add("35-São Paulo-SP")
        List.Add("41-Paraná-PR")
        List.Add("42-Santa Catarina-SC")
        List.Add("43-Rio Grande do Sul-RS")
        List.Add("50-Mato Grosso do Sul-MS")
        List.Add("51-Mato Grosso-MT")
        List.Add("52-Goiás-GO")
        List.Add("53-Distrito Federal-DF")
        Dim IndexBDEstados As Integer = 0

        ' Primeiro Loop Estados Não Possuem Duplicatas
        For IndexBDEstados = 0 To List.Count - 1 Step 1
            ' No state name in the table contains a hyphen, so splitting on "-" always yields
            ' three parts and words(2) is the abbreviation.
            Dim words As String() = List(IndexBDEstados).ToString.Split(CChar("-"))
            ' The loop does not stop at the first match; with one entry per abbreviation the
            ' result is the same.
            If words(2) = Estado.ToUpper Then
                Saida = words(0)
            End If
        Next
        Return Saida

    End Function

    Public Function Calc_CNPJ(CGC As String) As Boolean

        ' bloco de variaveis para o USados na validação do cnpj/cpf
        Dim sum As Object, aind As Object, Ind As Object, dvs As Object
        Dim dv1 As Object, dv2 As Object, dv As Object
        Dim Retornolc As Boolean = False
        CGC = Replace(CGC, ".", "")
        CGC = Replace(CGC, ",", "")
        CGC = Replace(CGC, "-", "")
        CGC = Replace(CGC, "/", "")
        CGC = Replace(CGC, "\", "")
        CGC = Replace(CGC, " ", "")

        ' Eight characters get a mod-10 check. Positions 1, 3, 5 and 7 are doubled, and a
        ' two-digit product counts as the sum of its digits. The eighth digit must equal 10 minus
        ' the total mod 10, or 0 when the total is a multiple of ten; for instance, a total of 23
        ' requires 7.
        If Len(CGC) = 8 And Val(CGC) > 0 Then
            sum = 0
            aind = 0
            dvs = 0
            For Ind = 1 To 7 Step 1
                sum = Val(Mid(CGC, Ind, 1))
                If Ind Mod 2 <> 0 Then
                    sum = sum * 2
                End If
                If sum > 9 Then
                    aind = aind + Int(sum / 10) + sum Mod 10
                Else
                    aind = aind + sum
                End If
            Next Ind

            dvs = IIf(aind Mod 10 <> 0, 10 - aind Mod 10, 0)
            If dvs = Val(Mid(CGC, 8, 1)) Then
                Retornolc = True
            Else
                Retornolc = False
            End If
        ElseIf Len(CGC) = 14 And Val(CGC) > 0 Then
            sum = 0
            Ind = 0
            dvs = 0
            dv = 0
            aind = 5
            For Ind = 1 To 12 Step 1
                sum = sum + Val(Mid(CGC, Ind, 1)) * aind
                aind = IIf(aind > 2, aind - 1, 9)
            Next Ind
            sum = sum Mod 11
            dv1 = IIf(sum > 1, 11 - sum, 0)
            sum = 0
            Ind = 0
            aind = 6
            For Ind = 1 To 13 Step 1
                sum = sum + Val(Mid(CGC, Ind, 1)) * aind
                aind = IIf(aind > 2, aind - 1, 9)
            Next Ind
            sum = sum Mod 11
            dv2 = IIf(sum > 1, 11 - sum, 0)

            If dv1 = Val(Mid(CGC, 13, 1)) And dv2 = Val(Mid(CGC, 14, 1)) Then
                Retornolc = True
            Else
                Retornolc = False
            End If
        Else
            Retornolc = False
        End If
        Return Retornolc
    End Function

    ''' <summary>
    ''' Checks a CPF from its digits only; any other character is dropped first. The first check
    ''' digit is the sum of digits 1 to 9, weighted 10 down to 2, times 10, mod 11. The second uses
    ''' digits 1 to 10, weighted 11 down to 2, and a result of 10 counts as 0. For a weighted sum of
    ''' 210, 2100 mod 11 = 10, which gives 0. The length is not checked: Mid past the end gives "",
    ''' which Val reads as 0.
    ''' </summary>
    Public Function Calc_CPF(valor As String) As Boolean

        Dim soma As Integer, soma2 As Integer, peso As Integer, peso2 As Integer
        Dim i As Integer, CPF As String
        Dim Retorno As Boolean = False
        peso = 10
        peso2 = 11

        ' elimina os caracteres não numéricos
        For i = 1 To Len(valor)
            ' verifica se caracter atual é numérico

            If IsNumeric(Mid(valor, i, 1)) Then
                CPF = CPF & Mid(valor, i, 1)
            End If
        Next i

        valor = CPF
        ' calcula o primeiro dígito
        ' a soma vai receber a soma da multiplicação de cada num
        ' do primeiro vetor pelo num do segundo
        For i = 1 To 9
            soma = soma + (Val(Mid(valor, i, 1)) * peso)
            peso = peso - 1
        Next i

        ' calcula o segundo dígito
        For i = 1 To 10
            soma2 = soma2 + (Val(Mid(valor, i, 1)) * peso2)
            peso2 = peso2 - 1
        Next i

        soma = (soma * 10) Mod 11
        soma2 = (soma2 * 10) Mod 11
        If soma = 10 Then soma = 0
        If soma2 = 10 Then soma2 = 0

        ' compara os dígitos calculados com os do num original
        Retorno = False
        If (Val(Mid(valor, 10, 1)) = soma) And (Val(Mid(valor, 11, 1)) = soma2) Then
            Retorno = True
        End If
        Return Retorno
    End Function

    Public Function Valida_Inscricao(Insc As String, UF As String) As Integer
        ' CBool turns any nonzero result into True, Not inverts it, and the assignment to Integer
        ' turns True into -1 and False into 0. So a DLL result of 0 gives -1, and any other result
        ' gives 0.
        Valida_Inscricao = Not CBool(ConsisteInscricaoEstadual(Insc, UF))
    End Function

    ''' <summary>
    ''' Runs its body once per process: after the first success, the SistemaIniciado flag makes
    ''' later calls do nothing. The application folder is taken from the process's current directory
    ''' at that call. The flag is set last, so a failure shows a message and leaves the next call to
    ''' try again.
    ''' </summary>
    Public Sub iniciaSistema()
        Try
            If Not BeltaRex.Variaveis.SistemaIniciado = True Then ' não foi rodado 

                BeltaRex.Variaveis.GlPastaAplicativo = System.Environment.CurrentDirectory
                ' iniciar o controle de erro
                BeltaRex.Variaveis.TrataErro = BeltaRex.TratamentoErro.IniciaControleErro()

                BeltaRex.Variaveis.SistemaIniciado = True
            End If
        Catch ex As Exception
            MsgBox("erro lendo configurações." & vbCr & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends an entry to C:\Cytanex_Log\logNFe\yyyyMMdd.txt, one file per day, creating the
    ''' folder on first use. The entry holds the hour, the description and the note number,
    ''' separated by rule lines. A failure is shown in a message box and not raised to the caller.
    ''' </summary>
    Public Sub GeraLog(ByVal Descricao As String, nf As String)
        Try
            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            ' Define o caminho do arquivo e das pastas
            Dim pastaLog As String = Path.Combine("C:\Cytanex_Log", "logNFe")

            ' Cria a pasta logNFe se não existir
            If Not Directory.Exists(pastaLog) Then
                Directory.CreateDirectory(pastaLog)
            End If


            BeltaRex.AcessoArquivoTxt.GarantirPermissaoTotal(pastaLog)

            Dim caminhoArquivoLog As String = Path.Combine(pastaLog, DateTime.Now.ToString("yyyyMMdd") & ".txt")

            ' Grava o log
            Using arquivoLog As New StreamWriter(caminhoArquivoLog, True)
                arquivoLog.WriteLine("Hora: " & DateTime.Now.ToString("HH:mm:ss"))
                arquivoLog.WriteLine("-------------------------------------------------------------------")
                arquivoLog.WriteLine(Descricao)
                arquivoLog.WriteLine("-------------------------------------------------------------------")
                arquivoLog.WriteLine("NFe: " & nf)
                arquivoLog.WriteLine("*******************************************************************")
            End Using
            Application.DoEvents()

        Catch ex As Exception
            MessageBox.Show("Erro ao gravar log: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when notes go straight to SEFAZ and False when ConfigSoma.Transmissao_Unife
    ''' hands them to UniNFe. A failure reading the configuration also gives True.
    ''' </summary>
    Public Function Transmissao_Direta() As Boolean

        Dim Saida As Boolean = True
        Try
            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            Saida = IIf(BeltaRex.Variaveis.ConfigSoma.Transmissao_Unife, False, True)
        Catch ex As Exception
            Saida = True
        End Try
        Return Saida
    End Function

    ''' <summary>
    ''' Returns the folder of the XML saved for a note emitted on dataemissao, always ending in a
    ''' backslash. With direct transmission it is Caminhoenviados\Autorizados\yyyyMM\, and with
    ''' UniNFe it is Caminhoenviados\yyyyMM\. An emission in month 03 gives a folder named with that
    ''' year followed by 03. A text that is not a date makes CDate throw.
    ''' </summary>
    Public Function RecuperaCaminhoXmlGravado(dataemissao As String) As String
        Dim Saida As String = ""
        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        BeltaRex.UtilNFe.LeXMLConfiguracao()
        If IIf(BeltaRex.Variaveis.ConfigSoma.Transmissao_Unife, False, True) Then
            Saida = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados

            If Microsoft.VisualBasic.Right(Saida, 1) <> "\"c Then Saida &= "\"
            Saida &= "Autorizados\"
            Saida = Saida & Format(CDate(dataemissao), "yyyyMM") & "\"


        Else

            Saida = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados
            If Microsoft.VisualBasic.Right(Saida, 1) <> "\"c Then Saida &= "\"
            Saida = Saida & Format(CDate(dataemissao), "yyyyMM") & "\"


        End If
        Return Saida
    End Function

    ''' <summary>
    ''' Asks SEFAZ directly for the status of model 55 (NF-e) through ComunicaoSefaz.TransmissaoNFe.
    ''' It uses homologation when ConfigSoma.AmientedeTeste is set and production otherwise.
    ''' Exceptions are rethrown unchanged to the caller.
    ''' </summary>
    Public Function Verifica_Status_Direto(EmContigencia As Boolean) As Boolean
        Dim Lc_Status As Boolean = False
        Try
            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            Dim Classe As New ComunicaoSefaz.TransmissaoNFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            If BeltaRex.Variaveis.ConfigSoma.AmientedeTeste Then
                Classe.AmbienteNFe = 2 ' Homologação
            Else
                Classe.AmbienteNFe = 1 ' Produção
            End If
            ' Inserir o local_armazenamento
            Classe.Local_Armazenamento = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
            Lc_Status = Classe.Status_Sefaz("55", EmContigencia)

        Catch ex As Exception
            Throw
        End Try
        Return Lc_Status
    End Function

    ''' <returns>Tupla (conexão, transação)</returns>
    Public Function GetConexao() As (conexao As IDbConnection, Trans As IDbTransaction)
        ' The caller owns both objects: it must commit or roll back the transaction and close and
        ' dispose the connection, as GeraDanfeEspelho and GeraDanfeAlternativo do. SQL Server and
        ' MySQL get RepeatableRead, and Access gets ReadCommitted. Any other base type throws
        ' NotSupportedException, which the Catch wraps like any other failure.
        Dim conexao As IDbConnection = Nothing
        Dim transacao As IDbTransaction = Nothing

        Try
            ' abre a conexão com os dados obtidos
            Dim ClasseBanco As AcessoDados.AcessoDadosST = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            Dim ConecxaoString As String = ClasseBanco.StringAcesso

            Select Case ClasseBanco.TipoBanco
                Case AcessoDados.AcessoDadosST.TipodoBanco.SQLserver
                    conexao = New System.Data.SqlClient.SqlConnection(ConecxaoString)
                    conexao.Open()
                    transacao = DirectCast(conexao, System.Data.SqlClient.SqlConnection).BeginTransaction(System.Data.IsolationLevel.RepeatableRead)

                Case AcessoDados.AcessoDadosST.TipodoBanco.Mysql
                    conexao = New MySql.Data.MySqlClient.MySqlConnection(ConecxaoString)
                    conexao.Open()
                    transacao = DirectCast(conexao, MySql.Data.MySqlClient.MySqlConnection).BeginTransaction(System.Data.IsolationLevel.RepeatableRead)


                Case AcessoDados.AcessoDadosST.TipodoBanco.Access
                    conexao = New System.Data.OleDb.OleDbConnection(ConecxaoString)
                    conexao.Open()
                    transacao = DirectCast(conexao, System.Data.OleDb.OleDbConnection).BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                Case Else
                    Throw New NotSupportedException("TipoBanco não suportado em GetConexao(): " & ClasseBanco.TipoBanco.ToString())
            End Select

            Return (conexao, transacao)

        Catch ex As Exception
            ' On failure, whatever was opened is released before the wrapped exception is thrown,
            ' so no half-open connection reaches the caller.
            Try
                transacao?.Dispose()
            Catch
            End Try
            Try
                conexao?.Close()
            Catch
            End Try
            Try
                conexao?.Dispose()
            Catch
            End Try
            Throw New Exception("GetConexao falhou: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Opens the base through the given connection class, or through the one GetClasseConexao
    ''' builds when none is passed. NomeProjeto is set from UtilNFe before AbreConexao, which
    ''' receives Le_Configuracao. Any failure, including a Nothing class, is rethrown as a new
    ''' Exception whose message carries the original message and stack trace.
    ''' </summary>
    Public Function IniciaBase(Optional ClNew As AcessoDados.AcessoDadosST = Nothing, Optional Le_Configuracao As Boolean = False) As AcessoDados.AcessoDadosST
        Try

            Dim Cl As AcessoDados.AcessoDadosST

            If ClNew IsNot Nothing Then
                Cl = ClNew
            Else
                Cl = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            End If
            If Cl Is Nothing Then
                Throw New Exception("GetClasseConexao retornou Nothing. Verifique a configuração do sistema implementado.")
            End If

            Cl.NomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
            Cl.AbreConexao(Le_Configuracao, True)
            ' These globals are set only after AbreConexao succeeds. A failed open leaves the
            ' previous tipoBanco and ClAcesso in place.
            AcessoDados.Utilitarios.tipoBanco = Cl.TipoBanco
            ClAcesso = Cl
            Return Cl
        Catch ex As Exception
            Throw New Exception("Ocorreu o seguinte erro iniciando a base de dados: " & ex.Message & vbCr & "Caminho: " & ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Tells whether a CFOP falls in 5651–5667 or 6651–6667, or equals 7651, 7654 or 7667; for
    ''' example, "5656" gives True and "5102" gives False. An empty text counts as 0, and anything
    ''' CInt cannot convert gives False.
    ''' </summary>
    Public Function Verifica_CFOP_Combustivel(LcCFOP As String) As Boolean
        Dim Saida As Boolean = False
        Try

            If LcCFOP.Length = 0 Then LcCFOP = 0

            Dim ivalor As Integer = CInt(LcCFOP)
            If ivalor >= 5651 And ivalor <= 5667 Then
                Saida = True
            End If
            If ivalor >= 6651 And ivalor <= 6667 Then
                Saida = True
            End If
            If ivalor = 7651 Then
                Saida = True
            End If
            If ivalor = 7654 Then
                Saida = True
            End If
            If ivalor = 7667 Then
                Saida = True
            End If

        Catch ex As Exception

        End Try
        Return Saida

    End Function


End Module
