Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports BeltaRex

''' <summary>
''' Results are reported through the public fields. vResultado is 0 on success, 1 on a certificate
''' exception, 2 when no certificate is found, 3 when the XML fails to load, 4 when the tag is
''' missing, 5 when the tag is repeated, and 6 when signing fails.
''' </summary>
Public Class AssinaturaDigitalClass
    Public vResultado As Integer
    Public vResultadoString As String
    Public vXMLStringAssinado As String
    Public XmlDoc As XmlDocument

    Public Sub Assinar(ByVal pArqXMLAssinar As String, ByVal pUri As String, ByVal pCertificado As X509Certificate2)
        Dim vXmlString As String

        ' The file is read outside the Try, so a missing or unreadable file raises to the caller
        ' instead of setting vResultado.
        Using vStreamReader As StreamReader = System.IO.File.OpenText(pArqXMLAssinar)
            vXmlString = vStreamReader.ReadToEnd()
            vStreamReader.Close()
        End Using

        'Caso tudo der certo o vResultado será zero!
        vResultado = 0
        ' These start at success, and every failure branch below overwrites them.
        vResultadoString = "Assinatura realizada com sucesso"

        Try
            Dim cert As X509Certificate2
            Dim vNumeroSerialDoCertificado As String = ""

            'Abre o Certificado para leitura
            vNumeroSerialDoCertificado = pCertificado.Thumbprint

            'Seleciona o certificado para a assinatura
            cert = New X509Certificate2

            'Caso for usar direto do repositório de certificados do Windows
            Dim store As New X509Store("MY", StoreLocation.CurrentUser)
            ' OpenExistingOnly does not create the store, so an absent store throws and ends as
            ' code 1.
            store.Open(OpenFlags.OpenExistingOnly)

            ' The key used for signing comes from the CurrentUser certificate with pCertificado's
            ' thumbprint, that is the same certificate, even when others share its subject. One
            ' that is not in the store signs with its own key, when it carries it (a PFX file).
            Dim collection1 As X509Certificate2Collection = store.Certificates.Find(X509FindType.FindByThumbprint, vNumeroSerialDoCertificado, False)
            store.Close()
            If collection1.Count = 0 AndAlso pCertificado.HasPrivateKey Then collection1.Add(pCertificado)

            If collection1.Count = 0 Then
                vResultado = 2
                vResultadoString = "Problemas no certificado digital"
            Else
                cert = collection1.Item(0)
                cert.GetKeyAlgorithm().ToString()

                'Carrega o arquivo a ser assinado
                Dim vXmlDocumento As New XmlDocument

                'Carrega o arquivo a ser assinado
                vXmlDocumento = New XmlDocument()
                ' Whitespace is dropped on load, so the saved file is reformatted, but it is the
                ' same text that was signed.
                vXmlDocumento.PreserveWhitespace = False

                Try
                    'Carrega o arquivo XML a ser assinado
                    vXmlDocumento.LoadXml(vXmlString)

                    ' pUri is matched as an element name and must occur exactly once.
                    Dim qtd As Integer = vXmlDocumento.GetElementsByTagName(pUri).Count
                    If (qtd = 0) Then
                        vResultado = 4
                        vResultadoString = "A tag de assinatura " + pUri.Trim() + " não existe"
                    ElseIf qtd > 1 Then
                        vResultado = 5
                        vResultadoString = "A tag de assinatura " + pUri.Trim() + " não é unica"
                    Else
                        Try
                            'Cria um objeto SignedXml com base no arquivo XML
                            Dim vSignedXml As New SignedXml(vXmlDocumento)

                            'Obtém uma chave privada do certificado digital
                            vSignedXml.SigningKey = cert.PrivateKey

                            'Instancia um objeto Reference que será utilizado para associar 
                            'as transformações ao conteúdo referenciado
                            Dim vReference As New Reference()
                            vReference = New Reference()

                            'Obtém uma referência ao conteúdo a ser assinado. 
                            'Obs: não foi setado nenhum atributo Uri,
                            'uma vez que esta tag não existe.
                            Dim attrList As XmlAttributeCollection = vXmlDocumento.GetElementsByTagName(pUri).Item(0).Attributes

                            ' The reference points to "#" plus the Id attribute. If the element
                            ' has no Id, no Uri is set here.
                            For Each Attr As XmlAttribute In attrList
                                If Attr.Name = "Id" Then
                                    vReference.Uri = "#" & Attr.InnerText
                                End If
                            Next

                            'Adiciona as transformações que serão aplicadas no documento XML,
                            'Transform type #1: XmlDsigEnvelopedSignatureTransform() 
                            Dim vTransformEnveloped As New XmlDsigEnvelopedSignatureTransform()
                            ' The enveloped transform leaves the Signature element out of the
                            ' digest, so appending it to the document after signing does not
                            ' change the digest.
                            vTransformEnveloped = New XmlDsigEnvelopedSignatureTransform()

                            'Transform type #1: XmlDsigEnvelopedSignatureTransform() 
                            vReference.AddTransform(vTransformEnveloped)

                            'Transform type #2: XmlDsigC14NTransform() 
                            Dim vTransformC14N As New XmlDsigC14NTransform()
                            vTransformC14N = New XmlDsigC14NTransform()
                            vReference.AddTransform(vTransformC14N)

                            'Adiciona o conteúdo a ser assinado ao objeto SignedXml
                            vSignedXml.AddReference(vReference)

                            'Adiciona as informações da chave publica do cerificado digital ao objeto SignedXml
                            Dim vKeyInfo As New KeyInfo()
                            vKeyInfo = New KeyInfo()
                            ' The certificate is embedded in KeyInfo so a verifier can get the
                            ' public key from the signature itself.
                            vKeyInfo.AddClause(New KeyInfoX509Data(cert))
                            vSignedXml.KeyInfo = vKeyInfo

                            'Levando em consideração que foram adicionadas informações 
                            'utilizadas apenas as transformações 
                            'XmlDsigEnvelopedSignatureTransform() e XmlDsigC14NTransform() 
                            'especificadas acima, gerar as informações de assinatura(contindo
                            'todas as transformações especificadas acima). 
                            vSignedXml.ComputeSignature()

                            'Transforma conteudo assinado para um objeto XML
                            Dim xmlDigitalSignature As XmlElement = vSignedXml.GetXml()

                            'Adiciona o conteudo assinado novamente no documento original 
                            vXmlDocumento.DocumentElement.AppendChild(vXmlDocumento.ImportNode(xmlDigitalSignature, True))

                            'Carrega o arquivo já assinado
                            XmlDoc = New XmlDocument()
                            ' XmlDoc is replaced on the next statement, so callers receive the
                            ' signed document object itself, not a copy.
                            XmlDoc.PreserveWhitespace = False

                            'Carrega o XML assinado
                            XmlDoc = vXmlDocumento

                            'Recupera a string com o XML assinado
                            vXMLStringAssinado = XmlDoc.OuterXml

                            'Salva o arquivo assinado digitalmente
                            Using outfile As New FileStream(pArqXMLAssinar, FileMode.Create, FileAccess.Write)
                                ' FileMode.Create truncates the file, so the input file is
                                ' overwritten with the signed XML. StreamWriter writes it as UTF-8
                                ' without a byte-order mark.
                                Using outStreamWriter As New StreamWriter(outfile)
                                    outStreamWriter.Flush()
                                    outStreamWriter.BaseStream.Seek(0, SeekOrigin.Begin)

                                    'Grava o XML Doc no arquivo
                                    outStreamWriter.Write(vXMLStringAssinado)
                                    outStreamWriter.Flush()
                                    outStreamWriter.Close()
                                End Using
                            End Using

                        Catch excAssinar As Exception
                            vResultado = 6
                            vResultadoString = "Erro ao assinar o documento - " + excAssinar.Message
                        End Try
                    End If
                Catch excXML As Exception
                    vResultado = 3
                    vResultadoString = "XML mal formado - " + excXML.Message
                End Try
            End If
        Catch excCertificado As Exception
            vResultado = 1
            vResultadoString = "Problema ao acessar o certificado digital" + excCertificado.Message
        End Try

    End Sub

End Class
