' Builds return-of-goods data from an NF-e. Gera_Dados_Completo_Devolucao_NFe accepts either a
' 44-character access key or a shorter note number. It turns a number into a key through the
' incoming-note table, asking the user to choose when several suppliers share that number. It then
' gets the note XML from Busca_XML_Saida_A_Ser_Devolvido or, if that finds nothing, from a file
' dialog, and Ler_XML_E_Retorna_Lista_Dos_Dados parses it into one PDevolucaoNFe with its items.
' The constructor must run first, because it writes the project, system and sigla values into
' shared UtilNFe and Declaracoes fields that the data-access calls read.
Imports System.Globalization
Imports System.Net.Http.Headers
Imports System.Web
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports AcessoDados.ADO
Imports DecisaoControleErros
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.IO

Public Class DevolucaoNFe
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Blank names leave the shared UtilNFe values as they were, so the instance fields take
    ''' whatever an earlier instance set. The sigla is written every time, including the default
    ''' when it is omitted.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String, Optional _Sigla As String = "")

        If (Not String.IsNullOrWhiteSpace(NomeProjeto)) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If

        If (Not String.IsNullOrWhiteSpace(Sistema_Implementado)) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        Declaracoes.GlSigla = _Sigla

    End Sub

    ''' <summary>
    ''' Returns a list with at most one element. The list stays empty when the key cannot be
    ''' resolved, no XML is found, the user cancels, or any step throws, because the outer Catch
    ''' discards the exception.
    ''' </summary>
    Public Function Gera_Dados_Completo_Devolucao_NFe(_Chave_Acesso_NumeroNF As String) As List(Of PDevolucaoNFe)
        Dim LReturn As New List(Of PDevolucaoNFe)
        Try

            Dim LsChaveAcesso As String
            LsChaveAcesso = _Chave_Acesso_NumeroNF
            ' Input shorter than 44 characters is treated as a note number; CInt throws on
            ' non-numeric text, which ends in the empty result.
            If (_Chave_Acesso_NumeroNF.Length < 44) Then
                Dim _DAONFEntradaNFE As New ADO.DAONFEntradaNFE(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
                Dim ListaChaves As New List(Of CabecalhoNFe)
                ListaChaves = _DAONFEntradaNFE.Retorna_ChaveAcesso_NFEntrada(CInt(_Chave_Acesso_NumeroNF))
                If (ListaChaves.Count > 0) Then
                    ' When several notes share the number, the prompt lists the suppliers numbered
                    ' from 1, and the user types one of those numbers.
                    If (ListaChaves.Count > 1) Then
                        Dim mensagem = "Existe " & ListaChaves.Count & " NF-e com a mesma Numeração." +
                                       vbLf & " Selecione abaixo o Fornecedor" & vbLf & vbLf

                        Dim indice As Integer = 1
                        For Each NF As CabecalhoNFe In ListaChaves
                            mensagem &= indice & " - " & NF.RazaoSocial & vbLf
                            indice += 1
                        Next

                        Dim ValorInput = InputBox("Atenção !!!" & vbLf & vbLf & mensagem, "Duplicidade de Numeração", "", -1, -1)

                        ' A non-numeric answer, including a cancelled prompt, selects the first
                        ' supplier. With 3 matches, typing 2 gives index 1, while typing 5 gives
                        ' index 4, which is out of range and falls back to index 0.
                        If Not IsNumeric(ValorInput) Then
                            ValorInput = 1
                        End If

                        ValorInput = CInt(ValorInput) - 1

                        If CInt(ValorInput) >= ListaChaves.Count OrElse CInt(ValorInput) < 0 Then
                            ValorInput = 0
                        End If

                        LsChaveAcesso = ListaChaves(ValorInput).ChaveAcesso
                    Else
                        LsChaveAcesso = ListaChaves(0).ChaveAcesso
                    End If
                End If
            End If


            ' Only a 44-character key goes further; a number with no matching note, or input
            ' longer than 44 characters, returns the empty list.
            If (LsChaveAcesso.Length = 44) Then

                Dim lsXML As String = Busca_XML_Saida_A_Ser_Devolvido(LsChaveAcesso)

                'Precisamos de uma forma de selecionar manualmente o XML a ser importado, 
                'Caso ele não esteja localmente, o usuário precisa selecionar o arquivo XML baixado do fornecedor

                If lsXML.Length = 0 Then

                    Dim arquivoSelecionado As String = ""

                    Using caixaDialogo As New OpenFileDialog()
                        caixaDialogo.Title = "Selecione o arquivo XML"
                        caixaDialogo.Filter = "Arquivos XML (*.xml)|*.xml"
                        caixaDialogo.Multiselect = False

                        ' The dialog opens in the Downloads folder under the user profile.
                        caixaDialogo.InitialDirectory =
                        Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) &
                        "\Downloads"

                        If caixaDialogo.ShowDialog() = DialogResult.OK Then
                            arquivoSelecionado = caixaDialogo.FileName
                            lsXML = File.ReadAllText(arquivoSelecionado)
                        Else
                            MessageBox.Show("Nenhum arquivo XML foi selecionado.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End Using

                    ' The chosen file is loaded again through XmlDocument, and its InnerXml
                    ' replaces the raw text; a malformed file throws here and ends in the empty
                    ' result.
                    If arquivoSelecionado.Length > 0 AndAlso File.Exists(arquivoSelecionado) Then
                        Dim XmlDocument1 As New XmlDocument()
                        XmlDocument1.Load(arquivoSelecionado)
                        lsXML = XmlDocument1.InnerXml
                    End If

                End If

                If (lsXML.Length > 0) Then
                    Dim _XMLRetorno As New XmlDocument
                    ' The text is loaded as an XmlDocument and then reparsed from OuterXml as an
                    ' XDocument, the form the reader needs for its LINQ to XML namespace queries.
                    _XMLRetorno.LoadXml(lsXML)
                    Dim xml As XDocument = XDocument.Parse(_XMLRetorno.OuterXml)
                    LReturn = Ler_XML_E_Retorna_Lista_Dos_Dados(xml)
                Else
                    MsgBox("XML não localizado", MsgBoxStyle.Information, "Aviso")
                End If


            End If

        Catch ex As Exception

        End Try

        Return LReturn
    End Function

    ''' <summary>
    ''' Tries three sources in order and stops at the first whose text loads as XML: stored
    ''' transmission XML records, then the NF-e header table, then RecuperaXML_Entrada_Chave. Ok
    ''' records success. Text that fails to load is reset to empty, so the next source is tried.
    ''' Returns empty if every source fails or anything throws.
    ''' </summary>
    Private Function Busca_XML_Saida_A_Ser_Devolvido(_Chave_Acesso) As String
        Busca_XML_Saida_A_Ser_Devolvido = ""
        Try
            Dim Ok As Boolean = False
            Dim _Ado As New ADO.AdoArquivoXML(GlNomeProjeto, SistemaImplementado, Declaracoes.GlSigla)

            Dim lTipoServico As Percistencia.TipoServico
            lTipoServico = Percistencia.TipoServico.TransmitirNFe
            Dim Lista As New List(Of ArquivoXML)

            ' Only the first matching record is used, even when several match the key.
            Lista = _Ado.Recuperar("", "", "", lTipoServico, _Chave_Acesso, "")
            If Lista.Count > 0 Then
                Busca_XML_Saida_A_Ser_Devolvido = Lista(0).Arquivo
                Dim XmlDocument1 As New XmlDocument
                Try
                    XmlDocument1.LoadXml(Busca_XML_Saida_A_Ser_Devolvido)
                    Ok = True
                Catch ex As Exception
                    Busca_XML_Saida_A_Ser_Devolvido = ""
                End Try
            End If

            If Not Ok Then
                Dim ListaCab As New List(Of CabecalhoNFe)
                Dim ADOCab As New ADO.ADOCabecalhoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
                ListaCab = ADOCab.Lista(0, "", "", 0, "", _Chave_Acesso, "", "", 0, "", "", "", "", "TODOS")
                If ListaCab.Count > 0 Then
                    Busca_XML_Saida_A_Ser_Devolvido = ListaCab(0).Arquivo
                    Dim XmlDocument1 As New XmlDocument
                    Try
                        XmlDocument1.LoadXml(Busca_XML_Saida_A_Ser_Devolvido)
                        Ok = True
                    Catch ex As Exception
                        Busca_XML_Saida_A_Ser_Devolvido = ""
                    End Try
                End If
            End If

            If Not Ok Then
                Dim XMLRetorno As New XmlDocument
                Dim _Classe As New Recepcao_NF_Entrada_Chave(GlNomeProjeto, SistemaImplementado, Declaracoes.GlSigla)
                ' When the call reports success, the InnerXml of XMLRetorno is reloaded to confirm
                ' it is well-formed before it is accepted.
                If _Classe.RecuperaXML_Entrada_Chave(_Chave_Acesso, "", XMLRetorno, "") Then
                    Try
                        Busca_XML_Saida_A_Ser_Devolvido = XMLRetorno.InnerXml
                        XMLRetorno.LoadXml(Busca_XML_Saida_A_Ser_Devolvido)
                        Ok = True
                    Catch ex As Exception
                        Busca_XML_Saida_A_Ser_Devolvido = ""
                    End Try
                End If
            End If
        Catch ex As Exception
            Busca_XML_Saida_A_Ser_Devolvido = ""
        End Try

    End Function

    ''' <summary>
    ''' Reads the first infNFe in the NF-e namespace into one model: header, issuer and address,
    ''' then one item per det element. Elements read with plain .Value are required; if one is
    ''' missing, the exception is caught and an empty list comes back, dropping the partly filled
    ''' model. Elements read with ?. are optional and become Nothing.
    ''' </summary>
    Private Function Ler_XML_E_Retorna_Lista_Dos_Dados(xml As XDocument) As List(Of PDevolucaoNFe)
        Dim LReturn As New List(Of PDevolucaoNFe)
        Try
            Dim LModel As New PDevolucaoNFe

            Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
            Dim infNFe = xml.Descendants(ns + "infNFe").First()

            ' The Id attribute holds the key with an NFe prefix; removing the prefix leaves the
            ' bare 44-digit key.
            LModel.ChaveAcesso = infNFe.Attribute("Id").Value.Replace("NFe", "")
            LModel.NumeroNota = infNFe.Element(ns + "ide").Element(ns + "nNF").Value
            LModel.Serie = infNFe.Element(ns + "ide").Element(ns + "serie").Value
            ' Date.Parse accepts the ISO timestamp with its offset and converts it to local time.
            LModel.DataEmissao = Date.Parse(infNFe.Element(ns + "ide").Element(ns + "dhEmi").Value)

            Dim emit = infNFe.Element(ns + "emit")
            Dim ender = emit.Element(ns + "enderEmit")

            LModel.CNPJ = emit.Element(ns + "CNPJ").Value
            LModel.Nome = emit.Element(ns + "xNome").Value
            LModel.Fantasia = emit.Element(ns + "xFant")?.Value
            LModel.IE = emit.Element(ns + "IE").Value

            LModel.Logradouro = ender.Element(ns + "xLgr").Value
            LModel.Numero = ender.Element(ns + "nro").Value
            LModel.Complemento = ender.Element(ns + "xCpl")?.Value
            LModel.Bairro = ender.Element(ns + "xBairro").Value
            LModel.Municipio = ender.Element(ns + "xMun").Value
            LModel.CodMunicipio = If(ender.Element(ns + "cMun")?.Value, "")
            LModel.UF = ender.Element(ns + "UF").Value
            ' CodUF takes the first two digits of the municipality code, so 1234567 gives 12. A
            ' missing or non-numeric code leaves CodUF unset.
            If IsNumeric(LModel.CodMunicipio) Then
                LModel.CodUF = Mid$(LModel.CodMunicipio, 1, 2)
            End If
            LModel.CEP = ender.Element(ns + "CEP").Value
            LModel.Fone = ender.Element(ns + "fone")?.Value

            Dim Item As New DevolucaoItemNFe
            LModel.Itens = New List(Of DevolucaoItemNFe)

            For Each det In infNFe.Elements(ns + "det")
                Dim prod = det.Element(ns + "prod")
                Dim imposto = det.Element(ns + "imposto")

                Item = New DevolucaoItemNFe()
                Item.NumeroItem = Convert.ToInt32(det.Attribute("nItem").Value)
                Item.CodigoProduto = prod.Element(ns + "cProd").Value
                Item.Descricao = prod.Element(ns + "xProd").Value
                Item.NCM = prod.Element(ns + "NCM")?.Value
                Item.CEST = prod.Element(ns + "CEST")?.Value
                Item.CFOP = prod.Element(ns + "CFOP").Value
                Item.Unidade = prod.Element(ns + "uCom").Value
                ' These values are parsed with the current culture after the decimal point is
                ' turned into a comma, so a comma-decimal culture is assumed: 2.5000 becomes
                ' 2,5000 and parses as 2.5.
                Item.Quantidade = Decimal.Parse(prod.Element(ns + "qCom").Value.Replace(".", ","))
                Item.ValorUnitario = Decimal.Parse(prod.Element(ns + "vUnCom").Value.Replace(".", ","))
                Item.ValorTotal = Decimal.Parse(prod.Element(ns + "vProd").Value.Replace(".", ","))

                Dim vOutroValue = prod.Element(ns + "vOutro")?.Value
                Dim vOutroStr = If(vOutroValue, "0")
                ' vOutro is parsed with the invariant culture instead, keeping its point, and
                ' defaults to 0 when the element is absent.
                Item.ValorOutros = Decimal.Parse(vOutroStr, CultureInfo.InvariantCulture)

                Dim icms = imposto.Element(ns + "ICMS")
                ' The first child of ICMS is taken as the variant group whatever its name, and the
                ' fields are read straight from it; absent fields become Nothing, or 0 through
                ' GetDec.
                Dim icmsInner = icms?.Elements()?.FirstOrDefault()

                If icmsInner IsNot Nothing Then
                    Item.Origem = icmsInner.Element(ns + "orig")?.Value
                    Item.CST_ICMS = icmsInner.Element(ns + "CST")?.Value
                    Item.ModBC = icmsInner.Element(ns + "modBC")?.Value
                    Item.BaseICMS = GetDec(icmsInner, ns + "vBC")
                    Item.AliquotaICMS = GetDec(icmsInner, ns + "pICMS")
                    Item.ValorICMS = GetDec(icmsInner, ns + "vICMS")
                    Item.pRedBC = GetDec(icmsInner, ns + "pRedBC")

                    Item.ModBCST = icmsInner.Element(ns + "modBCST")?.Value
                    Item.pMVAST = GetDec(icmsInner, ns + "pMVAST")
                    Item.pRedBCST = GetDec(icmsInner, ns + "pRedBCST")
                    Item.BaseICMSST = GetDec(icmsInner, ns + "vBCST")
                    Item.AliquotaICMSST = GetDec(icmsInner, ns + "pICMSST")
                    Item.ValorICMSST = GetDec(icmsInner, ns + "vICMSST")
                End If

                Dim ipi = imposto.Element(ns + "IPI")
                If ipi IsNot Nothing Then
                    Item.cEnq = ipi.Element(ns + "cEnq")?.Value

                    ' pode vir como IPINT ou IPITrib → não testar nada, só pegar
                    Dim ipiInner = ipi.Elements().FirstOrDefault(Function(x) x.Name.LocalName.StartsWith("IPI"))
                    If ipiInner IsNot Nothing Then
                        Item.CST_IPI = ipiInner.Element(ns + "CST")?.Value
                        Item.vBC_IPI = GetDec(ipiInner, ns + "vBC")
                        Item.pIPI = GetDec(ipiInner, ns + "pIPI")
                        Item.ValorIPI = GetDec(ipiInner, ns + "vIPI")
                    End If
                End If
                ' Each item is a new instance, so the list never shares one object between
                ' entries.
                LModel.Itens.Add(Item)
            Next

            LReturn.Add(LModel)
        Catch ex As Exception

        End Try

        Return LReturn
    End Function

    ' helpers no MESMO escopo (pode colocar como Private Functions dentro da classe):
    Private Function GetDec(parent As XElement, name As XName) As Decimal
        ' Works even when the parent or the child element is missing; either case yields 0.
        Dim text = parent?.Element(name)?.Value
        Return ToDecOrZero(text)
    End Function

    ''' <summary>
    ''' Parses with the invariant culture, so a point is the decimal separator. The value then goes
    ''' back through ToString with points replaced by commas and through CDec, which uses the
    ''' current culture. In a comma-decimal culture, "18.00" comes out as 18. Blank or unparseable
    ''' text gives 0.
    ''' </summary>
    Private Function ToDecOrZero(text As String) As Decimal
        If String.IsNullOrWhiteSpace(text) Then Return 0D
        Dim val As Decimal
        If Decimal.TryParse(text,
                        NumberStyles.Any,
                        CultureInfo.InvariantCulture,
                        val) Then
            Return CDec(val.ToString().Replace(".", ","))
        End If
        Return 0D
    End Function

End Class
