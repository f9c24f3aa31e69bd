Imports System.IO
Imports Nfe_Net
Imports Xunit

''' <summary>
''' Importação via XML by use of the ImportaXML window (FENRAVAN, on the SQL Server stand-in that
''' Nfe_Net.ini names): a folder with two authorised NF-e (nfeProc) is listed, both files are ticked
''' and imported; the notes, their items and their customers are written, each note's XML stored once
''' (the event files of the folder are no notes), and the window ends with "Processo Terminado!".
''' </summary>
Public Class ImportacaoXmlNotasTests

    ''' <summary>
    ''' Builds one authorised note with one item of 3 × 10.00 = 30.00. When Transporte is Nothing,
    ''' the If puts a single transp with modFrete 9 in its place; otherwise the given elements are
    ''' embedded as they are.
    ''' </summary>
    Private Shared Function NotaXml(Numero As String, Chave As String, Cnpj As String, Optional Transporte As XElement() = Nothing) As XElement
        Dim Nfe = <nfeProc versao="4.00">
                      <NFe>
                          <infNFe Id=<%= "NFe" & Chave %> versao="4.00">
                              <ide><cUF>31</cUF><cNF>12345678</cNF><natOp>Venda de mercadoria</natOp><mod>55</mod><serie>1</serie>
                                  <nNF><%= Numero %></nNF><dhEmi>2024-03-15T10:20:30-03:00</dhEmi><tpNF>1</tpNF><idDest>1</idDest>
                                  <cMunFG>3106200</cMunFG><tpImp>1</tpImp><tpEmis>1</tpEmis><cDV>9</cDV><tpAmb>2</tpAmb><finNFe>1</finNFe>
                                  <indFinal>0</indFinal><indPres>1</indPres><procEmi>0</procEmi><verProc>1.0</verProc></ide>
                              <emit><CNPJ>99888777000166</CNPJ><xNome>Emitente Teste</xNome><IE>0620000000001</IE><CRT>1</CRT>
                                  <enderEmit><xLgr>Rua A</xLgr><nro>1</nro><xBairro>Centro</xBairro><cMun>3106200</cMun><xMun>Belo Horizonte</xMun>
                                      <UF>MG</UF><CEP>30110000</CEP><cPais>1058</cPais><xPais>BRASIL</xPais></enderEmit></emit>
                              <dest><CNPJ><%= Cnpj %></CNPJ><xNome><%= "Cliente Importado " & Numero %></xNome>
                                  <enderDest><xLgr>Avenida B</xLgr><nro>200</nro><xBairro>Funcionarios</xBairro><cMun>3106200</cMun>
                                      <xMun>Belo Horizonte</xMun><UF>MG</UF><CEP>30130000</CEP><cPais>1058</cPais><xPais>BRASIL</xPais></enderDest>
                                  <indIEDest>1</indIEDest><IE>0621111111111</IE></dest>
                              <det nItem="1">
                                  <prod><cProd><%= "IMP" & Numero %></cProd><cEAN>SEM GTIN</cEAN><xProd><%= "Produto importado " & Numero %></xProd>
                                      <NCM>84713012</NCM><CFOP>5102</CFOP><uCom>UN</uCom><qCom>3.0000</qCom><vUnCom>10.0000</vUnCom><vProd>30.00</vProd>
                                      <cEANTrib>SEM GTIN</cEANTrib><uTrib>UN</uTrib><qTrib>3.0000</qTrib><vUnTrib>10.0000</vUnTrib><indTot>1</indTot></prod>
                                  <imposto><ICMS><ICMS00><orig>0</orig><CST>00</CST><modBC>3</modBC><vBC>30.00</vBC><pICMS>18.00</pICMS><vICMS>5.40</vICMS></ICMS00></ICMS>
                                      <PIS><PISAliq><CST>01</CST><vBC>30.00</vBC><pPIS>0.65</pPIS><vPIS>0.20</vPIS></PISAliq></PIS>
                                      <COFINS><COFINSAliq><CST>01</CST><vBC>30.00</vBC><pCOFINS>3.00</pCOFINS><vCOFINS>0.90</vCOFINS></COFINSAliq></COFINS></imposto>
                              </det>
                              <total><ICMSTot><vBC>30.00</vBC><vICMS>5.40</vICMS><vICMSDeson>0.00</vICMSDeson><vFCP>0.00</vFCP><vBCST>0.00</vBCST>
                                  <vST>0.00</vST><vFCPST>0.00</vFCPST><vFCPSTRet>0.00</vFCPSTRet><vProd>30.00</vProd><vFrete>0.00</vFrete><vSeg>0.00</vSeg>
                                  <vDesc>0.00</vDesc><vII>0.00</vII><vIPI>0.00</vIPI><vIPIDevol>0.00</vIPIDevol><vPIS>0.20</vPIS><vCOFINS>0.90</vCOFINS>
                                  <vOutro>0.00</vOutro><vNF>30.00</vNF></ICMSTot></total>
                              <%= If(Transporte, {<transp><modFrete>9</modFrete></transp>}) %>
                          </infNFe>
                      </NFe>
                      <protNFe versao="4.00"><infProt><tpAmb>2</tpAmb><verAplic>SVRS</verAplic><chNFe><%= Chave %></chNFe>
                          <dhRecbto>2024-03-15T10:21:00-03:00</dhRecbto><nProt>131240000000002</nProt><digVal>x</digVal><cStat>100</cStat>
                          <xMotivo>Autorizado o uso da NF-e</xMotivo></infProt></protNFe>
                  </nfeProc>
        ' XML literals written without xmlns have no namespace, so every element, the root
        ' included, is moved into the NF-e namespace before saving.
        Dim Ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
        For Each E In Nfe.DescendantsAndSelf()
            E.Name = Ns + E.Name.LocalName
        Next
        Return Nfe
    End Function

    ''' <summary>A registered event (procEventoNFe) on a note: cancelamento or carta de correção.</summary>
    Private Shared Function EventoXml(Chave As String, Tipo As String, Descricao As String, Detalhe As XElement) As XElement
        ' The Id joins "ID", the event type, the key and "01"; the retEvento with cStat 135 makes
        ' the file a registered event, not a bare request.
        Dim Evento = <procEventoNFe versao="1.00">
                         <evento versao="1.00">
                             <infEvento Id=<%= "ID" & Tipo & Chave & "01" %>><cOrgao>31</cOrgao><tpAmb>2</tpAmb><CNPJ>99888777000166</CNPJ>
                                 <chNFe><%= Chave %></chNFe><dhEvento>2024-03-16T09:30:00-03:00</dhEvento><tpEvento><%= Tipo %></tpEvento>
                                 <nSeqEvento>1</nSeqEvento><verEvento>1.00</verEvento>
                                 <detEvento versao="1.00"><descEvento><%= Descricao %></descEvento><%= Detalhe %></detEvento></infEvento>
                         </evento>
                         <retEvento versao="1.00"><infEvento><tpAmb>2</tpAmb><verAplic>SVRS</verAplic><cOrgao>31</cOrgao><cStat>135</cStat>
                             <xMotivo>Evento registrado e vinculado a NF-e</xMotivo><chNFe><%= Chave %></chNFe><nSeqEvento>1</nSeqEvento>
                             <nProt>131240000000003</nProt></infEvento></retEvento>
                     </procEventoNFe>
        ' As in NotaXml, only element names are moved into the namespace, so the attributes stay
        ' without one.
        Dim Ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
        For Each E In Evento.DescendantsAndSelf()
            E.Name = Ns + E.Name.LocalName
        Next
        Return Evento
    End Function

    ''' <summary>
    ''' Reads straight from the SQL Server database through the connection string of the program's
    ''' own connection class. The result is the first column of the first row, and it is Nothing
    ''' when no row matches.
    ''' </summary>
    Private Shared Function Valor(Sql As String, Chave As String) As Object
        Using Conexao As New SqlClient.SqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso),
              Comando As New SqlClient.SqlCommand(Sql, Conexao)
            ' The key is always bound as @Chave, so every query given to Valor must use that
            ' parameter name.
            Comando.Parameters.AddWithValue("@Chave", Chave)
            Conexao.Open()
            Return Comando.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub DuasNotasDoXmlImportadasComItensEClientes()
        Prepara()
        ' A Guid-named folder makes sure the window lists only the files this test writes.
        Dim Pasta = Path.Combine(Path.GetTempPath(), "importa-xml-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Pasta)
        ' Base has at most seven digits, so each Numero, Base plus "1" or "2", has at most eight
        ' and fits the nine-digit field of the key.
        Dim Base = CStr(Now.Ticks Mod 10000000)
        Dim Chaves As New List(Of String)
        ' The second note is an export note of the 4.00 layout, with weights written with the XML's decimal point.
        Dim Exportacao = {<transp><modFrete>0</modFrete><vol><qVol>1</qVol><pesoL>12.500</pesoL><pesoB>13.250</pesoB></vol></transp>,
                          <exporta><UFSaidaPais>SP</UFSaidaPais><xLocExporta>SANTOS</xLocExporta></exporta>}
        ' Only the note that ends in "2" gets the export elements; the first gets the default
        ' transp.
        For Each Numero In {Base & "1", Base & "2"}
            Dim Chave = "3124039988877700016655001" & Numero.PadLeft(9, "0"c) & "123456789"
            ' "22333" plus nine padded digits gives each customer a distinct 14-digit CNPJ that
            ' follows its note number.
            NotaXml(Numero, Chave, "22333" & Numero.PadLeft(9, "0"c), If(Numero = Base & "2", Exportacao, Nothing)).Save(Path.Combine(Pasta, Chave & "-procNFe.xml"))
            Chaves.Add(Chave)
        Next
        EventoXml(Chaves(0), "110111", "Cancelamento", <xJust>Teste de cancelamento importado</xJust>).Save(Path.Combine(Pasta, Chaves(0) & "_110111_01-procEventoNFe.xml"))
        EventoXml(Chaves(1), "110110", "Carta de Correcao", <xCorrecao>Correcao importada</xCorrecao>).Save(Path.Combine(Pasta, Chaves(1) & "_110110_01-procEventoNFe.xml"))

        ' The window must be shown before its controls are filled, and FiltraArquivos runs only
        ' after Pasta is set, so the listing reads the new folder.
        Using Janela As New ImportaXML
            Janela.Show()
            Controle(Of TextBox)(Janela, "Pasta").Text = Pasta
            Janela.FiltraArquivos()
            ' The select-all and import handlers are handed to Chama by name, with the window as
            ' sender and empty event arguments, so the import runs on every listed file.
            Chama(Janela, "CmdSelecionarTodos_Click", Janela, EventArgs.Empty)
            Chama(Janela, "CmdImportar_Click", Janela, EventArgs.Empty)
        End Using

        ' The whole run is expected to end with the "Processo Terminado!" message among the
        ' messages collected in Avisos.
        Assert.Contains(Avisos, Function(A) A.Contains("Processo Terminado!"))
        ' Filed in the month folder under the configured "enviados" folder (UniNfeConfig.xml).
        Dim Mes = Path.Combine(BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados, "Autorizados", "202403")
        For Each Chave In Chaves
            ' Characters 25 to 33 of the key hold the padded note number; CInt drops the leading
            ' zeros, so "000012341" becomes "12341", as CodNota holds it.
            Dim Numero = CInt(Chave.Substring(25, 9)).ToString()
            ' The note is stored with CodNota equal to its nNF.
            Assert.Equal(Numero, CStr(Valor("SELECT CodNota FROM NotaFiscalSaida WHERE ChaveAcesso = @Chave", Chave)))
            ' The item and the customer are found through joins on the note's key, so each one
            ' must be linked to the right note.
            Assert.Equal("Produto importado " & Numero, CStr(Valor("SELECT d.NomeProduto FROM dadosNfSaida d INNER JOIN NotaFiscalSaida n ON n.Codigo = d.Codnota WHERE n.ChaveAcesso = @Chave", Chave)))
            Assert.Equal("Cliente Importado " & Numero, CStr(Valor("SELECT c.NomeCliente FROM tblCliente c INNER JOIN NotaFiscalSaida n ON n.CodCliente = c.CodCliente WHERE n.ChaveAcesso = @Chave", Chave)))
            ' The path is passed as the message, so a failure shows which folder was searched.
            Assert.True(File.Exists(Path.Combine(Mes, Chave & "-procNFe.xml")), Mes)
            ' One note XML each: the event files that follow the notes are not saved as a note.
            Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM ArquivoXML WHERE Tipo = 0 AND NF = (SELECT CodNota FROM NotaFiscalSaida WHERE ChaveAcesso = @Chave)", Chave)))
        Next
        ' The stored weight is pesoL, 12.500 read as 12.5, so the point in the XML is taken as the
        ' decimal separator.
        Assert.Equal(12.5D, CDec(Valor("SELECT peso FROM NotaFiscalSaida WHERE ChaveAcesso = @Chave", Chaves(1))))
        ' The second pass: the cancellation and the correction letter of the folder reach their notes.
        Assert.Equal("CANCELADA", CStr(Valor("SELECT Status FROM NotaFiscalSaida WHERE ChaveAcesso = @Chave", Chaves(0))))
        ' The cancellation XML is filed in the same month folder, under the key followed by "-
        ' Cancelamento-procNFe.xml".
        Assert.True(File.Exists(Path.Combine(Mes, Chaves(0) & "- Cancelamento-procNFe.xml")))
        Assert.Equal("Correcao importada", CStr(Valor("SELECT Evento FROM cartacorrecao WHERE ChaveAcesso = @Chave", Chaves(1))))
        ' The letter's date, written as 'MM/dd/yy' text (GravaCarta), read month first as SQL Server reads it.
        Assert.Equal(#3/15/2024#, CDate(Valor("SELECT Data FROM cartacorrecao WHERE ChaveAcesso = @Chave", Chaves(1))))
        ' The temporary folder and all four files are deleted recursively.
        Directory.Delete(Pasta, True)
    End Sub
End Class
