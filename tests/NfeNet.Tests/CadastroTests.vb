Imports Nfe_Net
Imports Xunit

''' <summary>
''' The Cadastro menu's register windows, each over its DAO and the database: a record typed in and
''' launched is listed, a double-clicked row comes back into the fields, its change is saved, and
''' the window's delete removes it.
''' </summary>
Public Class CadastroTests

    ''' <summary>
    ''' Returns the index of the first grid row whose bound item has property Campo equal to Valor
    ''' as text, or -1 if none does. The bound type must have that property; otherwise GetProperty
    ''' gives Nothing and the call throws.
    ''' </summary>
    Private Shared Function Linha(Janela As Form, Campo As String, Valor As String) As Integer
        Dim Grid = Controle(Of DataGridView)(Janela, "Grid")
        For I = 0 To Grid.Rows.Count - 1
            Dim Item = Grid.Rows(I).DataBoundItem
            If CStr(Item.GetType().GetProperty(Campo).GetValue(Item)) = Valor Then Return I
        Next
        Return -1
    End Function

    <Theory>
    <InlineData(GetType(FrmCliente), "Nome")>
    <InlineData(GetType(FrmFuncionario), "NomeFunc")>
    <InlineData(GetType(FrmFornecedor), "RazaoSocial")>
    <InlineData(GetType(FrmCidade), "Nome")>
    <InlineData(GetType(FrmGrupo), "RazaoSocial")>
    <InlineData(GetType(FrmCst), "Nome")>
    <InlineData(GetType(FrmTipoDoc), "DscTipoDoc")>
    <InlineData(GetType(FrmTipoMonetario), "Nome")>
    <InlineData(GetType(FrmProdutoNfe), "Descricao")>
    <InlineData(GetType(FrmMarca), "DscMarcaFab")>
    <InlineData(GetType(FrmCedente), "Nome_Emitente")>
    Public Sub JanelaIncluiAlteraEExclui(Tipo As Type, Campo As String)
        Prepara()
        ' The ticks make the name unique, so rows left over from other runs never match in Linha.
        Dim Nome = "Teste " & Tipo.Name & " " & Now.Ticks
        Using Janela = CType(Activator.CreateInstance(Tipo), Form)
            Janela.Show()
            ' Each window names its field control after the record's property, so one Campo serves
            ' both the control lookup and the grid lookup.
            Controle(Of Control)(Janela, Campo).Text = Nome
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
            Dim I = Linha(Janela, Campo, Nome)
            ' The message boxes the guard answered are joined into the failure text, so a refused
            ' launch shows its reason.
            Assert.True(I >= 0, "incluído e listado " & String.Join(" | ", Avisos))

            Chama(Controle(Of DataGridView)(Janela, "Grid"), "OnCellDoubleClick", New DataGridViewCellEventArgs(1, I))
            Assert.Equal(Nome, Controle(Of Control)(Janela, Campo).Text)
            Controle(Of Control)(Janela, Campo).Text = Nome & " alterado"
            ' With a record loaded, the same button saves a change: the old name must disappear
            ' and the new one be listed, which shows that no second record was inserted.
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
            Assert.Equal(-1, Linha(Janela, Campo, Nome))
            I = Linha(Janela, Campo, Nome & " alterado")
            Assert.True(I >= 0, "alterado " & String.Join(" | ", Avisos))

            ' FrmCedente has no delete (ICedente has none); the others delete after the confirmation.
            If Tipo IsNot GetType(FrmCedente) Then
                ' The row is loaded again before the delete, and the confirmation box is answered
                ' Yes by the guard that Prepara started.
                Chama(Controle(Of DataGridView)(Janela, "Grid"), "OnCellDoubleClick", New DataGridViewCellEventArgs(1, I))
                Controle(Of Button)(Janela, "CmdExcluir").PerformClick()
                Assert.Equal(-1, Linha(Janela, Campo, Nome & " alterado"))
            End If
        End Using
    End Sub

    <Fact>
    Public Sub CedenteGuardaODigitoDaAgenciaComLetra()
        Prepara()
        ' Banco do Brasil writes the agency check digit 10 as X.
        Dim Nome = "Cedente BB " & Now.Ticks
        ' Lido is read from the field right after the double click and before any change, so it
        ' holds what the window loaded from the grid.
        Dim Lido As String
        Using Janela As New FrmCedente
            Janela.Show()
            Controle(Of Control)(Janela, "Nome_Emitente").Text = Nome
            Controle(Of Control)(Janela, "DVAgencia").Text = "X"
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
            Dim I = Linha(Janela, "Nome_Emitente", Nome)
            Assert.True(I >= 0, "incluído e listado " & String.Join(" | ", Avisos))
            Chama(Controle(Of DataGridView)(Janela, "Grid"), "OnCellDoubleClick", New DataGridViewCellEventArgs(1, I))
            Lido = Controle(Of Control)(Janela, "DVAgencia").Text
            Controle(Of Control)(Janela, "Nome_Emitente").Text = Nome & " alterado"
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
        End Using
        ' The grid shows the edited record even when the change was not saved: the row is read back from the table.
        Dim Alterados = Linhas("SELECT DVAgencia FROM contabancaria WHERE NOME = @Valor", Nome & " alterado")
        ' Cleanup runs before the assertions, and the trailing % removes both the original name
        ' and the altered one.
        Linhas("DELETE FROM contabancaria WHERE NOME LIKE @Valor", Nome & "%")
        Assert.Equal("X", Lido)
        Assert.Equal({"X"}, Alterados)
    End Sub

    <Fact>
    Public Sub ClienteAbertoPeloCodigoVemNaTela()
        Prepara()
        Dim Dao As New AdoCliente
        Dim Nome = "Cliente do codigo " & Now.Ticks
        ' Every text field is given a value, empty where unused, and Dao.Erro becomes the failure
        ' message if Incluir returns False.
        Assert.True(Dao.Incluir(New cliente With {.Nome = Nome, .TipoCliente = "Jurídico", .CNPJ = "11222333000181", .CPF = "", .Endereco = "", .InscricaoEstadual = "",
                                                   .Numero = "", .Complemento = "", .Bairro = "", .Cidade = "", .Estado = "", .CEP = "", .Email = "", .Contato = "",
                                                   .rg = "", .fone1 = "", .fone2 = "", .fax = "", .foneC = "", .enderecoC = "", .complementoC = "", .bairroC = "",
                                                   .cidadeC = "", .estadoC = "", .cepC = "", .Tempo = "", .fantasia = "", .Pais = "", .CodigoIBGEPais = "",
                                                   .CodCidade = "", .TipoContribuinte = "", .EmailFinanceiro = "", .inscricaosuframa = ""}), Dao.Erro)
        ' The code the database gave the record is taken from the first row listed under this
        ' unique name.
        Dim Codigo = Dao.Lista(0, Nome)(0).Codigo
        ' The window is built with that code and, once shown, must display this client's fields.
        Using Janela As New FrmCliente(CStr(Codigo))
            Janela.Show()
            Assert.Equal(Nome, Controle(Of TextBox)(Janela, "Nome").Text)
            ' AdoCliente reads a company's CNPJ into CPF, the field the window shows it in.
            Assert.Equal("11222333000181", Controle(Of TextBox)(Janela, "CPF").Text)
        End Using
        ' The client is deleted through the DAO, after the window is closed.
        Dao.Excluir(CInt(Codigo))
    End Sub

    <Fact>
    Public Sub ClienteDapperSemNascimentoGravaSemData()
        Prepara()
        ' IniciaBase runs before GetConexao is read, and the pair it returns, Item1 and Item2,
        ' builds the Dapper DAO.
        Call New Nfe_Net.Util().IniciaBase()
        Dim Nome = "Cliente sem nascimento " & Now.Ticks
        Dim Conexao = Cytanex.NFE.Variaveis.GetConexao()
        ' Disposing the DAO rolls the insert back.
        Using Dao As New ClienteDapper(Conexao.Item1, Conexao.Item2)
            Assert.True(Dao.Incluir(New cliente With {.Nome = Nome, .TipoCliente = "Jurídico", .CNPJ = "11222333000181", .CPF = "", .Endereco = "", .InscricaoEstadual = "",
                                                       .Numero = "", .Complemento = "", .Bairro = "", .Cidade = "", .Estado = "", .CEP = "", .Email = "", .Contato = "",
                                                       .rg = "", .fone1 = "", .fone2 = "", .fax = "", .foneC = "", .enderecoC = "", .complementoC = "", .bairroC = "",
                                                       .cidadeC = "", .estadoC = "", .cepC = "", .Tempo = "", .fantasia = "", .Pais = "", .CodigoIBGEPais = "",
                                                       .CodCidade = "", .TipoContribuinte = "", .EmailFinanceiro = "", .inscricaosuframa = "", .DataNascimento = ""}), Dao.Erro)
            ' Assert.Single also proves the insert made exactly one row, and the empty birth date
            ' is read back as an empty string.
            Assert.Equal("", Assert.Single(Dao.Lista(0, Nome)).DataNascimento)
        End Using
    End Sub

    <Fact>
    Public Sub FornecedorAlteradoGuardaAObservacao()
        Prepara()
        Dim Nome = "Fornecedor com nota " & Now.Ticks
        Using Janela As New FrmFornecedor
            Janela.Show()
            Controle(Of Control)(Janela, "RazaoSocial").Text = Nome
            Controle(Of Control)(Janela, "Obs").Text = "nota antiga"
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
            ' The row is looked up again after each launch, because a launch changes the grid's
            ' rows and the index may move.
            Chama(Controle(Of DataGridView)(Janela, "Grid"), "OnCellDoubleClick", New DataGridViewCellEventArgs(1, Linha(Janela, "RazaoSocial", Nome)))
            Controle(Of Control)(Janela, "Obs").Text = "nota nova"
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
            Chama(Controle(Of DataGridView)(Janela, "Grid"), "OnCellDoubleClick", New DataGridViewCellEventArgs(1, Linha(Janela, "RazaoSocial", Nome)))
            ' The note is read before the delete, so the record is removed even when the assertion
            ' then fails.
            Dim Nota = Controle(Of Control)(Janela, "Obs").Text
            Controle(Of Button)(Janela, "CmdExcluir").PerformClick()
            Assert.Equal("nota nova", Nota)
        End Using
    End Sub

    <Fact>
    Public Sub SubGrupoLancadoDepoisDeExcluirOutro()
        Prepara()
        Dim Nome = "Subgrupo " & Now.Ticks
        Dim DaoGrupo As New AdoGrupo
        ' A fresh group leaves the subgroup grid holding only what this test launches.
        Assert.True(DaoGrupo.Incluir(New Grupo With {.RazaoSocial = "Grupo do " & Nome}), DaoGrupo.Erro)
        ' Contagem of the group listed under its unique name is the code that the combo selects
        ' and that tblSubGrupo rows are filtered by.
        Dim Codigo = DaoGrupo.Lista(0, "Grupo do " & Nome)(0).Contagem
        Using Janela As New FrmSubGrupo
            Janela.Show()
            Dim Grid = Controle(Of DataGridView)(Janela, "GridSubGrupo")
            Controle(Of ComboBox)(Janela, "CboGrupo").SelectedValue = Codigo
            Controle(Of TextBox)(Janela, "SubGrupo").Text = Nome
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
            ' The new group has a single subgroup, so it sits in row 0.
            Assert.Equal(1, Grid.Rows.Count)
            ' The current cell is moved to the Descricao column of row 0, in addition to passing
            ' row 0 to the double click.
            Grid.CurrentCell = Grid.Rows(0).Cells("Descricao")
            Chama(Grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))
            Controle(Of Button)(Janela, "CmdExcluir").PerformClick()
            Controle(Of TextBox)(Janela, "SubGrupo").Text = Nome & " novo"
            ' A launch made after a delete must add a new record.
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
        End Using
        ' The subgroups are read straight from the DAO once the window is closed, and the
        ' subgroups and the group are cleaned up before the assertion.
        Dim Lancados = New AdoSubGrupo().Lista(0, "", Codigo)
        Linhas("DELETE FROM tblSubGrupo WHERE Grupo = @Valor", Codigo)
        DaoGrupo.Excluir(Codigo)
        ' Exactly one subgroup must remain, the new one, since the first was deleted and the
        ' second was added.
        Assert.Equal(Nome & " novo", Assert.Single(Lancados).Descricao)
    End Sub
End Class
