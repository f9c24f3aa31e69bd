Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' What the transmission jobs need on this machine, set up once for the tests of this project:
''' the program's ini (the local SQL Server stand-in, 127.0.0.1:1433) and its ConfiguracaoSoma.txt / UniNfeConfig.xml beside the
''' test host; the local SEFAZ replacement (stubs/SefazLocal) started with mono on a free port and
''' a data folder of its own, and ended by its process id; for the run, the settings that name the
''' SEFAZ addresses (WebServiceSefaz) and the schema folder (ConfiguracaoTransmissao.EnderecoSchema)
''' pointed at them, and put back after it.
''' Modal message boxes the code path shows are closed by a guard and kept in Avisos, so a test
''' fails with their text instead of waiting.
''' </summary>
Public Class ServidorLocal
    Implements IDisposable

    Public Const NomeProjeto As String = "ServidoresTeste"
    Public Const Sistema As String = "FENRAVAN"

    Public Shared ReadOnly Avisos As New Concurrent.ConcurrentQueue(Of String)
    Public ReadOnly Porta As Integer
    Private ReadOnly Pasta As String
    Private ReadOnly Processo As Process
    Private ReadOnly Saida As New Text.StringBuilder
    Private ReadOnly Restauros As New List(Of Tuple(Of String, Object, Object))
    <ThreadStatic> Private Shared Guarda As Timer

    Public Sub New()
        Dim Origem = AppDomain.CurrentDomain.BaseDirectory
        File.WriteAllText(Path.Combine(Application.StartupPath, NomeProjeto & ".ini"),
            "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=SQLSERVER" & vbCrLf &
            "Servidor=127.0.0.1" & vbCrLf & "Porta=1433" & vbCrLf & "Usuario=nfe" & vbCrLf &
            "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf)
        For Each Arquivo In {"ConfiguracaoSoma.txt", "UniNfeConfig.xml"}
            File.Copy(Path.Combine(Origem, "Programa", Arquivo), Path.Combine(Application.StartupPath, Arquivo), True)
        Next
        AcessoDados.Utilitarios.NomeProjeto = NomeProjeto
        AcessoDados.Utilitarios.SistemaImplementado = Sistema
        BeltaRex.UtilNFe.Gl_NomeProjeto = NomeProjeto
        BeltaRex.UtilNFe.Gl_SistemaImplementado = Sistema

        ' Before a transmission the code pings two fixed hosts (Utilitarios.InternetConectada); the
        ' run's hosts file must point them here, so that no test reaches outside.
        For Each Host In {"www.google.com", "www.globo.com"}
            Dim Enderecos As IPAddress()
            Try
                Enderecos = Dns.GetHostAddresses(Host)
            Catch ex As SocketException
                Enderecos = New IPAddress() {}
            End Try
            If Enderecos.Length = 0 OrElse Not Enderecos.All(AddressOf IPAddress.IsLoopback) Then
                Throw New InvalidOperationException(Host & " must resolve to 127.0.0.1 (/etc/hosts) for these tests")
            End If
        Next

        Dim Escuta As New TcpListener(IPAddress.Loopback, 0)
        Escuta.Start()
        Porta = CType(Escuta.LocalEndpoint, IPEndPoint).Port
        Escuta.Stop()
        Pasta = Path.Combine(Path.GetTempPath(), "servidores-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Pasta, "dados"))

        Dim Exe = LocalizaStandIn(Origem)
        Dim Inicio As New ProcessStartInfo("mono", $"""{Exe}"" --port {Porta} --data ""{Path.Combine(Pasta, "dados")}""") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .WorkingDirectory = Path.GetDirectoryName(Exe)}
        Processo = Process.Start(Inicio)
        AddHandler Processo.ErrorDataReceived, AddressOf Escreve
        Processo.BeginOutputReadLine()
        Processo.BeginErrorReadLine()
        EsperaPorta()

        Using Conexao = Banco()
            ' The SEFAZ addresses on this machine, at the stand-in's port.
            Dim Enderecos As New List(Of Tuple(Of Integer, String))
            Using Comando As New MySqlCommand("SELECT Id, Endereco FROM WebServiceSefaz WHERE Endereco LIKE 'http://127.0.0.1:%'", Conexao)
                Using Leitor = Comando.ExecuteReader()
                    While Leitor.Read()
                        Enderecos.Add(Tuple.Create(Leitor.GetInt32(0), Leitor.GetString(1)))
                    End While
                End Using
            End Using
            For Each Linha In Enderecos
                Dim Caminho = Linha.Item2.Substring("http://127.0.0.1:".Length)
                Caminho = Caminho.Substring(Caminho.IndexOf("/"c))
                Ajusta(Conexao, "UPDATE WebServiceSefaz SET Endereco = @Valor WHERE Id = @Chave", Linha.Item1,
                       Linha.Item2, "http://127.0.0.1:" & Porta & Caminho)
            Next
            ' The schema folders (NF-e and MDF-e), a path of this machine.
            Dim Esquema = Esquemas(Path.Combine(Pasta, "Schemas"))
            For Each Coluna In {"EnderecoSchema", "LocalArquivoSchema_MFDe"}
                Dim Original As String
                Using Comando As New MySqlCommand("SELECT " & Coluna & " FROM ConfiguracaoTransmissao", Conexao)
                    Original = CStr(Comando.ExecuteScalar())
                End Using
                Ajusta(Conexao, "UPDATE ConfiguracaoTransmissao SET " & Coluna & " = @Valor WHERE " & Coluna & " = @Chave", Nothing,
                       Original, Esquema)
            Next
        End Using
    End Sub

    ''' <summary>The MariaDB database behind the SQL Server stand-in, opened, for the tests' own settings.</summary>
    Friend Shared Function Banco() As MySqlConnection
        Dim Conexao As New MySqlConnection("Server=127.0.0.1;Port=3306;Database=nfe;Uid=nfe;Pwd=nfe")
        Conexao.Open()
        Return Conexao
    End Function

    ''' <summary>One statement on that database (with @Valor), its first value.</summary>
    Friend Shared Function Executa(Sql As String, Optional Valor As Object = Nothing) As Object
        Using Conexao = Banco(), Comando As New MySqlCommand(Sql, Conexao)
            Comando.Parameters.AddWithValue("@Valor", Valor)
            Return Comando.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Sets a setting for the run (Sql with @Valor and @Chave) and keeps how to put it back.</summary>
    Private Sub Ajusta(Conexao As MySqlConnection, Sql As String, Chave As Object, Original As String, Valor As String)
        Executa(Conexao, Sql, If(Chave, Original), Valor)
        Restauros.Add(Tuple.Create(Sql, If(Chave, Valor), CObj(Original)))
    End Sub

    Private Shared Sub Executa(Conexao As MySqlConnection, Sql As String, Chave As Object, Valor As Object)
        Using Comando As New MySqlCommand(Sql, Conexao)
            Comando.Parameters.AddWithValue("@Valor", Valor)
            Comando.Parameters.AddWithValue("@Chave", Chave)
            Comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The SEFAZ schema packages are not shipped with the program (the user installs them in the
    ''' schema folder). Small schemas of the documents the jobs validate before sending: their root,
    ''' the signed group with its Id first, then what follows it (the signature).
    ''' </summary>
    Private Shared Function Esquemas(Destino As String) As String
        Directory.CreateDirectory(Destino)
        Dim Cabeca = Function(Ns As String) "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""" & Ns &
                                            """ elementFormDefault=""qualified"">"
        Dim Documento = Function(Ns As String, Raiz As String, Grupo As String)
                            Return Cabeca(Ns) & "<xs:element name=""" & Raiz & """><xs:complexType><xs:sequence>" &
                                "<xs:element name=""" & Grupo & """><xs:complexType><xs:sequence><xs:any processContents=""skip"" maxOccurs=""unbounded""/></xs:sequence>" &
                                "<xs:attribute name=""Id"" type=""xs:ID"" use=""required""/><xs:anyAttribute processContents=""skip""/></xs:complexType></xs:element>" &
                                "<xs:any namespace=""##any"" processContents=""skip"" minOccurs=""0"" maxOccurs=""unbounded""/>" &
                                "</xs:sequence><xs:attribute name=""versao"" type=""xs:string""/></xs:complexType></xs:element></xs:schema>"
                        End Function
        Const Nfe As String = "http://www.portalfiscal.inf.br/nfe"
        Const Mdfe As String = "http://www.portalfiscal.inf.br/mdfe"
        File.WriteAllText(Path.Combine(Destino, "nfe_v4.00.xsd"), Documento(Nfe, "NFe", "infNFe"))
        File.WriteAllText(Path.Combine(Destino, "inutNFe_v4.00.xsd"), Documento(Nfe, "inutNFe", "infInut"))
        File.WriteAllText(Path.Combine(Destino, "mdfe_v3.00.xsd"), Documento(Mdfe, "MDFe", "infMDFe"))
        File.WriteAllText(Path.Combine(Destino, "mdfeTiposBasico_v3.00.xsd"), Cabeca(Mdfe) & "</xs:schema>")
        File.WriteAllText(Path.Combine(Destino, "mdfeModalRodoviario_v3.00.xsd"), Cabeca(Mdfe) & "</xs:schema>")
        File.WriteAllText(Path.Combine(Destino, "xmldsig-core-schema_v1.01.xsd"),
            Cabeca("http://www.w3.org/2000/09/xmldsig#") & "<xs:element name=""Signature"" type=""xs:anyType""/></xs:schema>")
        Return Destino
    End Function

    ''' <summary>
    ''' The code of the test customer in tblCliente (a company of the emitter's city), registered
    ''' by the program's client class on first use.
    ''' </summary>
    Public Function CodigoCliente() As Long
        Const Cnpj As String = "45997418000153"
        Dim Clientes = BeltaRex.FabricaCliente.CriaCliente()
        Dim Achados = Clientes.PesquisaCliente_CNPJ(Cnpj)
        If Achados Is Nothing OrElse Achados.Count = 0 Then
            Clientes.Incluir(New BeltaRex.Percistencia.Cliente With {
                .Nome = "CLIENTE DOS SERVIDORES LTDA", .CNPJ = Cnpj, .CPF = "", .Endereco = "RUA DOS GUAJAJARAS", .Numero = "40",
                .Bairro = "CENTRO", .Cidade = "BELO HORIZONTE", .Estado = "MG", .CEP = "30180100", .Telefone = "", .Telefone2 = "",
                .InscricaoEstaduas = "ISENTO", .TipoCliente = "Jurídico", .Fantasia = "", .Email = "", .CodCidade = "1",
                .Complemento = "", .CodUsuario = "", .Pais = "BRASIL", .CodigoIBGEPais = "1058"})
            Achados = Clientes.PesquisaCliente_CNPJ(Cnpj)
        End If
        Assert.True(Achados IsNot Nothing AndAlso Achados.Count > 0, "cliente de teste nao gravado " & Log)
        Return CLng(Achados(0).Codigo)
    End Function

    Private Sub Escreve(sender As Object, e As DataReceivedEventArgs)
        SyncLock Saida
            Saida.AppendLine(e.Data)
        End SyncLock
    End Sub

    ''' <summary>stubs/SefazLocal/bin/Debug/SefazLocal.exe, above the test's bin folder.</summary>
    Private Shared Function LocalizaStandIn(Origem As String) As String
        Dim Acima = New DirectoryInfo(Origem)
        While Acima IsNot Nothing
            Dim Exe = Path.Combine(Acima.FullName, "stubs", "SefazLocal", "bin", "Debug", "SefazLocal.exe")
            If File.Exists(Exe) Then Return Exe
            Acima = Acima.Parent
        End While
        Throw New FileNotFoundException("SefazLocal.exe not built (stubs/SefazLocal)")
    End Function

    Private Sub EsperaPorta()
        Dim Limite = Date.Now.AddSeconds(20)
        Do
            If Processo.HasExited Then Throw New InvalidOperationException("SefazLocal ended: " & Log)
            Try
                Using Cliente As New TcpClient()
                    Cliente.Connect(IPAddress.Loopback, Porta)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(200)
            End Try
        Loop While Date.Now < Limite
        Throw New TimeoutException("SefazLocal did not listen on " & Porta & ": " & Log)
    End Sub

    ''' <summary>
    ''' Called by each test on its own thread: its culture, and the guard that closes the message
    ''' boxes shown on that thread (it runs in their modal loop).
    ''' </summary>
    Public Sub Prepara()
        ' The program formats and parses dates and numbers the Brazilian way (dd/MM/yyyy), as on
        ' the machines it was made for.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' Each test starts from a fresh shared connection of the program (BeltaRex.Variaveis.ClAcesso).
        BeltaRex.Variaveis.ClAcesso = Nothing
        If Guarda Is Nothing Then
            Guarda = New Timer With {.Interval = 200}
            AddHandler Guarda.Tick, AddressOf FechaAvisos
            Guarda.Start()
        End If
    End Sub

    Private Shared Sub FechaAvisos(sender As Object, e As EventArgs)
        For Each Caixa In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name.Contains("MessageBox")).ToList()
            Dim Texto = Caixa.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Avisos.Enqueue(Caixa.Text & ": " & If(Texto Is Nothing, "", CStr(Texto.GetValue(Caixa))))
            Caixa.DialogResult = DialogResult.OK
        Next
    End Sub

    ''' <summary>The message boxes closed so far and what the stand-in wrote to its error output.</summary>
    Public ReadOnly Property Log As String
        Get
            SyncLock Saida
                Return String.Join(" | ", Avisos) & " | " & Saida.ToString()
            End SyncLock
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Using Conexao = Banco()
                For Each Restauro In Restauros
                    Executa(Conexao, Restauro.Item1, Restauro.Item2, Restauro.Item3)
                Next
            End Using
        Finally
            If Not Processo.HasExited Then Processo.Kill()
            Processo.WaitForExit(5000)
            Try
                Directory.Delete(Pasta, True)
            Catch ex As IOException
            End Try
        End Try
    End Sub
End Class

<CollectionDefinition("Servidores")>
Public Class ColecaoServidores
    Implements ICollectionFixture(Of ServidorLocal)
End Class
