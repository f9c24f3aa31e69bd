Imports Nfe_Net
Imports Xunit

''' <summary>
''' Nfe_Net's incoming-note window, which FenravanNet.exe opens for code 12 (NFe's menu Fiscal > Nota
''' Fiscal Entrada): a note typed in is saved through AdoNotaFiscalEntrada and comes back with its key.
''' The company window's UniNFe company list keeps the companies registered before a new one.
''' </summary>
Public Class JanelasTests

    <Fact>
    Public Sub NotaEntradaSalvaENumerada()
        Prepara()
        ' Ticks Mod 1000000 gives a note number of up to six digits that changes on each run.
        Dim Numero = (Now.Ticks Mod 1000000).ToString
        Dim Fornecedores As New AdoFornecedor
        ' A placeholder supplier is created only when none exists, because the note needs a
        ' supplier code.
        If Fornecedores.Lista().Count = 0 Then Fornecedores.Incluir(New BeltaRex.Fornecedor With {
            .RazaoSocial = "FORNECEDOR DA NOTA DE ENTRADA", .Contato = "", .CGC = "", .InscEst = "", .Atividade = "", .Rua = "", .Bairro = "",
            .Complemento = "", .Cidade = "", .UF = "MG", .CEP = "", .Fone1 = "", .Fone2 = "", .Fax = "", .Email = "", .Obs = ""})
        Dim Fornecedor = Fornecedores.Lista()(0)
        Using Janela As New FrmNotaEntrada
            Janela.Show()
            Controle(Of TextBox)(Janela, "numeronota").Text = Numero
            Controle(Of Control)(Janela, "CodFornecedor").Text = CStr(Fornecedor.CodFornecedor)
            Controle(Of Control)(Janela, "Serie").Text = "1"
            Controle(Of Control)(Janela, "Modelo").Text = "55"
            Controle(Of Button)(Janela, "CmdSalvar").PerformClick()
            ' CodNFE is filled only when the save succeeds; the collected messages become the
            ' failure text.
            Dim Codigo = Controle(Of Control)(Janela, "CodNFE").Text
            Assert.True(IsNumeric(Codigo), String.Join(" | ", Avisos))
            Dim Dao As New AdoNotaFiscalEntrada
            Dim Salva = Dao.Lista(CLng(Codigo))
            Dim Nota = Salva.Single()
            Assert.Equal(Numero, Nota.NumNFE)
            Assert.Equal(Fornecedor.CodFornecedor, Nota.CodFornec)
            ' No emission date is typed, so the saved note is expected to carry today's date.
            Assert.Equal(Today, Nota.Emissao.Date)
            ' The note is deleted by its code after the checks.
            Dao.Excluir(CLng(Codigo))
        End Using
    End Sub

    <Fact>
    Public Sub SegundaEmpresaMantemAPrimeiraNaUnife()
        Prepara()
        Dim Pasta = IO.Path.Combine(IO.Path.GetTempPath(), "Unife" & Now.Ticks) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(Pasta)
        Try
            Using Janela As New FrmEmpresa
                ' Two companies are written one after the other into the same folder; the list
                ' must keep the first after the second is added.
                Janela.CriaArquivoEmpresa("11222333000181", "PRIMEIRA", Pasta)
                Janela.CriaArquivoEmpresa("44555666000199", "SEGUNDA", Pasta)
            End Using
            Dim Lista As New Xml.XmlDocument
            Lista.Load(Pasta & "UniNfeEmpresa.xml")
            ' The XPath reads each Registro's CNPJ attribute, and the order must match the order
            ' the companies were created in.
            Assert.Equal({"11222333000181", "44555666000199"}, Lista.SelectNodes("/Empresa/Registro/@CNPJ").Cast(Of Xml.XmlNode)().Select(Function(N) N.Value))
        Finally
            IO.Directory.Delete(Pasta, True)
        End Try
    End Sub
End Class
