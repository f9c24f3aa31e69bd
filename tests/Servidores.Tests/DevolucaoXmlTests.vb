Imports System.IO
Imports System.Net
Imports BeltaRex
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The devolução by XML of the FENRAVAN edition (FrmNotaFiscalSaida "Devolução por XML" ->
''' FrmGera_Itens_Devolucao_NFE, "Buscar XML" -> DevolucaoNFe) on the SQL Server stand-in (the fixture's ini names
''' it) and the local SEFAZ replacement: a supplier's note issued to the company,
''' recorded at the SEFAZ replacement first and kept nowhere here, is found by its key: the ciência
''' da operação is sent, the XML downloaded and recorded, and its data come back for the return.
''' </summary>
<Collection("Servidores")>
Public Class DevolucaoXmlTests

    Private ReadOnly Servidor As ServidorLocal

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    ''' <summary>The supplier's note (emitter 11444777000161) to CnpjEmpresa, signed, sent to the SEFAZ replacement.</summary>
    Private Function NotaDoFornecedor(CnpjEmpresa As String, Numero As String) As String
        Dim Chave = "31" & Date.Today.ToString("yyMM") & "11444777000161" & "55" & "001" & Numero.PadLeft(9, "0"c) & "1" & "20240315"
        Dim Soma = 0
        For I = 0 To 42
            Soma += CInt(Chave.Substring(42 - I, 1)) * (2 + I Mod 8)
        Next
        Chave &= If(Soma Mod 11 < 2, 0, 11 - Soma Mod 11)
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
                              <prod><cProd>F100</cProd><cEAN>SEM GTIN</cEAN><xProd>PECA DO FORNECEDOR</xProd><NCM>84713012</NCM><CFOP>5102</CFOP>
                                  <uCom>UN</uCom><qCom>4.0000</qCom><vUnCom>25.0000</vUnCom><vProd>100.00</vProd><cEANTrib>SEM GTIN</cEANTrib>
                                  <uTrib>UN</uTrib><qTrib>4.0000</qTrib><vUnTrib>25.0000</vUnTrib><indTot>1</indTot></prod>
                              <imposto><ICMS><ICMS00><orig>0</orig><CST>00</CST><modBC>3</modBC><vBC>100.00</vBC><pICMS>18.00</pICMS><vICMS>18.00</vICMS></ICMS00></ICMS></imposto>
                          </det>
                          <total><ICMSTot><vBC>100.00</vBC><vICMS>18.00</vICMS><vProd>100.00</vProd><vNF>100.00</vNF></ICMSTot></total>
                          <transp><modFrete>9</modFrete></transp>
                      </infNFe>
                  </NFe>
        Dim Ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
        For Each E In Nfe.DescendantsAndSelf()
            E.Name = Ns + E.Name.LocalName
        Next
        Dim Documento As New Xml.XmlDocument
        Documento.LoadXml(Nfe.ToString(SaveOptions.DisableFormatting))
        Dim Certificado = New CertificadoDigital(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaCertificado(CnpjEmpresa, "")
        Dim Assinado = New CertificadoDigital(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Assinar(Certificado, Documento, "infNFe")
        Dim Envelope = "<soap12:Envelope xmlns:soap12=""http://www.w3.org/2003/05/soap-envelope""><soap12:Body>" &
            "<nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4""><enviNFe versao=""4.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" &
            "<idLote>1</idLote><indSinc>1</indSinc>" & Assinado.DocumentElement.OuterXml & "</enviNFe></nfeDadosMsg></soap12:Body></soap12:Envelope>"
        Using Cliente As New WebClient
            Cliente.Headers(HttpRequestHeader.ContentType) = "application/soap+xml; charset=utf-8"
            Dim Resposta = Cliente.UploadString("http://127.0.0.1:" & Servidor.Porta & "/ws/NFeAutorizacao4", Envelope)
            Assert.True(Resposta.Contains("<cStat>100</cStat>"), Resposta)
        End Using
        Return Chave
    End Function

    <Fact>
    Public Sub NotaDoFornecedorBaixadaComCienciaParaADevolucao()
        Dim Empresa = New ADO.DAOEmitente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0)
        Dim Chave = NotaDoFornecedor(UtilNFe.AcertaCamposNumero(Empresa.CNPJ), CStr(Now.Ticks Mod 100000000))

        ' The window FrmNotaFiscalSaida's "Devolução por XML" opens: the key typed, "Buscar XML" clicked.
        Using Janela As New FrmGera_Itens_Devolucao_NFE(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
            Janela.Show()
            Janela.Controls.Find("ChaveAcesso", True)(0).Text = Chave
            CType(Janela.Controls.Find("CmdBuscaXML", True)(0), Button).PerformClick()

            Assert.True(Janela.Controls.Find("Razao", True)(0).Text = "FORNECEDOR DE TESTE LTDA", "sem dados " & Servidor.Log)
            Assert.Equal("11444777000161", UtilNFe.AcertaCamposNumero(Janela.Controls.Find("CNPJ", True)(0).Text))
            Dim Itens = CType(Janela.Controls.Find("GridN", True)(0), DataGridView)
            Assert.Equal(1, Itens.Rows.Count)
            Assert.Equal("PECA DO FORNECEDOR", CStr(Itens.Rows(0).Cells("GDescricao").Value))
            Assert.Equal(4D, CDec(Itens.Rows(0).Cells("GQuantidade").Value))
        End Using
        ' The downloaded XML is recorded as an incoming note's file.
        Dim Gravado = New ADO.AdoArquivoXML(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Recuperar("", "", "", Percistencia.TipoServico.DownloadXMLEntrada, Chave, "")
        Assert.True(Gravado.Count = 1, "sem xml gravado")
        Assert.Contains(Chave, Gravado(0).Arquivo)
    End Sub
End Class
