Imports System.IO
Imports System.Net
Imports BeltaRex
Imports ComunicaoSefaz
Imports Cytanex.NFE
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The devolução by XML of the FENRAVAN edition (FrmNotaFiscalSaida "Devolução por XML" ->
''' FrmGera_Itens_Devolucao_NFE, "Buscar XML" -> DevolucaoNFe) on the SQL Server stand-in (the fixture's ini names
''' it) and the local SEFAZ replacement: a supplier's note issued to the company,
''' recorded at the SEFAZ replacement first and kept nowhere here, is found by its key: the ciência
''' da operação is sent, the XML downloaded and recorded, and its data come back for the return. "Todos" and
''' "CONFIRMAR ITENS" hand the items, linked to the company's product by the supplier's code (produtofornecedor)
''' and taxed by the product's return rule, to the invoice window, which launches them.
''' </summary>
<Collection("Servidores")>
Public Class DevolucaoXmlTests

    ''' <summary>
    ''' Fixture shared by the collection: Porta is the SEFAZ replacement's port, and Log is the text
    ''' added to failed assertions.
    ''' </summary>
    Private ReadOnly Servidor As ServidorLocal

    ''' <summary>
    ''' xUnit builds an instance per test, so Prepara runs before each one.
    ''' </summary>
    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    ''' <summary>The supplier's note (emitter 11444777000161) to CnpjEmpresa, signed, sent to the SEFAZ replacement.</summary>
    Private Function NotaDoFornecedor(CnpjEmpresa As String, Numero As String, CodigoItem As String) As String
        ' The 43 digits before the check digit: the XML's cUF (31), today's year and month, the
        ' supplier's CNPJ, model 55, series 001, the number padded to 9, emission type 1 and the
        ' cNF. PadLeft never truncates, so a Numero over 9 digits would lengthen the key; the
        ' tests pass at most 8.
        Dim Chave = "31" & Date.Today.ToString("yyMM") & "11444777000161" & "55" & "001" & Numero.PadLeft(9, "0"c) & "1" & "20240315"
        ' Modulo 11 over the 43 digits, with weights 2 to 9 repeating from the rightmost digit (2
        ' + I Mod 8).
        Dim Soma = 0
        For I = 0 To 42
            Soma += CInt(Chave.Substring(42 - I, 1)) * (2 + I Mod 8)
        Next
        ' A remainder of 0 or 1 gives digit 0, otherwise 11 minus it: a sum of 150 leaves 7 and
        ' gives 4. This makes the key 44 digits.
        Chave &= If(Soma Mod 11 < 2, 0, 11 - Soma Mod 11)
        ' The literal has no namespace. cDV repeats the key's last digit, and dest is the company,
        ' so the note is one the company received from the supplier.
        Dim Nfe = <NFe>
                      <infNFe Id=<%= "NFe" & Chave %> versao="4.00">
                          <ide><cUF>31</cUF><cNF>20240315</cNF><natOp>Venda de mercadoria</natOp><mod>55</mod><serie>1</serie>
                              <nNF><%= Numero %></nNF><dhEmi><%= Date.Now.ToString("yyyy-MM-ddTHH:mm:ss") & "-03:00" %></dhEmi><tpNF>1</tpNF>
                              <idDest>1</idDest><cMunFG>3106200</cMunFG><tpImp>1</tpImp><tpEmis>1</tpEmis><cDV><%= Chave.Substring(43) %></cDV>
                              <tpAmb>2</tpAmb><finNFe>1</finNFe><indFinal>0</indFinal><indPres>1</indPres><procEmi>0</procEmi><verProc>1.0</verProc></ide>
                          <emit><CNPJ>11444777000161</CNPJ><xNome>FORNECEDOR DE TESTE LTDA</xNome><IE>0620000000001</IE>
                              <enderEmit><xLgr>RUA DO FORNECEDOR</xLgr><nro>10</nro><xBairro>CENTRO</xBairro><cMun>3106200</cMun>
                                  <xMun>BELO HORIZONTE</xMun><UF>MG</UF><CEP>30110000</CEP><cPais>1058</cPais><xPais>BRASIL</xPais></enderEmit><CRT>3</CRT></emit>
                          <dest><CNPJ><%= CnpjEmpresa %></CNPJ><xNome>EMPRESA</xNome><indIEDest>9</indIEDest></dest>
                          <det nItem="1">
                              <prod><cProd><%= CodigoItem %></cProd><cEAN>SEM GTIN</cEAN><xProd>PECA DO FORNECEDOR</xProd><NCM>84713012</NCM><CFOP>5102</CFOP>
                                  <uCom>UN</uCom><qCom>4.0000</qCom><vUnCom>25.0000</vUnCom><vProd>100.00</vProd><cEANTrib>SEM GTIN</cEANTrib>
                                  <uTrib>UN</uTrib><qTrib>4.0000</qTrib><vUnTrib>25.0000</vUnTrib><indTot>1</indTot></prod>
                              <imposto><ICMS><ICMS00><orig>0</orig><CST>00</CST><modBC>3</modBC><vBC>100.00</vBC><pICMS>18.00</pICMS><vICMS>18.00</vICMS></ICMS00></ICMS></imposto>
                          </det>
                          <total><ICMSTot><vBC>100.00</vBC><vICMS>18.00</vICMS><vProd>100.00</vProd><vNF>100.00</vNF></ICMSTot></total>
                          <transp><modFrete>9</modFrete></transp>
                      </infNFe>
                  </NFe>
        ' Every element is renamed into the NF-e namespace because the literal's elements carry
        ' none; attributes are left as they are.
        Dim Ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
        For Each E In Nfe.DescendantsAndSelf()
            E.Name = Ns + E.Name.LocalName
        Next
        Dim Documento As New Xml.XmlDocument
        ' DisableFormatting keeps indentation whitespace out of the document before it is signed.
        Documento.LoadXml(Nfe.ToString(SaveOptions.DisableFormatting))
        ' The certificate looked up by the company's CNPJ signs infNFe, although the note names
        ' the supplier as its emitter.
        Dim Certificado = New CertificadoDigital(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaCertificado(CnpjEmpresa, "")
        Dim Assinado = New CertificadoDigital(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Assinar(Certificado, Documento, "infNFe")
        ' A SOAP 1.2 enviNFe batch with indSinc 1 (a synchronous answer), wrapping the signed NFe
        ' element.
        Dim Envelope = "<soap12:Envelope xmlns:soap12=""http://www.w3.org/2003/05/soap-envelope""><soap12:Body>" &
            "<nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4""><enviNFe versao=""4.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" &
            "<idLote>1</idLote><indSinc>1</indSinc>" & Assinado.DocumentElement.OuterXml & "</enviNFe></nfeDadosMsg></soap12:Body></soap12:Envelope>"
        Using Cliente As New WebClient
            Cliente.Headers(HttpRequestHeader.ContentType) = "application/soap+xml; charset=utf-8"
            ' cStat 100 means the replacement authorised the note and now holds it, which is what
            ' the later search by key depends on.
            Dim Resposta = Cliente.UploadString("http://127.0.0.1:" & Servidor.Porta & "/ws/NFeAutorizacao4", Envelope)
            Assert.True(Resposta.Contains("<cStat>100</cStat>"), Resposta)
        End Using
        ' The full 44-digit key is what the devolution window is given to search.
        Return Chave
    End Function

    <Fact>
    Public Sub NotaDoFornecedorBaixadaEDevolvidaComOsItensDoProduto()
        ' The company is the first emitter row; its CNPJ, passed through
        ' UtilNFe.AcertaCamposNumero, goes into dest.
        Dim Empresa = New ADO.DAOEmitente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0)
        ' Up to 8 digits taken from the clock, so keys, product descriptions and supplier codes
        ' differ between runs.
        Dim Numero = CStr(Now.Ticks Mod 100000000)
        Dim Chave = NotaDoFornecedor(UtilNFe.AcertaCamposNumero(Empresa.CNPJ), Numero, "F" & Numero)
        ' The company's registers for that supplier: the supplier (as the devolução registers one), the product bought
        ' from it, linked by the supplier's code, with its return rule inside the state, and the NCM in the NCM table.
        Dim Fornecedores As New ADO.DAOFornecedorNFE(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
        ' Pesquisa_Fornecedor_CNPJ gives 0 when no supplier has that CNPJ; FornecedorNovo records
        ' that the register is created here, so cleanup deletes only a register this test made.
        Dim Fornecedor = Fornecedores.Pesquisa_Fornecedor_CNPJ("11.444.777/0001-61")
        Dim FornecedorNovo = Fornecedor = 0
        If FornecedorNovo Then
            Fornecedor = Fornecedores.Incluir_Fornecedor_NFe(New Percistencia.Cliente With {
                .Nome = "FORNECEDOR DE TESTE LTDA", .CNPJ = "11.444.777/0001-61", .InscricaoEstadual = "0620000000001", .Endereco = "RUA DO FORNECEDOR",
                .Numero = "10", .Complemento = "", .Bairro = "CENTRO", .Cidade = "BELO HORIZONTE", .Estado = "MG", .CEP = "30110000", .Fone1 = "",
                .Fantasia = "", .CodCidade = "3106200"})
        End If
        ' Executa binds @Valor to its last argument and returns the scalar, here the new key from
        ' the trailing SELECT LAST_INSERT_ID.
        Dim Produto = CLng(ServidorLocal.Executa("INSERT INTO tblMercadoria (Descricao, Quantidade, Unidade, PrecoVenda, ClassificacaoFiscal, Ativo) VALUES (@Valor, 10, 'UN', 40, '84713012', 1); SELECT LAST_INSERT_ID()", "PECA COMPRADA " & Numero))
        ' Links the product to the supplier by the XML's cProd ("F" & Numero); this link is what
        ' turns the supplier's item into the company's product.
        ServidorLocal.Executa("INSERT INTO produtofornecedor (CodFornecedor, CodProduto, CodProdutoFornecedor) VALUES (" & Fornecedor & ", " & Produto & ", @Valor)", "F" & Numero)
        ' The rule the item is expected to take: a Saida rule for MG with CFOP 5202 and CST 49 for
        ' PIS and Cofins.
        Dim Regra = CLng(ServidorLocal.Executa("INSERT INTO produtoimposto (CodigoProduto, Origem, TipoTributacao, AliquotaIcms, Estado, CFOP, SituacaoTributariaPIS, SituacaoTributariaConfins, origemProduto) VALUES (@Valor, 'Saida', 'ICMS 00 - Tributada integralmente', 18, 'MG', '5202', '49 - Outras operações de saida', '49 - Outras operações de saida', '0 - Nacional'); SELECT LAST_INSERT_ID()", Produto))
        ' The NCM row is added only when absent, valid from today for one year, and removed at the
        ' end only if it was added here.
        Dim NcmNovo = CLng(ServidorLocal.Executa("SELECT COUNT(*) FROM ncm WHERE Ncm = '84713012'")) = 0
        If NcmNovo Then ServidorLocal.Executa("INSERT INTO ncm (Ncm, descricao, ex, vigenciainicio, vigenciafim) VALUES ('84713012', 'Maquinas portateis', '', @Valor, @Valor + INTERVAL 1 YEAR)", Date.Today)
        ' A return nature (as the catalogue gives it) and the salesman the note is saved under.
        Dim Natureza = CLng(ServidorLocal.Executa("INSERT INTO naturezaoperacao (nome, NomeNfe, origem, CfopDentro, CfopFora, CfopExterior, CFOPPadrao) VALUES (@Valor, @Valor, 'Saida', '5202', '6202', '7202', '5202'); SELECT LAST_INSERT_ID()", "DEVOLUCAO DE COMPRA " & Numero))
        ' The salesman is typed into CodVendedor before the note is finished.
        Dim Vendedor = CLng(ServidorLocal.Executa("INSERT INTO tblFuncionario (Nome, Ativo) VALUES (@Valor, 1); SELECT LAST_INSERT_ID()", "VENDEDOR " & Numero))
        ' Devolvida receives the list the devolution window raises. Mostrado collects, in order,
        ' the supplier's name, the first item's description and a marker for each fiscal check
        ' shown.
        Dim Devolvida As Percistencia.PDevolucaoNFe = Nothing
        Dim Mostrado As New List(Of String)
        ' "Devolução por XML" as the user goes through it: the key typed, "Buscar XML", "Todos", "CONFIRMAR ITENS".
        ' A fiscal check the launch of an item shows is noted and closed.
        Dim Usuario As New Timer With {.Interval = 200}
        ' The click on CmdDevolucaoXML returns only once the devolution is done, as the assertions
        ' right after it show, so this timer, ticking meanwhile, drives the window that click
        ' opens.
        AddHandler Usuario.Tick,
            Sub()
                ' The Mostrado.Count = 0 condition makes the window handled once only, even if it
                ' is still open on a later tick; ToList copies OpenForms before any form is
                ' closed.
                For Each Janela In Application.OpenForms.OfType(Of FrmGera_Itens_Devolucao_NFE)().Where(Function(J) J.Visible AndAlso Mostrado.Count = 0).ToList()
                    Janela.Controls.Find("ChaveAcesso", True)(0).Text = Chave
                    CType(Janela.Controls.Find("CmdBuscaXML", True)(0), Button).PerformClick()
                    Mostrado.Add(Janela.Controls.Find("Razao", True)(0).Text)
                    ' The first row of GridN; an empty grid gives Nothing, which CStr turns into
                    ' "" and fails the assertion on Mostrado.
                    Mostrado.Add(CStr(CType(Janela.Controls.Find("GridN", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow)().FirstOrDefault()?.Cells("GDescricao").Value))
                    CType(Janela.Controls.Find("OptTodos", True)(0), CheckBox).Checked = True
                    ' Subscribed before the confirmation, so the list it raises is caught.
                    AddHandler Janela.Event_Lista_Itens_Devolucao, Sub(Lista) Devolvida = Lista
                    CType(Janela.Controls.Find("CmdConfirmar", True)(0), Button).PerformClick()
                    ' The confirmation may already have disposed the window, so only a live one is
                    ' closed.
                    If Not Janela.IsDisposed Then Janela.Close()
                Next
            End Sub
        Dim Conferencia As New Timer With {.Interval = 200}
        AddHandler Conferencia.Tick,
            Sub()
                ' A fiscal check window is recorded and closed, so one that appears fails the
                ' count of Mostrado instead of blocking the run.
                For Each Janela In Application.OpenForms.OfType(Of FrmValidacaoFiscal)().ToList()
                    Mostrado.Add("conferência fiscal")
                    Janela.Close()
                Next
            End Sub
        Try
            ' The invoice window the user starts from; the Using disposes it once the note is
            ' saved.
            Using Nota As New FrmNotaFiscalSaida("")
                Nota.Show()
                ' Both timers start before the click, so they tick while it runs.
                Usuario.Start()
                Conferencia.Start()
                CType(Nota.Controls.Find("CmdDevolucaoXML", True)(0), Button).PerformClick()
                ' Exactly two entries: the supplier and its item were shown, and no fiscal check
                ' appeared while the items were launched.
                Assert.Equal({"FORNECEDOR DE TESTE LTDA", "PECA DO FORNECEDOR"}, Mostrado)
                Assert.True(Devolvida IsNot Nothing, Servidor.Log)
                ' The supplier on the return is the register found or created above.
                Assert.Equal(Fornecedor, Devolvida.IdFornecedor)
                Dim Item = Devolvida.Itens.Single()
                ' The item reaches the product through produtofornecedor and takes the rule's
                ' taxes: CFOP 5202, CST 00, PIS/Cofins 49.
                Assert.Equal({CStr(Produto), "5202", "00", "49"}, {CStr(Item.CodMercadoria), Item.CFOP, UtilNFe.AcertaCamposNumero(Item.CST_ICMS), UtilNFe.AcertaCamposNumero(Item.CST_PisCofins)})
                ' IdImposto is the key of the rule row inserted above.
                Assert.Equal(Regra, CLng(Item.IdImposto))
                ' The rule's own CFOP stays as it was inserted.
                Assert.Equal("5202", CStr(ServidorLocal.Executa("SELECT CFOP FROM produtoimposto WHERE Codigo = @Valor", Regra)))
                ' The invoice window: the return to the supplier, with the product launched under its rule.
                Assert.Equal("4- Devolução/Retorno", Nota.Controls.Find("FinalidadeEmissao", True)(0).Text)
                ' The supplier becomes the note's client.
                Assert.Equal(CStr(Fornecedor), Nota.Controls.Find("CodCliente", True)(0).Text)
                ' Each grid row is bound to a NotaFiscalDados.
                Dim Lancados = CType(Nota.Controls.Find("Itens", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(L) CType(L.DataBoundItem, NotaFiscalDados)).ToList()
                ' The quantity 4 comes from the XML's qCom of 4.0000.
                Assert.Equal({CStr(Produto) & "|5202|00|49|49|4"}, Lancados.Select(Function(L) String.Join("|", L.CodProduto, L.CFOP, L.CST, L.CstPis, L.CstCofins, CInt(L.Quantidade))).ToArray())
                ' "Dados p/ finalizar" (disabled by the licence refusal; the test begins behind it, with the button's
                ' handler) passes the fiscal check and opens FRMDadosTransp, where the note is saved ("Só gravar").
                Nota.Controls.Find("CodVendedor", True)(0).Text = CStr(Vendedor)
                ' PerformClick does nothing on a disabled button, so the private handler is
                ' invoked through reflection, with the form as sender.
                GetType(FrmNotaFiscalSaida).GetMethod("CmdConfirmaNota_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Nota, {Nota, EventArgs.Empty})
                ' Nothing beyond the two entries: finishing the note raised no fiscal check
                ' window.
                Assert.Empty(Mostrado.Skip(2))
                ' The handler leaves FRMDadosTransp open; the Using disposes it after the save.
                Assert.True(Application.OpenForms.OfType(Of FRMDadosTransp)().Any(), Servidor.Log)
                Using Dados = Application.OpenForms.OfType(Of FRMDadosTransp)().Single()
                    Dados.Controls.Find("CondPag", True)(0).Text = "0 - A Vista"
                    ' Saves through GravaNotaTests' helper, the path "Só gravar" takes.
                    GravaNotaTests.Gravar(Dados, False)
                End Using
            End Using
            ' NotaReferencia links the saved note to the supplier's key, which is how the saved
            ' note is found here.
            Dim Salva = CLng(ServidorLocal.Executa("SELECT CodNota FROM NotaReferencia WHERE ChaveAcesso = @Valor", Chave))
            ' CONCAT_WS joins the fields, and EFORNECEDOR + 0 turns the flag into a number:
            ' finality 4, the supplier as client, flag 1.
            Assert.Equal("4|" & Fornecedor & "|1", CStr(ServidorLocal.Executa("SELECT CONCAT_WS('|', finalidadeEmissao, codcliente, EFORNECEDOR + 0) FROM NotaFiscalSaida WHERE codigo = @Valor", Salva)))
            ' GROUP_CONCAT over the note's items must give a single item carrying the product,
            ' CFOP and CSTs of the rule.
            Assert.Equal(CStr(Produto) & "|5202|00|49|49", CStr(ServidorLocal.Executa("SELECT GROUP_CONCAT(CONCAT_WS('|', codproduto, CFOP, cst, cstpis, cstcofins)) FROM dadosNfSaida WHERE Codnota = @Valor", Salva)))
        Finally
            ' Disposing the timers stops them from ticking into later tests in the same host.
            Usuario.Dispose()
            Conferencia.Dispose()
            ' Items and notes are found through NotaReferencia, so they are deleted before the
            ' reference rows go.
            For Each Tabela In {"dadosNfSaida WHERE Codnota", "NotaFiscalSaida WHERE codigo"}
                ServidorLocal.Executa("DELETE FROM " & Tabela & " IN (SELECT CodNota FROM NotaReferencia WHERE ChaveAcesso = @Valor)", Chave)
            Next
            ServidorLocal.Executa("DELETE FROM NotaReferencia WHERE ChaveAcesso = @Valor", Chave)
            ServidorLocal.Executa("DELETE FROM naturezaoperacao WHERE codigo = @Valor", Natureza)
            ServidorLocal.Executa("DELETE FROM tblFuncionario WHERE CodFuncionario = @Valor", Vendedor)
            ServidorLocal.Executa("DELETE FROM produtoimposto WHERE Codigo = @Valor", Regra)
            ServidorLocal.Executa("DELETE FROM produtofornecedor WHERE CodProduto = @Valor", Produto)
            ServidorLocal.Executa("DELETE FROM tblMercadoria WHERE CodMercadoria = @Valor", Produto)
            ' The NCM and the supplier are removed only when this test created them.
            If NcmNovo Then ServidorLocal.Executa("DELETE FROM ncm WHERE Ncm = '84713012'")
            If FornecedorNovo Then ServidorLocal.Executa("DELETE FROM tblfornecedor WHERE CodFornecedor = @Valor", Fornecedor)
        End Try
        ' The downloaded XML is recorded as an incoming note's file.
        Dim Gravado = New ADO.AdoArquivoXML(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Recuperar("", "", "", Percistencia.TipoServico.DownloadXMLEntrada, Chave, "")
        ' Checked after cleanup, which leaves this row alone: the downloaded XML stays recorded as
        ' DownloadXMLEntrada under the key.
        Assert.True(Gravado.Count = 1, "sem xml gravado")
        Assert.Contains(Chave, Gravado(0).Arquivo)
    End Sub
    ''' <summary>Types Texto into a cell of the grid and leaves it, as the user does.</summary>
    Private Shared Sub Digita(Grade As DataGridView, Linha As Integer, Coluna As String, Texto As String)
        ' Making the cell current and editing it runs the grid's edit events as typing does, and
        ' EndEdit commits the value; BeginEdit(False) leaves the cell's text unselected.
        Grade.CurrentCell = Grade.Rows(Linha).Cells(Coluna)
        Grade.BeginEdit(False)
        Grade.EditingControl.Text = Texto
        Grade.EndEdit()
    End Sub

    ''' <summary>
    ''' A supplier the company has no register of: its items come unlinked, the user types the product's code, the
    ''' CFOP, the CSTs; "CONFIRMAR ITENS" registers the supplier (FornecedorNfeFenravan) and hands the items on.
    ''' </summary>
    <Fact>
    Public Sub FornecedorNovoCadastradoNaDevolucao()
        ' As in the test above, the supplier's note is authorised at the replacement under a fresh
        ' number.
        Dim Empresa = New ADO.DAOEmitente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0)
        Dim Numero = CStr(Now.Ticks Mod 100000000)
        Dim Chave = NotaDoFornecedor(UtilNFe.AcertaCamposNumero(Empresa.CNPJ), Numero, "F" & Numero)
        Dim Fornecedores As New ADO.DAOFornecedorNFE(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
        ' A register of that supplier already there is set aside for the test.
        Dim Existente = Fornecedores.Pesquisa_Fornecedor_CNPJ("11.444.777/0001-61")
        ' Setting CGC to 'teste' hides an existing register from the CNPJ search; with Existente
        ' at 0, no row changes. The Finally gives the CNPJ back.
        ServidorLocal.Executa("UPDATE tblfornecedor SET CGC = 'teste' WHERE CodFornecedor = @Valor", Existente)
        ' The product gets no produtofornecedor link, so the item arrives with product code 0.
        Dim Produto = CLng(ServidorLocal.Executa("INSERT INTO tblMercadoria (Descricao, Quantidade, Unidade, PrecoVenda, ClassificacaoFiscal, Ativo) VALUES (@Valor, 10, 'UN', 40, '84713012', 1); SELECT LAST_INSERT_ID()", "PECA COMPRADA " & Numero))
        Dim Devolvida As Percistencia.PDevolucaoNFe = Nothing
        ' Stays 0 until the register is read, so a failure before that leaves the Finally's delete
        ' matching no supplier.
        Dim Cadastrado = 0
        Try
            ' The devolution window is opened on its own, without the invoice window.
            Using Janela As New FrmGera_Itens_Devolucao_NFE(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
                Janela.Show()
                Janela.Controls.Find("ChaveAcesso", True)(0).Text = Chave
                CType(Janela.Controls.Find("CmdBuscaXML", True)(0), Button).PerformClick()
                CType(Janela.Controls.Find("OptTodos", True)(0), CheckBox).Checked = True
                Dim Itens = CType(Janela.Controls.Find("GridD", True)(0), DataGridView)
                Assert.Equal(0, CInt(Itens.Rows(0).Cells("GCodMercadoria").Value))
                Digita(Itens, 0, "GCodMercadoria", CStr(Produto))
                ' The CFOP picked from the return CFOPs the window lists.
                Dim Cfops = CType(CType(Itens.Columns("IdImposto"), DataGridViewComboBoxColumn).DataSource, List(Of Percistencia.PProduto_Imposto))
                ' Single needs exactly one listed rule with CFOP 5202; that rule's Id is the combo
                ' cell's value.
                Itens.Rows(0).Cells("IdImposto").Value = Cfops.Single(Function(C) C.CFOP = "5202").Id
                ' Column names as the window has them: the ICMS CST here, and the PIS/Cofins CST
                ' next.
                Digita(Itens, 0, "DataGridViewTextBoxColumn11", "00")
                Digita(Itens, 0, "GDCSTPisCofins", "49")
                AddHandler Janela.Event_Lista_Itens_Devolucao, Sub(Lista) Devolvida = Lista
                CType(Janela.Controls.Find("CmdConfirmar", True)(0), Button).PerformClick()
            End Using
            ' Read after the window is closed: the confirmation has registered the supplier under
            ' the CNPJ.
            Cadastrado = Fornecedores.Pesquisa_Fornecedor_CNPJ("11.444.777/0001-61")
            Assert.True(Devolvida IsNot Nothing, Servidor.Log)
            Assert.True(Cadastrado > 0 AndAlso Devolvida.IdFornecedor = Cadastrado, Servidor.Log)
            Dim Item = Devolvida.Itens.Single()
            Assert.Equal({CStr(Produto), "5202", "00", "49"}, {CStr(Item.CodMercadoria), Item.CFOP, UtilNFe.AcertaCamposNumero(Item.CST_ICMS), UtilNFe.AcertaCamposNumero(Item.CST_PisCofins)})
        Finally
            ' Any tax rule left for the product is removed by product code, since no rule key is
            ' kept here.
            ServidorLocal.Executa("DELETE FROM produtoimposto WHERE CodigoProduto = @Valor", Produto)
            ServidorLocal.Executa("DELETE FROM tblMercadoria WHERE CodMercadoria = @Valor", Produto)
            ' Deletes the register the confirmation made; 0 matches nothing.
            ServidorLocal.Executa("DELETE FROM tblfornecedor WHERE CodFornecedor = @Valor", Cadastrado)
            ' Gives the set-aside register its CNPJ back.
            ServidorLocal.Executa("UPDATE tblfornecedor SET CGC = '11.444.777/0001-61' WHERE CodFornecedor = @Valor", Existente)
        End Try
    End Sub
End Class
