' Loads an NF-e XML file, saves a copy at the root of drive C under a name built from the original
' path, signs the infNFe element with a certificate the user picks, then validates that copy
' against an XSD. The user's pick is stored in oCertificado, which ValidaNfe passes to the signer.
' The Resultado field is shared with ValidationEventHandler: it is reset before reading and set to
' False by any validation event. ValidaNfe returns the copy's path on success and an empty string
' on every failure.
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Public Class AssinarXML

    ''' <summary>
    ''' Set to True before each validation and to False by ValidationEventHandler. After the reading
    ''' loop, its value decides the outcome.
    ''' </summary>
    Dim Resultado As Boolean = True
    ''' <summary>
    ''' Assina o arquivo da NF-e e valida contra o schema (XSD)
    ''' </summary>
    ''' <param name="NfeAler">Caminho do arquivo que vai ser validado</param>
    Public Function ValidaNfe(ByVal NfeAler As String) As String

        Dim xmlValidarNFe As String = ""
        Dim stringXmlNFE As String
        Try
            Dim arquivoEntrada As String = NfeAler
            Dim pCaminhoXML As New XmlDocument


            pCaminhoXML.Load(arquivoEntrada)
            stringXmlNFE = Replace(arquivoEntrada, "C:\", "")
            stringXmlNFE = Replace(stringXmlNFE, "F:\SisWin\NFE\BACKUP\200905\", "")
            stringXmlNFE = Replace(stringXmlNFE, "F:\SisWin\NFE\BACKUP", "")
            stringXmlNFE = Replace(stringXmlNFE, "F:\SisWin\NFE\AENVIAR", "")
            stringXmlNFE = Replace(stringXmlNFE, "F:\SisWin\NFE\AENVIAR", "")
            stringXmlNFE = Replace(stringXmlNFE, "\", "")
            stringXmlNFE = Replace(stringXmlNFE, "\NF-E", "")
            stringXmlNFE = Replace(stringXmlNFE, "NF-E", "")
            stringXmlNFE = Replace(stringXmlNFE, "SisWin", "")


            stringXmlNFE = Replace(stringXmlNFE, "SisWin", "")
            xmlValidarNFe = "C:\" & stringXmlNFE

            ' Deletes any existing file at the target path so that Save writes a fresh copy.
            If System.IO.File.Exists(xmlValidarNFe) Then
                Kill(xmlValidarNFe)
            End If

            ' Signing and validation below work on this copy; Save does not touch the input file.
            pCaminhoXML.Save(xmlValidarNFe)

            'Assina o arquivo 

            SelecionarCertificado()

            Dim oAD As New AssinaturaDigitalClass
            ' Signs the element named infNFe with the certificate that SelecionarCertificado
            ' stored in oCertificado. A vResultado of 0 counts as success.
            oAD.Assinar(xmlValidarNFe, "infNFe", oCertificado)

            If oAD.vResultado = 0 Then
                'Retorna a string do XML assinado
                Dim xmlStringAssinado As String = oAD.vXMLStringAssinado
                ' Keeps the text from the first "<NFe" to the end, which drops anything before it,
                ' such as the XML declaration. If "<NFe" is absent, IndexOf gives -1 and Substring
                ' throws, so the outer Catch shows the exception and returns "".
                xmlStringAssinado = xmlStringAssinado.Substring(xmlStringAssinado.IndexOf("<NFe"), xmlStringAssinado.Length - xmlStringAssinado.IndexOf("<NFe"))
            Else
                ' On any nonzero result, the signer's message is shown and the schema check never
                ' runs.
                MessageBox.Show(oAD.vResultadoString, "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return ""
            End If

            Dim vArqXSD As String = "C:\Unimake\UniNFe\schemas\nfe_v2.00.xsd"

            If xmlValidarNFe <> String.Empty And vArqXSD <> String.Empty Then
                ' Reset here so that a failure from an earlier call on the same instance does not
                ' carry over.
                Resultado = True

                Dim settings As XmlReaderSettings = New XmlReaderSettings()
                ' Adiciona o evento que irá tratar a informação do resultado da validação
                AddHandler settings.ValidationEventHandler, AddressOf ValidationEventHandler

                Try
                    ' Define o tipo de validação 
                    settings.ValidationType = ValidationType.Schema

                    ' Carrega o arquivo de Schema (XSD), já que você está fazendo a validação com XML 
                    Using xsdReader As XmlReader = XmlReader.Create(vArqXSD)
                        ' Registers the schema for the NF-e target namespace, so elements in that
                        ' namespace are checked against it.
                        settings.Schemas.Add("http://www.portalfiscal.inf.br/nfe", xsdReader)
                    End Using

                    ' Carrega o XML que você está validando
                    Using Reader As XmlReader = XmlReader.Create(xmlValidarNFe, settings)
                        ' The empty loop reads every node. Validation happens as a side effect of
                        ' Read, and because a handler is attached, schema errors go to
                        ' ValidationEventHandler instead of being thrown.
                        Do While Reader.Read()
                        Loop
                    End Using

                    ' Reported when reading completes and Resultado is still True.
                    If Resultado Then
                        RespostaAssinatura = "Arquivo Validado com sucesso"
                    Else
                        RespostaAssinatura = "Arquivo não passou na validação do schema"
                        ' Clearing the path makes the method return "", the same signal used for a
                        ' failed signature.
                        xmlValidarNFe = ""
                    End If
                Catch err As System.Exception
                    ' Exceptions here, such as a missing XSD or malformed XML, go into
                    ' RespostaAssinatura instead of a message box.
                    RespostaAssinatura = err.Message
                    xmlValidarNFe = ""
                End Try
            Else
                MsgBox("Informe o arquivo XML e o arquivo XSD.")
            End If

        Catch ex As Exception
            ' Failures elsewhere show the full exception and return an empty path.
            MsgBox(ex.ToString())
            xmlValidarNFe = ""
        End Try
        ' The path is non-empty only when signing and schema validation both succeeded.
        Return xmlValidarNFe
    End Function

    Private _RespostaAssinatura As String
    Public Property RespostaAssinatura() As String
        Get
            Return _RespostaAssinatura
        End Get
        Set(ByVal value As String)
            _RespostaAssinatura = value
        End Set
    End Property
    ''' <summary>
    ''' Janela para escolher o certificado a ser utilizado 
    ''' </summary>
    Private Function SelecionarCertificado() As Boolean

        Dim X509Cert2 As New X509Certificate2
        Dim X509Store1 As New X509Store
        Dim ColCertificate As New X509Certificate2Collection
        Dim ColCertificate0 As New X509Certificate2Collection
        Dim ColCertificateF As New X509Certificate2Collection
        Dim ColCertificateF2 As New X509Certificate2Collection
        Dim vArq As String
        Dim strNomeCerticado As String

        Dim vNumEmpresa As Long

        ' The file certificado.txt sits next to the executable; a trailing backslash is added only
        ' if one is missing.
        vArq = Application.StartupPath
        If Right(vArq, 1) <> "\" Then
            vArq = vArq & "\"
        End If
        vArq = vArq & "certificado.txt"

        If System.IO.File.Exists(vArq) = True Then
            Using vFile As New System.IO.StreamReader(vArq, System.Text.Encoding.GetEncoding(1252))
                vNumEmpresa = Err.Number
                strNomeCerticado = vFile.ReadToEnd()
                vFile.Close()
            End Using
        End If

        strNomeCerticado = "CN=EMPRESA EXEMPLO LTDA:00000000000000, OU=Autenticado por AR Fenacon, OU=RFB e-CNPJ A1, OU=Secretaria da Receita Federal do Brasil - RFB, L=Manaus, S=AM, O=ICP-Brasil, C=BR"

        X509Cert2 = New X509Certificate2

        ' Opens the current user's personal store. OpenExistingOnly means the store is not created
        ' if it is absent. The collection is taken before Close.
        X509Store1 = New X509Store("MY", StoreLocation.CurrentUser)
        X509Store1.Open(OpenFlags.OpenExistingOnly)
        ColCertificate = (X509Store1.Certificates)
        X509Store1.Close()
        ' Keeps only certificates that are valid at the current time.
        ColCertificate = ColCertificate.Find(X509FindType.FindByTimeValid, DateTime.Now, False)

        ' Of those, only certificates with the digital-signature key usage are offered in the
        ' picker.
        ColCertificate0 = ColCertificate.Find(X509FindType.FindByKeyUsage, X509KeyUsageFlags.DigitalSignature, False)
        ColCertificateF = ColCertificate.Find(X509FindType.FindBySubjectDistinguishedName, strNomeCerticado, False)

        ' Shows the Windows certificate picker with single selection. An empty collection means
        ' the user cancelled or chose nothing.
        ColCertificateF2 = X509Certificate2UI.SelectFromCollection(ColCertificate0, "Certificado(s) Digital(is) disponível(is)", "Selecione o certificado digital para uso no aplicativo", X509SelectionFlag.SingleSelection)

        If ColCertificateF2.Count = 0 Then
            MessageBox.Show("Nenhum certificado digital foi selecionado ou o certificado selecionado está com problemas.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Else
            X509Cert2 = ColCertificateF2(0)
            ' ValidaNfe reads this field when it calls Assinar.
            oCertificado = X509Cert2
            strNomeCerticado = oCertificado.Subject.ToString

            ' Overwrites certificado.txt (append is False) with the chosen certificate's subject.
            Using vFile As New System.IO.StreamWriter(vArq, False)
                vFile.WriteLine(strNomeCerticado)
                vFile.Close()
            End Using
            Return True
        End If

    End Function
    ''' <summary>
    ''' Evento de corpo do metodo de validacao dos arquivos
    ''' </summary>
    Private Sub ValidationEventHandler(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
        ' Any event, error or warning, marks validation as failed.
        Resultado = False
        ' Exibe a mensagem quando a validação retorna um warning.
        If (args.Severity = Xml.Schema.XmlSeverityType.Warning) Then
            ' Only warnings produce a message box; errors just clear Resultado.
            MsgBox("Nenhum arquivo de Schema foi encontrado para efetuar a validação...")
        End If
    End Sub

    ''' <summary>
    ''' Starts as an empty certificate and is replaced only when the user makes a selection.
    ''' </summary>
    Public oCertificado As New X509Certificate2
    Public vStrXmlRetorno As String
    Public vArqERRRetorno As String
    Public vPastaXMLErro As String
    Public vPastaXMLEnvio As String
    Public vArqXMLRetorno As String
    Public vPastaXMLRetorno As String
    Public vXmlNfeDadosMsg As String
    Public vAmbiente As Integer
    Public vUF As Integer

End Class
