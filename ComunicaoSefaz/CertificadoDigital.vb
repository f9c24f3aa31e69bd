' Signs fiscal XML documents with XML-DSig and finds the X.509 certificate to sign them with for a
' CNPJ. Assinar, AssinarXmlMDFe and AssinarXmlMDFeEvento sign with SHA-1/RSA-SHA1, the two NFS-e
' methods use SHA-256, and Assinar_CTE references the whole document. RecuperaCertificado reads
' stored certificate records through BeltaRex.ADO.AdoCertificado. If it finds none, it lets the
' user pick a certificate from the Windows store or from a file, saves it as a base64 PFX record,
' and reads the records again. The certificate is then rebuilt from the stored base64 or looked up
' in the current-user store. The constructor writes the project and system names into shared
' BeltaRex.UtilNFe fields, so every instance and later caller sees the last non-blank values.
' Several public methods log errors or show them in a MsgBox instead of throwing; the caller then
' gets an empty certificate, an empty string or Nothing.
Imports System.Net
Imports System.IO
Imports DecisaoControleErros

Imports System.Security.Cryptography
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml
Imports System.Windows.Forms


''' <summary>
''' Mixes two jobs: signing several document types, and finding, validating and storing the
''' certificate used for signing.
''' </summary>
Public Class CertificadoDigital
    ''' <summary>
    ''' Copied from the shared BeltaRex.UtilNFe fields when the instance is built; later changes to
    ''' those shared fields do not reach an instance that already exists.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Private Serial As String

    ''' <summary>
    ''' Blank or whitespace arguments leave the shared globals as they are, so the instance inherits
    ''' whatever an earlier caller set; non-blank arguments overwrite the globals for every later
    ''' instance as well.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then BeltaRex.UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then BeltaRex.UtilNFe.Gl_SistemaImplementado = Sistema_Implementado

        GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
    End Sub

    ''' <summary>
    ''' Signs the element found by tag name ElementoUrl, using its Id as the reference, and appends
    ''' the Signature to the document root. If anything fails, the error is logged and shown, and
    ''' the function returns Nothing because the result is never assigned.
    ''' </summary>
    Public Function Assinar(Certificado As X509Certificate2, DocAssinar As XmlDocument, ElementoUrl As String) As XmlDocument
        Dim _Certificado As X509Certificate2
        Dim DocXML As XmlDocument
        Dim SignedXml As System.Security.Cryptography.Xml.SignedXml
        Dim Reference As System.Security.Cryptography.Xml.Reference
        Dim envelopedSignatureTransform As XmlDsigEnvelopedSignatureTransform
        Dim xmlDsigC14NTransformXml As XmlDsigC14NTransform
        Dim keyInfo As System.Security.Cryptography.Xml.KeyInfo
        Dim xmlDigitalSignature As XmlElement

        Dim Atributos As XmlAttributeCollection

        Try
            _Certificado = Certificado
            DocXML = New XmlDocument
            DocXML.PreserveWhitespace = False
            ' From here on DocXML is the caller's own document object, so the signature is added
            ' to the caller's document, and that same object is returned.
            DocXML = DocAssinar

            SignedXml = New System.Security.Cryptography.Xml.SignedXml(DocXML)
            SignedXml.SigningKey = _Certificado.PrivateKey
            Reference = New System.Security.Cryptography.Xml.Reference
            ' Only the first element with the given tag name is used. If there is no such element,
            ' Item(0) is Nothing and reading Attributes throws, which lands in the Catch below.
            Atributos = DocXML.GetElementsByTagName(ElementoUrl).Item(0).Attributes

            ' Attribute names are compared in upper case, so "Id", "ID" and "id" all match. If
            ' more than one matches, the last one wins; if none matches, Reference.Uri keeps its
            ' default.
            For Each Cada_Atributo As XmlAttribute In Atributos
                If Cada_Atributo.Name.ToUpper = "ID" Then
                    Reference.Uri = "#" & Cada_Atributo.InnerText
                End If
            Next

            ' The enveloped transform must come first: it drops the Signature element from the
            ' digest, so appending the signature later does not change the digest that was signed.
            ' The inclusive C14N transform without comments then canonicalizes the result.
            envelopedSignatureTransform = New XmlDsigEnvelopedSignatureTransform
            Reference.AddTransform(envelopedSignatureTransform)
            xmlDsigC14NTransformXml = New XmlDsigC14NTransform
            Reference.AddTransform(xmlDsigC14NTransformXml)

            ' The SEFAZ signature schema (xmldsig-core-schema_v1.01) fixes SHA-1 and RSA-SHA1.
            Reference.DigestMethod = "http://www.w3.org/2000/09/xmldsig#sha1"
            SignedXml.SignedInfo.SignatureMethod = "http://www.w3.org/2000/09/xmldsig#rsa-sha1"
            ' The reference must be fully set up, including its transforms and digest method,
            ' before it is added and ComputeSignature runs.
            SignedXml.AddReference(Reference)
            keyInfo = New System.Security.Cryptography.Xml.KeyInfo()
            ' Embeds the certificate itself in KeyInfo, so a verifier can check the signature
            ' without looking up the key elsewhere.
            keyInfo.AddClause(New System.Security.Cryptography.Xml.KeyInfoX509Data(_Certificado))
            SignedXml.KeyInfo = keyInfo

            SignedXml.ComputeSignature()
            xmlDigitalSignature = SignedXml.GetXml()
            ' The Signature goes under the document root, not inside the referenced element.
            ' ImportNode is needed because GetXml builds the element in a different owner
            ' document.
            DocXML.DocumentElement.AppendChild(DocXML.ImportNode(xmlDigitalSignature, True))
            ' The XML declaration lies outside the element covered by the reference, so removing
            ' it after signing leaves the signature valid.
            If TypeOf DocXML.FirstChild Is XmlDeclaration Then
                DocXML.RemoveChild(DocXML.FirstChild)
            End If

            Assinar = DocXML

        Catch e As Exception
            ' The error is logged and shown but not rethrown, so callers must check for a Nothing
            ' result.
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "CertificadoDiital", e.Message, "", "Assinar")
            MsgBox("Erro ao efetuar assinatura digital, detalhes: " & e.Message)
        End Try

    End Function

    ''' <summary>
    ''' Loads the event XML from a string, signs the infEvento element in the MDF-e namespace by its
    ''' Id, and returns the serialized result. Missing infEvento or Id throws to the caller, and
    ''' nothing here catches it.
    ''' </summary>
    Public Function AssinarXmlMDFeEvento(xml As String, uri As String, certificado As X509Certificate2) As String

        Dim doc As New XmlDocument()
        ' Keeps whitespace exactly as in the input. The digest is computed over this text and
        ' OuterXml returns it unchanged, so the returned string matches what was signed.
        doc.PreserveWhitespace = True
        doc.LoadXml(xml)

        Dim nsmgr As New XmlNamespaceManager(doc.NameTable)
        nsmgr.AddNamespace("m", "http://www.portalfiscal.inf.br/mdfe")

        ' The XPath uses the m prefix mapped to the MDF-e namespace. An infEvento in no namespace
        ' or in another namespace is not found, and TryCast gives Nothing.
        Dim infEvento As XmlElement = TryCast(doc.SelectSingleNode("//m:infEvento", nsmgr), XmlElement)
        If infEvento Is Nothing Then
            Throw New Exception("Nó <infEvento> não encontrado.")
        End If

        ' The lookup is case-sensitive, unlike in Assinar: only an attribute named exactly "Id" is
        ' accepted.
        Dim attrId As XmlAttribute = infEvento.GetAttributeNode("Id")
        If attrId Is Nothing OrElse String.IsNullOrWhiteSpace(attrId.Value) Then
            Throw New Exception("Atributo Id ausente em <infEvento>.")
        End If
        Dim idEvento As String = attrId.Value

        ' GetRSAPrivateKey returns Nothing for a certificate without an RSA private key;
        ' ComputeSignature would then fail.
        Dim signedXml As New SignedXml(doc) With {
        .SigningKey = certificado.GetRSAPrivateKey()
    }

        Dim reference As New Reference()
        reference.Uri = "#" & idEvento
        reference.DigestMethod = "http://www.w3.org/2000/09/xmldsig#sha1"
        reference.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        reference.AddTransform(New XmlDsigC14NTransform())

        signedXml.SignedInfo.SignatureMethod = "http://www.w3.org/2000/09/xmldsig#rsa-sha1"
        signedXml.AddReference(reference)

        Dim keyInfo As New KeyInfo()
        keyInfo.AddClause(New KeyInfoX509Data(certificado))
        signedXml.KeyInfo = keyInfo

        signedXml.ComputeSignature()

        Dim signatureElement As XmlElement = signedXml.GetXml()
        ' The Signature becomes the last child of infEvento's parent, i.e. a sibling placed after
        ' infEvento rather than a child of the document root.
        infEvento.ParentNode.AppendChild(doc.ImportNode(signatureElement, True))

        Return doc.OuterXml
    End Function

    ''' <summary>
    ''' The uri argument is used as the reference URI exactly as passed, so the caller must supply
    ''' the '#'-prefixed Id of the element to sign. The check below only confirms that an infMDFe
    ''' element exists; it does not compare it with uri.
    ''' </summary>
    Public Function AssinarXmlMDFe(xml As String, uri As String, certificado As X509Certificate2) As String
        Dim doc As New XmlDocument()
        doc.PreserveWhitespace = True
        doc.LoadXml(xml)

        ' Validações iniciais para evitar erro silencioso
        If doc.GetElementsByTagName("infMDFe")(0) Is Nothing Then
            Throw New Exception("Nó <infMDFe> não encontrado no XML para assinatura.")
        End If

        Dim signedXml As New SignedXml(doc) With {
        .SigningKey = certificado.GetRSAPrivateKey()
    }

        Dim reference As New Reference()
        reference.Uri = uri
        reference.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        reference.AddTransform(New XmlDsigC14NTransform())
        reference.DigestMethod = "http://www.w3.org/2000/09/xmldsig#sha1"

        signedXml.SignedInfo.SignatureMethod = "http://www.w3.org/2000/09/xmldsig#rsa-sha1" ' MDFe usa SHA1 no SignatureMethod
        signedXml.AddReference(reference)

        Dim keyInfo As New KeyInfo()
        keyInfo.AddClause(New KeyInfoX509Data(certificado))
        signedXml.KeyInfo = keyInfo

        signedXml.ComputeSignature()

        Dim signatureElement As XmlElement = signedXml.GetXml()
        ' The signature is appended to the document root, unlike the event variant, which places
        ' it next to the signed element.
        doc.DocumentElement.AppendChild(doc.ImportNode(signatureElement, True))

        Return doc.OuterXml
    End Function
    ''' <summary>
    ''' Signs infDPS in place, using SHA-256 digest and RSA-SHA256 signature, and returns the same
    ''' document object the caller passed in.
    ''' </summary>
    Public Function AssinarXMLNFSe(cert As X509Certificate2, xmlDoc As XmlDocument) As XmlDocument
        ' Habilitar a preservação do espaço em branco para manter a estrutura do XML
        xmlDoc.PreserveWhitespace = True

        ' Namespace Manager para lidar com namespaces
        Dim nsMgr As New System.Xml.XmlNamespaceManager(xmlDoc.NameTable)
        nsMgr.AddNamespace("nfse", "http://www.sped.fazenda.gov.br/nfse")

        ' Seleciona o elemento infDPS a ser assinado
        Dim infDPS As System.Xml.XmlElement = CType(xmlDoc.SelectSingleNode("//nfse:infDPS", nsMgr), System.Xml.XmlElement)
        If infDPS Is Nothing Then
            Throw New Exception("infDPS não encontrado no XML.")
        End If

        ' Prepara o objeto SignedXml para assinatura
        Dim signedXml As New SignedXml(xmlDoc)
        Dim rsaKey As RSA = cert.GetRSAPrivateKey()
        signedXml.SigningKey = rsaKey

        ' Prepara a referência para a assinatura
        Dim reference As New Reference("#" & infDPS.GetAttribute("Id"))
        reference.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        ' Canonicalization here keeps comments, so any XML comment inside infDPS becomes part of
        ' the digest.
        reference.AddTransform(New XmlDsigC14NWithCommentsTransform())
        reference.DigestMethod = "http://www.w3.org/2001/04/xmlenc#sha256"
        signedXml.AddReference(reference)

        signedXml.SignedInfo.SignatureMethod = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256"

        ' Adiciona informações do certificado à assinatura
        Dim keyInfo As New KeyInfo()
        keyInfo.AddClause(New KeyInfoX509Data(cert))
        signedXml.KeyInfo = keyInfo

        ' Calcula a assinatura
        signedXml.ComputeSignature()

        ' Obter o XML assinado e adicionar ao documento original
        Dim xmlDigitalSignature As System.Xml.XmlElement = signedXml.GetXml()
        ' The Signature is added as the last child of the document root, not inside or next to
        ' infDPS.
        xmlDoc.DocumentElement.AppendChild(xmlDoc.ImportNode(xmlDigitalSignature, True))

        Return xmlDoc
    End Function


    ''' <summary>
    ''' Signs an NFS-e cancellation in place with SHA-256. Both infPedReg and its chNFSe child must
    ''' exist in the NFS-e namespace, or an exception reaches the caller.
    ''' </summary>
    Public Function AssinarXML_Cancelamento_NFSe(cert As X509Certificate2, xmlDoc As XmlDocument) As XmlDocument
        ' Habilita preservação do espaço em branco para não alterar o XML original
        xmlDoc.PreserveWhitespace = True

        ' Gerenciador de namespace para garantir que o XPath funcione corretamente
        Dim nsMgr As New XmlNamespaceManager(xmlDoc.NameTable)
        nsMgr.AddNamespace("nfse", "http://www.sped.fazenda.gov.br/nfse")

        ' Localiza o elemento <infPedReg> no XML
        Dim infCNC As XmlElement = CType(xmlDoc.SelectSingleNode("//nfse:infPedReg", nsMgr), XmlElement)
        If infCNC Is Nothing Then
            Throw New Exception("infPedReg não encontrado no XML.")
        End If

        ' Exige a presença da chave da NFSe (<chNFSe>)
        Dim chaveUnicaDFe As String = infCNC.SelectSingleNode("nfse:chNFSe", nsMgr).InnerText

        ' Força a serialização correta do Id no XML
        infCNC.SetAttribute("Id", infCNC.GetAttribute("Id"))

        ' Cria o objeto SignedXml
        Dim signedXml As New SignedXml(xmlDoc)
        Dim rsaKey As RSA = cert.GetRSAPrivateKey()
        signedXml.SigningKey = rsaKey

        ' Criando a referência que aponta para o Id do elemento assinado
        Dim refer As New Reference("#" & infCNC.GetAttribute("Id"))
        refer.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        ' As in AssinarXMLNFSe, comments inside infPedReg are included in the digest.
        refer.AddTransform(New XmlDsigC14NWithCommentsTransform())
        refer.DigestMethod = "http://www.w3.org/2001/04/xmlenc#sha256"
        signedXml.AddReference(refer)

        ' Método de assinatura
        signedXml.SignedInfo.SignatureMethod = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256"

        ' Adiciona informações do certificado à assinatura
        Dim keyInfo As New KeyInfo()
        keyInfo.AddClause(New KeyInfoX509Data(cert))
        signedXml.KeyInfo = keyInfo

        ' Calcula a assinatura
        signedXml.ComputeSignature()

        ' Obtém o elemento de assinatura e adiciona ao XML
        Dim xmlDigitalSignature As XmlElement = signedXml.GetXml()
        ' As in AssinarXMLNFSe, the Signature is appended under the document root.
        xmlDoc.DocumentElement.AppendChild(xmlDoc.ImportNode(xmlDigitalSignature, True))

        Return xmlDoc
    End Function

    ''' <summary>
    ''' Uri "" references the whole document. Only the enveloped transform is added, so default
    ''' canonicalization applies. Any exception is passed on to the caller.
    ''' </summary>
    Public Function Assinar_CTE(Certificado As X509Certificate2, doc As XmlDocument, tagAssinatura As String, atributoId As String) As XmlDocument
        Try
            ' Inicializa o objeto de assinatura com o documento
            Dim signedXml As New SignedXml(doc) With {
            .SigningKey = Certificado.PrivateKey
        }

            ' Cria a referência para a assinatura
            Dim reference As New Reference() With {
            .Uri = "" ' URI vazio, assinando o XML completo
        }

            ' Adiciona transforms necessárias
            Dim transform As New XmlDsigEnvelopedSignatureTransform()
            reference.AddTransform(transform)
            signedXml.AddReference(reference)

            ' Adiciona informações do certificado
            Dim keyInfo As New KeyInfo()
            keyInfo.AddClause(New KeyInfoX509Data(Certificado))
            signedXml.KeyInfo = keyInfo

            ' Computa a assinatura
            signedXml.ComputeSignature()

            ' Obtém o elemento da assinatura
            Dim signature As XmlElement = signedXml.GetXml()
            doc.DocumentElement.AppendChild(doc.ImportNode(signature, True))

        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace.
            Throw
        End Try
        Return doc ' Retorna o documento original (assinado)
    End Function


    ''' <summary>
    ''' Installs a server-certificate validation callback for the whole process and reports True if
    ''' setting it did not throw.
    ''' </summary>
    Public Function AtivarCertificadoRemoto() As Boolean
        Dim Result As Boolean = False
        Try
            ' The lambda accepts a server certificate only when sslerror is None, so any name or
            ' chain error rejects the connection. The callback replaces any earlier one for all
            ' later ServicePointManager connections in the process.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = Function(ByVal se As Object, ByVal cert As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslerror As System.Net.Security.SslPolicyErrors) sslerror = System.Net.Security.SslPolicyErrors.None
            Result = True
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "CertificadoDiital", ex.Message, "", "AtivarCertificadoRemoto")
            MsgBox(ex.Message, MsgBoxStyle.Information, "Erro")
        End Try
        AtivarCertificadoRemoto = Result

    End Function

    ''' <summary>
    ''' Returns the certificate for the CNPJ from the stored records, running interactive discovery
    ''' first when none exist. On any failure it logs and shows the error and returns the empty
    ''' X509Certificate2 created at the start, which has no key, not Nothing.
    ''' </summary>
    Public Function RecuperaCertificado(CNPJ As String, Optional _Sigla As String = "") As X509Certificate2
        Dim CertificadoDigital As New X509Certificate2
        Dim Lista_Certificado As New List(Of BeltaRex.Percistencia.Certificado)
        Dim Ado As BeltaRex.ADO.AdoCertificado
        Dim Enviar_Base64 As Boolean
        Dim Certificado_Instalado As Boolean
        Dim Mensagem As String

        Try

            Lista_Certificado = New List(Of BeltaRex.Percistencia.Certificado)
            Ado = New BeltaRex.ADO.AdoCertificado(SistemaImplementado, SistemaImplementado, _Sigla)

            'Recupera Certificado instalado no Servidor
            Lista_Certificado = Ado.Lista(CNPJ, "", "", False)

            Enviar_Base64 = False
            Certificado_Instalado = False
            If Lista_Certificado.Count > 0 Then
                'Recupera certificado instalado na maquina local
                If Lista_Certificado(0).Base64.Length > 0 Then
                    Enviar_Base64 = True
                Else
                    'Recupera Certificado instalado no Servidor
                    Certificado_Instalado = True
                End If
            Else
                'Se não estiver instalado no Servidor 
                'busca na maquina local e instala no servidor
                If Pesquisar_Certificado_Instalado_Arquivo() = False Then
                    Mensagem = String.Format("Nenhum certificado digital válido cadastrado para o CNPJ {0}.", CNPJ)
                    Throw New Exception(Mensagem)
                Else
                    If Lista_Certificado.Count = 0 Then _
                         Lista_Certificado = Ado.Lista(CNPJ, "", "", False)
                    Enviar_Base64 = Lista_Certificado(0).Base64.Length > 0
                End If
            End If

            If Enviar_Base64 Then
                ' The password stored with the record is used to open the PFX.
                CertificadoDigital = Recupera_Certificado_Base64(Lista_Certificado(0).Base64, Lista_Certificado(0).Senha_Certificado)
            Else
                'Envia o Certificado
                CertificadoDigital = Recupera_Certificado_Instalado(Lista_Certificado(0))
            End If
            Ado = Nothing
            Lista_Certificado = Nothing
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "CertificadoDiital", ex.Message, "", "AtivarCertificadoRemoto")
            MsgBox(ex.Message, MsgBoxStyle.Information, "Erro")
        End Try
        RecuperaCertificado = CertificadoDigital

    End Function


    ''' <summary>
    ''' Lets the user pick a certificate from the Windows store, or from a file if none is picked
    ''' there, for the first emitente's CNPJ. It exports the certificate as base64 PFX and saves a
    ''' new record. Any exception, including a key that cannot be exported, makes it return False
    ''' silently.
    ''' </summary>
    Private Function Pesquisar_Certificado_Instalado_Arquivo() As Boolean
        Pesquisar_Certificado_Instalado_Arquivo = False
        Try
            Dim CertificadoLocalizado As Boolean = False
            Dim NewCertificadoDigital As New ComunicaoSefaz.CertificadoDigital(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            Dim X509 As New X509Certificate2
            Dim Senha As String = ""
            Dim Base64 As String = ""

            'Busca no repositório do Windows
            X509 = NewCertificadoDigital.Exibe_Certificados_Instalado(Declaracoes.ListaEmitente(0).CNPJ, Nothing, Senha)
            If X509 IsNot Nothing Then
                CertificadoLocalizado = True
                Base64 = System.Convert.ToBase64String(X509.Export(X509ContentType.Pfx, Senha))
            Else
                'Busca via arquivo em disco
                X509 = NewCertificadoDigital.Exibe_Certificados_Arquivo(Declaracoes.ListaEmitente(0).CNPJ, Senha)
                If X509 IsNot Nothing Then
                    CertificadoLocalizado = True
                    Base64 = System.Convert.ToBase64String(X509.Export(X509ContentType.Pfx, Senha))
                End If
            End If

            If CertificadoLocalizado Then
                ' Reads the first subject field split on ':'. For example, "CN=EMPRESA
                ' LTDA:11222333000181, OU=..." gives Nome "EMPRESA LTDA" and CNPJ
                ' "11222333000181". A subject without ':' throws here and the method returns
                ' False.
                Dim Dados_Certificado As String() = X509.Subject.Split(",")(0).Split(":")

                Dim Certificado As New BeltaRex.Percistencia.Certificado
                Certificado.Serie = X509.SerialNumber
                Certificado.Vencimento = X509.GetExpirationDateString()
                Certificado.Hora = Format(X509.NotAfter, "HH:mm:ss")
                Certificado.Nome = Dados_Certificado(0).Replace("CN=", "")
                Certificado.CNPJ = Dados_Certificado(1)
                Certificado.Base64 = Base64
                Certificado.CSC = ""
                Certificado.Token = "000001"
                Certificado.Senha_Certificado = Senha

                ' True is returned only when the save reports success; finding a certificate is
                ' not enough.
                If New BeltaRex.ADO.AdoCertificado(SistemaImplementado, SistemaImplementado, "").Salvar(Certificado) Then
                    Pesquisar_Certificado_Instalado_Arquivo = True
                End If
            End If


        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Decodes the stored base64 and opens it with the password. If that fails, it retries with no
    ''' password. If that also fails or the base64 is invalid, it returns the empty certificate
    ''' created at the start.
    ''' </summary>
    Private Function Recupera_Certificado_Base64(Base64 As String, Senha As String) As X509Certificate2
        Dim Certificado As New X509Certificate2
        Dim Bytes() As Byte
        Try
            Bytes = System.Convert.FromBase64String(Base64)
            Dim IsValido As Boolean = False
            Try
                Certificado = New X509Certificate2(Bytes, Senha)
                IsValido = True
            Catch
            End Try
            If Not IsValido Then
                Dim Inseguro() As Byte = System.Convert.FromBase64String(Base64)
                Certificado = New X509Certificate2(Inseguro)
            End If
        Catch ex As Exception
        End Try
        Recupera_Certificado_Base64 = Certificado
    End Function

    ''' <summary>
    ''' Guesses whether the certificate is hardware-based (A3). It first looks at the validity span
    ''' in calendar years: exactly 1 returns False and exactly 3 returns True. Otherwise it inspects
    ''' the private key's provider. Exceptions reach the caller.
    ''' </summary>
    Public Shared Function Certificado_A3(cert As X509Certificate2) As Boolean
        Dim inicio As Integer
        Dim validade As Integer
        Dim retorno As Boolean

        ' The date strings are formatted and parsed back with the current culture, and only whole
        ' years are compared. A certificate valid from December to January of the next year
        ' therefore counts as 1.
        inicio = CType(cert.GetEffectiveDateString(), Date).Year
        validade = CType(cert.GetExpirationDateString(), Date).Year - inicio

        If validade = 1 Then
            retorno = False
        ElseIf validade = 3 Then
            retorno = True
        Else
            If Not cert.HasPrivateKey Then
                retorno = False
            Else
                ' Tenta obter a chave privada no formato RSACng/CryptoServiceProvider
                Dim rsa = cert.GetRSAPrivateKey()

                ' For CNG keys, only the provider name is checked. The result is True only when
                ' that name contains "Smart Card" or "Token".
                If TypeOf rsa Is System.Security.Cryptography.RSACng Then
                    ' Para certificados .NET Framework mais recentes (CNG - Cryptography Next Generation)
                    Dim cng As System.Security.Cryptography.RSACng = DirectCast(rsa, System.Security.Cryptography.RSACng)
                    Dim nome As CngProvider = cng.Key.Provider
                    If nome.Provider.Contains("Smart Card") OrElse nome.Provider.Contains("Token") Then
                        retorno = True
                    Else
                        retorno = False
                    End If
                ElseIf TypeOf cert.PrivateKey Is RSACryptoServiceProvider Then
                    ' Para certificados que usam CryptoServiceProvider diretamente (legado)
                    Dim rsaProvider As RSACryptoServiceProvider = DirectCast(cert.PrivateKey, RSACryptoServiceProvider)
                    If rsaProvider.CspKeyContainerInfo.HardwareDevice Then
                        retorno = True
                    Else
                        retorno = False
                    End If
                Else
                    ' Se não for possível determinar, retorna falso (não é um certificado A3)
                    retorno = False
                End If
            End If
        End If

        Return retorno
    End Function


    ''' <summary>
    ''' Finds a store certificate for a stored record. With no serial, it asks the user to pick one
    ''' and a password, then saves or updates the record. With a serial, it matches by thumbprint or
    ''' serial. Any exception is swallowed and the reset, empty certificate is returned.
    ''' </summary>
    Private Function Recupera_Certificado_Instalado(Lista As BeltaRex.Percistencia.Certificado) As X509Certificate2
        Dim Certificado As New X509Certificate2
        Dim Store As X509Store
        Dim Certs As X509Certificate2Collection
        Dim Certificados As X509Certificate2Collection
        Dim CertSelect As X509Certificate2Collection
        Dim Ado As BeltaRex.ADO.AdoCertificado

        Try
            Store = New X509Store("MY", StoreLocation.CurrentUser)
            Store.Open(OpenFlags.ReadOnly)
            Certs = New X509Certificate2Collection(Store.Certificates)
            Certificados = New X509Certificate2Collection
            CertSelect = New X509Certificate2Collection
            ' Only certificates that are valid now and whose key usage includes DigitalSignature
            ' are offered or matched.
            Certificados = Certs.Find(X509FindType.FindByTimeValid, DateTime.Now, False)
            CertSelect = Certificados.Find(X509FindType.FindByKeyUsage, X509KeyUsageFlags.DigitalSignature, False)
            Lista.Serie = Lista.Serie.Trim & ""
            If Lista.Serie.Length = 0 Then

                ' The picker is shown with no owner window, so it is not tied to any form.
                CertSelect = X509Certificate2UI.SelectFromCollection(CertSelect, "Certificados Digitais", "Selecione o Certificado Digital para uso no aplicativo", X509SelectionFlag.SingleSelection)

                If CertSelect.Count = 0 Then
                    Certificado.Reset()
                    Throw New Exception("Nenhum certificado digital foi selecionado ou o certificado selecionado está com problemas.")
                Else
                    Certificado = CertSelect.Item(0)

                    Dim Certificado_Grade As New BeltaRex.Percistencia.Certificado
                    ' Reads the name and CNPJ from the first subject field split on ':', in the
                    ' same way as Pesquisar_Certificado_Instalado_Arquivo.
                    Dim Info() As String = Certificado.Subject.Split(",")(0).Split(":")

                    Certificado_Grade.CNPJ = Info(1)
                    Certificado_Grade.CSC = Lista.CSC
                    Certificado_Grade.Hora = Format(Certificado.NotAfter, "HH:mm:ss")
                    Certificado_Grade.Nome = Info(0).Replace("CN=", "")
                    Certificado_Grade.Serie = Certificado.SerialNumber
                    Certificado_Grade.Token = Lista.Token
                    Certificado_Grade.Vencimento = Certificado.GetExpirationDateString
                    Certificado_Grade.Senha_Certificado = InputBox("Entre com Senha do Certificado Digital.", "Senha do Certificado", "")
                    ' Exports the chosen certificate as a PFX protected with the password typed in
                    ' the InputBox. A non-exportable key throws here, which skips the save.
                    Certificado_Grade.Base64 = Convert.ToBase64String(Certificado.Export(X509ContentType.Pfx, Certificado_Grade.Senha_Certificado))

                    Ado = New BeltaRex.ADO.AdoCertificado(GlNomeProjeto, SistemaImplementado, GlSigla)
                    Certificado_Grade.ID = Lista.ID
                    ' An ID of 0 means the record has not been stored yet, so it is inserted;
                    ' otherwise the existing row is updated.
                    If Lista.ID = 0 Then
                        Ado.Salvar(Certificado_Grade)
                    Else
                        Ado.Alterar(Certificado_Grade)
                    End If

                End If
            Else
                Certificados = New X509Certificate2Collection
                ' The thumbprint wins over the serial when both are set. Matching uses only the
                ' time-valid, signing-capable subset, so an expired certificate is reported as not
                ' found.
                If Lista.Thumbprint.Length > 0 Then
                    Certificados = CertSelect.Find(X509FindType.FindByThumbprint, Lista.Thumbprint, False)
                ElseIf Lista.Serie.Length > 0 Then
                    Certificados = CertSelect.Find(X509FindType.FindBySerialNumber, Lista.Serie, False)
                End If
                If Certificados.Count = 0 Then
                    Certificado.Reset()
                    Throw New Exception("Certificado digital não encontrado ou Vencido")
                Else
                    Certificado = Certificados.Item(0)
                End If
            End If

            Store.Close()
        Catch ex As Exception
        Finally
            If Store IsNot Nothing Then Store.Close()
        End Try
        Recupera_Certificado_Instalado = Certificado


    End Function

    ''' <summary>
    ''' Shows a picker of the current user's valid signing certificates, owned by Form when one is
    ''' given. It then checks the chosen certificate's expiry, CNPJ root and private-key access. It
    ''' returns Nothing when the user cancels or any check fails, in which case the error is shown
    ''' in a MsgBox. Senha_Certificado is always returned empty.
    ''' </summary>
    Public Function Exibe_Certificados_Instalado(ByVal CNPJEmitente As String,
                                             ByVal Form As System.Windows.Forms.Form,
                                             ByRef Senha_Certificado As String) As X509Certificate2

        Dim store As X509Store = New X509Store(StoreName.My, StoreLocation.CurrentUser)

        Dim operacao As String = ""

        Try
            Senha_Certificado = ""

            ' OpenExistingOnly fails instead of creating the store if it does not exist; the Catch
            ' then turns that into a message and Nothing.
            store.Open(OpenFlags.OpenExistingOnly)

            Dim allCert As X509Certificate2Collection =
                New X509Certificate2Collection(store.Certificates)

            Dim validos As X509Certificate2Collection =
                allCert.Find(X509FindType.FindByTimeValid, DateTime.Now, False)

            Dim assinatura As X509Certificate2Collection =
                validos.Find(X509FindType.FindByKeyUsage, X509KeyUsageFlags.DigitalSignature, False)

            If assinatura Is Nothing OrElse assinatura.Count = 0 Then
                Throw New Exception(
                "Nenhum certificado apto para assinatura (DigitalSignature) " &
                "foi encontrado no repositório do Usuário Atual.")
            End If

            ' -------------------------------------------------
            ' SELEÇÃO — SEMPRE com owner QUANDO Form existir
            ' -------------------------------------------------
            Dim owner As IntPtr = If(Form Is Nothing, IntPtr.Zero, Form.Handle)

            Dim cd As X509Certificate2Collection =
                X509Certificate2UI.SelectFromCollection(
                    assinatura,
                    "Certificados Digitais",
                    "Selecione o Certificado Digital para uso no aplicativo",
                    X509SelectionFlag.SingleSelection,
                    owner)

            If cd Is Nothing OrElse cd.Count = 0 Then
                Return Nothing
            End If

            Dim _Certificado As X509Certificate2 = cd(0)

            Dim is_A3 As Boolean = False
            ' If A3 detection throws, the error is ignored and the certificate is treated as not
            ' A3.
            Try : is_A3 = Certificado_A3(_Certificado) : Catch : End Try

            ' Only the date part of NotAfter is compared, so a certificate expiring later today
            ' still passes.
            If _Certificado.NotAfter.Date < DateTime.Today Then
                _Certificado.Reset()
                Throw New Exception(
                "Certificado digital vencido em: " & _Certificado.NotAfter.ToString("dd/MM/yyyy"))
            End If

            Dim cnpj_do_Emitente As String =
                Remove_Mascaras(CNPJEmitente)

            Dim cnpj_Certificado As String =
                Remove_Mascaras(ExtraiDocumentoCPFouCNPJ(_Certificado))

            ' Only the first eight digits, the CNPJ root, are compared, and only when both values
            ' have 14 digits. For example, emitente 11222333000262 and certificate 11222333000181
            ' share the root 11222333 and are accepted. A CPF or an unreadable subject skips the
            ' check.
            If cnpj_do_Emitente.Length = 14 AndAlso cnpj_Certificado.Length = 14 Then
                Dim base_emitente As String = Mid(cnpj_do_Emitente, 1, 8)
                Dim base_certificado As String = Mid(cnpj_Certificado, 1, 8)
                If base_certificado <> base_emitente Then
                    _Certificado.Reset()
                    Throw New Exception(
                    "O CNPJ do Certificado selecionado não confere com o Emitente.")
                End If
            End If

            ' A certificate detected as A3 may report no private key and still go on to the access
            ' probe below.
            If Not _Certificado.HasPrivateKey AndAlso Not is_A3 Then
                _Certificado.Reset()
                Throw New Exception(
                "O certificado selecionado não possui chave privada acessível ao Windows. " &
                "Se A1: reimporte o PFX com chave privada. " &
                "Se A3: verifique token/driver/PIN.")
            End If

            ' =================================================
            ' Valida se consegue pegar a chave privada de fato (descartando-a em seguida)
            ' =================================================
            Dim podeUsarChavePrivada As Boolean = False
            Dim rsaKey As System.Security.Cryptography.RSA = Nothing
            Dim ecdsaKey As System.Security.Cryptography.ECDsa = Nothing

            ' Actually obtains the RSA key, or the ECDSA key if there is no RSA key, to prove it
            ' can be used, then disposes of the objects that were returned.
            Try
                ' RSA (mais comum na assinatura tradicional)
                rsaKey = _Certificado.GetRSAPrivateKey()
                If rsaKey IsNot Nothing Then
                    podeUsarChavePrivada = True
                Else
                    ' ECDSA (algumas ICPs / padrões específicos)
                    ecdsaKey = _Certificado.GetECDsaPrivateKey()
                    If ecdsaKey IsNot Nothing Then podeUsarChavePrivada = True
                End If
            Finally
                ' "Descarte" explícito (bom hábito, evita handles pendurados)
                If rsaKey IsNot Nothing Then rsaKey.Dispose()
                If ecdsaKey IsNot Nothing Then ecdsaKey.Dispose()
            End Try

            If Not podeUsarChavePrivada Then
                _Certificado.Reset()
                Throw New Exception(
                "Não foi possível acessar a chave privada do certificado. " &
                "Causas comuns: token A3 desconectado, middleware/driver do token, " &
                "PIN não validado, serviço 'Cartão Inteligente (Smart Card)' parado, " &
                "ou incompatibilidade x86/x64.")
            End If

            ' -------------------------------------------------
            ' NÃO solicitar PIN agora
            ' -------------------------------------------------
            Senha_Certificado = ""
            Return _Certificado

        Catch ex As Exception
            ' operacao is never assigned, so the message always ends with an empty "Operacao:".
            MsgBox(ex.ToString & " Operacao:" & operacao,
                   MsgBoxStyle.Exclamation,
                   "Erro")
            Return Nothing
        Finally
            Try
                ' Close runs in Finally on every path, including the early Return Nothing; errors
                ' while closing are ignored.
                store.Close()
            Catch
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Extrai o documento (CNPJ ou CPF) do subject do certificado.
    ''' Se o subject não contiver documento de qualquer tipo, retorna string vazia
    ''' </summary>
    ''' <param name="cert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ExtraiDocumentoCPFouCNPJ(cert As X509Certificate2) As String
        Try
            Dim subject As String = If(cert.Subject, "")
            If String.IsNullOrWhiteSpace(subject) Then Return ""

            ' -------------------------------------------------
            ' 0) Parser DETERMINISTICO (sem regex / sem Choose / sem ternario aninhado)
            '    - Junta todos os digitos do subject INTEIRO em uma sequencia
            '    - Ex.: "...:11222333000181..." => "11222333000181"
            '    - Nao tentamos remover "verificador" aqui: mantemos o candidato original formado pelos digitos na ordem.
            ' -------------------------------------------------
            Dim sbDigitos As New System.Text.StringBuilder()
            ' Digits from all subject fields are joined in order, so a 14- or 11-digit window may
            ' span more than one field.
            For Each ch As Char In subject
                If Char.IsDigit(ch) Then sbDigitos.Append(ch)
            Next
            Dim todosDigitos As String = sbDigitos.ToString()

            ' -------------------------------------------------
            ' 1) "CNPJ" no padrao do ICP-Brasil: NOME:documento
            ' -------------------------------------------------
            Dim itensDn As String() = cert.Subject.Split(","c)(0).Split(":"c)
            Dim documentoDn As String = itensDn(itensDn.Length - 1)
            Dim documentoDnLimpo As String = Remove_Mascaras(documentoDn)

            If documentoDnLimpo.Length = 14 Then
                Return documentoDnLimpo
            End If

            ' -------------------------------------------------
            ' 2) Primeiro bloco de 14 digitos que nao seja todo repetido
            ' -------------------------------------------------
            If todosDigitos.Length >= 14 Then
                ' For 20 digits, i runs from 0 to 6, giving seven windows. The first window that
                ' is not made of one repeated digit is returned.
                For i As Integer = 0 To todosDigitos.Length - 14
                    Dim c14 As String = todosDigitos.Substring(i, 14)
                    If TodosCaracteresIguais(c14) Then Continue For
                    Return c14
                Next
            End If

            ' -------------------------------------------------
            ' 3) CPF (primeiro bloco de 11 digitos que nao seja todo repetido)
            ' -------------------------------------------------
            If todosDigitos.Length >= 11 Then
                ' This step is reached only when no usable 14-digit window exists. For example,
                ' "CN=FULANO:12345678901" with no other digits gives "12345678901".
                For i As Integer = 0 To todosDigitos.Length - 11
                    Dim c11 As String = todosDigitos.Substring(i, 11)
                    If TodosCaracteresIguais(c11) Then Continue For
                    Return c11
                Next
            End If

        Catch
            ' silencioso: se der erro, cai no "" no final
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Returns True for null or empty strings, so callers skip them as if they were repeated-digit
    ''' blocks. For example, "00000000000000" returns True, while "11222333000181" returns False at
    ''' its third character.
    ''' </summary>
    Private Function TodosCaracteresIguais(ByVal s As String) As Boolean
        If String.IsNullOrEmpty(s) Then Return True
        Dim c As Char = s.Chars(0)
        For i As Integer = 1 To s.Length - 1
            If s.Chars(i) <> c Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Lets the user pick a certificate file, asks for a password, and loads it. It then checks the
    ''' CNPJ root against the emitente and the expiry. It returns Nothing when the user cancels,
    ''' when the file cannot be loaded, or when either check fails.
    ''' </summary>
    Public Function Exibe_Certificados_Arquivo(ByVal CNPJEmitente As String, ByRef Senha_Certificado As String) As X509Certificate2
        ' Crie uma variável para armazenar o certificado carregado
        Dim certificadoCarregado As X509Certificate2 = Nothing
        Try
            Dim Achou As Boolean = False
            ' Crie uma instância de OpenFileDialog
            Dim abrirArquivo As New OpenFileDialog()
            abrirArquivo.Title = "Selecione o arquivo de certificado"
            abrirArquivo.Filter = "Certificados (*.pfx;*.p12;*.cer)|*.pfx;*.p12;*.cer|Todos os Arquivos (*.*)|*.*"
            abrirArquivo.Multiselect = False

            ' Mostre a caixa de diálogo para o usuário selecionar o arquivo
            If abrirArquivo.ShowDialog() = DialogResult.OK Then
                ' Solicite a senha do certificado ao usuário
                Senha_Certificado = InputBox("Digite a senha do certificado:", "Senha do Certificado")

                ' Verifique se o arquivo selecionado é um certificado .cer
                If abrirArquivo.FileName.ToLower().EndsWith(".cer") Then
                    ' A .cer file is loaded from its path alone, with no password.
                    certificadoCarregado = New X509Certificate2(abrirArquivo.FileName)
                    Achou = True
                Else
                    ' Carregue o arquivo de certificado com a senha fornecida
                    Try
                        ' Exportable lets Pesquisar_Certificado_Instalado_Arquivo export the
                        ' loaded key to a base64 PFX afterwards.
                        certificadoCarregado = New X509Certificate2(abrirArquivo.FileName, Senha_Certificado, X509KeyStorageFlags.Exportable)
                        Achou = True
                    Catch ex As Exception
                        MessageBox.Show("Não foi possível carregar o certificado: " & ex.Message)
                    End Try
                End If

            End If

            If Achou Then
                Dim Dados_Certificado As String() = certificadoCarregado.Subject.Split(",")(0).Split(":")

                'Verifica se é o mesmo CNPJ do emitente
                ' ----------------------------------------
                CNPJEmitente = Mid(Remove_Mascaras(CNPJEmitente), 1, 8)
                Dim Cnpj_Certificado As String = Mid(Remove_Mascaras(Dados_Certificado(1)), 1, 8)
                If Not Cnpj_Certificado = CNPJEmitente AndAlso Not CNPJEmitente.Length = 0 Then
                    ' The certificate is cleared before throwing, so the Catch returns Nothing for
                    ' a CNPJ mismatch and, in the same way, for an expired certificate.
                    certificadoCarregado = Nothing
                    MsgBox("O CNPJ do Certificado selecionado não confere com o Emitente.", vbInformation + vbOKOnly, "Atenção")
                    Throw New Exception("O CNPJ do Certificado selecionado não confere com o Emitente.")
                End If

                'Verifica se o Certificado já venceu
                Dim Vencimento As Date = certificadoCarregado.GetExpirationDateString()
                If Vencimento < Date.Today Then
                    certificadoCarregado = Nothing
                    MsgBox("Certificado digital selecionado Vencido em : " & Format(Vencimento, "dd/MM/yyyy"), vbInformation + vbOKOnly, "Atenção")
                    Throw New Exception("Certificado digital selecionado Vencido em : " & Format(Vencimento, "dd/MM/yyyy"))
                End If

            End If

        Catch ex As Exception
            ' Trate qualquer erro que ocorra durante o carregamento do certificado
            MsgBox(ex.ToString)
        End Try
        Return certificadoCarregado
    End Function

    ''' <summary>
    ''' Returns the Serie of the first record that Ado.Lista finds for the CNPJ, or "" when there is
    ''' no record or the lookup fails. Unlike RecuperaCertificado, it passes GlNomeProjeto as the
    ''' first argument.
    ''' </summary>
    Public Function RecuperaSerial(CNPJ As String, Optional _Sigla As String = "") As String
        Dim Serial As String = ""
        Try
            Dim Lista_Certificado As New List(Of BeltaRex.Percistencia.Certificado)
            Dim Ado As BeltaRex.ADO.AdoCertificado

            Lista_Certificado = New List(Of BeltaRex.Percistencia.Certificado)
            Ado = New BeltaRex.ADO.AdoCertificado(GlNomeProjeto, SistemaImplementado, _Sigla)
            Lista_Certificado = Ado.Lista(CNPJ, "", "", True)

            If Lista_Certificado.Count > 0 Then
                Serial = Lista_Certificado(0).Serie
            End If
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "CertificadoDiital", ex.Message, "", "RecuperaSerial")
            MsgBox(ex.Message, MsgBoxStyle.Information, "Erro")
        End Try
        RecuperaSerial = Serial

    End Function

    ''' <summary>
    ''' Returns the file's bytes as base64. It returns "" when the path does not exist or reading
    ''' fails.
    ''' </summary>
    Private Function Converte_Certificado_Base64(ByVal Lc_Caminho_Certificado As String) As String
        Converte_Certificado_Base64 = ""
        Try
            If File.Exists(Lc_Caminho_Certificado) Then
                Dim bytes() As Byte = Nothing
                bytes = ReadFile(Lc_Caminho_Certificado)
                Converte_Certificado_Base64 = System.Convert.ToBase64String(bytes)
            End If
        Catch ex As Exception
            Converte_Certificado_Base64 = ""
        End Try
    End Function


    ''' <summary>
    ''' Reads the whole file into a buffer sized to the file's length, using a single Read call. A
    ''' file of 2 GB or more overflows the Int32 conversion and throws; an empty file gives an empty
    ''' array.
    ''' </summary>
    Friend Function ReadFile(ByVal fileName As String) As Byte()
        Dim descritor As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        Dim length As System.Int32 = CType(descritor.Length, System.Int32)
        Dim buffer() As Byte = New [Byte](length - 1) {}
        length = descritor.Read(buffer, 0, length)
        descritor.Close()
        Return buffer
    End Function

End Class
