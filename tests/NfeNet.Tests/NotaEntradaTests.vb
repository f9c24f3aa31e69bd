Imports Nfe_Net
Imports Xunit

''' <summary>
''' Cadastro > Nota fiscal entrada (FenravanNet.exe 12): FrmNotaEntrada, as FENRAVAN on the local SQL
''' Server stand-in, saves a note with two items: Lançar Item includes the header and each item
''' (tblNFEProduto, each with its own CodCompra), Salvar alters the header with its totals and the
''' window shows the note and its items back. Saving a note after a newer one was saved keeps that
''' note and its items. Nova clears the fields inside a panel too.
''' </summary>
Public Class NotaEntradaTests

    ''' <summary>
    ''' Two items are launched and the note is saved. Their values are 2 × 10,50 = 21 and 3 × 4,25 =
    ''' 12,75, so the header's totals should be 33,75. The database text uses a dot (33.75), while
    ''' the window's field keeps the comma.
    ''' </summary>
    <Fact>
    Public Sub NotaComDoisItensGravadaEMostrada()
        Ambiente.Prepara()
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        Call New Util().IniciaBase()
        ' The note number is at most six digits and changes with the clock, so the WHERE clauses
        ' and the cleanup find only this run's rows.
        Dim Numero = (Now.Ticks Mod 1000000).ToString
        Using Janela As New FrmNotaEntrada
            Try
                Janela.Show()
                Controle(Of TextBox)(Janela, "numeronota").Text = Numero
                Controle(Of Control)(Janela, "CodFornecedor").Text = "1"
                ' Each entry holds the product code, the quantity and the unit price, written with
                ' a decimal comma as a user types it.
                For Each Item In {({"13", "2", "10,50"}), ({"14", "3", "4,25"})}
                    Controle(Of Control)(Janela, "CodProduto").Text = Item(0)
                    Controle(Of Control)(Janela, "Quantidade").Text = Item(1)
                    Controle(Of Control)(Janela, "PrCompra").Text = Item(2)
                    ' The item's purchase value is worked out before Lançar, which gives the
                    ' ValorTotal of 21 and 12.75 checked below.
                    Janela.CalculaValorCompra()
                    Controle(Of Control)(Janela, "CFOP").Text = "1102"
                    Controle(Of Button)(Janela, "CmdLancar").PerformClick()
                Next
                Controle(Of Button)(Janela, "CmdSalvar").PerformClick()
                ' Assert.Single fails if Lançar and Salvar left more than one header with this
                ' number. CONCAT_WS turns the row into one comparable string.
                Dim Nota = Assert.Single(Linhas("SELECT CONCAT_WS('|', CodNFE, CodFornec, TotalMerc, TotalNFE) FROM tblnotafiscalentrada WHERE NumNFE = @Valor", Numero))
                Assert.Equal(Controle(Of Control)(Janela, "CodNFE").Text & "|1|33.75|33.75", Nota)
                ' The rows are sorted by CodCompra and expected in launch order. The last column
                ' is 1 when the item got a positive CodCompra of its own.
                Dim Itens = Linhas("SELECT CONCAT_WS('|', p.Item, p.CodMercadoria, p.Quantidade, p.ValorUnitario, p.ValorTotal, p.CFOP, p.CodCompra > 0) FROM tblnfeproduto p JOIN tblnotafiscalentrada n ON n.CodNFE = p.CodNFE WHERE n.NumNFE = @Valor ORDER BY p.CodCompra", Numero)
                ' Item numbers run 1 and 2 in launch order. Each ValorTotal is quantity × unit
                ' price.
                Assert.Equal({"1|13|2|10.5|21|1102|1", "2|14|3|4.25|12.75|1102|1"}, Itens)
                Assert.Equal(2, Controle(Of DataGridView)(Janela, "gridprodutosnota").RowCount)
                Assert.Equal("33,75", Controle(Of Control)(Janela, "TotalNota").Text)
            Finally
                ' The LEFT JOIN also deletes a header with no items. Because this runs in Finally,
                ' a failed assertion still leaves no rows behind.
                Linhas("DELETE p, n FROM tblnotafiscalentrada n LEFT JOIN tblnfeproduto p ON p.CodNFE = n.CodNFE WHERE n.NumNFE = @Valor", Numero)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Two windows share one note number. Janela launches an item, which includes its header. Outra
    ''' then saves a newer header with the same number and no items. Janela's Salvar must stay on
    ''' its own note.
    ''' </summary>
    <Fact>
    Public Sub NotaSalvaDepoisDeOutraMaisNovaFicaComSeusItens()
        Ambiente.Prepara()
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        Call New Util().IniciaBase()
        Dim Numero = (Now.Ticks Mod 1000000).ToString
        Using Janela As New FrmNotaEntrada, Outra As New FrmNotaEntrada
            Try
                Janela.Show()
                Controle(Of TextBox)(Janela, "numeronota").Text = Numero
                Controle(Of Control)(Janela, "CodFornecedor").Text = "1"
                Controle(Of Control)(Janela, "CodProduto").Text = "13"
                Controle(Of Control)(Janela, "Quantidade").Text = "2"
                Controle(Of Control)(Janela, "PrCompra").Text = "10,50"
                Janela.CalculaValorCompra()
                Controle(Of Button)(Janela, "CmdLancar").PerformClick()
                ' This is read right after Lançar, the moment Janela's header is included, so it
                ' is the code the item belongs to.
                Dim Codigo = Controle(Of Control)(Janela, "CodNFE").Text
                Outra.Show()
                Controle(Of TextBox)(Outra, "numeronota").Text = Numero
                Controle(Of Control)(Outra, "CodFornecedor").Text = "1"
                ' This saves a header newer than Janela's, with the same number and supplier.
                Controle(Of Button)(Outra, "CmdSalvar").PerformClick()
                Controle(Of Button)(Janela, "CmdSalvar").PerformClick()
                Assert.Equal(Codigo, Controle(Of Control)(Janela, "CodNFE").Text)
                ' Outra launched no items, so exactly one item row should exist, and it should
                ' carry Janela's code. If the item had moved to the newer header, it would carry
                ' another code.
                Assert.Equal({Codigo}, Linhas("SELECT CAST(p.CodNFE AS CHAR) FROM tblnfeproduto p JOIN tblnotafiscalentrada n ON n.CodNFE = p.CodNFE WHERE n.NumNFE = @Valor", Numero))
            Finally
                ' Both headers share NumNFE, so this one delete removes both notes and the item.
                Linhas("DELETE p, n FROM tblnotafiscalentrada n LEFT JOIN tblnfeproduto p ON p.CodNFE = n.CodNFE WHERE n.NumNFE = @Valor", Numero)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NovaLimpaCamposDeUmPainel()
        Ambiente.Prepara()
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        Using Janela As New FrmNotaEntrada
            Janela.Show()
            ' The field sits inside a Panel rather than directly on the form, so Nova reaches it
            ' only if the clearing goes down into child containers.
            Dim Campo As New TextBox With {.Text = "123"}
            Dim Painel As New Panel
            Painel.Controls.Add(Campo)
            Janela.Controls.Add(Painel)
            Controle(Of Button)(Janela, "CmdNova").PerformClick()
            Assert.Equal("", Campo.Text)
        End Using
    End Sub
End Class
