Imports ComunicaoSefaz
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' Fiscal > NFS-e (ComunicaoSefaz FrmNFSe, opened as FrmPrincipal's menu item opens it), against the national NFS-e of the
''' local stand-in (restricted production, the environment of the settings): a service note for the test customer,
''' transmitted (saved first) with its DANFSe shown, found again through FrmPequisaNFSe and cancelled.
''' </summary>
<Collection("Servidores")>
Public Class NFSeTests
    Implements IDisposable

    Private ReadOnly Servidor As ServidorLocal
    ''' <summary>
    ''' Keyed by the query text; each value is the first column of the first row, or Nothing when
    ''' there is no row.
    ''' </summary>
    Private ReadOnly Originais As New Dictionary(Of String, Object)
    ''' <summary>
    ''' Id of the product row inserted for the test, deleted by Dispose.
    ''' </summary>
    Private ReadOnly Servico As Long

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
        ' The DPS schemas: the schema folder of NFe.exe (scripts/schemas-setup.sh), named by the NFS-e schema setting.
        Dim Acima = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' There is no Nothing check here: if no ancestor holds the folder, the loop fails on
        ' Acima.FullName.
        While Not IO.Directory.Exists(IO.Path.Combine(Acima.FullName, "Nfe_Net", "bin", "Debug", "C:", "Schemas"))
            Acima = Acima.Parent
        End While
        ' The schema path, the municipal agreement flag and the NFS-e series number are saved
        ' before the test, so Dispose can put back whatever the test changes.
        For Each Consulta In {"SELECT LocalArquivoSchema_NFSe FROM ConfiguracaoTransmissao", "SELECT CAST(ConvenioMunicipal AS UNSIGNED) FROM Empresa",
                              "SELECT NumeroNF FROM SerieNF WHERE Tipo = 'NFS-e'"}
            Originais(Consulta) = ServidorLocal.Executa(Consulta)
        Next
        ServidorLocal.Executa("UPDATE ConfiguracaoTransmissao SET LocalArquivoSchema_NFSe = @Valor", IO.Path.Combine(Acima.FullName, "Nfe_Net", "bin", "Debug", "C:", "Schemas"))
        ' A service the company sells (national code 01.07.01).
        Servico = CLng(ServidorLocal.Executa("INSERT INTO tblmercadoria (Descricao, CodigoServico, cNBS, PrecoVenda, ativo, servico) VALUES ('SUPORTE TECNICO DO TESTE', '010701', '115022000', 350, 1, 1); SELECT LAST_INSERT_ID()"))
    End Sub

    ''' <summary>
    ''' The first control with this name anywhere in the window, cast to T; with no match, the (0)
    ''' index throws.
    ''' </summary>
    Private Shared Function Controle(Of T As Control)(Janela As Form, Nome As String) As T
        Return DirectCast(Janela.Controls.Find(Nome, True)(0), T)
    End Function

    <Fact>
    Public Sub NotaDeServicoTransmitidaEncontradaECancelada()
        Dim Cliente = Servidor.CodigoCliente()
        Dim Danfse As New List(Of Object)
        ' The window's questions answered Yes and the DANFSe (the report viewer) closed with what it was given; the
        ' search window answers with the note of the number typed. The fixture's guard, which answers OK, waits meanwhile.
        Dim Guarda = CType(GetType(ServidorLocal).GetField("Guarda", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Timer)
        Dim NumeroDps As String = ""
        ' This timer answers Yes to the window's questions, which the guard's OK would not. So the
        ' guard is stopped while this timer runs, and restarted in Finally.
        Dim Sim As New Timer With {.Interval = 50}
        AddHandler Sim.Tick,
            Sub()
                For Each Janela In Application.OpenForms.Cast(Of Form)().ToList()
                    If Janela.GetType().Name.Contains("MessageBox") Then
                        ' The box's text is read from its private msgbox_text field and queued, so
                        ' Servidor.Log still shows it.
                        ServidorLocal.Avisos.Enqueue(Janela.Text & ": " & CStr(Janela.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Janela)))
                        Janela.DialogResult = DialogResult.Yes
                    ElseIf Janela.GetType().Name = "ExibeRel" Then
                        ' The report source the viewer got is kept before closing, so the check
                        ' after transmission can count exactly one DANFSe.
                        Danfse.Add(Janela.Controls.Find("Crystal", True)(0).GetType().GetProperty("ReportSource").GetValue(Janela.Controls.Find("Crystal", True)(0)))
                        Janela.Close()
                    ElseIf TypeOf Janela Is FrmPequisaNFSe AndAlso Janela.Visible Then
                        ' NumeroDps is read at tick time, so it holds the number taken after
                        ' transmission.
                        Controle(Of TextBox)(Janela, "NumeroNF").Text = NumeroDps
                        Controle(Of Button)(Janela, "CmdPesquisarNFe").PerformClick()
                        Dim Grade = Controle(Of DataGridView)(Janela, "GridNFe")
                        ' OnCellDoubleClick is protected; invoking it on cell (0,0) picks the
                        ' first result, as a double click would.
                        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Grade, {New DataGridViewCellEventArgs(0, 0)})
                    End If
                Next
            End Sub
        Guarda.Stop()
        Sim.Start()
        Try
            Using Janela As New FrmNFSe With {.NomeProjeto = ServidorLocal.NomeProjeto, .Sistema_Implementado = ServidorLocal.Sistema}
                Janela.Show()
                ' SelectedValue matches items by value, so the customer is given as a String and
                ' the product as an Integer, the types the combos appear to hold.
                Controle(Of ComboBox)(Janela, "CboCliente").SelectedValue = CStr(Cliente)
                Controle(Of ComboBox)(Janela, "CboProduto").SelectedValue = CInt(Servico)
                Controle(Of Button)(Janela, "CmdLancarServiço").PerformClick()
                Controle(Of Button)(Janela, "CmdTransmitir").PerformClick()
                NumeroDps = Controle(Of TextBox)(Janela, "NumeroNF").Text
                Dim Chave = Controle(Of TextBox)(Janela, "ChaveAcesso").Text
                ' A national NFS-e access key has 50 characters; on failure, the window's error
                ' box explains why.
                Assert.True(Chave.Length = 50, Controle(Of TextBox)(Janela, "ErroRetorno").Text & " " & Servidor.Log)
                Dim Linha = CStr(ServidorLocal.Executa("SELECT CONCAT(NFSe, '|', ChaveAcessoNFDs, '|', CAST(Transmitida AS UNSIGNED), '|', ValorServicos) FROM tblNFSe WHERE NumeroDPS = @Valor", NumeroDps))
                ' The stored row must match the window: for NFS-e number 12 the expected text is
                ' "12|<key>|1|350", with Transmitida cast to 1.
                Assert.Equal(Controle(Of TextBox)(Janela, "NumeroNFSe").Text & "|" & Chave & "|1|350", Linha)
                Assert.True(Danfse.Count = 1, Servidor.Log)

                ' The search window opened here is filled and answered by the Tick handler.
                Controle(Of Button)(Janela, "CmdPesuisarNFSe").PerformClick()
                Assert.Equal(Chave, Controle(Of TextBox)(Janela, "ChaveAcesso").Text)
                ' The cancel item is found by name in the drop-down of the first menu.
                CType(Controle(Of MenuStrip)(Janela, "MenuStrip1").Items(0), ToolStripMenuItem).DropDownItems("CancelarNFSeToolStripMenuItem").PerformClick()
                Linha = CStr(ServidorLocal.Executa("SELECT CONCAT(CAST(Cancelado AS UNSIGNED), '|', IFNULL(Protocolo_Cancelamento, '')) FROM tblNFSe WHERE NumeroDPS = @Valor", NumeroDps))
                ' The cancellation protocol must be "EVT", then the key, then the fixed suffix
                ' shown.
                Assert.True(Linha = "1|EVT" & Chave & "101101001", Linha & " " & Controle(Of TextBox)(Janela, "ErroRetorno").Text & " " & Servidor.Log)
            End Using
        Finally
            Sim.Dispose()
            Guarda.Start()
            ' When no number was read, 0 is passed, and the delete removes only a row whose DPS
            ' number is 0.
            ServidorLocal.Executa("DELETE FROM tblNFSe WHERE NumeroDPS = @Valor", If(NumeroDps = "", 0, CInt(NumeroDps)))
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test: it removes the inserted product and writes back the saved
        ' settings.
        ServidorLocal.Executa("DELETE FROM tblmercadoria WHERE CodMercadoria = @Valor", Servico)
        ServidorLocal.Executa("UPDATE ConfiguracaoTransmissao SET LocalArquivoSchema_NFSe = @Valor", Originais("SELECT LocalArquivoSchema_NFSe FROM ConfiguracaoTransmissao"))
        ServidorLocal.Executa("UPDATE Empresa SET ConvenioMunicipal = @Valor", Originais("SELECT CAST(ConvenioMunicipal AS UNSIGNED) FROM Empresa"))
        ' With no NFS-e series row before the test, any row created during it is deleted instead
        ' of updated.
        If Originais("SELECT NumeroNF FROM SerieNF WHERE Tipo = 'NFS-e'") Is Nothing Then
            ServidorLocal.Executa("DELETE FROM SerieNF WHERE Tipo = 'NFS-e'")
        Else
            ServidorLocal.Executa("UPDATE SerieNF SET NumeroNF = @Valor WHERE Tipo = 'NFS-e'", Originais("SELECT NumeroNF FROM SerieNF WHERE Tipo = 'NFS-e'"))
        End If
    End Sub
End Class
