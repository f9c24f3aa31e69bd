Imports System.IO
Imports Nfe_Net
Imports Xunit

''' <summary>
''' Importação via XML: an authorized NF-e (nfeProc) made here is read by ImportacaoXML, and its
''' customer is registered by the ImportaXML window as the import does.
''' </summary>
Public Class ImportacaoTests
    Private Const Cep As String = "30130000"

    ''' <summary>
    ''' Builds one det element whose quantity, unit price and total are passed as strings, so they
    ''' reach the XML with the decimal point and places given here; every tax value in it is zero.
    ''' </summary>
    Private Shared Function Item(n As Integer, Nome As String, Qtd As String, Unit As String, Total As String) As XElement
        Return <det nItem=<%= n %>>
                   <prod>
                       <cProd><%= "P" & n %></cProd><cEAN>SEM GTIN</cEAN><xProd><%= Nome %></xProd><NCM>84713012</NCM>
                       <CFOP>5102</CFOP><uCom>UN</uCom><qCom><%= Qtd %></qCom><vUnCom><%= Unit %></vUnCom><vProd><%= Total %></vProd>
                       <cEANTrib>SEM GTIN</cEANTrib><uTrib>UN</uTrib><qTrib><%= Qtd %></qTrib><vUnTrib><%= Unit %></vUnTrib><indTot>1</indTot>
                   </prod>
                   <imposto>
                       <ICMS><ICMS00><orig>0</orig><CST>00</CST><modBC>3</modBC><vBC><%= Total %></vBC><pICMS>18.00</pICMS><vICMS>0.00</vICMS></ICMS00></ICMS>
                       <PIS><PISAliq><CST>01</CST><vBC><%= Total %></vBC><pPIS>0.65</pPIS><vPIS>0.00</vPIS></PISAliq></PIS>
                       <COFINS><COFINSAliq><CST>01</CST><vBC><%= Total %></vBC><pCOFINS>3.00</pCOFINS><vCOFINS>0.00</vCOFINS></COFINSAliq></COFINS>
                   </imposto>
               </det>
    End Function

    ''' <summary>
    ''' Builds an authorised note: the NFe with two items and the protNFe, whose chNFe and the
    ''' infNFe Id ("NFe" followed by the key) both come from Chave.
    ''' </summary>
    Private Shared Function NotaXml(Numero As String, Chave As String, Cliente As String, Cnpj As String) As XElement
        Dim Nfe = <nfeProc versao="4.00">
                      <NFe>
                          <infNFe Id=<%= "NFe" & Chave %> versao="4.00">
                              <ide><cUF>31</cUF><cNF>12345678</cNF><natOp>Venda de mercadoria</natOp><mod>55</mod><serie>1</serie>
                                  <nNF><%= Numero %></nNF><dhEmi>2024-03-15T10:20:30-03:00</dhEmi><dhSaiEnt>2024-03-15T10:20:30-03:00</dhSaiEnt>
                                  <tpNF>1</tpNF><idDest>1</idDest><cMunFG>3106200</cMunFG><tpImp>1</tpImp><tpEmis>1</tpEmis><cDV>9</cDV>
                                  <tpAmb>2</tpAmb><finNFe>1</finNFe><indFinal>0</indFinal><indPres>1</indPres><procEmi>0</procEmi><verProc>1.0</verProc></ide>
                              <emit><CNPJ>99888777000166</CNPJ><xNome>Emitente Teste</xNome><IE>0620000000001</IE><CRT>1</CRT>
                                  <enderEmit><xLgr>Rua A</xLgr><nro>1</nro><xBairro>Centro</xBairro><cMun>3106200</cMun><xMun>Belo Horizonte</xMun>
                                      <UF>MG</UF><CEP>30110000</CEP><cPais>1058</cPais><xPais>BRASIL</xPais><fone>3133330000</fone></enderEmit></emit>
                              <dest><CNPJ><%= Cnpj %></CNPJ><xNome><%= Cliente %></xNome>
                                  <enderDest><xLgr>Avenida B</xLgr><nro>200</nro><xCpl>Sala 3</xCpl><xBairro>Funcionarios</xBairro><cMun>3106200</cMun>
                                      <xMun>Belo Horizonte</xMun><UF>MG</UF><CEP><%= Cep %></CEP><cPais>1058</cPais><xPais>BRASIL</xPais><fone>3132220000</fone></enderDest>
                                  <indIEDest>1</indIEDest><IE>0621111111111</IE><email>cliente@teste.example</email></dest>
                              <%= Item(1, "Teclado", "2.0000", "50.2500", "100.50") %>
                              <%= Item(2, "Mouse", "1.0000", "50.0000", "50.00") %>
                              <total><ICMSTot><vBC>150.50</vBC><vICMS>0.00</vICMS><vICMSDeson>0.00</vICMSDeson><vFCP>0.00</vFCP><vBCST>0.00</vBCST>
                                  <vST>0.00</vST><vFCPST>0.00</vFCPST><vFCPSTRet>0.00</vFCPSTRet><vProd>150.50</vProd><vFrete>0.00</vFrete><vSeg>0.00</vSeg>
                                  <vDesc>0.00</vDesc><vII>0.00</vII><vIPI>0.00</vIPI><vIPIDevol>0.00</vIPIDevol><vPIS>0.00</vPIS><vCOFINS>0.00</vCOFINS>
                                  <vOutro>0.00</vOutro><vNF>150.50</vNF></ICMSTot></total>
                              <transp><modFrete>9</modFrete></transp>
                              <infAdic><infCpl>Nota de teste</infCpl></infAdic>
                          </infNFe>
                      </NFe>
                      <protNFe versao="4.00"><infProt><tpAmb>2</tpAmb><verAplic>SVRS</verAplic><chNFe><%= Chave %></chNFe>
                          <dhRecbto>2024-03-15T10:21:00-03:00</dhRecbto><nProt>131240000000001</nProt><digVal>x</digVal><cStat>100</cStat>
                          <xMotivo>Autorizado o uso da NF-e</xMotivo></infProt></protNFe>
                  </nfeProc>
        ' Every element of the document is in the NF-e namespace, as SEFAZ returns it.
        Dim Ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
        ' DescendantsAndSelf includes the nfeProc root, so every element is renamed; attributes
        ' such as Id and versao keep no namespace, because only element names are changed.
        For Each E In Nfe.DescendantsAndSelf()
            E.Name = Ns + E.Name.LocalName
        Next
        Return Nfe
    End Function

    <Fact>
    Public Sub NotaDoXmlLidaEClienteCadastrado()
        Prepara()
        ' Ticks Mod 100000000 gives at most eight digits, so the PadLeft(9) in the key and the
        ' PadLeft(8) in the CNPJ below never have to cut anything.
        Dim Numero = CStr(Now.Ticks Mod 100000000)
        ' The key is a 25-character prefix, the number padded to nine digits and a nine-character
        ' tail; with Numero "12345" the middle part is "000012345".
        Dim Chave = "3124039988877700016655001" & Numero.PadLeft(9, "0"c) & "123456789"
        Dim Cliente = "Cliente XML " & Numero
        Dim Cnpj = "112223" & Numero.PadLeft(8, "0"c)
        Dim CnpjFormatado = Cnpj.Substring(0, 2) & "." & Cnpj.Substring(2, 3) & "." & Cnpj.Substring(5, 3) & "/" & Cnpj.Substring(8, 4) & "-" & Cnpj.Substring(12, 2)
        Dim Arquivo = Path.Combine(Path.GetTempPath(), Chave & "-procNFe.xml")
        ' The file name ends in "-procNFe.xml" and sits in the temp folder; it is removed at the
        ' end of the test.
        NotaXml(Numero, Chave, Cliente, Cnpj).Save(Arquivo)

        Dim Leitor As New ImportacaoXML
        ' Erros is passed as the assertion's message, so a failed read shows the importer's own
        ' errors.
        Assert.True(Leitor.ImportaXML(Arquivo), Leitor.Erros)
        Dim Nota = Leitor.NFE
        Assert.Equal(Numero, Nota.NumeroNota)
        Assert.Equal(Chave, Nota.ChaveAcesso)
        ' The protocol comes from nProt in protNFe, not from the NFe part.
        Assert.Equal("131240000000001", Nota.Protocolo)
        ' dhEmi 2024-03-15T10:20:30-03:00 is expected back as dd/MM/yy text, which gives
        ' "15/03/24".
        Assert.Equal("15/03/24", Nota.Emissao)
        ' 150.5 is vNF, and it equals the items' totals: 2 × 50.25 = 100.50 for the first item
        ' plus 1 × 50.00 for the second.
        Assert.Equal(150.5D, Nota.Valor_Total_NF)
        Assert.Equal(CnpjFormatado, Nota.CNPJ_Destinatario)
        ' The items are expected in document order, Teclado (nItem 1) before Mouse (nItem 2).
        Assert.Equal({"Teclado", "Mouse"}, Leitor.NFe_Lista_Dados.Select(Function(D) D.NomeProduto).ToArray())
        Assert.Equal({2D, 1D}, Leitor.NFe_Lista_Dados.Select(Function(D) D.Quantidade).ToArray())
        ' The totals come from vProd, "100.50" and "50.00", read as decimals.
        Assert.Equal({100.5D, 50D}, Leitor.NFe_Lista_Dados.Select(Function(D) D.ValorTotal).ToArray())

        Using Janela As New ImportaXML
            Dim Codigo As Integer
            ' Codigo starts at zero, so the next assertion passes only if SalvaCliente writes the
            ' new customer's code back through this argument.
            Janela.SalvaCliente(Nota, Codigo)
            Assert.True(Codigo > 0)
            Dim Gravado = New AdoCliente().Lista(Codigo)(0)
            Assert.Equal(Cliente, Gravado.Nome)
            ' The dest carries a CNPJ element and no CPF, and the customer is expected to be
            ' stored as Jurídico.
            Assert.Equal("Jurídico", Gravado.TipoCliente)
            ' A company's document is read back in CPF (AdoCliente); the CEP is stored masked.
            Assert.Equal(CnpjFormatado, Gravado.CPF)
            Assert.Equal("30.130-000", Gravado.CEP)
            Assert.Equal("Belo Horizonte", Gravado.Cidade)
            ' The customer is deleted by its code so that later runs start without it.
            Call New AdoCliente().Excluir(Codigo)
        End Using
        ' The temporary note file is deleted last, after the window has been disposed.
        File.Delete(Arquivo)
    End Sub
End Class
