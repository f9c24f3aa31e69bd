' Queries an NF-e at SEFAZ by its 44-character access key, shows the returned status code,
' message, protocol and date, and then brings the local database and XML files into line with that
' answer. GeraConsulta is the hub: it loads the note by key, builds the stock configuration,
' queries either through the TEF service or directly through ConsultaNFeDireta, and then, inside
' one transaction, marks the note cancelled or authorized and reverses or posts stock, receivables
' and commissions. The direct path also rebuilds missing nfeProc and procEventoNFe files from the
' SOAP reply through GerarXmlAprovadoNfeProc and GerarXmlCancelamentoDoSoap, and both write
' through SalvarXml. CmdRecuperaXML moves files between watched folders and polls for results, and
' the Relogio timer and the PassouTempo, LcTempo and LcTempoPassado fields bound each wait.
' CancelarNota reads the first element of ListaConf_nova, so that list must hold an entry before
' it runs.
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization

Imports System.IO

Imports Cytanex.TEFServico
Imports ComunicaoSefaz
Imports AcessoDados
Imports BeltaRex
Imports BeltaRex.Variaveis
Imports BeltaRex.UtilNFe
Imports BeltaRex.NotaFiscalDados
Imports Cytanex.TEFServico.Util

Public Class FrmConsultaNFE
    'Controle do tempo de espera pelos arquivos
    Private PassouTempo As Boolean = False
    ''' <summary>
    ''' Wait limit counted in timer ticks, which are seconds at the 1000 ms interval set before each
    ''' wait; it is reloaded from ConfigSoma.Espera every time.
    ''' </summary>
    Private LcTempo As Long = 0
    ''' <summary>
    ''' Ticks counted so far, which starts at 1. With Espera = 5 the ticks move it to 2, 3, 4 and 5,
    ''' and the fifth tick finds 5 &gt; 5 false and raises PassouTempo, so the wait lasts about five
    ''' seconds.
    ''' </summary>
    Private LcTempoPassado As Long = 1
    Private LcEsperaPassou As Boolean = False
    ''' <summary>
    ''' Holds the message of the last failure caught by LancaComissao, LancarContasReceber or
    ''' RecuperaXML, which return False instead of throwing.
    ''' </summary>
    Private Erro As String = ""
    ''' <summary>
    ''' Optional parent invoice form. Each dereference in this class is guarded by a Nothing check,
    ''' so the form also works when it was opened on its own.
    ''' </summary>
    Public Property FrmSaida As FrmNotaFiscalSaida

    ''' <summary>
    ''' Stock configuration read by CancelarNota through its first element; GeraConsulta builds its
    ''' own local list instead.
    ''' </summary>
    Private ListaConf_nova As List(Of Percistencia.TEFConfig)

    ''' <summary>
    ''' NF-e namespace given to the root nfeProc element; the XPath queries in this class spell the
    ''' same URI out literally.
    ''' </summary>
    Private Const NFE_NS As String = "http://www.portalfiscal.inf.br/nfe"
    Private Const SOAP12_NS As String = "http://www.w3.org/2003/05/soap-envelope"

    ''' <summary>
    ''' Builds an nfeProc document from a declaration, a root nfeProc in the NF-e namespace carrying
    ''' versao, the signed NFe and then the protNFe taken from the SOAP reply. It saves the result
    ''' at caminhoArquivoSaida and returns it. It throws ArgumentException for a missing or empty
    ''' signed document and a plain Exception when the reply holds no protNFe.
    ''' </summary>
    Public Function GerarXmlAprovadoNfeProc(soapResposta As String, nfeAssinada As XmlDocument, caminhoArquivoSaida As String) As XmlDocument
        ' --- validações básicas ---
        If nfeAssinada Is Nothing OrElse nfeAssinada.DocumentElement Is Nothing Then
            Throw New ArgumentException("XML da NFe assinada inválido.")
        End If

        ' --- extrair protNFe do SOAP ---
        Dim protNode As XmlNode = ExtrairProtNFeDoSoap(soapResposta)
        ' Nothing here means the reply was empty or whitespace, or held no protNFe; malformed
        ' reply text has already thrown an XmlException inside ExtrairProtNFeDoSoap.
        If protNode Is Nothing Then
            Throw New Exception("Não foi encontrado o nó <protNFe> na resposta SOAP.")
        End If

        ' --- versão (tenta pegar da <infNFe versao="...">) ---
        Dim versao As String = "4.00"
        ' Matching on local-name() finds infNFe whatever prefix it carries, and the leading //
        ' searches the whole signed document.
        Dim infNFeNode As XmlElement = TryCast(nfeAssinada.DocumentElement.SelectSingleNode("//*[local-name()='infNFe']"), XmlElement)
        If infNFeNode IsNot Nothing AndAlso infNFeNode.HasAttribute("versao") Then
            versao = infNFeNode.GetAttribute("versao")
        End If

        ' --- montar doc nfeProc ---
        Dim nfeProcDoc As New XmlDocument()
        ' Keeps whitespace in the imported nodes, so the signed NFe is written out with the same
        ' text it was signed with.
        nfeProcDoc.PreserveWhitespace = True

        ' Declaração XML
        Dim decl As XmlDeclaration = nfeProcDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
        nfeProcDoc.AppendChild(decl)

        ' Elemento raiz <nfeProc>
        Dim nfeProcElem As XmlElement = nfeProcDoc.CreateElement("nfeProc", NFE_NS)
        nfeProcElem.SetAttribute("versao", versao)
        nfeProcDoc.AppendChild(nfeProcElem)

        ' Importa a <NFe ...> já assinada
        Dim nfeNode As XmlNode = nfeProcDoc.ImportNode(nfeAssinada.DocumentElement, True)
        nfeProcElem.AppendChild(nfeNode)

        ' Importa o <protNFe ...>
        Dim protImp As XmlNode = nfeProcDoc.ImportNode(protNode, True)
        nfeProcElem.AppendChild(protImp)
        ' --- salvar em arquivo ---
        SalvarXml(nfeProcDoc, caminhoArquivoSaida)
        ' --- retorno ---
        Return nfeProcDoc
    End Function

    ''' <summary>
    ''' Extrai o nó &lt;protNFe&gt; de dentro da resposta SOAP.
    ''' </summary>
    Private Function ExtrairProtNFeDoSoap(soapXml As String) As XmlNode
        ' An empty reply yields Nothing, which GerarXmlAprovadoNfeProc turns into an exception.
        If String.IsNullOrWhiteSpace(soapXml) Then Return Nothing

        Dim soapDoc As New XmlDocument()
        soapDoc.PreserveWhitespace = True
        ' LoadXml throws on malformed text, and the exception reaches the caller.
        soapDoc.LoadXml(soapXml)

        Dim ns As New XmlNamespaceManager(soapDoc.NameTable)
        ns.AddNamespace("S", SOAP12_NS)
        ns.AddNamespace("nfe", NFE_NS)

        ' caminho 1: ...//retConsSitNFe/protNFe
        Dim node As XmlNode =
            soapDoc.SelectSingleNode("//*[local-name()='retConsSitNFe' and namespace-uri()='http://www.portalfiscal.inf.br/nfe']/*[local-name()='protNFe' and namespace-uri()='http://www.portalfiscal.inf.br/nfe']")

        ' caminho alternativo (mais genérico)
        If node Is Nothing Then
            ' Fallback that takes the first protNFe anywhere in the reply when it is not a direct
            ' child of retConsSitNFe.
            node = soapDoc.SelectSingleNode("//*[local-name()='protNFe' and namespace-uri()='http://www.portalfiscal.inf.br/nfe']")
        End If

        ' Nothing when neither query matched.
        Return node
    End Function


    ''' <summary>
    ''' Builds a standalone procEventoNFe document from a SOAP reply and saves it at the given path.
    ''' It returns Nothing, and writes no file, when the reply is empty or holds no procEventoNFe.
    ''' </summary>
    Public Function GerarXmlCancelamentoDoSoap(soapResposta As String,
                                                caminhoArquivoSaida As String) As XmlDocument
        ' Despite its name, this variable holds the extracted event node and not the whole reply.
        Dim soapDoc As XmlNode = ExtrairProcEventoNFeDoSoap(soapResposta)

        If soapDoc Is Nothing Then
            Return Nothing
        End If

        ' Monta o XmlDocument do cancelamento (procEventoNFe)
        Dim docCanc As New XmlDocument()
        docCanc.PreserveWhitespace = True

        Dim decl As XmlDeclaration = docCanc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
        docCanc.AppendChild(decl)

        ' The deep copy becomes the document element, right after the declaration.
        Dim node As XmlNode = docCanc.ImportNode(soapDoc, True)
        docCanc.AppendChild(node)

        ' Salva no caminho informado
        SalvarXml(docCanc, caminhoArquivoSaida)

        Return docCanc
    End Function


    ''' <summary>
    ''' Returns the first procEventoNFe in the NF-e namespace anywhere in the reply; when the reply
    ''' carries several events, only the first is used. Malformed text throws from LoadXml.
    ''' </summary>
    Private Function ExtrairProcEventoNFeDoSoap(soapXml As String) As XmlNode
        If String.IsNullOrWhiteSpace(soapXml) Then
            Return Nothing
        End If

        Dim soapDoc As New XmlDocument()
        soapDoc.PreserveWhitespace = True
        soapDoc.LoadXml(soapXml)

        Return soapDoc.SelectSingleNode("//*[local-name()='procEventoNFe' and namespace-uri()='http://www.portalfiscal.inf.br/nfe']")
    End Function
    ''' <summary>
    ''' Writes the cancellation event file to two places: the generated path under
    ''' LocalArmazenamento and the sent path under Caminhoenviados. It returns True at once when
    ''' both files already exist, without rewriting them. It returns False when the reply holds no
    ''' event or when any step throws, and in that case Erro is not set.
    ''' </summary>
    Public Function RecuperaXmlCancelamento(ChaveAcesso As String, NumeroNota As String, RetornoSoap As String) As Boolean
        Try
            ' Configuration is read first because both path builders below depend on
            ' ConfigSoma.LocalArmazenamento and ConfiguracaoNFE.Caminhoenviados.
            LeXMLConfiguracao()
            LeConfiguracaoSomaNFE()
            Dim NomeArquivo As String = TransmissaoNFe.CaminhoCancelamentoGerados(BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento, ChaveAcesso, NumeroNota)
            Dim NomeArquivoProc As String = TransmissaoNFe.CaminhoCancelamentoEnviados(BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados, ChaveAcesso)

            ' Both copies must be present to skip the work; if only one exists, both are written
            ' again.
            If IO.File.Exists(NomeArquivo) AndAlso IO.File.Exists(NomeArquivoProc) Then
                Return True
            End If

            ' Writes the first copy at NomeArquivo through SalvarXml.
            Dim docCancelamento As XmlDocument = GerarXmlCancelamentoDoSoap(RetornoSoap, NomeArquivo)

            If docCancelamento Is Nothing Then
                Return False
            End If

            ' Salva no caminho retornado por CaminhoCancelamentoEnviados
            SalvarXml(docCancelamento, NomeArquivoProc)
            Return True
        Catch ex As Exception
            ' Parse, path and disk errors all end up here as a plain False.
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Writes a document with no BOM and no indentation, so the whitespace kept in the document is
    ''' not reformatted. It creates the parent folder when that folder is missing; a bare file name
    ''' has no folder part and skips that step.
    ''' </summary>
    Private Sub SalvarXml(doc As XmlDocument, caminho As String)
        Dim dir As String = IO.Path.GetDirectoryName(caminho)
        If Not String.IsNullOrEmpty(dir) AndAlso Not IO.Directory.Exists(dir) Then
            IO.Directory.CreateDirectory(dir)
        End If

        ' Salva sem indentação
        Dim settings As New XmlWriterSettings() With {
            .Encoding = New UTF8Encoding(False),
            .Indent = False,
            .NewLineHandling = NewLineHandling.Entitize
        }
        ' FileMode.Create replaces any existing file at the path, and FileShare.None keeps other
        ' processes from opening it during the write. Entitize writes carriage returns in text,
        ' and line breaks and tabs in attribute values, as character references so a reader gets
        ' them back unchanged.
        Using fs As New IO.FileStream(caminho, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
            Using xw As XmlWriter = XmlWriter.Create(fs, settings)
                doc.Save(xw)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Applies in the local database a cancellation already made at SEFAZ. It finds the note by the
    ''' key in the form, records it as cancelled with the protocol and, for sales, may delete
    ''' receivables and commission. It reverses physical and fiscal stock item by item, then commits
    ''' everything in one transaction.
    ''' </summary>
    Public Sub CancelarNota()

        Dim CodigoNota As String = ""
        Dim NumeroNota As String = ""
        Dim ChaveAcesso As String = ""
        Dim ProtocoloNota As String = ""
        Dim CodigoCliente As String = ""
        Dim DataEmissao As Date


        Dim ListaDados_Nota As New List(Of Percistencia.NotaFiscal)
        Dim ListaItens As New List(Of NotaFiscalDados)

        ' The caption is saved so it can be restored, and DoEvents repaints the form because the
        ' whole method runs on the UI thread.
        Dim AntText As String = Me.Text
        Me.Text = "Cancelando a Nota Fiscal"
        System.Windows.Forms.Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        'Abrindo a conexão e Inciando Transação
        Dim Resultado = Variaveis.GetConexao()
        Dim LcCon As IDbConnection = Resultado.Item1
        Try


            Using DaoNotaFiscal As New BeltaRex.DAONotaFiscalDapper(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Resultado.Item2)
                Dim DaoProduto As New BeltaRex.DAOProdutoDapper(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Resultado.Item2)
                Dim DaoComissao As New DAOComissaoDapper(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Resultado.Item2)
                Dim DaoReceber As New DAOContasReceberDapper(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Resultado.Item2)
                ' Only the first match is used when several notes share the key.
                ListaDados_Nota = DaoNotaFiscal.Pesquisa_ChaveAcesso(Me.Chave.Text)

                If ListaDados_Nota.Count > 0 Then
                    CodigoNota = ListaDados_Nota(0).Codigo
                    ListaItens = DaoNotaFiscal.Busca_Dados_Nota(CodigoNota, "")
                    NumeroNota = ListaDados_Nota(0).NumeroNota
                    ChaveAcesso = Me.Chave.Text
                    ProtocoloNota = Me.Protocolo.Text
                    CodigoCliente = ListaDados_Nota(0).Cliente
                    DataEmissao = ListaDados_Nota(0).Emissao

                    ' The cancellation is recorded before any reversal but in the same
                    ' transaction, so a failure further on rolls it back as well.
                    DaoNotaFiscal.Cancela_Nota(CodigoNota, "Já cancelada no SEFAZ", ProtocoloNota)

                    Dim ELancada As Boolean = False
                    ' When EVenda returns True the note takes the sale reversal path; otherwise it
                    ' takes the return path with the _Devolucao methods.
                    If Variaveis.EVenda(CodigoNota, ELancada, Resultado) Then

                        ' Receivables and commission are deleted only when ELancada is False after
                        ' the EVenda call.
                        If Not ELancada Then
                            Me.Text = "Excluindo o contas a Receber"
                            System.Windows.Forms.Application.DoEvents()
                            ' Deletion is keyed by note number and client code.
                            DaoReceber.Exclui_Contas(NumeroNota, CodigoCliente)
                            Me.Text = "Excluindo a Comissão..."
                            System.Windows.Forms.Application.DoEvents()
                            DaoComissao.Exlui_Comissao(NumeroNota, CodigoCliente)

                        End If

                        Me.Text = "Marcando nota como cancelada..."
                        System.Windows.Forms.Application.DoEvents()


                        ' Stock is reversed only when the first configuration entry allows it.
                        ' After that, the two flags decide separately: with only
                        ' NaoBaixaEstoqueFiscal True, just the physical loop runs.
                        If Me.ListaConf_nova(0).Baixa_Estoque_Aplicacao Then
                            If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
                                For I As Integer = 0 To ListaItens.Count - 1
                                    Me.Text = "Estornando o estoque do item:" & ListaItens(I).NomeProduto
                                    System.Windows.Forms.Application.DoEvents()
                                    ' One call per item with its own quantity and item number; the
                                    ' last two arguments are passed as zero.
                                    DaoProduto.Estorna_Item(ListaItens(I).CodProduto, NumeroNota, DataEmissao, ListaItens(I).Quantidade, ListaItens(I).Item, 0, 0)
                                Next
                            End If

                            If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
                                For I As Integer = 0 To ListaItens.Count - 1
                                    Me.Text = "Estornando o estoque Fiscal do item:" & ListaItens(I).NomeProduto
                                    System.Windows.Forms.Application.DoEvents()
                                    ' The fiscal reversal receives an empty string and zero in
                                    ' place of the item number.
                                    DaoProduto.Estorna_ItemFiscal(ListaItens(I).CodProduto, NumeroNota, DataEmissao, ListaItens(I).Quantidade, "", 0)
                                Next
                            End If

                        End If
                    Else

                        If Me.ListaConf_nova(0).Baixa_Estoque_Aplicacao Then
                            If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
                                For I As Integer = 0 To ListaItens.Count - 1
                                    Me.Text = "Estornando o estoque do item:" & ListaItens(I).NomeProduto
                                    System.Windows.Forms.Application.DoEvents()
                                    ' Same as the sale branch, except that the quantity is
                                    ' converted to Single for this call.
                                    DaoProduto.Estorna_Item_Devolucao(ListaItens(I).CodProduto, NumeroNota, DataEmissao, CSng(ListaItens(I).Quantidade), ListaItens(I).Item, 0, 0)
                                Next
                            End If

                            If BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
                                For I As Integer = 0 To ListaItens.Count - 1
                                    Me.Text = "Estornando o estoque Fiscal do item:" & ListaItens(I).NomeProduto
                                    System.Windows.Forms.Application.DoEvents()
                                    DaoProduto.Estorna_ItemFiscal_Devolucao(ListaItens(I).CodProduto, NumeroNota, DataEmissao, ListaItens(I).Quantidade, "", 0)
                                Next
                            End If

                        End If
                    End If
                Else
                    ' No note matched the key. Cursor and caption are restored here and the method
                    ' exits without a commit, and the Finally block still disposes the connection.
                    Me.Cursor = Cursors.Default
                    Me.Text = AntText
                    Exit Sub
                End If

                ' The single commit for the status change, the deletions and all the stock
                ' reversals.
                Resultado.Item2.Commit()

                ' The DAOs created outside the Using are disposed here, and this point is reached
                ' only after a successful commit.
                If Not DaoProduto Is Nothing Then
                    DaoProduto.Dispose()
                End If
                DaoComissao?.Dispose()
                DaoReceber?.Dispose()
                If Not DaoNotaFiscal Is Nothing Then
                    DaoNotaFiscal.Dispose()
                End If

                DaoProduto = Nothing
                DaoComissao = Nothing
                DaoReceber = Nothing
            End Using
        Catch ex As Exception
            ' All writes made through the shared transaction are undone, and the error is shown.
            Resultado.Item2.Rollback()
            MsgBox("Erro cancelando a nota:" & ex.Message, vbInformation, "Aviso")
        Finally
            ' Runs on every path, including the early exit and after a rollback.
            If Not LcCon Is Nothing Then
                LcCon.Dispose()
            End If

        End Try

        ' Reached after success and after a caught error alike; the early exit restored these
        ' values itself.
        Me.Cursor = Cursors.Default
        Me.Text = AntText
    End Sub
    ''' <summary>
    ''' Posts commission for a note, either per item or per note depending on
    ''' ConfigSoma.LancarComissaoBaixaPorItem. A False from the DAO becomes an exception carrying
    ''' the DAO's Erro text, which is then stored in this form's Erro, and the method returns False.
    ''' </summary>
    Public Function LancaComissao(ListNotas As Percistencia.NotaFiscal, ListaDadosNota As List(Of NotaFiscalDados)) As Boolean

        Dim Resultado As Boolean = False

        Dim DaoComissao As New DAOComissao
        Try

            'Caso lançe somente baixo Item Lança a comissão Por item baixado agora

            If BeltaRex.Variaveis.ConfigSoma.LancarComissaoBaixaPorItem Then
                ' The log entry records which mode ran, under the note number.
                Variaveis.GeraLog("Gerando comissão por Item Baixo Função:CmdConfirmar_Click", ListNotas.NumeroNota)
                If Not DaoComissao.LancaComissaoPorItem(ListNotas, ListaDadosNota) Then
                    Throw New Exception(DaoComissao.Erro)
                End If
            Else
                'Caso não lançe por item baixado lança a comissão pela nota fiscal
                Variaveis.GeraLog("Gerando Comissão por Nota Função:CmdConfirmar_Click", ListNotas.NumeroNota)
                If Not DaoComissao.LancaComissao(ListNotas, ListaDadosNota) Then
                    Throw New Exception(DaoComissao.Erro)
                End If

            End If


            Resultado = True
        Catch Ex As Exception
            Resultado = False
            Erro = Ex.Message
        End Try
        ' Returns the result by assigning it to the function name.
        LancaComissao = Resultado
    End Function

    ''' <summary>
    ''' Posts receivables for a note, but only when it has a payment condition; an empty
    ''' Condicao_Pagamento returns True without posting. A DAO failure or a Nothing condition, which
    ''' throws on .Length, returns False with the message in Erro.
    ''' </summary>
    Public Function LancarContasReceber(ListNotas As Percistencia.NotaFiscal) As Boolean

        Dim Resultado As Boolean = False

        Dim DaoReceber As New DAOContasReceber
        Dim DaoNatureza As New DAONatureza
        Dim Naturezas As New List(Of NaturezaOperacao)
        ' This lookup runs outside the Try, so an exception here reaches the caller instead of
        ' becoming False.
        DaoNatureza.PesquisaNatureza_Nome(ListNotas.Natureza)
        Try
            Me.Text = "Lançando o Contas a Receber."
            System.Windows.Forms.Application.DoEvents()
            Variaveis.GeraLog("Gerando contas a Receber Função:CmdConfirmar_Click", ListNotas.NumeroNota)
            ' For example, a note with no payment condition ("") skips LancaReceita and still
            ' counts as a success.
            If Not ListNotas.Condicao_Pagamento.Length = 0 Then
                If Not DaoReceber.LancaReceita(ListNotas) Then
                    Throw New Exception(DaoReceber.erro)
                End If
            End If
            Resultado = True

        Catch ex As Exception
            Resultado = False

            Erro = ex.Message

        End Try

        LancarContasReceber = Resultado
    End Function


    ''' <summary>
    ''' The key must be exactly 44 characters; a 43-character key shows the message and puts the
    ''' focus back on the field.
    ''' </summary>
    Private Sub CmdConsultar_Click(sender As Object, e As EventArgs) Handles CmdConsultar.Click
        If String.IsNullOrWhiteSpace(Chave.Text) OrElse Chave.Text.Length <> 44 Then
            MsgBox("Chave de acesso inválida.")
            Chave.Focus()
            Exit Sub
        End If
        If Chave.Text.Length = 0 Then
            MsgBox("Informe a chave de acesso para pesquisa da NFE", vbInformation, "Aviso")
            Chave.Focus()
            Exit Sub
        End If

        Dim texOriginal As String = Me.Text
        ' GeraConsulta sets the wait cursor and shows its own errors, so the caption is simply
        ' restored once it returns.
        Me.Text = "Aguarde, efetuando consulta na SEFAZ..."


        GeraConsulta()

        Me.Text = texOriginal
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Late-bound on an untyped argument: it returns the argument's inner XML text from the first
    ''' "&lt;protNFe" onward. For inner XML "&lt;a&gt;&lt;protNFe&gt;…", InStr gives 4, which is
    ''' 1-based, and Substring(3) returns "&lt;protNFe&gt;…". When the tag is absent, InStr gives 0
    ''' and Substring(-1) throws.
    ''' </summary>
    Public Function AcertaRetorno(XmlRetorno) As String

        ' A Nothing reply is reported as a SEFAZ failure.
        If IsNothing(XmlRetorno) Then Throw New Exception("Falha no retorno recebido pela SEFAZ")

        Dim Nos As XmlNode() = XmlRetorno(0)
        Dim XMLRetornoAcerto As New XmlDocument
        Dim Pos As Integer = InStr(XmlRetorno.innerxml.ToString, "<protNFe")

        Return XmlRetorno.innerxml.ToString.Substring(Pos - 1)

    End Function

    ''' <summary>
    ''' Rebuilds the authorized nfeProc file. It takes the signed XML from the monthly Log folder,
    ''' joins it with the protNFe from the SEFAZ reply, saves it at the computed path, stores both
    ''' file names in RespostaSefaz and passes the document twice to GravaArquivoXmlLocal. It
    ''' returns True on success; failures inside the Try set Erro and return False.
    ''' </summary>
    Public Function RecuperaXML(ByVal ChaveAcesso As String, RespostaSefaz As Percistencia.respostaSefaz, DataEmissao As Date) As Boolean

        Dim Resultado As Boolean = False

        Dim NumeroNFe As String
        ' Takes the nine characters from index 25, which the code treats as the note number. This
        ' runs outside the Try, so a key shorter than 34 characters throws out of the method.
        NumeroNFe = ChaveAcesso.Substring(25, 9)
        Try

            ' Parsing drops leading zeros: "000001234" becomes 1234 and is stored back as the text
            ' "1234", which is the form the signed file name is searched with.
            NumeroNFe = Integer.Parse(NumeroNFe)

            Dim NomeArquivo As (Caminho As String, nome As String)
            ' Gets a tuple holding a full path and a second name for the TransmitirNFe service,
            ' with the date passed as dd/MM/yyyy.
            NomeArquivo = Get_Caminho_NFe_Completo(Percistencia.TipoServico.TransmitirNFe, ChaveAcesso, Format(DataEmissao, "dd/MM/yyyy"), NumeroNFe, 0, False, "")


            Dim ArquivoXML As XmlDocument = RecuperaXmlAssinado(NumeroNFe, DataEmissao)

            ' RecuperaXmlAssinado returns an empty document when no file matches.
            ' GerarXmlAprovadoNfeProc then rejects it with ArgumentException, and the Catch below
            ' stores that message in Erro.
            If ArquivoXML Is Nothing Then
                'Comunicado da sefaz não processado ainda
                Throw New Exception(String.Format("O arquivo Assindado para a chave {0} não foi encontado", ChaveAcesso))
            Else

                Dim ArquivoAjustado As XmlDocument
                ' Also writes the nfeProc at NomeArquivo.Caminho through SalvarXml.
                ArquivoAjustado = GerarXmlAprovadoNfeProc(RespostaSefaz.Retorno, ArquivoXML, NomeArquivo.Caminho)
                RespostaSefaz.NomeArquivoXml = NomeArquivo.nome
                RespostaSefaz.NomeArquivoXmlChave = NomeArquivo.Caminho
                ' The first call passes the full path, and the second passes PorNumero True with
                ' the second name; both go into NomeCompletoArquivo because CaminhoSalvar is
                ' empty.
                GravaArquivoXmlLocal(ArquivoAjustado, ChaveAcesso, False, False, False, "", "NFe", NomeArquivo.Caminho)
                GravaArquivoXmlLocal(ArquivoAjustado, ChaveAcesso, True, False, False, "", "NFe", NomeArquivo.nome)
            End If
            Resultado = True
        Catch ex As Exception
            ' The message is kept for the caller and the method returns False.
            Erro = ex.Message
        End Try
        RecuperaXML = Resultado
    End Function
    ''' <summary>
    ''' Forwards the document to ControlaArquivoXML.GravaArquivo. A non-empty CaminhoSalvar is
    ''' passed as the folder with an empty file name; otherwise NomeCompletoArquivo is passed.
    ''' TipoNota is not forwarded, and any exception is discarded, so callers cannot see a write
    ''' failure.
    ''' </summary>
    Private Sub GravaArquivoXmlLocal(ArquivoXML As XmlDocument, LcChave As String, Optional PorNumero As Boolean = False, Optional Log As Boolean = False, Optional Entrada As Boolean = False, Optional CaminhoSalvar As String = "", Optional TipoNota As String = "NFCe", Optional ByRef NomeCompletoArquivo As String = "")

        Try
            If CaminhoSalvar.Length > 0 Then
                ComunicaoSefaz.ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, CaminhoSalvar, PorNumero, Log, Entrada, LcChave, "", "")
            Else
                ' Both branches pass the same arguments, so PorNumero and Log only take effect
                ' through being forwarded.
                If (PorNumero = True) Or (Log = True) Then
                    ComunicaoSefaz.ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, "", PorNumero, Log, Entrada, LcChave, NomeCompletoArquivo, "")
                Else
                    ComunicaoSefaz.ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, "", PorNumero, Log, Entrada, LcChave, NomeCompletoArquivo, "")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Loads the signed XML for a note from LocalArmazenamento\Log\&lt;yyyyMM of the emission
    ''' date&gt;\. For root C:\NFe and number 1234 it looks for
    ''' C:\NFe\Log\&lt;yyyyMM&gt;\1234-Assinado-proc-NFe*.xml.
    ''' </summary>
    Public Function RecuperaXmlAssinado(NumeroNFe As String, dataEmissao As Date) As XmlDocument
        'Primeiro Vamos Procurar o arquivo na pasta Log
        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        Dim ArquivoXML As New XmlDocument

        Dim Caminho As String = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

        ' Adds the separator only when the root lacks one, so a root ending in "\" does not get a
        ' second backslash.
        If Not Microsoft.VisualBasic.Right(Caminho, 1) = "\" Then
            Caminho = Caminho & "\"
        End If

        Caminho = Caminho & "Log"

        If Not Microsoft.VisualBasic.Right(Caminho, 1) = "\" Then
            Caminho = Caminho & "\"
        End If

        ' The month folder comes from the emission date, not the current date.
        Caminho = Caminho & Format(dataEmissao, "yyyyMM")
        Caminho = Caminho & "\"

        Dim SoNumeroNota As String
        SoNumeroNota = " " + Format(dataEmissao, "ddMMyyyy-HHmmss")

        Dim ArquivoPesquisado As String
        ArquivoPesquisado = NumeroNFe & "-Assinado" & "-proc-NFe"

        'Procuramos o arquivo original na pasta de log
        Dim ListaArquivos() As String = Directory.GetFiles(Caminho, ArquivoPesquisado & "*.xml")

        ' Directory.GetFiles throws DirectoryNotFoundException when the month folder is missing;
        ' it does not return an empty list.
        Dim NomeArquivo As String = ""
        If ListaArquivos.Length > 0 Then
            ' The first name GetFiles returns is taken, and that order is not guaranteed to be
            ' sorted.
            NomeArquivo = ListaArquivos(0)
            ArquivoXML.Load(NomeArquivo)
        End If


        ' Returns an empty document, never Nothing, when no file matched.
        Return ArquivoXML
    End Function


    ''' <summary>
    ''' Queries SEFAZ directly through TransmissaoNFe and maps the reply into a
    ''' RespostaProcessamento. For the listed status codes it also makes sure the local nfeProc and
    ''' cancellation files exist. Errors after the consultation XML has been built are swallowed, so
    ''' the caller gets whatever fields were filled in before the failure.
    ''' </summary>
    Public Function ConsultaNFeDireta(ChaveAcesso As String, TipoEmissao As String) As NotaFiscalEletronica.RespostaProcessamento
        Dim Saida As New NotaFiscalEletronica.RespostaProcessamento

        ' Built on the shared connection without a transaction, and the consultation XML is built
        ' outside the Try, so failures there reach the caller.
        Dim GeraArquivo As New Gera_Arquivo_NFe_XML(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        Dim Xml As String = GeraArquivo.ConsultaNFE(ChaveAcesso, TipoEmissao, "", True)

        LeConfiguracaoSomaNFE()

        Dim FazerContigencia As Boolean = False
        FazerContigencia = CHContigencia.Checked
        Try

            ' The checkbox value read just above is replaced by a value derived from the key, true
            ' when its emission type contains "Contingencia" in any letter case.
            FazerContigencia = BeltaRex.UtilNFe.TipoEmissao(ChaveAcesso).ToUpper.Contains("Contingencia".ToUpper)

            Dim ArqTransmissao As ComunicaoSefaz.TransmissaoNFe

            ArqTransmissao = New TransmissaoNFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            ' The test flag selects environment 2 and anything else selects 1.
            If BeltaRex.Variaveis.ConfigSoma.AmientedeTeste Then
                ArqTransmissao.AmbienteNFe = 2
            Else
                ArqTransmissao.AmbienteNFe = 1
            End If
            ArqTransmissao.Local_Armazenamento = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

            Dim RespostaSefaz1 As New Percistencia.respostaSefaz
            ' Besides code, description, protocol and date, the reply carries the raw SOAP in
            ' Retorno, which the file rebuilds below reuse.
            RespostaSefaz1 = ArqTransmissao.Consultar(ChaveAcesso, Xml, FazerContigencia)

            Saida.Cstart = RespostaSefaz1.Codigo
            Saida.RespostaSEFAZ = RespostaSefaz1.Descricao
            Saida.Protocolo = RespostaSefaz1.Protocolo
            Saida.DataProtocolo = RespostaSefaz1.DataProtocolo

            ' Codes are matched as substrings of the code text, so "135" passes through the "35"
            ' test and any code containing "100" counts.
            If (Saida.Cstart.Contains("100")) OrElse (Saida.Cstart.Contains("150")) OrElse (Saida.Cstart.Contains("35")) OrElse (Saida.Cstart.Contains("151")) OrElse (Saida.Cstart.Contains("155") OrElse Saida.Cstart.Contains("101")) Then

                ' Opens the shared connection on demand before the DAO is created.
                If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
                    'Inciando a conexão com a base de dados caso ainda não esteja conectado
                    BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
                End If

                'Caso a nota esteja autorizada vamos verificar se já existe o arquivo XML
                'Se não existir vamos tentar gerá-lo novamente

                Dim DaoNota As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
                ' The note is found by the form's key field; with no match, the date stays at now
                ' and the number stays empty, so the paths below reflect today.
                Dim ListaNotas As List(Of BeltaRex.Percistencia.NotaFiscal) = DaoNota.Pesquisa_ChaveAcesso(Me.Chave.Text)
                Dim DataEmissao As Date = Date.Now
                Dim NumeroNota As String = ""
                If ListaNotas.Count > 0 Then
                    DataEmissao = ListaNotas(0).Emissao
                    NumeroNota = ListaNotas(0).NumeroNota

                End If
                'Vamos verificar se o arquivo existe
                Dim NomeArquivo As (caminho As String, nome As String)
                NomeArquivo = Get_Caminho_NFe_Completo(Percistencia.TipoServico.TransmitirNFe, ChaveAcesso, Format(DataEmissao, "dd/MM/yyyy"), NumeroNota, 0, False, "")

                ' A missing copy at either path triggers a rebuild through RecuperaXML, whose
                ' False result is ignored and whose message goes to Erro.
                If Not IO.File.Exists(NomeArquivo.caminho) OrElse Not IO.File.Exists(NomeArquivo.nome) Then
                    'Vamos gerar o arquivo a partir do retorno da Sefaz
                    Call RecuperaXML(ChaveAcesso, RespostaSefaz1, DataEmissao)
                End If

                ' Cancellation-type codes also recover the event file from the same SOAP reply.
                If (Saida.Cstart.Contains("101")) OrElse (Saida.Cstart.Contains("135")) OrElse (Saida.Cstart.Contains("151")) OrElse (Saida.Cstart.Contains("155")) Then

                    'Caso a nota esteja Cancelada procuramos o retorno do Cancelamento
                    Call RecuperaXmlCancelamento(ChaveAcesso, NumeroNota, RespostaSefaz1.Retorno)

                End If

                ' Fallback used when the primary file is still missing. It searches the Log month
                ' folder given by the key's own year and month instead of the database date.
                If Not IO.File.Exists(NomeArquivo.caminho) Then
                    LeConfiguracaoSomaNFE()
                    'Preciso encontrar o caminho completo do arquivo
                    Dim Dados As BeltaRex.Variaveis.DadosChaveNFe = Get_Dados_ChaveNFe(Me.Chave.Text)

                    ' Right("00" & Mes, 2) pads the month: Mes 3 gives "03", appended straight
                    ' after the year.
                    Dim PastaMensalLog As String = Path.Combine(Path.Combine(BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento, "Log"), CStr(Dados.Ano) + Microsoft.VisualBasic.Right("00" & CStr(Dados.Mes), 2))

                    ' A wider pattern than RecuperaXmlAssinado's, matching any signed file for the
                    ' number.
                    Dim PesquisaArquivo As String = Dados.NumeroNFe & "-Assinado" & "*.xml"
                    Dim Listaarquivos() As String = Directory.GetFiles(PastaMensalLog, PesquisaArquivo)
                    If Listaarquivos.Length > 0 Then
                        'os arquivos autorizados ou denegados ou rejeitados ja estao assinados
                        Dim ArquivoMaisNovo As String = (From f In Listaarquivos Order By File.GetLastWriteTime(f) Descending).First

                        Dim XmlArquivo As New XmlDocument
                        XmlArquivo.Load(ArquivoMaisNovo)
                        Dim ArquivoAjustado As XmlDocument
                        ' The combined document is written to both paths with XmlDocument.Save,
                        ' which uses its default settings and not SalvarXml's.
                        ArquivoAjustado = ComunicaoSefaz.ControlaArquivoXML.MontarNfeProc(XmlArquivo, RespostaSefaz1.Retorno)
                        ArquivoAjustado.Save(NomeArquivo.caminho)
                        ArquivoAjustado.Save(NomeArquivo.nome)

                    End If

                End If
            End If


        Catch ex As Exception
        End Try

        ' Returned even after a swallowed exception.
        Return Saida
    End Function


    ''' <summary>
    ''' Queries the note at SEFAZ, shows the answer and applies it to the database. It reads the
    ''' note and the stock configuration, takes the service or the direct path, fills in the fields
    ''' and then, in a fresh transaction, records the transmission and the cancellation or
    ''' authorization together with their stock and financial effects. MsgErro gathers a trail of
    ''' the steps reached, and the trail is shown with any error that reaches the outer Catch.
    ''' </summary>
    Public Sub GeraConsulta()
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        Dim MsgErro As String = ""
        Try

            Dim ListaConf = New List(Of BeltaRex.Percistencia.TEFConfig)
            'Aqui o sistema vai verificar se vai ser transmissao NFE Direto
            Dim TransmissaoDireta As Boolean = False
            TransmissaoDireta = Variaveis.Transmissao_Direta()

            Dim ListaNotas As New List(Of Percistencia.NotaFiscal)

            ' This first connection only reads the note and is disposed right after.
            Dim Resultado = Variaveis.GetConexao()
            Using LcCon As IDbConnection = Resultado.Item1
                Using DaoNotaX As New DAONotaFiscalDapper(LcCon, Resultado.Item2)
                    ListaNotas = DaoNotaX.Pesquisa_ChaveAcesso(Chave.Text)
                End Using
            End Using

            Dim TEFService As New NotaFiscalEletronica
            Dim TipoEmissaoNota As String = "1"
            MsgErro &= "Verificando qual Sistema"
            ' Systems other than the special one read their TEF configuration rows and take the
            ' emission type from the first character of FomaEmissao; the default "1" stays when no
            ' note was found. The special system gets a single entry with stock handling turned
            ' on.
            If BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper <> "SELVINIX" Then
                Dim Resultado2 As New BeltaRex.ADO.AdoTEFConfig(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
                ListaConf = New List(Of BeltaRex.Percistencia.TEFConfig)
                ListaConf = Resultado2.Pesquisar(0)
                'Verificando qual o Tipo de Emissão...
                'Se Foi Contigencia .............
                If ListaNotas.Count > 0 Then
                    TipoEmissaoNota = Microsoft.VisualBasic.Left(ListaNotas(0).FomaEmissao, 1)
                End If
            Else
                MsgErro &= "Verificando Baixa Aplicação"
                Dim item As New Percistencia.TEFConfig
                item.Baixa_Estoque_Aplicacao = True
                MsgErro &= "Adiciona lista ListaConf_nova"
                ListaConf.Add(item)

            End If

            ' For this system stock handling is always off: an entry is added if the list is
            ' empty, and the first entry is forced to False even when the stored row said True.
            If BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper = "AUTOPECAS" Then
                'Vendo se já foi adicionado
                If ListaConf.Count = 0 Then
                    Dim Item As New BeltaRex.Percistencia.TEFConfig
                    Item.Baixa_Estoque_Aplicacao = False
                    MsgErro &= "Adiciona lista ListaConf_nova"
                    ListaConf.Add(Item)
                End If

                ListaConf(0).Baixa_Estoque_Aplicacao = False
            End If

            Dim RespostaProcessamento As NotaFiscalEletronica.RespostaProcessamento


            ' Transmissao_Direta picks between the TEF service and ConsultaNFeDireta.
            If TransmissaoDireta = False Then

                MsgErro &= "Faz consulta UNINFE"
                RespostaProcessamento = TEFService.EfetuaConsultaNFE(Me.Chave.Text, TipoEmissaoNota)
            Else
                MsgErro &= "Faz Consulta Direta"
                RespostaProcessamento = ConsultaNFeDireta(Me.Chave.Text, TipoEmissaoNota)

            End If
            MsgErro &= "Recupera Resposta"

            ' A Nothing code is only noted in the trail here; the .Length below then throws and
            ' the outer Catch shows the trail.
            If RespostaProcessamento.Cstart Is Nothing Then
                MsgErro &= "Resposta Veio nula"
            End If
            MsgErro &= "Cstart=" & RespostaProcessamento.Cstart

            Me.CodigoResposta.Text = RespostaProcessamento.Cstart

            If Not RespostaProcessamento.Protocolo Is Nothing Then
                MsgErro &= "Recuperou Protocolo"
                Me.Protocolo.Text = RespostaProcessamento.Protocolo
            End If
            If Not RespostaProcessamento.RespostaSEFAZ Is Nothing Then
                MsgErro &= "Recuperou Msg Sefaz"
                Me.MSG.Text = RespostaProcessamento.RespostaSEFAZ.Replace("|", " - ")
            Else
                Me.MSG.Text = "Resposta do SEFAZ não identificada"

            End If
            If Not RespostaProcessamento.DataProtocolo Is Nothing Then
                MsgErro &= "Recuperou data Protocolo"
                If Not RespostaProcessamento.DataProtocolo Is Nothing Then
                    ' The T between date and time is shown as " as ".
                    Me.DataProtocolo.Text = RespostaProcessamento.DataProtocolo.Replace("T", " as ")
                End If

            End If

            ' Any non-empty code goes on, rejections included; only the branches below act on
            ' specific codes.
            If RespostaProcessamento.Cstart.Length > 0 Then

                If RespostaProcessamento.Cstart.Length > 0 Then

                    MsgErro &= "Busca Dados NFe"

                    ' A new connection and transaction for every write below: the Commit at the
                    ' end covers them all, and any exception rolls them all back.
                    Resultado = Variaveis.GetConexao
                    Using LcCon As IDbConnection = Resultado.Item1
                        Try
                            Dim DaoComissao As New DAOComissaoDapper(LcCon, Resultado.Item2)
                            Dim DaoReceber As New DAOContasReceberDapper(LcCon, Resultado.Item2)
                            Dim DaoCliente As New DAOClienteDapper(LcCon, Resultado.Item2)
                            Dim DaoProduto As BeltaRex.DAOProdutoDapper
                            DaoProduto = New BeltaRex.DAOProdutoDapper(LcCon, Resultado.Item2)


                            ' Created without the shared connection and transaction.
                            Dim DaoPedido As New DAOPedidoCliente

                            Dim ListaDados_Nota As New List(Of NotaFiscalDados)


                            Dim DaoCliente2 As BeltaRex.DAOClienteDapper
                            ' For the special system, client credit goes through a separate Access
                            ' connection and its own transaction, so those changes are outside the
                            ' shared commit and rollback.
                            If BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then
                                'Criando uma conexao com a base do Access...
                                Dim LcCaminho As String = BeltaRex.Variaveis.RecuperaLocalBaseAccess()
                                Dim Acess As AcessoDadosST = AcessoDadosST.CriaInstancia("Acess97", AcessoDadosST.TipodoBanco.Access, "", LcCaminho, "", "", "")
                                AcessoDados.Utilitarios.tipoBanco = Acess.TipoBanco

                                Acess.AbreConexao(False, True)
                                Dim ConAcess As IDbConnection = Acess.ConexaoBase
                                Dim TranAcesss As IDbTransaction
                                TranAcesss = ConAcess.BeginTransaction

                                DaoCliente2 = New DAOClienteDapper(ConAcess, TranAcesss)
                            Else
                                DaoCliente2 = New BeltaRex.DAOClienteDapper(LcCon, Resultado.Item2)
                            End If

                            Dim DaoNota2 As New BeltaRex.DAONotaFiscalDapper(LcCon, Resultado.Item2)
                            Dim ListaNotas2 As List(Of BeltaRex.Percistencia.NotaFiscal) = DaoNota2.Pesquisa_ChaveAcesso(Me.Chave.Text)

                            ' With no note in the database, nothing below is written and only the
                            ' labels shown above change.
                            If ListaNotas2.Count > 0 Then
                                Me.CmdRecuperaXML.Enabled = True
                                ListaDados_Nota = DaoNota2.Busca_Dados_Nota(ListaNotas2(0).Codigo, "")

                                Dim CodigoCliente As Integer = ListaNotas2(0).Cliente

                                If Not Me.FrmSaida Is Nothing Then
                                    Me.FrmSaida.CmdDanfe.Enabled = True
                                End If

                                ' Recorded as transmitted for every non-empty code, before the
                                ' code is examined.
                                DaoNota2.GravaTransmitida(ListaNotas2(0).Codigo)


                                Dim Stattus As String = ListaNotas2(0).Status


                                ' The cancellation branch tests the message text for "135" and the
                                ' code for 151, 155 and 101. A note already CANCELADA only gets
                                ' the button enabled. An authorized note is marked CANCELADA and
                                ' reversed. Any other status is marked CANCELADA with no reversal.
                                If RespostaProcessamento.RespostaSEFAZ.ToUpper.Contains("135") OrElse RespostaProcessamento.Cstart.Contains("151") OrElse RespostaProcessamento.Cstart.Contains("155") OrElse RespostaProcessamento.Cstart.Contains("101") Then
                                    'Antes de qualquer alteração...
                                    'Primeiro verificamos se a Nota já está cancelada, caso positivo iremos somente recuperar o arquivo de cancelamento Caso exitso
                                    If Stattus.ToUpper.Contains("CANCELADA".ToUpper) Then
                                        Me.CmdRecuperaXML.Enabled = True
                                    Else

                                        'Se caso não estiver...
                                        If Stattus.ToUpper.Contains("Autorizado o uso da NF-e".ToUpper) Then
                                            Me.Text = "Gravando o Status da Nota como Cancelado..."
                                            System.Windows.Forms.Application.DoEvents()


                                            DaoNota2.GravaStatus(0, "CANCELADA", Chave.Text)

                                            If Not FrmSaida Is Nothing Then
                                                FrmSaida.TxtStatus.Text = "CANCELADA"
                                            End If


                                            ' The first character of TipoOperacao decides: 0
                                            ' reverses a stock entry only, anything else reverses
                                            ' the sale, receivables and commission. A non-numeric
                                            ' character makes CInt throw, which rolls the
                                            ' transaction back.
                                            If CInt(Microsoft.VisualBasic.Left(ListaNotas2(0).TipoOperacao, 1)) = 0 Then
                                                Me.Text = "Estornando o estoque"
                                                System.Windows.Forms.Application.DoEvents()

                                                ' This reads ListaConf(0) without a count check, so
                                                ' a configuration query with no rows throws here and
                                                ' rolls everything back.
                                                If ListaConf(0).Baixa_Estoque_Aplicacao = True Then

                                                    DaoProduto.Estorna_Entrada(ListaNotas2(0), ListaDados_Nota)
                                                End If
                                            Else

                                                Me.Text = "Estornando o estoque"
                                                System.Windows.Forms.Application.DoEvents()
                                                Try
                                                    If Not ListaConf Is Nothing AndAlso ListaConf.Count > 0 Then
                                                        If ListaConf(0).Baixa_Estoque_Aplicacao = True Then
                                                            DaoProduto.Estorna_Venda(ListaNotas2(0), ListaDados_Nota)
                                                        End If
                                                    End If
                                                Catch ex As Exception
                                                    ' Rethrows with the original stack trace, so the
                                                    ' outer handler rolls back.
                                                    Throw

                                                End Try

                                                Me.Text = "Excluindo Contas a Receber"
                                                System.Windows.Forms.Application.DoEvents()
                                                DaoReceber.Exclui_Contas(ListaNotas2(0).NumeroNota, CodigoCliente)

                                                'Excluindo Dados do Contas a Pagar
                                                Me.Text = "Excluindo Comissões"
                                                System.Windows.Forms.Application.DoEvents()
                                                DaoComissao.Exlui_Comissao(ListaNotas2(0).NumeroNota, CodigoCliente)
                                            End If

                                            If Not FrmSaida Is Nothing Then
                                                FrmSaida.TxtStatus.Text = "CANCELADA"
                                            End If
                                            If Not FrmSaida Is Nothing Then
                                                FrmSaida.CmdDanfe.Enabled = True
                                            End If
                                        Else
                                            ' Any other status is also marked CANCELADA, and no
                                            ' stock or finance reversal follows.
                                            DaoNota2.GravaStatus(0, "CANCELADA", Chave.Text)


                                        End If

                                    End If

                                ElseIf (RespostaProcessamento.Cstart.LastIndexOf("100") > -1) OrElse (RespostaProcessamento.Cstart.LastIndexOf("150") > -1) Then

                                    'Antes de qualquer transmissão fazemos uma varição
                                    If Stattus.ToUpper.Contains("Autorizado o uso da NF-e".ToUpper) Then

                                        'Caso a nota já tenha sido Autorizada o uso dela, Somente processamos mesmo, sem fazer baixas de estoque entre outras coisas
                                        If Not FrmSaida Is Nothing Then
                                            FrmSaida.TxtStatus.Text = "Autorizado o uso da NF-e"
                                        End If
                                        ' A note already authorized only gets its protocol, status
                                        ' and buttons refreshed. Posting runs only when this is
                                        ' the first authorization seen for the note, so repeating
                                        ' a query does not post stock or receivables twice.
                                        DaoNota2.GravaProtocoloAutorizacao(0, RespostaProcessamento.Protocolo, Chave.Text)
                                        DaoNota2.GravaStatus(ListaNotas2(0).Codigo, "Autorizado o uso da NF-e", Chave.Text)
                                        Me.CmdRecuperaXML.Enabled = True
                                        Me.CmdCancelar.Enabled = True


                                    Else

                                        If Not FrmSaida Is Nothing Then
                                            FrmSaida.TxtStatus.Text = "Autorizado o uso da NF-e"
                                        End If
                                        ' First authorization: the same record updates as above,
                                        ' followed by the postings.
                                        DaoNota2.GravaProtocoloAutorizacao(0, RespostaProcessamento.Protocolo, Chave.Text)
                                        DaoNota2.GravaStatus(ListaNotas2(0).Codigo, "Autorizado o uso da NF-e", Chave.Text)
                                        Me.CmdRecuperaXML.Enabled = True
                                        Me.CmdCancelar.Enabled = True

                                        ' As in the cancellation branch, a TipoOperacao starting
                                        ' with 0 means a stock entry and anything else means a
                                        ' sale with stock decrement.
                                        If CInt(Microsoft.VisualBasic.Left(ListaNotas2(0).TipoOperacao, 1)) = 0 Then

                                            Variaveis.GeraLog("Entrando com o Estoque Função:CmdConfirmar_Click", ListaNotas2(0).NumeroNota)
                                            'Caso a empresa não lance produto ond estoque nesta tel Estamos mudando automáticamente
                                            If ListaConf(0).Baixa_Estoque_Aplicacao = True Then

                                                If Not DaoProduto.Entrada_Estoque(ListaNotas2(0), ListaDados_Nota) Then
                                                    ' The DAO reports its failure through GlErro, and
                                                    ' throwing here rolls back the status and protocol
                                                    ' writes as well.
                                                    Throw New Exception(BeltaRex.Variaveis.GlErro)
                                                End If
                                            End If
                                        Else

                                            If ListaConf(0).Baixa_Estoque_Aplicacao = True Then

                                                If Not DaoProduto.Baixa_Estoque(ListaNotas2(0), ListaDados_Nota, ListaNotas2(0).ExibeNumeroPedido) Then
                                                    Throw New Exception(BeltaRex.Variaveis.GlErro)
                                                End If
                                            End If
                                            ' Receivables, commission, client credit and the
                                            ' order's billed mark apply only when
                                            ' FinalidadeEmissao starts with 1; for example, "1 -
                                            ' …" gives Left "1" and then CInt 1.
                                            If CInt(Microsoft.VisualBasic.Left(ListaNotas2(0).FinalidadeEmissao, 1)) = 1 Then
                                                'Vamos Lançar Contas a receber
                                                If Not LancarContasReceber(ListaNotas2(0)) Then
                                                    Throw New Exception(BeltaRex.Variaveis.GlErro)
                                                End If

                                                If Not LancaComissao(ListaNotas2(0), ListaDados_Nota) Then
                                                    Throw New Exception(BeltaRex.Variaveis.GlErro)
                                                End If
                                                ' The client's credit is adjusted by the note value
                                                ' inside the transaction chosen at the DaoCliente2
                                                ' setup.
                                                DaoCliente2.AlteraCreditoCliente(ListaNotas2(0).ValorNota, ListaNotas2(0).Cliente)

                                                ' The order is marked as billed only when the note
                                                ' carries an order number.
                                                If ListaNotas2(0).NumeroPedido.Length > 0 Then

                                                    Variaveis.GeraLog("Marcando o Pedido como Faturado Função:CmdConfirmar_Click", ListaNotas2(0).NumeroNota)

                                                    DaoPedido.Marca_Pedido_Faturado(ListaNotas2(0).NumeroPedido, Nothing, Nothing)
                                                End If

                                            End If
                                        End If

                                    End If
                                    ' Runs for both authorization paths, first or repeated.
                                    If Not FrmSaida Is Nothing Then
                                        FrmSaida.Protocolo.Text = RespostaProcessamento.Protocolo
                                    End If

                                End If

                            End If


                            ' A single commit for the transmitted mark, the status, the protocol
                            ' and every posting.
                            Resultado.Item2.Commit()
                        Catch Ex As Exception
                            ' Errors in this block are rolled back without any message; only
                            ' errors raised before it reach the MsgBox below.
                            Resultado.Item2.Rollback()

                        End Try

                    End Using
                End If
            End If

        Catch ex As Exception

            MsgBox("Erro encontrado:" & ex.Message & vbCr & vbCr & MsgErro, vbInformation, "Aviso")

        Finally
            ' Resets the cursor after success or failure.
            Me.Cursor = Cursors.Default

        End Try
    End Sub


    ''' <summary>
    ''' Opens the cancellation form after checking that a key and a protocol are present, and passes
    ''' on the parent form, the key, the protocol and the contingency setting.
    ''' </summary>
    Private Sub CmdCancelar_Click(sender As Object, e As EventArgs) Handles CmdCancelar.Click
        'Este procedimento abrira um formulario web para o cancelamento...
        Try

            If Chave.Text.Length = 0 Then
                MsgBox("Digite a Chave de acesso para o cancelamento.", vbInformation, "Aviso")
                Chave.Focus()
                Exit Sub
            End If
            If Protocolo.Text.Length = 0 Then
                MsgBox("É necessário o protocolo para o cancelamento.", vbInformation, "Aviso")
                Protocolo.Focus()
                Exit Sub
            End If

            Dim frm As New FrmCancelaNFe
            frm.FrmSaida = Me.FrmSaida
            ' The protocol field may carry extra text after a slash; only the trimmed part before
            ' the first "/" is passed, so "123 / x" becomes "123".
            Dim Partes As String() = Me.Protocolo.Text.Split("/"c)

            frm.TxtChave.Text = Me.Chave.Text
            frm.TxtProtocolo.Text = Partes(0).Trim()


            ' Opens the shared connection on demand before the DAO is created.
            If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
                'Inciando a conexão com a base de dados caso ainda não esteja conectado
                BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
            End If


            Dim DaoNota As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
            Dim ListaNotas As List(Of BeltaRex.Percistencia.NotaFiscal) = DaoNota.Pesquisa_ChaveAcesso(Me.Chave.Text)

            If Variaveis.Transmissao_Direta() Then
                ' Under direct transmission, the box is shown and checked when the character at
                ' index 34 of the key is "6". A key shorter than 35 characters throws here, and
                ' the Catch shows the message.
                If Me.Chave.Text.Substring(34, 1) = "6" Then
                    frm.CHContigencia.Visible = True
                    frm.CHContigencia.Checked = True
                Else
                    frm.CHContigencia.Visible = False
                    frm.CHContigencia.Checked = False
                End If
            Else
                frm.CHContigencia.Visible = False
                frm.CHContigencia.Checked = False
            End If

            ' Opened as a modeless form owned by this one.
            frm.Show(Me)
        Catch ex As Exception

            MsgBox("Ocorreu o seguinte erro abrindo o formulario de cancelament:" & ex.Message)


        End Try
    End Sub


    ''' <summary>
    ''' Works through the file folders: it copies the generated &lt;key&gt;-nfe.xml into the
    ''' validation folder and waits for the signed copy in Validado. It copies that copy into
    ''' EmProcessamento, runs GeraConsulta and waits for the authorized procNFe. It then copies that
    ''' file into LocalArmazenamento\Autorizados\&lt;yyyyMM&gt;\ under the note number and client
    ''' name, and registers it.
    ''' </summary>
    Private Sub CmdRecuperaXML_Click(sender As Object, e As EventArgs) Handles CmdRecuperaXML.Click
        'Recuperando o XML da Pasta Gerados
        LeXMLConfiguracao()
        LeConfiguracaoSomaNFE()
        Dim ArquivoDestino As String = ConfiguracaoNFE.caminhoSoValidar


        Dim Caminhoenviados As String = ConfiguracaoNFE.Caminhoenviados

        Dim ArquivoorigemLevantaLoja = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

        Dim PastaAutorizados As String = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

        If Not Microsoft.VisualBasic.Right(PastaAutorizados, 1) = "\" Then
            PastaAutorizados = PastaAutorizados & "\"
        End If

        ' This folder uses the current month, while the later paths use the month of DataNota.
        PastaAutorizados = PastaAutorizados & "Autorizados\" & Format(Date.Now, "yyyyMM") & "\"

        If Not Microsoft.VisualBasic.Right(ArquivoorigemLevantaLoja, 1) = "\" Then
            ArquivoorigemLevantaLoja = ArquivoorigemLevantaLoja & "\"
        End If

        ArquivoorigemLevantaLoja = ArquivoorigemLevantaLoja & Me.Chave.Text & "-nfe.xml"

        If Not Microsoft.VisualBasic.Right(ArquivoDestino, 1) = "\" Then
            ArquivoDestino = ArquivoDestino & "\"
        End If

        Dim ArquivoDestinoAssinado As String = ArquivoDestino & "Validado\"
        ArquivoDestinoAssinado = ArquivoDestinoAssinado & Chave.Text & "-nfe.xml"

        ArquivoDestino = ArquivoDestino & Me.Chave.Text & "-nfe.xml"

        'nessas linhas abaixo ajustando os caminhos para os arquivos de contigencia

        If Not Microsoft.VisualBasic.Right(Caminhoenviados, 1) = "\" Then
            Caminhoenviados = Caminhoenviados & "\"
        End If


        Caminhoenviados = Caminhoenviados & "EmProcessamento\" & Me.Chave.Text & "-nfe.xml"


        If IO.File.Exists(ArquivoorigemLevantaLoja) Then

            ' A file with this key already in the validation folder is overwritten.
            IO.File.Copy(ArquivoorigemLevantaLoja, ArquivoDestino, True)

            'Aguarde uns Segundos-----Inicio
            LcTempo = CType(BeltaRex.Variaveis.ConfigSoma.Espera, Long)
            LcTempoPassado = 1
            PassouTempo = False
            Relogio.Interval = 1000 'Valor 1 Segundo
            Relogio.Enabled = True
            Do Until IO.File.Exists(ArquivoDestinoAssinado)

                System.Windows.Forms.Application.DoEvents()   'Perminte Dar DoEvents Para Que Responda o Cancela do processo
                If PassouTempo Then
                    ' On timeout the timer stops and the method ends without copying anything
                    ' further.
                    Relogio.Enabled = False
                    MsgBox("O Arquivo não foi Assinado.", vbInformation, "Aviso")
                    Exit Sub
                End If
            Loop
            'Aguarde uns Segundos-----FIm

            On Error Resume Next
            ' From here on, On Error Resume Next stays active for the rest of the method, so
            ' errors no longer throw and only set Err.
            Err.Number = 0

            ' Repeats the copy until a pass records no error, for example while the signed file is
            ' still locked by the process writing it.
            Dim CResultado As Integer = 1
            Do While CResultado <> 0
                Err.Number = 0

                ' Copies only when the target is missing, so an existing file is never
                ' overwritten.
                If Not IO.File.Exists(Caminhoenviados) Then
                    IO.File.Copy(ArquivoDestinoAssinado, Caminhoenviados)
                End If
                CResultado = Err.Number
            Loop

            'Fazendo download dos arquivos agora
            Call GeraConsulta()

            ' By this point GeraConsulta has queried the note, and the authorized file is expected
            ' under Caminhoenviados\Autorizados\<yyyyMM of DataNota>\<key>-procNFe.xml.
            Dim Caminhoconsulta As String = ConfiguracaoNFE.Caminhoenviados
            If Not Microsoft.VisualBasic.Right(Caminhoconsulta, 1) = "\" Then
                Caminhoconsulta = Caminhoconsulta & "\"
            End If

            Caminhoconsulta = Caminhoconsulta & "Autorizados\"

            ' CType parses DataNota with the current culture.
            Caminhoconsulta = Caminhoconsulta & Format(CType(Me.DataNota.Text, Date), "yyyyMM") & "\"

            Caminhoconsulta = Caminhoconsulta & Chave.Text & "-procNFe.xml"

            'Vamos esperar o Retorno do SEFAZ
            LcTempo = CType(BeltaRex.Variaveis.ConfigSoma.Espera, Long)
            LcTempoPassado = 1
            PassouTempo = False
            Relogio.Interval = 1000
            Relogio.Enabled = True
            Do Until IO.File.Exists(Caminhoconsulta)
                System.Windows.Forms.Application.DoEvents()
                If PassouTempo Then
                    Relogio.Enabled = False
                    MsgBox("O Arquivo não foi gerado.", vbInformation, "Aviso")
                    Exit Sub
                End If
            Loop

            ' The file named after the client alone is deleted at the start of each pass.
            PastaAutorizados = PastaAutorizados & Me.Cliente.Text & ".XML"

            On Error Resume Next
            Err.Number = 0

            CResultado = 1
            Do While CResultado <> 0
                Err.Number = 0
                If IO.File.Exists(PastaAutorizados) Then
                    IO.File.Delete(PastaAutorizados)
                End If

                Dim PastaAutorizadosMensal As String = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

                If Not Microsoft.VisualBasic.Right(PastaAutorizadosMensal, 1) = "\" Then
                    PastaAutorizadosMensal = PastaAutorizadosMensal & "\"
                End If

                PastaAutorizadosMensal = PastaAutorizadosMensal & "Autorizados\"

                PastaAutorizadosMensal = PastaAutorizadosMensal & Format(CType(Me.DataNota.Text, Date), "yyyyMM") & "\"

                ' The name is the note number, " - " and the client with *, /, \, - and spaces
                ' removed: number 1234 and client "A/B - C" give "1234 - ABC.XML".
                PastaAutorizadosMensal = PastaAutorizadosMensal & Me.NumeroNota.Text & " - " & Me.Cliente.Text.Replace("*", "").Replace("/", "").Replace("\", "").Replace("-", "").Replace(" ", "")
                'Copia para meses....

                PastaAutorizadosMensal = PastaAutorizadosMensal & ".XML"
                ' Creates the month folder when needed and overwrites an earlier copy.
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(PastaAutorizadosMensal))
                IO.File.Copy(Caminhoconsulta, PastaAutorizadosMensal, True)

                If Not Me.FrmSaida Is Nothing Then
                    Me.FrmSaida.Protocolo.Text = Protocolo.Text
                End If

                ' A message containing CANCELAMENTO marks the parent form cancelled, registers the
                ' event file and leaves the loop at once, so the authorization check below is
                ' skipped.
                If MSG.Text.LastIndexOf("CANCELAMENTO") > -1 Then 'Cancelando

                    If Not Me.FrmSaida Is Nothing Then
                        Me.FrmSaida.TxtStatus.Text = "CANCELADA"
                    End If
                    Call SalvaArquivoCancelamento(Me.NumeroNota.Text, Chave.Text)
                    Exit Do
                End If

                ' Codes containing 100 or 150 register the emitted file.
                If CodigoResposta.Text.LastIndexOf("100") > -1 OrElse CodigoResposta.Text.LastIndexOf("150") > -1 Then 'Aprovado Ambiente de Produção

                    If Not Me.FrmSaida Is Nothing Then
                        Me.FrmSaida.TxtStatus.Text = "Autorizado o uso da NF-e"
                    End If

                    Call SalvaArquivoEmitida(Me.NumeroNota.Text, Chave.Text)

                End If

                ' A pass that recorded an error runs again from the delete step.
                CResultado = Err.Number
            Loop

            Me.Cursor = Cursors.Default
            MsgBox("Arquivo de Distribuição Gerado com Sucesso.", vbInformation, "Aviso")
        Else
            Me.Cursor = Cursors.Default
            MsgBox("O Arquivo XML base não foi encontrado em gerados.", vbInformation, "Aviso")
        End If


        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Each tick advances the counter until it equals LcTempo; the tick after that raises
    ''' PassouTempo.
    ''' </summary>
    Private Sub Relogio_Tick(sender As Object, e As EventArgs) Handles Relogio.Tick
        If LcTempo > LcTempoPassado Then
            LcTempoPassado += 1
        Else
            PassouTempo = True
        End If
        LcEsperaPassou = True
    End Sub

    ''' <summary>
    ''' Looks for &lt;key&gt;-procNFe.xml under Caminhoenviados through LocalizaArquivo; callers
    ''' treat an empty result as not found.
    ''' </summary>
    Public Function BuscaCaminhoCompleto(ByVal Chave As String) As String

        'Aqui as configurações foram lidas do servidor
        'Deste modo vamos recuperar o caminho das pastas
        Dim Caminho As String
        Caminho = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados
        Return Variaveis.LocalizaArquivo(Caminho, Chave & "-procNFe.xml")
    End Function

    ''' <summary>
    ''' Looks for the cancellation event file, the key followed by a fixed event suffix, under
    ''' Caminhoenviados.
    ''' </summary>
    Public Function BuscaCaminhoCompletoCancelado(ByVal Chave As String, LcNf As String) As String

        'Aqui as configurações foram lidas do servidor
        'Deste modo vamos recuperar o caminho das pastas
        Dim Caminho As String
        Caminho = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados

        Return Variaveis.LocalizaArquivo(Caminho, Chave & "_110111_01-procEventoNFe.xml")
    End Function

    ''' <summary>
    ''' Registers the cancellation file for a note only when Lista finds no such record yet, so
    ''' repeated calls do not add duplicates. Errors are discarded.
    ''' </summary>
    Public Sub SalvaArquivoCancelamento(Nfe As String, LcChave As String)
        Try
            Dim GravaLista As New AdoGravaArquivo
            ' Cancellation uses 1 both in Lista's second argument and in Salva_Registro's last,
            ' while the emitted version uses 0 in those places.
            If GravaLista.Lista(Nfe, 1, 1, "", "").Count = 0 Then
                'A nota ainda ñao esta salva...
                Dim Caminho As String = BuscaCaminhoCompletoCancelado(LcChave, Nfe)
                ' An empty path means the event file was not found, and nothing is registered.
                If Caminho.Length > 0 Then
                    ' The date goes in the current culture's short form, as Salva_Registro's CDate reads it.
                    GravaLista.Salva_Registro(Nfe, 1, Format(Date.Now, "d"), Caminho, 1)
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Registers the authorized file for a note once, with the same duplicate check and error
    ''' handling as the cancellation version.
    ''' </summary>
    Public Sub SalvaArquivoEmitida(Nfe As String, LcChave As String)
        Try
            Dim GravaLista As New AdoGravaArquivo
            If GravaLista.Lista(Nfe, 0, 1, "", "").Count = 0 Then
                'A nota ainda ñao esta salva...
                Dim Caminho As String = BuscaCaminhoCompleto(LcChave)
                ' Nothing is registered when the procNFe file was not found.
                If Caminho.Length > 0 Then
                    GravaLista.Salva_Registro(Nfe, 1, Format(Date.Now, "d"), Caminho, 0)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmConsultaNFE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Applies the form's layout map when it loads.
        LeiauteTela.Aplicar(Me, LeiauteConsultaNFE.Mapa)
    End Sub

    ''' <summary>
    ''' Shows and checks the contingency box while the key is typed. The Length &gt; 34 guard keeps
    ''' partial input from throwing, so a key of 20 characters simply hides the box.
    ''' </summary>
    Private Sub Chave_TextChanged(sender As Object, e As EventArgs) Handles Chave.TextChanged
        If Variaveis.Transmissao_Direta() Then
            If Me.Chave.Text.Length > 34 AndAlso Me.Chave.Text.Substring(34, 1) = "6" Then
                CHContigencia.Visible = True
                CHContigencia.Checked = True
            Else
                CHContigencia.Visible = False
                CHContigencia.Checked = False
            End If
        Else
            CHContigencia.Visible = False
            CHContigencia.Checked = False
        End If
    End Sub
End Class
