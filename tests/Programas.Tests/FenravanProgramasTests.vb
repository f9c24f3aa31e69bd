Imports System.IO
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The two programs NFe's menu starts, built beside NFe.exe: FenravanNet.exe opens the window of
''' the job its code names (12 Nota fiscal entrada, 34 Transportadora) or says it has none (18
''' Posição contábil); FenravanSintegra.exe opens Cytanex.NFE's FrmSintegra and writes the month's file.
''' Each is run through its Main, loaded from NFe.exe's folder, and the window it opens is closed once
''' it shows.
''' </summary>
Public Class FenravanProgramasTests

    Private Shared Function Pasta() As String
        Dim Raiz = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Return Path.Combine(Raiz, "Nfe_Net", "bin", "Debug")
    End Function

    ''' <summary>What a test does in the window before it is closed.</summary>
    Private Shared NaJanela As Action(Of Form)

    ''' <summary>Runs the program's Main with these arguments; the name of the window it opened, or "".</summary>
    Private Shared Function Executa(Programa As String, ParamArray Argumentos() As String) As String
        IniciaGuarda()
        ' What NFe.exe's folder holds and the program reads beside itself (the host's folder here).
        File.Copy(Path.Combine(Pasta(), "Nfe_Net.ini"), Path.Combine(Application.StartupPath, "Nfe_Net.ini"), True)
        File.Copy(Path.Combine(Pasta(), "ConfiguracaoSoma.txt"), Path.Combine(Application.StartupPath, "ConfiguracaoSoma.txt"), True)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' A program starts in a process of its own: GerarBoletoAutomatico's tests in this host may have set the write-once
        ' project and edition names (SELVINIX) and the shared connection, so they are cleared for Main.
        For Each Tipo In {GetType(BeltaRex.UtilNFe), GetType(AcessoDados.Utilitarios)}
            For Each Nome In {"varNomeProjeto", "varSistemaImplementado"}
                Tipo.GetField(Nome, BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, Nothing)
            Next
        Next
        BeltaRex.Variaveis.ClAcesso = Nothing
        Dim Aberta As String = ""
        Dim Fecha As New Timer With {.Interval = 500}
        AddHandler Fecha.Tick, Sub()
                                   Dim Janela = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(F) Not F.GetType().Name.Contains("MessageBox"))
                                   If Janela Is Nothing Then Return
                                   Fecha.Stop()
                                   Aberta = Janela.GetType().Name
                                   NaJanela?.Invoke(Janela)
                                   Janela.Close()
                               End Sub
        Fecha.Start()
        Dim Inicio = Assembly.LoadFrom(Path.Combine(Pasta(), Programa & ".exe")).GetType(Programa & ".Inicio")
        Dim Main = Inicio.GetMethod("Main", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
        Main.Invoke(Nothing, If(Main.GetParameters().Length = 0, Nothing, New Object() {Argumentos}))
        Fecha.Stop()
        Return Aberta
    End Function

    ''' <summary>A statement on the database itself (MariaDB), with its parameters @p0, @p1...; the key it inserted.</summary>
    Private Shared Function Banco(Sql As String, ParamArray Valores() As Object) As Long
        Using Cn As New MySqlConnection("server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe"), Cmd As New MySqlCommand(Sql, Cn)
            Cn.Open()
            For I = 0 To Valores.Length - 1
                Cmd.Parameters.AddWithValue("@p" & I, Valores(I))
            Next
            Cmd.ExecuteNonQuery()
            Return Cmd.LastInsertedId
        End Using
    End Function

    <Fact>
    Public Sub FenravanNetAbreAJanelaDoCodigo()
        Assert.Equal("FrmCadastroTransportadora", Executa("FenravanNet", "34", "Usuario", "FENRAVAN", "FENRAVAN"))
        Assert.Equal("FrmNotaEntrada", Executa("FenravanNet", "12", "", "FENRAVAN"))
        Assert.Equal("", Executa("FenravanNet", "18", "", "FENRAVAN"))
        Assert.Contains(Avisos, Function(A) A.Contains("código 18 não está neste programa"))
    End Sub

    ''' <summary>
    ''' "Gerar Sintegra" for January 2005, a month holding one transmitted note of its own (two items of
    ''' CFOP 5102 at 18%, 25.00 in all): the file has that note's record 50 (the customer's CNPJ, IE,
    ''' date, UF, model 55, series 1, number, CFOP, total, base, ICMS, rate) and its records 54; the
    ''' window's grid shows the note's total as the exit CFOP's Valor Contábil.
    ''' </summary>
    <Fact>
    Public Sub FenravanSintegraGeraOArquivoDoMesComAsNotas()
        Dim Numero = 900000 + CInt(Now.Ticks \ 10000 Mod 99999)
        Dim Arquivo = Path.Combine(Path.GetFullPath("C:\SINTEGRA"), "Sintegra-Janeiro-2005.txt")
        File.Delete(Arquivo)
        Dim Cliente = Banco("insert into tblCliente (NomeCliente, CGC, IE, UF, TipoCliente) values ('CLIENTE SINTEGRA', '22333444000155', '0621234567890', 'MG', 'Jurídico')")
        ' The record 50 shows the note's CodNota; its items name it by its Codigo.
        Dim Codigo = Banco("insert into NotaFiscalSaida (CodNota, CodCliente, Emissao, Transmitida, Status, Serie, TipoNota, ValorTotalProduto) values (@p0, @p1, '2005-01-10', 1, 'Autorizado o uso da NF-e', '1', 'Nfe', 25)", Numero, Cliente)
        Banco("insert into dadosNfSaida (CodNota, Item, CodProduto, Quantidade, ValorUnitario, ValorTotal, Icms, Cst, CFOP) values (@p0, 1, 1, 2, 5, 10, 18, '00', '5102'), (@p0, 2, 2, 1, 15, 15, 18, '00', '5102')", Codigo)
        Dim Contabil As Object = Nothing
        NaJanela = Sub(Janela)
                       Controle(Of DateTimePicker)(Janela, "DataI").Value = #1/1/2005#
                       Controle(Of DateTimePicker)(Janela, "DataF").Value = #1/31/2005#
                       Controle(Of Button)(Janela, "CmdGerar").PerformClick()
                       Contabil = CType(Controle(Of DataGridView)(Janela, "DataGridView1").DataSource, DataTable).Select("CFOP = '5102'").Single()("Valor")
                   End Sub
        Try
            Assert.Equal("FrmSintegra", Executa("FenravanSintegra"))
        Finally
            NaJanela = Nothing
            Banco("delete from dadosNfSaida where CodNota = @p0", Codigo)
            Banco("delete from NotaFiscalSaida where Codigo = @p0", Codigo)
            Banco("delete from tblCliente where CodCliente = @p0", Cliente)
        End Try
        Assert.Contains(Avisos, Function(A) A.Contains("Sintegra Processado com Sucesso"))
        Dim Linhas = File.ReadAllLines(Arquivo)
        Assert.Contains("50" & "22333444000155" & "0621234567890 " & "20050110" & "MG" & "55" & "001" & CStr(Numero) & "5102" & "P" &
                        "0000000002500" & "0000000002500" & "0000000000450" & "0000000000000" & "0000000000000" & "1800" & "N", Linhas)
        Assert.Equal(2, Linhas.Count(Function(L) L.StartsWith("54" & "22333444000155" & "55" & "001" & CStr(Numero) & "5102")))
        Assert.Equal(25D, CDec(Contabil))
        File.Delete(Arquivo)
    End Sub
End Class
