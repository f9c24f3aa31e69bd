' Validates an XmlDocument against one XSD file and reports the outcome through Retorno and
' RetornoString. A schema-validating reader parses the document's OuterXml again, the handler
' appends each schema error to cErro, and exception messages also land in cErro. Retorno is 0 when
' no errors are found or no schema path is given. It is 1, with a framed report, when cErro holds
' text, and 3 when a path is given but the file does not exist.
Imports System.Net
Imports System.Windows.Forms.ListBox
Imports System.Xml
Imports System.IO
Imports System.Resources
Imports System.Xml.Schema
Imports System.Net.Security
Public Class ValidadorXML
    Private _Retorno As Integer

    Private _RetornoString As String
    Public Property Retorno() As Integer
        Get
            Return _Retorno
        End Get
        Set(ByVal value As Integer)
            _Retorno = value
        End Set
    End Property
    Public Property RetornoString() As String
        Get
            Return _RetornoString
        End Get
        Set(ByVal value As String)
            _RetornoString = value
        End Set
    End Property
    Private cErro As String

    Public Sub Validar(doc As XmlDocument, ArquivoSchema As String, NomeSpace As String)
        Validacao(doc, ArquivoSchema, NomeSpace)
    End Sub

    Private Sub Validacao(ByVal conteudoXML As XmlDocument, ByVal ArquivoSchema As String, ByVal NomeSpace As String)
        Retorno = 0
        RetornoString = ""
        ' An empty path makes both File.Exists and ValidaSchema False, so the call ends with
        ' Retorno 0 and no validation is done.
        Dim ValidaSchema As Boolean = String.IsNullOrEmpty(ArquivoSchema) = False
        Dim existeArquivoSchema As Boolean = File.Exists(ArquivoSchema)
        If existeArquivoSchema Then
            Dim leitor As XmlReader = Nothing
            Try
                ValidarInformacaoContingencia(conteudoXML)


                Dim settings As New XmlReaderSettings()
                settings.ValidationType = ValidationType.Schema
                Dim schemas As New XmlSchemaSet()
                settings.Schemas = schemas

                Dim resolver As New XmlUrlResolver()
                ' Schemas pulled in by include or import are fetched with the current user's
                ' credentials.
                resolver.Credentials = CredentialCache.DefaultCredentials
                settings.XmlResolver = resolver

                ' An empty namespace falls back to the fixed namespace in the Else branch.
                If NomeSpace <> String.Empty Then
                    schemas.Add(NomeSpace, ArquivoSchema)
                Else
                    schemas.Add("http://www.portalfiscal.inf.br/nfe", ArquivoSchema)
                End If
                AddHandler settings.ValidationEventHandler, AddressOf reader_ValidationEventHandler

                leitor = XmlReader.Create(New StringReader(conteudoXML.OuterXml), settings)
                cErro = ""
                Try
                    ' Reading to the end is what runs the validation. Because a handler is
                    ' attached, schema errors arrive as events and reading continues. Malformed
                    ' XML throws, and its message then replaces any errors gathered so far.
                    While leitor.Read()

                    End While
                Catch xExcept As Exception
                    cErro = xExcept.Message
                End Try
                leitor.Close()
            Catch ex As Exception
                If leitor IsNot Nothing Then
                    leitor.Close()
                End If
                ' This is reached when the schema cannot be loaded or compiled, or when the root
                ' element cannot be read. The message replaces cErro.
                cErro = ex.Message & vbCrLf

            End Try
            If Not cErro = "" Then
                Retorno = 1
                RetornoString = "Início da validação..." + vbCrLf + vbCrLf
                RetornoString &= "Arquivo SCHEMA: " & ArquivoSchema & vbCrLf & vbCrLf
                RetornoString &= cErro
                RetornoString &= vbCrLf & "...Final da validação"
            End If
        Else
            If ValidaSchema Then
                Retorno = 3
                RetornoString = "Arquivo XSD (schema) não foi encontrado em " & ArquivoSchema
            End If
        End If
    End Sub

    Private Sub reader_ValidationEventHandler(ByVal sender As Object, ByVal e As ValidationEventArgs)
        ' Each error adds one line, for example "Linha: 3 Coluna: 7 Erro: " followed by the
        ' exception message.
        cErro &= "Linha: " & e.Exception.LineNumber & " Coluna: " & e.Exception.LinePosition & " Erro: " & e.Exception.Message + vbCrLf

    End Sub

    Public Sub ValidarInformacaoContingencia(conteudoXML As XmlDocument)
        Dim Evento As String = conteudoXML.DocumentElement.Name
    End Sub
End Class
