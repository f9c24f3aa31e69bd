' Validates fiscal XML documents against XSD files kept in configured folders, wraps signed
' documents into batch envelopes, merges SEFAZ responses into processed documents, and writes the
' results to dated folders on disk. The constructor loads three configuration lists (NF-e/NFC-e,
' MDF-e and NFS-e) through AdoConfiguracao, and every instance validator reads its schema folder
' from element 0 of the matching list, so an empty list makes that validator report a
' configuration error instead of validating. Validators catch their own exceptions and return an
' empty string or an empty list when the document passes, and otherwise text describing the
' failures. The batch builders take their next lot number from counter files in the application's
' base directory, incrementing and rewriting them on every call. The Shared protocol and storage
' methods need no configuration: they work only on the XML passed in and on the folder the caller
' gives.
Imports System.Xml
Imports System.IO
Imports System.Xml.Schema
Imports BeltaRex.Percistencia
Imports DecisaoControleErros
Imports BeltaRex.ADO
Imports BeltaRex
Imports System.Text
Imports System.Linq
Imports Newtonsoft.Json.Linq

Public Class ControlaArquivoXML

    ''' <summary>
    ''' NF-e/NFC-e configuration rows, of which only element 0 is read, for EnderecoSchema and
    ''' LocalArquivoXML. RecuperaConfiguracao replaces the whole list, so a failed load leaves
    ''' whatever the list held before, which at construction is an empty list; every method that
    ''' needs it then throws "Não foi feita a Configuração do Sistema." inside its own Try.
    ''' </summary>
    Private Configuracao As List(Of Configuracao) = New List(Of Configuracao)
    ''' <summary>
    ''' MDF-e configuration rows, filled by RecuperaConfiguracao_MDFe; the MDF-e validators read
    ''' only LocalArquivoSchema_MFDe of element 0 and treat an empty list as missing configuration.
    ''' </summary>
    Private Configuracao_MDFe As List(Of Configuracao) = New List(Of Configuracao)
    ''' <summary>
    ''' NFS-e configuration rows, filled by RecuperaConfiguracao_NFSe; both NFS-e validators read
    ''' only LocalArquivoSchema_NFSe of element 0.
    ''' </summary>
    Private Configuracao_NFSe As List(Of Configuracao) = New List(Of Configuracao)

    ''' <summary>
    ''' Loads the three configuration lists one after another. Each loader catches and logs its own
    ''' failure, so construction itself does not fail because of configuration; a list that could
    ''' not be loaded simply stays empty, and only the methods using that list are affected.
    ''' </summary>
    Sub New()

        RecuperaConfiguracao()
        RecuperaConfiguracao_MDFe()
        RecuperaConfiguracao_NFSe()

    End Sub

    Public Function GerarArquivoTramissaoNFe(NFe As NotaFiscal) As String

        Dim Retorno As String = ""



        Return Retorno

    End Function

    ''' <summary>
    ''' Keeps a lot counter in TryLote.txt in the application's base directory. It reads the stored
    ''' number, adds one, writes the new value back and returns it. Worked example: the file holds
    ''' "41" plus a line break, so the method writes 42 and returns 42. A missing, empty or
    ''' non-numeric file gives 1, and that 1 is written back.
    ''' </summary>
    Public Shared Function RecuperaNumeroLote() As Integer

        '-----------sempre que existir um lote deve- se trocar o número
        Dim NumeroLote As Integer = 1

        'retorna numero Sessao Vigente
        Dim Arq As String = System.AppDomain.CurrentDomain.BaseDirectory() & "TryLote.txt"

        ' The file is created and its handle disposed at once, so the StreamReader below can open
        ' it; a freshly created file is empty and therefore leads to lot 1.
        If Not System.IO.File.Exists(Arq) Then
            System.IO.File.Create(Arq).Dispose()
        End If

        Dim ArqS As String = ""

        ' ---- carrega o arquiivo
        If System.IO.File.Exists(Arq) Then

            ' A read failure is swallowed and leaves ArqS empty, so the counter falls back to 1
            ' and the write below resets the file to 1.
            Try
                Using sr As StreamReader = New StreamReader(Arq)
                    Dim Ln1 As String = sr.ReadToEnd()
                    If Not Ln1 Is Nothing Then
                        ArqS = Ln1
                    Else
                        ArqS = ""
                    End If
                End Using

            Catch ex As Exception

            End Try

        End If

        If Not IsNothing(ArqS) Then
            If ArqS.Length > 0 Then

                ' The previous WriteLine left a trailing CR/LF; stripping it lets IsNumeric see
                ' only the digits, e.g. "41" & vbCrLf becomes "41".
                ArqS = ArqS.Replace(vbCr, "").Replace(vbLf, "")

                ' Content that is not numeric leaves NumeroLote at 1. A numeric value beyond
                ' Integer range makes CInt throw, and because that step is outside both Try blocks
                ' the exception reaches the caller without the file being rewritten.
                If IsNumeric(ArqS) Then
                    NumeroLote = CInt(ArqS)
                    NumeroLote += 1
                End If

            End If
        End If


        '---- grava o arquivo
        If System.IO.File.Exists(Arq) Then

            Try
                ' StreamWriter(path) truncates the file, so it always holds just the latest number
                ' and a line break. A write failure is swallowed, so the returned number may not
                ' be stored and the next call can hand out the same number again.
                Using sw As StreamWriter = New StreamWriter(Arq)
                    sw.WriteLine(NumeroLote.ToString())
                    sw.Flush()
                End Using

            Catch ex As Exception

            End Try
        End If


        Return NumeroLote

    End Function


    ''' <summary>
    ''' Saves the document under Configuracao(0).LocalArquivoXML, in a subfolder named by the
    ''' emission month and day, e.g. folder "D:\Xml", a date in month 03 day 07 and name "a.xml"
    ''' give "D:\Xml\0307\a.xml". The MMdd subfolder is not created here, so when it does not exist
    ''' Save throws, the error is logged and the method returns False.
    ''' </summary>
    Public Function GravaXMLLocal(ArquivoXML As XmlDocument, DataEmissao As DateTime, NomeArquivo As String) As Boolean

        Dim Gravar As Boolean = True
        Dim endereco_para_salvar As String = ""

        Try

            ' Throwing inside the Try routes the missing-configuration case through the same
            ' logging path, so the caller sees False rather than an exception.
            If Configuracao.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            Else

                If Not Configuracao(0).LocalArquivoXML Is Nothing Then

                    ' When LocalArquivoXML is empty or Nothing, nothing is saved and the method
                    ' still returns True.
                    If Configuracao(0).LocalArquivoXML.Length > 0 Then

                        endereco_para_salvar = Configuracao(0).LocalArquivoXML

                        ' Only a backslash counts as a trailing separator here; the MMdd folder
                        ' and file name are then joined with backslashes.
                        If Right(endereco_para_salvar, 1) <> "\" Then
                            endereco_para_salvar += "\"
                        End If

                        endereco_para_salvar = endereco_para_salvar & Format(DataEmissao, "MMdd") & "\" & NomeArquivo
                        ArquivoXML.Save(endereco_para_salvar)

                    End If
                End If

            End If

        Catch ex As Exception
            Dim controleErro As New ControleErro
            controleErro.ErroOcorrido("ComunicacaoSefaz", "GerarArquivoTramissaoNFe",
                                          ex.Message, "", "GravaXMLLocal")
            Gravar = False

        End Try

        Return Gravar

    End Function

    ''' <summary>
    ''' Validates an inutilization request against inutNFe_v4.00.xsd and the XML signature schema.
    ''' It returns an empty string when the reader raised no validation event, otherwise a heading
    ''' followed by one message per line; configuration problems, missing files and load errors all
    ''' come back as "Erro durante a validação do XML: " plus the exception message.
    ''' </summary>
    Public Function ValidaArquivoXMLInutilizacao(ArquivoXML As XmlDocument) As String

        Dim resultadoValidacao As String = ""

        Try
            If Configuracao.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            End If


            Dim LocalArquivoSchema As String = Configuracao(0).EnderecoSchema

            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If

            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            ' Update the file paths to the appropriate schemas for inutNFe
            Dim nfeSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, "inutNFe_v4.00.xsd")
            Dim signatureSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, "xmldsig-core-schema_v1.01.xsd")

            ' Both files are checked before they are registered, so a missing schema produces a
            ' message naming its full path instead of the loader's own error.
            For Each SchemaFile In New String() {nfeSchemaPath, signatureSchemaPath}
                If Not IO.File.Exists(SchemaFile) Then
                    Throw New Exception("Arquivo de schema não encontrado: " & SchemaFile)
                End If
            Next

            Dim settings As New XmlReaderSettings()
            settings.ValidationType = ValidationType.Schema
            ' ProcessSchemaLocation lets xsi:schemaLocation hints inside the document add schemas,
            ' and ReportValidationWarnings sends warnings to the same handler as errors, so
            ' warnings also end up in the returned text.
            settings.ValidationFlags = XmlSchemaValidationFlags.ProcessInlineSchema Or XmlSchemaValidationFlags.ProcessSchemaLocation Or XmlSchemaValidationFlags.ReportValidationWarnings

            ' Add the appropriate target namespaces
            settings.Schemas.Add("http://www.portalfiscal.inf.br/nfe", nfeSchemaPath)
            settings.Schemas.Add("http://www.w3.org/2000/09/xmldsig#", signatureSchemaPath)

            Dim erros As New List(Of String)()

            ' With a handler attached the reader reports each problem instead of throwing on the
            ' first one, so the whole document is read and every message is collected in order.
            AddHandler settings.ValidationEventHandler, Sub(s, e) erros.Add(e.Message)

            ' Validate the XML
            Using reader As XmlReader = XmlReader.Create(New StringReader(ArquivoXML.OuterXml), settings)
                While reader.Read()
                End While
            End Using

            ' E.g. two messages "A" and "B" give "Erros encontrados na validação do NF-e:" then
            ' "A" and "B" on separate lines; with no messages the result stays empty.
            If erros.Count > 0 Then
                resultadoValidacao = "Erros encontrados na validação do NF-e:" & vbCrLf & String.Join(vbCrLf, erros)
            End If

        Catch error_Renamed As Exception
            resultadoValidacao = "Erro durante a validação do XML: " & error_Renamed.Message
        End Try

        Return resultadoValidacao
    End Function

    ''' <summary>
    ''' Validates a cancellation event against envEvento_v1.00.xsd plus the XML signature schema,
    ''' following the same flow and result format as ValidaArquivoXMLInutilizacao, including the
    ''' NF-e heading on the error text.
    ''' </summary>
    Public Function ValidaArquivoXMLCancelamento(ArquivoXML As XmlDocument) As String
        Dim resultadoValidacao As String = ""
        Try
            If Configuracao.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            End If


            Dim LocalArquivoSchema As String = Configuracao(0).EnderecoSchema

            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If

            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If


            ' Only this file name differs from the inutilization validator; the folder
            ' normalisation, existence checks, handler and result text are the same.
            Dim TipoArquivo As String = "envEvento_v1.00.xsd"

            Dim nfeSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivo)
            Dim signatureSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, "xmldsig-core-schema_v1.01.xsd")

            For Each SchemaFile In New String() {nfeSchemaPath, signatureSchemaPath}
                If Not IO.File.Exists(SchemaFile) Then
                    Throw New Exception("Arquivo de schema não encontrado: " & SchemaFile)
                End If
            Next

            Dim settings As New XmlReaderSettings()
            settings.ValidationType = ValidationType.Schema
            settings.ValidationFlags = XmlSchemaValidationFlags.ProcessInlineSchema Or XmlSchemaValidationFlags.ProcessSchemaLocation Or XmlSchemaValidationFlags.ReportValidationWarnings

            ' Add the appropriate target namespaces
            settings.Schemas.Add("http://www.portalfiscal.inf.br/nfe", nfeSchemaPath)
            settings.Schemas.Add("http://www.w3.org/2000/09/xmldsig#", signatureSchemaPath)

            Dim erros As New List(Of String)()

            AddHandler settings.ValidationEventHandler, Sub(s, e) erros.Add(e.Message)

            ' Validate the XML
            Using reader As XmlReader = XmlReader.Create(New StringReader(ArquivoXML.OuterXml), settings)
                While reader.Read()
                End While
            End Using

            If erros.Count > 0 Then
                resultadoValidacao = "Erros encontrados na validação do NF-e:" & vbCrLf & String.Join(vbCrLf, erros)
            End If

        Catch error_Renamed As Exception
            resultadoValidacao = "Erro durante a validação do XML: " & error_Renamed.Message
        End Try

        Return resultadoValidacao
    End Function

    ''' <summary>
    ''' Validates against a schema set chosen by Operacao. TransmitirNFe, InutilizarNumeroNFe and
    ''' ConsultarNFe register a main schema, tiposBasico_v4.00.xsd and the signature schema;
    ''' CancelarNFe registers envEvento_v1.00.xsd and the signature schema. Results follow the same
    ''' empty-or-message format as the other XmlReaderSettings-based validators.
    ''' </summary>
    Public Function Valida_XML_NFCe(ArquivoXML As XmlDocument, Operacao As Percistencia.TipoServico) As String

        Dim resultadoValidacao As String = ""

        Try

            If Configuracao.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            End If


            Dim LocalArquivoSchema As String = Configuracao(0).EnderecoSchema

            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If

            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            Dim TipoArquivoPrincipal As String = ""
            Dim TipoArquivoP As String = ""

            Dim nfeSchemaPath As String = ""
            Dim nfeSchemaPath_P As String = ""
            Dim signatureSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, "xmldsig-core-schema_v1.01.xsd")

            ' Only four operations get file names. For any other value nfeSchemaPath and
            ' nfeSchemaPath_P remain empty strings, and adding an empty path to the schema set
            ' fails, so those operations return the "Erro durante a validação do XML" text.
            Select Case Operacao
                Case Percistencia.TipoServico.TransmitirNFe
                    TipoArquivoPrincipal = "nfe_v4.00.xsd"
                    TipoArquivoP = "tiposBasico_v4.00.xsd"
                    Dim TipoArquivoC1 As String = "procNFe_v4.00.xsd"

                    nfeSchemaPath = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoPrincipal)
                    nfeSchemaPath_P = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoP)
                    Dim nfeSchemaPath_C1 As String = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoC1)

                Case Percistencia.TipoServico.CancelarNFe
                    TipoArquivoPrincipal = "envEvento_v1.00.xsd"
                    nfeSchemaPath = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoPrincipal)

                Case Percistencia.TipoServico.InutilizarNumeroNFe
                    TipoArquivoPrincipal = "inutNFe_v4.00.xsd"
                    Dim TipoArquivoC As String = "leiauteNFe_v4.00.xsd"
                    TipoArquivoP = "tiposBasico_v4.00.xsd"
                    Dim TipoArquivoC1 As String = "procNFe_v4.00.xsd"

                    nfeSchemaPath = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoPrincipal)
                    Dim nfeSchemaPath_C As String = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoC)
                    nfeSchemaPath_P = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoP)
                    Dim nfeSchemaPath_C1 As String = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoC1)

                Case Percistencia.TipoServico.ConsultarNFe
                    TipoArquivoPrincipal = "consSitNFe_v4.00.xsd"
                    Dim TipoArquivoC As String = "leiauteNFe_v4.00.xsd"
                    TipoArquivoP = "tiposBasico_v4.00.xsd"
                    Dim TipoArquivoC1 As String = "procNFe_v4.00.xsd"

                    nfeSchemaPath = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoPrincipal)
                    Dim nfeSchemaPath_C As String = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoC)
                    nfeSchemaPath_P = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoP)
                    Dim nfeSchemaPath_C1 As String = System.IO.Path.Combine(LocalArquivoSchema, TipoArquivoC1)

            End Select

            Dim settings As New XmlReaderSettings()
            settings.ValidationType = ValidationType.Schema
            settings.ValidationFlags = XmlSchemaValidationFlags.ProcessInlineSchema Or XmlSchemaValidationFlags.ProcessSchemaLocation Or XmlSchemaValidationFlags.ReportValidationWarnings


            ' The cancellation branch registers the main schema and the signature schema but
            ' checks only the main file for existence.
            If Operacao = TipoServico.CancelarNFe Then
                settings.Schemas.Add("http://www.portalfiscal.inf.br/nfe", nfeSchemaPath)
                settings.Schemas.Add("http://www.w3.org/2000/09/xmldsig#", signatureSchemaPath)

                For Each SchemaFile In New String() {nfeSchemaPath}
                    If Not IO.File.Exists(SchemaFile) Then
                        Throw New Exception("Arquivo de schema não encontrado: " & SchemaFile)
                    End If
                Next
            Else
                ' Schemas.Add runs before the existence loop below, so a missing file surfaces
                ' through the exception raised by Add, and its message is what the caller
                ' receives.
                settings.Schemas.Add("http://www.portalfiscal.inf.br/nfe", nfeSchemaPath)
                settings.Schemas.Add("http://www.portalfiscal.inf.br/nfe", nfeSchemaPath_P)
                settings.Schemas.Add("http://www.w3.org/2000/09/xmldsig#", signatureSchemaPath)

                For Each SchemaFile In New String() {nfeSchemaPath, nfeSchemaPath_P, signatureSchemaPath}
                    If Not IO.File.Exists(SchemaFile) Then
                        Throw New Exception("Arquivo de schema não encontrado: " & SchemaFile)
                    End If
                Next

        End If

            ' Messages are collected by the handler, so every validation problem in the document
            ' is listed rather than only the first.
            Dim erros As New List(Of String)()

            AddHandler settings.ValidationEventHandler, Sub(s, e) erros.Add(e.Message)


            Using reader As XmlReader = XmlReader.Create(New StringReader(ArquivoXML.OuterXml), settings)
                While reader.Read()
                End While
            End Using

            If erros.Count > 0 Then
                resultadoValidacao = "Erros encontrados na validação do NF-e:" & vbCrLf & String.Join(vbCrLf, erros)
            End If


        Catch error_Renamed As Exception
            resultadoValidacao = "Erro durante a validação do XML: " & error_Renamed.Message
        End Try

        Return resultadoValidacao

    End Function

    ''' <summary>
    ''' Validates a complete NF-e against nfe_v4.00.xsd only. It returns the collected messages,
    ''' each prefixed by its severity, e.g. "Error: &lt;message&gt;" on its own line, or an empty
    ''' string when nothing was reported; a setup or parse failure returns "Erro durante a validação
    ''' do XML: " plus the message.
    ''' </summary>
    Public Function ValidaArquivoXML(ArquivoXML As XmlDocument) As String

        Dim resultadoValidacao As String = ""

        Try
            Dim erros As New StringBuilder()

            ' Recupera a configuração para obter o caminho correto do schema
            RecuperaConfiguracao()
            ' The configuration was reloaded just above, so a schema folder changed since
            ' construction is used here; if the reload failed, the list keeps its previous
            ' contents.
            If Configuracao.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            End If

            Dim LocalArquivoSchema As String = Configuracao(0).EnderecoSchema
            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If
            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            ' Carrega o XML a partir de uma string
            Dim xmlString As String = ArquivoXML.InnerXml

            ' Configura o leitor de XML com validação de schema
            Dim settings As New XmlReaderSettings
            ' A DOCTYPE in the document makes the reader throw, which is caught below and returned
            ' as the error text.
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.ValidationType = ValidationType.Schema
            settings.ValidationFlags = XmlSchemaValidationFlags.ProcessInlineSchema Or XmlSchemaValidationFlags.ProcessSchemaLocation Or XmlSchemaValidationFlags.ReportValidationWarnings
            ' An explicit resolver lets the schemaLocation hints enabled by ProcessSchemaLocation
            ' be fetched while the document is read.
            settings.XmlResolver = New XmlUrlResolver()

            ' Both errors and warnings (ReportValidationWarnings is set) are appended, one line
            ' each, with the severity name first.
            AddHandler settings.ValidationEventHandler, Sub(s, e) erros.AppendLine($"{e.Severity}: {e.Message}")

            ' Cria um XmlSchemaSet para inicializar o schema
            Dim schemaSet As New XmlSchemaSet()
            ' Only the main NF-e schema is registered; files it includes or imports are resolved
            ' relative to its own location.
            Dim nfeSchemaPath_P As String = System.IO.Path.Combine(LocalArquivoSchema, "nfe_v4.00.xsd")

            If Not System.IO.File.Exists(nfeSchemaPath_P) Then
                Throw New FileNotFoundException("XSD principal não encontrado.", nfeSchemaPath_P)
            End If

            schemaSet.Add("http://www.portalfiscal.inf.br/nfe", nfeSchemaPath_P)
            ' Assigning the set replaces the settings' default empty schema set, so exactly this
            ' schema set drives the validation.
            settings.Schemas = schemaSet


            ' Valida usando o XML em formato de string
            Using xmlStringReader = New IO.StringReader(xmlString)
                Using leitorXml As XmlReader = XmlReader.Create(xmlStringReader, settings)
                    While leitorXml.Read()
                    End While
                End Using
            End Using

            ' StringBuilder.ToString gives an empty string when the handler never fired, which
            ' callers read as a valid document.
            resultadoValidacao = erros.ToString()

        Catch ex As Exception
            resultadoValidacao = "Erro durante a validação do XML: " & ex.Message
        End Try

        Return resultadoValidacao

    End Function

    ''' <summary>
    ''' Older validation path using XmlValidatingReader and an XmlSchemaCollection. Schema files are
    ''' chosen per Operacao; without a handler the first validation error is thrown and caught, so
    ''' only that first message is reported. It returns "" when valid, a "Resultado da validação"
    ''' block for a schema error, or a bare exception message for other failures, which is also
    ''' logged.
    ''' </summary>
    Public Function ValidaArquivoXML(ArquivoXML As XmlDocument, Operacao As Percistencia.TipoServico) As String

        Dim retornoValidação As String = ""

        Try

            Dim xmlStream As System.IO.Stream = New MemoryStream()
            Dim Validacao As String

            Dim nfeSchemaPath As String = ""
            Dim nfeSchemaPath_C As String = ""
            Dim nfeSchemaPath_P As String = ""
            Dim nfeSchemaPath_S As String = ""

            Dim nfeSchemaPath_P1 As String = ""
            Dim nfeSchemaPath_C1 As String = ""

            ' Missing configuration or an empty schema folder throws into the outer Catch, so the
            ' caller gets the message text and an error log entry.
            If Configuracao.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            Else

                If Configuracao(0).EnderecoSchema Is Nothing Then
                    Throw New Exception("Não foi configurado o local dos arquivos schema.")
                Else

                    If Configuracao(0).EnderecoSchema.Length = 0 Then
                        Throw New Exception("Não foi configurado o local dos arquivos schema.")
                    Else
                        nfeSchemaPath = Configuracao(0).EnderecoSchema

                        ' After this step every path variable starts as the same folder with
                        ' exactly one trailing separator, which the EndsWith checks further down
                        ' rely on.
                        If Right(nfeSchemaPath, 1) <> IO.Path.DirectorySeparatorChar Then
                            nfeSchemaPath += IO.Path.DirectorySeparatorChar
                        End If

                        nfeSchemaPath_C = nfeSchemaPath
                        nfeSchemaPath_P = nfeSchemaPath
                        nfeSchemaPath_S = nfeSchemaPath
                        nfeSchemaPath_P1 = nfeSchemaPath
                        nfeSchemaPath_C1 = nfeSchemaPath

                    End If

                End If

            End If

            ' Every path starts as the schema folder with a trailing separator and each Case appends a
            ' file name. A path that a Case does not touch keeps only the folder.
            Select Case Operacao
                Case Percistencia.TipoServico.TransmitirNFe
                    nfeSchemaPath += "nfe_v4.00.xsd"
                    nfeSchemaPath_C += "leiauteNFe_v4.00.xsd"
                    nfeSchemaPath_P += "tiposBasico_v4.00.xsd"
                    nfeSchemaPath_S += "xmldsig-core-schema_v1.01.xsd"
                    nfeSchemaPath_P1 += "DFeTiposBasicos_v1.00.xsd"
                    nfeSchemaPath_C1 += "procNFe_v4.00.xsd"

                Case Percistencia.TipoServico.CancelarNFe
                    nfeSchemaPath += "envEventoCancNFe_v1.00.xsd"

                Case Percistencia.TipoServico.CancelarNFCe_Substituicao
                    nfeSchemaPath += "eventoCancSubst_v1.00.xsd"
                    nfeSchemaPath_C += "leiauteNFe_v4.00.xsd"
                    nfeSchemaPath_P += "tiposBasico_v4.00.xsd"
                    nfeSchemaPath_S += "xmldsig-core-schema_v1.01.xsd"
                    nfeSchemaPath_P1 += "DFeTiposBasicos_v1.00.xsd"
                    nfeSchemaPath_C1 += "procNFe_v4.00.xsd"

                Case Percistencia.TipoServico.InutilizarNumeroNFe
                    nfeSchemaPath += "inutNFe_v4.00.xsd"
                    nfeSchemaPath_C += "leiauteNFe_v4.00.xsd"
                    nfeSchemaPath_P += "tiposBasico_v4.00.xsd"
                    nfeSchemaPath_S += "xmldsig-core-schema_v1.01.xsd"
                    nfeSchemaPath_P1 += "DFeTiposBasicos_v1.00.xsd"
                    nfeSchemaPath_C1 += "procNFe_v4.00.xsd"

                Case Percistencia.TipoServico.CartaCorrecao

                    nfeSchemaPath += "envCCe_v1.00.xsd"

                Case Percistencia.TipoServico.CadastroContribuinte

                    nfeSchemaPath += "consCad_v2.00.xsd"

                Case Percistencia.TipoServico.ConsultarNFe
                    nfeSchemaPath += "consSitNFe_v4.00.xsd"
                    nfeSchemaPath_C += "leiauteNFe_v4.00.xsd"
                    nfeSchemaPath_P += "tiposBasico_v4.00.xsd"
                    nfeSchemaPath_S += "xmldsig-core-schema_v1.01.xsd"
                    nfeSchemaPath_P1 += "DFeTiposBasicos_v1.00.xsd"
                    nfeSchemaPath_C1 += "procNFe_v4.00.xsd"

                Case Percistencia.TipoServico.NaoSelecionado
                    nfeSchemaPath += "nfe_v4.00.xsd"
                    nfeSchemaPath_C += "leiauteNFe_v4.00.xsd"
                    nfeSchemaPath_P += "tiposBasico_v4.00.xsd"
                    nfeSchemaPath_S += "xmldsig-core-schema_v1.01.xsd"
                    nfeSchemaPath_P1 += "DFeTiposBasicos_v1.00.xsd"
                    nfeSchemaPath_C1 += "procNFe_v4.00.xsd"

                Case Percistencia.TipoServico.CancelarNFCe
                    nfeSchemaPath += "envEventoCancNFe_v1.00.xsd"

                Case Percistencia.TipoServico.ConsultarNFCe
                    nfeSchemaPath += "consSitNFe_v4.00.xsd"

                Case Percistencia.TipoServico.InutilizarNumeroNFCe
                    nfeSchemaPath += "inutNFe_v4.00.xsd"

                Case Percistencia.TipoServico.StatusNFe

                Case Percistencia.TipoServico.ConsultaDest

                Case Percistencia.TipoServico.DownloadXMLEntrada

                Case Percistencia.TipoServico.VersaoDados

                Case Percistencia.TipoServico.RecuperarXMLEntrada

                Case Percistencia.TipoServico.ManifestoNFe

                Case Percistencia.TipoServico.ConsultaRecibo

            End Select

            ' The document is serialised into memory and rewound to position 0 so the text reader
            ' starts at the first byte.
            ArquivoXML.Save(xmlStream)
            '---------------Valida o XML
            Validacao = ""
            xmlStream.Flush()
            xmlStream.Position = 0

            ' Because nfeSchemaPath is still a bare folder for the empty Case branches (StatusNFe,
            ' ConsultaDest, etc.) and for values not listed, File.Exists is False for them and the
            ' method returns "Documento XML inválido ou arquivo do Schema não foi encontrado."
            If Not (ArquivoXML Is Nothing) AndAlso File.Exists(nfeSchemaPath) Then

                ' No ValidationEventHandler is attached to this reader, so the first schema error
                ' is thrown out of Read and caught below, and reading stops there.
                Dim leitorXml As XmlReader = New XmlTextReader(New IO.StreamReader(xmlStream))
                Dim ValidaArquvioXMLSchema As XmlValidatingReader = New XmlValidatingReader(leitorXml)

                Dim cacheSchema As XmlSchemaCollection = New XmlSchemaCollection()

                ' For every operation except CartaCorrecao and ConsultarNFCe the main schema is
                ' registered; CartaCorrecao registers nothing in the collection, and ConsultarNFCe
                ' registers only its main schema in the Else branch.
                If (Not Operacao = Percistencia.TipoServico.CartaCorrecao And Not Operacao = Percistencia.TipoServico.ConsultarNFCe) Then

                    cacheSchema.Add("http://www.portalfiscal.inf.br/nfe",
                                    nfeSchemaPath)

                    ' A path that still ends with the separator got no file name in its Case, so
                    ' it is skipped; e.g. for CancelarNFe only envEventoCancNFe_v1.00.xsd is
                    ' registered, without the signature and basic-types files.
                    If Not nfeSchemaPath_S.EndsWith(IO.Path.DirectorySeparatorChar) Then

                        cacheSchema.Add("http://www.w3.org/2000/09/xmldsig#",
                                        nfeSchemaPath_S)

                    End If

                    If Not nfeSchemaPath_P.EndsWith(IO.Path.DirectorySeparatorChar) Then

                        cacheSchema.Add("http://www.portalfiscal.inf.br/nfe",
                                        nfeSchemaPath_P)

                    End If

                Else

                    If Operacao = Percistencia.TipoServico.ConsultarNFCe Then

                        cacheSchema.Add("http://www.portalfiscal.inf.br/nfe",
                                    nfeSchemaPath)

                    End If

                End If

                ' The whole collection is attached at once before the first Read, since schemas
                ' must be in place before validation starts.
                ValidaArquvioXMLSchema.Schemas.Add(cacheSchema)

                Try

                    While ValidaArquvioXMLSchema.Read()
                    End While

                Catch exp As Exception

                    ' Only the message of the first error is kept; the outer method still closes
                    ' the reader and formats the result below.
                    Validacao = exp.Message()

                End Try

                ValidaArquvioXMLSchema.Close()

                ' An empty Validacao means the reader reached the end without errors, and the
                ' method returns an empty string.
                If Not Validacao = "" Then
                    retornoValidação = "Resultado da validação " & vbCrLf & vbCrLf
                    retornoValidação &= Validacao

                    retornoValidação &= vbCrLf & "...Fim da validação"

                End If

            Else
                ' Reaching this branch means the main schema path does not point to an existing
                ' file; the throw sends the case to the outer Catch, where it is logged and its
                ' message returned.
                Throw New Exception("Documento XML inválido ou arquivo do Schema não foi encontrado.")
                'Caso haja uma não conformidade o sistema não envia o documento e gera Log de Erros
            End If


        Catch ex As Exception
            ' The result is the bare exception message, without the "Resultado da validação"
            ' framing used for schema errors.
            retornoValidação = ex.Message

            Dim controleErro As New ControleErro
            controleErro.ErroOcorrido("ComunicacaoSefaz", "GerarArquivoTramissaoNFe",
                                                  ex.Message, "", "ValidaArquivoXML")

        End Try

        Return retornoValidação

    End Function

    ''' <summary>
    ''' Validates an NFS-e DPS document against DPS_v1.01.xsd and the signature schema from the
    ''' NFS-e schema folder. It returns a list of "Severity: message" strings, empty when valid; any
    ''' setup or load failure adds a single "Erro crítico: " entry instead.
    ''' </summary>
    Public Function Valida_XML_NSFe(ArquivoXML As XmlDocument) As List(Of String)
        Dim erros As New List(Of String)()

        Try
            ' Verificar se existem configurações válidas
            If Configuracao_NFSe.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            End If

            ' Obter o caminho da pasta dos arquivos de schema (XSD)
            Dim LocalArquivoSchema As String = Configuracao_NFSe(0).LocalArquivoSchema_NFSe
            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If

            ' Garantir que o caminho da pasta termine com a barra invertida
            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            ' Carregar os schemas nomeados
            Dim schemaSet As New XmlSchemaSet()
            Dim settingsReader As New XmlReaderSettings()
            ' Schema files are read with DTD parsing allowed, so a schema file that carries a
            ' DOCTYPE loads instead of making the reader throw under the default setting.
            settingsReader.DtdProcessing = DtdProcessing.Parse
            settingsReader.XmlResolver = New XmlUrlResolver()

            ' Adicionar cada schema ao schemaSet
            Using schemaAutorizacao As XmlReader = XmlReader.Create(System.IO.Path.Combine(LocalArquivoSchema, "DPS_v1.01.xsd"), settingsReader)
                ' The reader is passed directly to the schema set, which consumes it inside the
                ' Using block before it is disposed.
                schemaSet.Add("http://www.sped.fazenda.gov.br/nfse", schemaAutorizacao)
            End Using

            Using schemaXmlDsig As XmlReader = XmlReader.Create(System.IO.Path.Combine(LocalArquivoSchema, "xmldsig-core-schema.xsd"), settingsReader)
                schemaSet.Add("http://www.w3.org/2000/09/xmldsig#", schemaXmlDsig)
            End Using

            ' Compilar os schemas para melhorar o desempenho
            schemaSet.Compile()

            ' Configurar as configurações de leitura XML com o schemaSet
            Dim settings As New XmlReaderSettings()
            ' The set was compiled just above, so cross-file references between the DPS and
            ' signature schemas are resolved up front; an unresolved reference throws there and
            ' ends up as the "Erro crítico" entry.
            settings.ValidationType = ValidationType.Schema
            settings.Schemas = schemaSet

            ' Impedir a resolução de entidades externas para evitar validações indesejadas
            settings.DtdProcessing = DtdProcessing.Ignore
            ' The document itself is read with DOCTYPEs ignored and no resolver, so nothing
            ' external is fetched while validating; only the precompiled set is used.
            settings.XmlResolver = Nothing

            ' Adicionar handler para capturar erros de validação
            AddHandler settings.ValidationEventHandler, Sub(s, e) erros.Add(e.Severity.ToString() & ": " & e.Message)

            ' Processar o arquivo XML para capturar erros de validação
            Using xmlStringReader = New StringReader(ArquivoXML.OuterXml)
                ' ValidationFlags keep their default here, so warnings are not reported and the
                ' list holds errors with the "Error: " prefix.
                Using leitorXml As XmlReader = XmlReader.Create(xmlStringReader, settings)
                    While leitorXml.Read()
                        ' Essa leitura dispara o evento de validação para cada erro
                    End While
                End Using
            End Using

        Catch ex As Exception
            ' A failure before or during reading adds this entry after any messages already
            ' collected, so the list can mix validation messages and one critical error.
            erros.Add("Erro crítico: " & ex.Message)
        End Try

        Return erros
    End Function

    ''' <summary>
    ''' Validates an NFS-e cancellation event against evento_v1.01.xsd, tiposEventos_v1.01.xsd and
    ''' the signature schema, with the same list-of-messages result and error handling as
    ''' Valida_XML_NSFe.
    ''' </summary>
    Public Function Valida_XML_Cancelamento_NFSe(ArquivoXML As XmlDocument) As List(Of String)
        Dim erros As New List(Of String)()

        Try
            ' Verificar se existem configurações válidas
            If Configuracao_NFSe.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            End If

            ' Obter o caminho da pasta dos arquivos de schema (XSD)
            Dim LocalArquivoSchema As String = Configuracao_NFSe(0).LocalArquivoSchema_NFSe
            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If

            ' Garantir que o caminho da pasta termine com a barra invertida
            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            ' Carregar os schemas nomeados
            Dim schemaSet As New XmlSchemaSet()
            Dim settingsReader As New XmlReaderSettings()
            settingsReader.DtdProcessing = DtdProcessing.Parse
            settingsReader.XmlResolver = New XmlUrlResolver()

            ' Adicionar cada schema ao schemaSet
            Using schemaEvento As XmlReader = XmlReader.Create(System.IO.Path.Combine(LocalArquivoSchema, "evento_v1.01.xsd"), settingsReader)
                ' Both event schema files are registered under the same NFS-e namespace, so
                ' compilation merges their type definitions into one namespace.
                schemaSet.Add("http://www.sped.fazenda.gov.br/nfse", schemaEvento)
            End Using

            Using schemaTipos As XmlReader = XmlReader.Create(System.IO.Path.Combine(LocalArquivoSchema, "tiposEventos_v1.01.xsd"), settingsReader)
                schemaSet.Add("http://www.sped.fazenda.gov.br/nfse", schemaTipos)
            End Using

            Using schemaXmlDsig As XmlReader = XmlReader.Create(System.IO.Path.Combine(LocalArquivoSchema, "xmldsig-core-schema.xsd"), settingsReader)
                schemaSet.Add("http://www.w3.org/2000/09/xmldsig#", schemaXmlDsig)
            End Using

            ' Compilar os schemas para melhorar o desempenho
            schemaSet.Compile()

            ' Configurar as configurações de leitura XML com o schemaSet
            Dim settings As New XmlReaderSettings()
            settings.ValidationType = ValidationType.Schema
            settings.Schemas = schemaSet

            ' Impedir a resolução de entidades externas para evitar validações indesejadas
            settings.DtdProcessing = DtdProcessing.Ignore
            settings.XmlResolver = Nothing

            ' Adicionar handler para capturar erros de validação
            AddHandler settings.ValidationEventHandler, Sub(s, e) erros.Add(e.Severity.ToString() & ": " & e.Message)

            ' Processar o arquivo XML para capturar erros de validação
            Using xmlStringReader = New StringReader(ArquivoXML.OuterXml)
                Using leitorXml As XmlReader = XmlReader.Create(xmlStringReader, settings)
                    While leitorXml.Read()
                        ' Essa leitura dispara o evento de validação para cada erro
                    End While
                End Using
            End Using

        Catch ex As Exception
            erros.Add("Erro crítico: " & ex.Message)
        End Try

        Return erros
    End Function

    ''' <summary>
    ''' The schema folder as a full path of this machine, which the schema set reads as a file URI.
    ''' Where "\" is no separator (Linux), the configured C:\Schemas is the folder C:/Schemas under the
    ''' working folder; on Windows the path is kept as it is.
    ''' </summary>
    Private Shared Function CaminhoLocal(Caminho As String) As String
        ' Empty or Nothing is returned unchanged, because Path.GetFullPath throws on an empty
        ' string.
        If String.IsNullOrEmpty(Caminho) Then Return Caminho
        Return Path.GetFullPath(Caminho.Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    ''' <summary>
    ''' Reloads the NF-e/NFC-e configuration and converts each schema folder to a full local path.
    ''' Called from the constructor and again by ValidaArquivoXML before each validation. A failure
    ''' is logged and leaves the field as it was.
    ''' </summary>
    Private Sub RecuperaConfiguracao()

        Try
            Dim AdoServico As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Configuracao = AdoServico.RecuperaConfiguracao()
            ' Every row is normalised, not only element 0, so all rows in the list hold a full
            ' path for EnderecoSchema.
            Configuracao.ForEach(Sub(c) c.EnderecoSchema = CaminhoLocal(c.EnderecoSchema))


        Catch ex As Exception
            Dim controleErro As New ControleErro
            controleErro.ErroOcorrido("ComunicacaoSefaz", "GerarArquivoTramissaoNFe",
                                          ex.Message, "", "RecuperaConfiguracao")

        End Try

    End Sub

    ''' <summary>
    ''' Loads the MDF-e configuration and converts each LocalArquivoSchema_MFDe to a full local
    ''' path; a failure is logged and the list keeps its previous contents.
    ''' </summary>
    Private Sub RecuperaConfiguracao_MDFe()

        Try
            Dim AdoServico As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Configuracao_MDFe = AdoServico.RecuperaConfiguracao_MDFe()
            Configuracao_MDFe.ForEach(Sub(c) c.LocalArquivoSchema_MFDe = CaminhoLocal(c.LocalArquivoSchema_MFDe))


        Catch ex As Exception
            Dim controleErro As New ControleErro
            controleErro.ErroOcorrido("ComunicacaoSefaz", "GerarArquivoTramissaoNFe",
                                          ex.Message, "", "RecuperaConfiguracao_MDFe")

        End Try

    End Sub

    ''' <summary>
    ''' Loads the NFS-e configuration and converts each LocalArquivoSchema_NFSe to a full local
    ''' path; a failure is logged and the list keeps its previous contents.
    ''' </summary>
    Private Sub RecuperaConfiguracao_NFSe()

        Try
            Dim AdoServico As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Configuracao_NFSe = AdoServico.RecuperaConfiguracao_NFSe()
            Configuracao_NFSe.ForEach(Sub(c) c.LocalArquivoSchema_NFSe = CaminhoLocal(c.LocalArquivoSchema_NFSe))


        Catch ex As Exception
            Dim controleErro As New ControleErro
            controleErro.ErroOcorrido("ComunicacaoSefaz", "GerarArquivoTramissaoNFe",
                                          ex.Message, "", "RecuperaConfiguracao_MDFe")

        End Try

    End Sub

    ''' <summary>
    ''' Builds an enviNFe batch around a signed NF-e by text: it cuts the document's text from the
    ''' first "&lt;NFe" to its end and places it after an idLote and indSinc inside a new enviNFe
    ''' root. Exceptions are not caught here and reach the caller.
    ''' </summary>
    Public Function GerarLoteNfe(documentoXML As XmlDocument) As XmlDocument
        Dim retorno As New XmlDocument
        Dim nfeIni As String = documentoXML.OuterXml
        ' The counter file advances before the NFe is located, so a call that fails below still
        ' consumes a lot number.
        Dim numeroDoLote As Integer = ControlaArquivoXML.RecuperaNumeroLote
        ' When "<NFe" is absent, IndexOf gives -1 and the Substring below throws
        ' ArgumentOutOfRangeException.
        Dim PosnfeIni As Integer = nfeIni.IndexOf("<NFe")
        Dim TamanhoNFe As Integer = nfeIni.Length - PosnfeIni

        ' Everything after the NFe start is kept, including any closing tags that follow it in the
        ' input, and all of it ends up inside enviNFe.
        Dim NFe As String = nfeIni.Substring(PosnfeIni, TamanhoNFe)

        Dim nfeLote As String = String.Empty
        nfeLote += "<?xml version=""1.0"" encoding=""utf-8""?>"
        nfeLote += "<enviNFe xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00"">"
        ' The lot number is zero-padded to 15 digits, e.g. 42 becomes "000000000000042".
        nfeLote += "<idLote>" & numeroDoLote.ToString("000000000000000") & "</idLote>"
        nfeLote += "<indSinc>1</indSinc>"
        nfeLote += NFe
        nfeLote += "</enviNFe>"
        ' The text is parsed again so the caller gets a DOM; malformed concatenated text raises
        ' XmlException to the caller.
        retorno.LoadXml(nfeLote)

        Return retorno
    End Function

    ''' <summary>
    ''' Builds an nfeProc document from the NF-e and the SEFAZ SOAP response: it finds protNFe
    ''' anywhere in the response, accepts only cStat "100" or "150", and appends deep copies of the
    ''' NF-e root and of protNFe under a new nfeProc element (versao 4.00). Every rejection throws
    ''' to the caller.
    ''' </summary>
    Public Shared Function MontarNfeProc(xmlNFe As XmlDocument, respostaSefazSoap As String) As XmlDocument
        ' Parse da resposta SOAP
        Dim retornoDoc As New XmlDocument()
        ' The response must be a well-formed XML document; otherwise LoadXml throws before any
        ' check below.
        retornoDoc.LoadXml(respostaSefazSoap)

        ' Definir namespaces
        Dim nsManager As New XmlNamespaceManager(retornoDoc.NameTable)
        nsManager.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")
        nsManager.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")

        ' Localizar o nó <protNFe>
        Dim nodeProt As XmlNode = retornoDoc.SelectSingleNode("//nfe:protNFe", nsManager)
        If nodeProt Is Nothing Then
            Throw New Exception("Não foi localizado o nó <protNFe> na resposta da SEFAZ.")
        End If

        ' Verificar se a NF-e foi autorizada (cStat = 100 ou 150)
        Dim cStat As String = retornoDoc.SelectSingleNode("//nfe:protNFe/nfe:infProt/nfe:cStat", nsManager)?.InnerText
        ' When cStat is absent the ?. gives Nothing, which compares unequal to both codes, so the
        ' exception reports an empty cStat.
        If cStat <> "100" AndAlso cStat <> "150" Then
            Dim xMotivo As String = retornoDoc.SelectSingleNode("//nfe:protNFe/nfe:infProt/nfe:xMotivo", nsManager)?.InnerText
            Throw New Exception($"NF-e não autorizada. cStat={cStat} - {xMotivo}")
        End If

        ' Criar o XML final
        Dim nfeProc As New XmlDocument()
        ' Whitespace is preserved in the new document so copied content keeps its exact text.
        nfeProc.PreserveWhitespace = True

        ' Criar o elemento nfeProc
        Dim nfeProcElement As XmlElement = nfeProc.CreateElement("nfeProc", "http://www.portalfiscal.inf.br/nfe")
        nfeProcElement.SetAttribute("versao", "4.00")
        nfeProc.AppendChild(nfeProcElement)

        ' Importar o XML da NFe
        Dim nfeElement As XmlNode = xmlNFe.DocumentElement
        ' Only the local name is compared, so the root must be an element named NFe in any
        ' namespace; a document whose root is nfeProc or enviNFe is rejected.
        If nfeElement Is Nothing OrElse nfeElement.LocalName <> "NFe" Then
            Throw New Exception("XML principal não parece ser uma NF-e (<NFe>).")
        End If
        ' ImportNode copies the node tree into the new document, so xmlNFe and the response
        ' document are left unchanged.
        Dim importedNFe As XmlNode = nfeProc.ImportNode(nfeElement, True)
        nfeProcElement.AppendChild(importedNFe)

        ' Importar o <protNFe> da SEFAZ
        Dim importedProt As XmlNode = nfeProc.ImportNode(nodeProt, True)
        ' NFe is appended before protNFe, so the two children appear in that order under nfeProc.
        nfeProcElement.AppendChild(importedProt)

        Return nfeProc
    End Function


    ''' <summary>
    ''' Wraps an NF-e and the SEFAZ protocol text into nfeProc by string concatenation. The single
    ''' character after "&lt;tpEmis&gt;" decides the path: for "9" the part after "&lt;/indSinc&gt;"
    ''' is kept, and any other character prefixes the nfeProc header to the whole document. Any
    ''' failure, including a parse error, is swallowed and an empty XmlDocument is returned.
    ''' </summary>
    Public Shared Function AdicionaPRotocolo_XML(documentoXML As XmlDocument, RetornoSefaz As String) As XmlDocument
        Dim nfdoc As New XmlDocument
        Try
            Dim nfeIni As String = documentoXML.OuterXml

            ' ---- esta funcao relaciona o XML com o protocolo
            '--------------Recupera a Posição inicial da Tag tpemis

            Dim posfinalprot As Integer = InStr(nfeIni, "<tpEmis", CompareMethod.Binary) + 7
            ' InStr is 1-based and "<tpEmis" is 7 characters, so the sum is the 0-based index just
            ' past "<tpEmis>". E.g. the tag starting at index 100 gives InStr 101, plus 7 is 108,
            ' the first character of the value. Without the tag InStr gives 0 and the character at
            ' index 7 is tested instead.
            Dim TpEmsis As String = nfeIni.Substring(posfinalprot, 1)
            Dim ISEPEC As Boolean = False

            If IsNumeric(TpEmsis) Then
                Dim TpEmisN As Integer = CInt(TpEmsis)
                ' Only a numeric character equal to 9 selects the second branch; anything else,
                ' including a non-numeric character, takes the nfeProc-prefix branch.
                If TpEmisN = 9 Then
                    ISEPEC = True
                End If
            End If

            If Not ISEPEC Then


                ' The header is added only when the text does not already contain it, compared
                ' case-insensitively, so a document that already starts with this exact header is
                ' not wrapped twice.
                Dim nfAuxi As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?><nfeProc xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00"">"

                If Not nfeIni.ToUpper.Contains(nfAuxi.ToUpper) Then
                    nfeIni = nfAuxi & nfeIni
                End If

                ' Only the exact declaration "<?xml version="1.0"?>" is removed from the response;
                ' a declaration written with an encoding attribute stays in the text.
                RetornoSefaz = RetornoSefaz.Replace("<?xml version=""1.0""?>", "")
                nfeIni &= RetornoSefaz
                nfeIni &= "</nfeProc>"

            Else

                ' "</indSinc>" is 10 characters, so InStr plus 9 is the 0-based index just past
                ' the tag. E.g. the tag at index 50 gives InStr 51, plus 9 is 60, and
                ' Substring(60) starts after the closing tag, which occupies indexes 50 to 59.
                Dim InicialProtocolo As Integer = InStr(nfeIni, "</indSinc>", CompareMethod.Binary) + 9
                nfeIni = nfeIni.Substring(InicialProtocolo) 'Remove nfeProce<NFe etc...

                nfeIni = "<?xml version=""1.0"" encoding=""UTF-8"" ?><nfeProc xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00"">" & nfeIni

                RetornoSefaz = RetornoSefaz.Replace("<?xml version=""1.0""?>", "")
                nfeIni &= RetornoSefaz
                nfeIni &= "</nfeProc>"

                ' The trailing enviNFe closing tag carried over from the batch text is removed
                ' after the protocol is appended, leaving nfeProc as the outer element.
                nfeIni = nfeIni.Replace("</enviNFe>", "")

            End If

            ' If the assembled text is not well formed, LoadXml throws and the empty Catch returns
            ' the still-empty document.
            nfdoc.LoadXml(nfeIni)

        Catch ex As Exception

        End Try

        Return nfdoc

    End Function

    ''' <summary>
    ''' Wraps a cancellation event and the SEFAZ response into procEventoNFe (versao 1.00) by string
    ''' concatenation, or into nfeProc when the tpEmis character is 9, using the same index
    ''' arithmetic as AdicionaPRotocolo_XML. Any failure is swallowed and an empty XmlDocument is
    ''' returned.
    ''' </summary>
    Public Shared Function AdicionaPRotocolo_XML_Cancelado(documentoXML As XmlDocument, RetornoSefaz As String) As XmlDocument

        Dim nfdoc As New XmlDocument
        Try
            Dim nfeIni As String = ""
            nfeIni = documentoXML.OuterXml
            Dim posi As Integer = 0

            '--------------Adiciona o Protocolo de Cancelamento
            Dim posfinalprot As Integer = InStr(nfeIni, "<tpEmis", CompareMethod.Binary) + 7
            ' Same position calculation as in AdicionaPRotocolo_XML: the 1-based InStr result plus
            ' 7 is the 0-based index of the first character after "<tpEmis>".
            Dim TpEmsis As String = nfeIni.Substring(posfinalprot, 1)

            Dim ISEPEC As Boolean = False

            If IsNumeric(TpEmsis) Then
                Dim TpEmisN As Integer = CInt(TpEmsis)
                If TpEmisN = 9 Then
                    ISEPEC = True
                End If
            End If

            If Not ISEPEC Then

                ' This header includes its own declaration; the check below compares it
                ' case-insensitively with the whole document text.
                Dim nfAuxi As String = "<?xml version=""1.0""?>" &
                                "<procEventoNFe xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""1.00"">"

                If Not nfeIni.ToUpper.Contains(nfAuxi.ToUpper) Then
                    ' Without the header, the text is cut to begin at the first "<evento"; Mid is
                    ' 1-based, so starting at the InStr result keeps the tag itself. When
                    ' "<evento" is absent, InStr gives 0, Mid throws, and an empty document is
                    ' returned.
                    posi = InStr(nfeIni, "<evento", CompareMethod.Binary)
                    nfeIni = Mid(nfeIni, posi, nfeIni.Length)
                    ' The envEvento closing tag is dropped because the opening envEvento tag was
                    ' cut off with everything before "<evento".
                    nfeIni = nfeIni.Replace("</envEvento>", "")
                    nfeIni = nfAuxi & nfeIni

                End If


                ' The response's plain declaration is removed so the result holds only the
                ' declaration at the start of the header.
                RetornoSefaz = RetornoSefaz.Replace("<?xml version=""1.0""?>", "")
                nfeIni &= RetornoSefaz
                nfeIni &= "</procEventoNFe>"

            Else

                ' Same cut as in AdicionaPRotocolo_XML: InStr plus 9 is the index just past
                ' "</indSinc>".
                Dim InicialProtocolo As Integer = InStr(nfeIni, "</indSinc>", CompareMethod.Binary) + 9
                nfeIni = nfeIni.Substring(InicialProtocolo) 'Remove nfeProce<NFe etc...

                nfeIni = "<?xml version=""1.0"" encoding=""UTF-8"" ?><nfeProc xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00"">" & nfeIni

                RetornoSefaz = RetornoSefaz.Replace("<?xml version=""1.0""?>", "")
                nfeIni &= RetornoSefaz
                nfeIni &= "</nfeProc>"

                nfeIni = nfeIni.Replace("</enviNFe>", "")

            End If


            ' A parse failure here is swallowed, so callers get an empty document rather than an
            ' exception.
            nfdoc.LoadXml(nfeIni)

        Catch ex As Exception

        End Try

        Return nfdoc
    End Function

    ''' <summary>
    ''' Wraps an inutilization request and the SEFAZ response into ProcInutNFe (versao 4.00) by
    ''' string concatenation, or into nfeProc when the tpEmis character is 9, using the same index
    ''' arithmetic as AdicionaPRotocolo_XML. Any failure is swallowed and an empty XmlDocument is
    ''' returned.
    ''' </summary>
    Public Shared Function AdicionaPRotocolo_XML_Inutilizacao(documentoXML As XmlDocument, RetornoSefaz As String) As XmlDocument

        Dim nfdoc As New XmlDocument
        Try
            Dim nfeIni As String = ""
            nfeIni = documentoXML.OuterXml

            ' ---- esta funcao relaciona o XML com o protocolo
            '--------------Recupera a Posição inicial da Tag tpemis
            Dim posfinalprot As Integer = InStr(nfeIni, "<tpEmis", CompareMethod.Binary) + 7
            Dim TpEmsis As String = nfeIni.Substring(posfinalprot, 1)

            Dim ISEPEC As Boolean = False

            If IsNumeric(TpEmsis) Then
                Dim TpEmisN As Integer = CInt(TpEmsis)
                If TpEmisN = 9 Then
                    ISEPEC = True
                End If
            End If

            If Not ISEPEC Then
                ' Unlike the cancellation variant, the whole document is kept after this header;
                ' only the leading header text is added.
                Dim nfAuxi As String = "<?xml version=""1.0""?>" &
                        "<ProcInutNFe xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00"">"

                ' The comparison is case-insensitive over the whole text, so a document that
                ' already contains this header is not wrapped a second time.
                If Not nfeIni.ToUpper.Contains(nfAuxi.ToUpper) Then
                    nfeIni = nfAuxi & nfeIni
                End If

                RetornoSefaz = RetornoSefaz.Replace("<?xml version=""1.0""?>", "")
                nfeIni &= RetornoSefaz
                nfeIni &= "</ProcInutNFe>"

            Else

                ' "</indSinc>" is 10 characters, so the 1-based InStr plus 9 is the 0-based index
                ' just after it, and the Substring keeps what follows.
                Dim InicialProtocolo As Integer = InStr(nfeIni, "</indSinc>", CompareMethod.Binary) + 9
                nfeIni = nfeIni.Substring(InicialProtocolo) 'Remove nfeProce<NFe etc...

                nfeIni = "<?xml version=""1.0"" encoding=""UTF-8"" ?><nfeProc xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00"">" & nfeIni

                RetornoSefaz = RetornoSefaz.Replace("<?xml version=""1.0""?>", "")
                nfeIni &= RetornoSefaz
                nfeIni &= "</nfeProc>"

                nfeIni = nfeIni.Replace("</enviNFe>", "")

            End If

            nfdoc.LoadXml(nfeIni)

        Catch ex As Exception

        End Try

        Return nfdoc

    End Function

    ''' <summary>
    ''' Writes a text file in UTF-8 without a byte-order mark. When NomeCompletoArquivo is given it
    ''' is used as the path, with ".txt" appended if missing; otherwise the path is
    ''' LcLocalArquivo\Log\yyyyMM\LcChave.txt, built from _Data or today. The path actually used is
    ''' returned through NomeCompletoArquivo, and errors are shown in a message box.
    ''' </summary>
    Public Shared Sub GravaArquivoErroValidacao(ByVal ArquivoErro As String, LcChave As String,
                                                ByVal LcLocalArquivo As String, _
                                                Optional PorNumero As Boolean = False,
                                                Optional Log As Boolean = False,
                                                Optional Entrada As Boolean = False,
                                                Optional LcChaveAcesso As String = "",
                                                Optional ByRef NomeCompletoArquivo As String = "",
                                                Optional _Data As String = "")

        Try
            Dim ArquivoCompleto As String = ""

            ' A caller-supplied full name bypasses all folder creation, so its folder must already
            ' exist or the StreamWriter throws.
            If NomeCompletoArquivo.Length > 0 Then
                ' ----------------- Grava NOME COMPLETO
                If Not Right(NomeCompletoArquivo.ToUpper, 4) = ".TXT" Then
                    NomeCompletoArquivo += ".txt"
                End If
                ArquivoCompleto = NomeCompletoArquivo
            Else
                ' ----------------- Grava via Parametros

                If LcChave.Length = 0 Then
                    ' An empty key falls back to the current timestamp, e.g. "ddMMyyyy-HHmmss",
                    ' which also keeps names from different seconds apart.
                    LcChave = Format(DateTime.Now(), "ddMMyyyy-HHmmss")
                End If

                ' A failure to create the base folder is ignored here; creating the Log subfolder
                ' below then throws, and that error reaches the message box.
                If Not Directory.Exists(LcLocalArquivo) Then
                    Try
                        Directory.CreateDirectory(LcLocalArquivo)
                    Catch ex As Exception
                    End Try
                End If

                If Right(LcLocalArquivo, 1) <> "\" Then
                    LcLocalArquivo &= "\"
                End If

                LcLocalArquivo &= "Log"

                If Not Directory.Exists(LcLocalArquivo) Then
                    Directory.CreateDirectory(LcLocalArquivo)
                End If

                If Right(LcLocalArquivo, 1) <> "\" Then
                    LcLocalArquivo &= "\"
                End If
                ' When no date is passed, today's date is formatted as dd/MM/yyyy and then parsed
                ' back by CDate, which uses the current culture's date order.
                If _Data.Length = 0 Then
                    _Data = Format(Date.Now(), "dd/MM/yyyy")
                End If

                ' The month folder is named year then month, e.g. yyyyMM, and sits under the Log
                ' folder.
                LcLocalArquivo &= Format(CDate(_Data), "yyyyMM")

                If Not Directory.Exists(LcLocalArquivo) Then
                    Directory.CreateDirectory(LcLocalArquivo)
                End If

                LcLocalArquivo &= "\"

                If Not Directory.Exists(LcLocalArquivo) Then
                    Directory.CreateDirectory(LcLocalArquivo)
                End If

                ' With base "C:\Dados" and key "abc" the file becomes
                ' C:\Dados\Log\<yyyyMM>\abc.txt.
                ArquivoCompleto = LcLocalArquivo & LcChave & ".txt"

                If Not Directory.Exists(LcLocalArquivo) Then
                    Directory.CreateDirectory(LcLocalArquivo)
                End If

            End If
            ' Create a new file     
            Using sw As StreamWriter = New StreamWriter(ArquivoCompleto, False, New UTF8Encoding(False))
                ' The second argument False makes the writer overwrite any existing file instead
                ' of appending.
                sw.WriteLine(ArquivoErro)
            End Using

            ' The full path is handed back through the ByRef argument only after a successful
            ' write.
            NomeCompletoArquivo = ArquivoCompleto


        Catch ex As Exception
            ' Errors are shown in a modal message box and not rethrown, so callers cannot tell
            ' from the return that the write failed.
            MsgBox(String.Format("Ocorreu erro salvando o arquivo {0} {1} Descrição do erro: {2}", NomeCompletoArquivo, vbNewLine, ex.ToString()))
        End Try

    End Sub

    ''' <summary>
    ''' Saves an XmlDocument either to the full name given in NomeCompletoArquivo (".xml" appended
    ''' if missing) or to a folder tree built from LcLocalArquivo: a month folder, then a subfolder
    ''' chosen by PorNumero, Log or Entrada, then the file. The path used is returned through
    ''' NomeCompletoArquivo; errors go to a message box.
    ''' </summary>
    Public Shared Sub GravaArquivo(ByVal ArquiXML As XmlDocument, LcChave As String,
                                   ByVal LcLocalArquivo As String, Optional PorNumero As Boolean = False,
                                   Optional Log As Boolean = False,
                                   Optional Entrada As Boolean = False,
                                   Optional LcChaveAcesso As String = "",
                                   Optional ByRef NomeCompletoArquivo As String = "",
                                   Optional _Data As String = "")
        Try
            Dim ArquivoCompleto As String = ""


            ' As with the text variant, a full name skips folder creation, so its folder must
            ' already exist for Save to succeed.
            If NomeCompletoArquivo.Length > 0 Then
                ' ----------------- Grava NOME COMPLETO
                If Not Right(NomeCompletoArquivo.ToUpper, 4) = ".XML" Then
                    NomeCompletoArquivo += ".xml"
                End If
                ArquivoCompleto = NomeCompletoArquivo

            Else
                ' ----------------- Grava via Parametros

                If LcChave.Length = 0 Then
                    LcChave = Format(DateTime.Now(), "ddMMyyyy-HHmmss")
                End If
                If Not Directory.Exists(LcLocalArquivo) Then
                    Try
                        Directory.CreateDirectory(LcLocalArquivo)
                    Catch ex As Exception
                    End Try
                End If
                ' Unlike the text variant, the platform separator is used here, so the folder tree
                ' is built with the local separator.
                If Right(LcLocalArquivo, 1) <> Path.DirectorySeparatorChar Then
                    LcLocalArquivo &= Path.DirectorySeparatorChar
                End If

                ' The month folder name is MMyyyy. When neither Log nor Entrada is set it comes
                ' from _Data, or from today without an access key, or from the key itself; with
                ' Log or Entrada it is always today's month.
                If (Not Log) And (Not Entrada) Then
                    ' ------------- Cria pasta
                    Dim sAno As String = ""

                    If _Data.Length > 0 Then
                        LcLocalArquivo &= Format(CDate(_Data), "MMyyyy")
                    ElseIf LcChaveAcesso.Length = 0 Then
                        LcLocalArquivo &= Format(Date.Now(), "MMyyyy")
                    Else
                        ' Keys of exactly 41 or 42 characters do not take the date from the key
                        ' and use today's month instead.
                        If LcChaveAcesso.Length = 41 Then ' sem verificador e Modelo SE
                            sAno = Format(Date.Now(), "MMyyyy")
                        ElseIf LcChaveAcesso.Length = 42 Then ' LIVRE
                            sAno = Format(Date.Now(), "MMyyyy")
                        Else
                            ' Characters 5–6, then "20", then characters 3–4 form the month
                            ' folder, e.g. a key whose characters 3 to 6 are "2403" gives
                            ' "032024".
                            sAno = Mid(LcChaveAcesso, 5, 2) & "20" & Mid(LcChaveAcesso, 3, 2)
                        End If
                        LcLocalArquivo &= sAno
                    End If
                Else
                    LcLocalArquivo &= Format(Date.Now(), "MMyyyy")
                End If

                If Not Directory.Exists(LcLocalArquivo) Then
                    Directory.CreateDirectory(LcLocalArquivo)
                End If

                LcLocalArquivo &= Path.DirectorySeparatorChar

                Dim hora As String = ""

                ' PorNumero wins over Log; Log adds a timestamp suffix to the file name; without
                ' either, PorChave is used unless Entrada is set, in which case no subfolder is
                ' added.
                If PorNumero Then
                    LcLocalArquivo &= "PorNumero"
                ElseIf Log Then
                    LcLocalArquivo &= "Log"
                    hora = " " & Format(DateTime.Now(), "ddMMyyyy-HHmmss")
                Else
                    If Not Entrada Then
                        LcLocalArquivo &= "PorChave"
                    End If

                End If

                If Not Directory.Exists(LcLocalArquivo) Then
                    Directory.CreateDirectory(LcLocalArquivo)
                End If

                ' For a plain Entrada no separator is added, because the path already ends with
                ' the separator after the month folder, so the file lands directly in the month folder.
                If Not Entrada Then
                    LcLocalArquivo &= Path.DirectorySeparatorChar
                End If

                ' E.g. key "abc" gives "abc.xml" for Entrada, "abc-proc-NFe.xml" under PorChave,
                ' and "abc-proc-NFe <ddMMyyyy-HHmmss>.xml" under Log.
                If Entrada Then
                    ArquivoCompleto = LcLocalArquivo & LcChave & ".xml"
                Else
                    ArquivoCompleto = LcLocalArquivo & LcChave & "-proc-NFe" & hora & ".xml"
                End If

            End If


            ' Save overwrites an existing file with the same name.
            ArquiXML.Save(ArquivoCompleto)

            ' On success the caller's variable receives the full path; on failure it keeps its
            ' earlier value, which the message box also shows.
            NomeCompletoArquivo = ArquivoCompleto

        Catch ex As Exception
            MsgBox(String.Format("Ocorreu erro salvando o arquivo {0} {1} Descrição do erro: {2}", NomeCompletoArquivo, vbNewLine, ex.ToString()))
        End Try
    End Sub

    ''' <summary>
    ''' Writes an error description to Base\&lt;PorNumero|Log|PorChave&gt;\yyyyMM\&lt;key&gt;-Erro[
    ''' timestamp].txt, the reverse nesting of GravaArquivo. Folder creation is outside the Try, so
    ''' its failures reach the caller, while write failures are swallowed.
    ''' </summary>
    Public Shared Sub GravaArquivoErro(ByVal Descricao As String, ByVal LcChave As String,
                                       ByVal LcLocalArquivo As String, Optional PorNumero As Boolean = False, Optional Log As Boolean = False)
        If LcChave.Length = 0 Then
            LcChave = Format(DateTime.Now(), "ddMMyyyy-HHmmss")
        End If
        If Not Directory.Exists(LcLocalArquivo) Then
            Directory.CreateDirectory(LcLocalArquivo)
        End If
        If Right(LcLocalArquivo, 1) <> "\" Then
            LcLocalArquivo &= "\"
        End If

        Dim hora As String = ""

        ' PorNumero takes precedence over Log; only Log adds the " ddMMyyyy-HHmmss" suffix, so
        ' repeated log entries in different seconds get separate files.
        If PorNumero Then
            LcLocalArquivo &= "PorNumero"
        ElseIf Log Then
            LcLocalArquivo &= "Log"
            hora = " " & Format(DateTime.Now(), "ddMMyyyy-HHmmss")
        Else
            LcLocalArquivo &= "PorChave"
        End If

        If Not Directory.Exists(LcLocalArquivo) Then
            Directory.CreateDirectory(LcLocalArquivo)
        End If
        LcLocalArquivo &= "\"

        ' The month folder sits inside the chosen subfolder and is named year then month.
        LcLocalArquivo &= Format(DateTime.Now(), "yyyyMM")

        If Not Directory.Exists(LcLocalArquivo) Then
            Directory.CreateDirectory(LcLocalArquivo)
        End If
        LcLocalArquivo &= "\"

        ' E.g. base "C:\Dados", key "abc", no flags gives C:\Dados\PorChave\<yyyyMM>\abc-Erro.txt.
        Dim NomeArquivo As String = LcLocalArquivo & LcChave & "-Erro" & hora & ".txt"

        Try


            ' The old file is deleted first so the append-mode writer below effectively starts a
            ' new file holding only this description.
            If System.IO.File.Exists(NomeArquivo) = True Then ' Arquivo -erro deve ser apagdo.
                System.IO.File.Delete(NomeArquivo)
            End If
            Using outputFile As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(NomeArquivo, True)

                outputFile.WriteLine(Descricao)
                outputFile.Close()

            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Validates an MDF-e against mdfe_v3.00.xsd, mdfeTiposBasico_v3.00.xsd, the signature schema
    ''' and mdfeModalRodoviario_v3.00.xsd from the MDF-e schema folder, collecting every validation
    ''' message through a handler. It returns "" when valid, an MDF-e heading plus messages
    ''' otherwise, or the "Erro durante a validação do XML" text for setup failures.
    ''' </summary>
    Public Function ValidaArquivoXML_MDFe(ArquivoXML As XmlDocument) As String
        Dim resultadoValidacao As String = ""

        Try


            '---------------Valida o XML
            If Configuracao_MDFe.Count = 0 Then
                Throw New Exception("Não foi feita a configuração do sistema.")
            End If

            Dim LocalArquivoSchema As String = Configuracao_MDFe(0).LocalArquivoSchema_MFDe

            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If

            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            Dim nfeSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, "mdfe_v3.00.xsd")
            Dim nfeSchemaPath_P As String = System.IO.Path.Combine(LocalArquivoSchema, "mdfeTiposBasico_v3.00.xsd")

            ' This path points to the same mdfeTiposBasico_v3.00.xsd file as nfeSchemaPath_P and
            ' is registered again below.
            Dim nfeSchemaPath_P2 As String = System.IO.Path.Combine(LocalArquivoSchema, "mdfeTiposBasico_v3.00.xsd")
            Dim signatureSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, "xmldsig-core-schema_v1.01.xsd")
            Dim nfeSchemaPath_par As String = System.IO.Path.Combine(LocalArquivoSchema, "mdfeModalRodoviario_v3.00.xsd")

            ' The modal schema is not in this existence check, so if it is missing the Schemas.Add
            ' call for it throws and the error text comes from that exception.
            For Each SchemaFile In New String() {nfeSchemaPath, nfeSchemaPath_P, signatureSchemaPath}
                If Not File.Exists(SchemaFile) Then
                    Throw New Exception("Arquivo de schema não encontrado: " & SchemaFile)
                End If
            Next

            Dim settings As New XmlReaderSettings()
            settings.ValidationType = ValidationType.Schema
            settings.ValidationFlags = XmlSchemaValidationFlags.ProcessInlineSchema Or XmlSchemaValidationFlags.ProcessSchemaLocation Or XmlSchemaValidationFlags.ReportValidationWarnings

            settings.Schemas.Add("http://www.portalfiscal.inf.br/mdfe", nfeSchemaPath)
            settings.Schemas.Add("http://www.portalfiscal.inf.br/mdfe", nfeSchemaPath_P)
            settings.Schemas.Add("http://www.w3.org/2000/09/xmldsig#", signatureSchemaPath)
            settings.Schemas.Add("http://www.portalfiscal.inf.br/mdfe", nfeSchemaPath_P2)
            settings.Schemas.Add("http://www.portalfiscal.inf.br/mdfe", nfeSchemaPath_par)

            Dim erros1 As New List(Of String)()

            ' Each validation event's message is collected, so the result lists every problem
            ' found rather than only the first.
            AddHandler settings.ValidationEventHandler, Sub(s, e) erros1.Add(e.Message)

            Using reader As XmlReader = XmlReader.Create(New StringReader(ArquivoXML.OuterXml), settings)
                While reader.Read()
                End While
            End Using

            If erros1.Count > 0 Then
                resultadoValidacao = "Erros encontrados na validação do MDF-e:" & vbCrLf & String.Join(vbCrLf, erros1)
            End If

        Catch error_Renamed As Exception
            resultadoValidacao = "Erro durante a validação do XML: " & error_Renamed.Message
        End Try

        Return resultadoValidacao
    End Function

    ''' <summary>
    ''' Older MDF-e validation through XmlValidatingReader with schema files chosen by Operacao.
    ''' Only TransmitirMDFe, CancelarMDFe and EncerrarMDFe set file names; any other value leaves
    ''' the main path as a bare folder and ends in the "Documento XML inválido ou arquivo do Schema
    ''' não foi encontrado." message, which is also logged.
    ''' </summary>
    Public Function ValidaArquivoXML_MDFe(ArquivoXML As XmlDocument, Operacao As Percistencia.TipoServico) As String
        Dim retorno_validacao As String = ""

        Try


            Dim xmlStream As System.IO.Stream = New MemoryStream()
            Dim Validacao As String

            Dim nfeSchemaPath As String = ""
            Dim nfeSchemaPath_C As String = ""
            Dim nfeSchemaPath_P As String = ""
            Dim nfeSchemaPath_S As String = ""
            Dim nfeSchemaPath_Par As String = ""

            If Configuracao_MDFe.Count = 0 Then
                Throw New Exception("Não foi feita a Configuração do Sistema.")
            ElseIf String.IsNullOrEmpty(Configuracao_MDFe(0).LocalArquivoSchema_MFDe) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If


            Dim LocalArquivoSchema As String = Configuracao_MDFe(0).LocalArquivoSchema_MFDe

            If Right(LocalArquivoSchema, 1) <> IO.Path.DirectorySeparatorChar Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            nfeSchemaPath = LocalArquivoSchema
            nfeSchemaPath_C = LocalArquivoSchema
            nfeSchemaPath_P = LocalArquivoSchema
            nfeSchemaPath_S = LocalArquivoSchema

            nfeSchemaPath_Par = LocalArquivoSchema

            ' Each Case appends file names to copies of the same folder path; nfeSchemaPath_Par
            ' gets a file name only for TransmitirMDFe.
            Select Case Operacao
                Case Percistencia.TipoServico.TransmitirMDFe
                    nfeSchemaPath += "mdfe_v3.00.xsd"
                    nfeSchemaPath_C += "leiauteDistMDFe_v3.00.xsd"
                    nfeSchemaPath_P += "mdfeTiposBasico_v3.00.xsd"
                    nfeSchemaPath_S += "xmldsig-core-schema_v1.01.xsd"
                    nfeSchemaPath_Par += "procMDFe_v3.00.xsd"

                Case Percistencia.TipoServico.CancelarMDFe
                    nfeSchemaPath += "evCancMDFe_v3.00.xsd"
                    nfeSchemaPath_C += "leiauteDistMDFe_v3.00.xsd"
                    nfeSchemaPath_P += "tiposBasicoMDFe_v3.00.xsd"
                    nfeSchemaPath_S += "xmldsig-core-schema_v1.01.xsd"

                Case Percistencia.TipoServico.EncerrarMDFe
                    nfeSchemaPath += "evEncMDFe_v3.00.xsd"
                    nfeSchemaPath_C += "leiauteDistMDFe_v3.00.xsd"
                    nfeSchemaPath_P += "mdfeTiposBasico_v3.00.xsd"
                    nfeSchemaPath_S += "xmldsig-core-schema_v1.01.xsd"

            End Select

            ArquivoXML.Save(xmlStream)
            '---------------Valida o XML
            xmlStream.Flush()
            xmlStream.Position = 0
            Validacao = ""

            ' File.Exists is False for a folder path, so an operation that did not set the main
            ' schema takes the Else branch.
            If Not (ArquivoXML Is Nothing) AndAlso File.Exists(nfeSchemaPath) Then

                Dim leitorXml As XmlReader = New XmlTextReader(New IO.StreamReader(xmlStream))
                Dim ValidaArquvioXMLSchema As XmlValidatingReader = New XmlValidatingReader(leitorXml)

                Dim cacheSchema As XmlSchemaCollection = New XmlSchemaCollection()

                ' Basic types, signature, layout and main schema are always added, so each of
                ' those files must exist for the chosen operation or XmlSchemaCollection.Add
                ' throws into the outer Catch.
                cacheSchema.Add("http://www.portalfiscal.inf.br/mdfe",
                                nfeSchemaPath_P)

                cacheSchema.Add("http://www.w3.org/2000/09/xmldsig#", nfeSchemaPath_S)

                cacheSchema.Add("http://www.portalfiscal.inf.br/mdfe",
                                nfeSchemaPath_C)

                cacheSchema.Add("http://www.portalfiscal.inf.br/mdfe",
                                nfeSchemaPath)
                ' A path still ending in the separator got no file name, so the procMDFe schema is
                ' registered only for TransmitirMDFe.
                If Not nfeSchemaPath_Par.EndsWith(IO.Path.DirectorySeparatorChar) Then
                    cacheSchema.Add("http://www.portalfiscal.inf.br/mdfe",
                                    nfeSchemaPath_Par)
                End If

                ValidaArquvioXMLSchema.Schemas.Add(cacheSchema)

                Try
                    While ValidaArquvioXMLSchema.Read()
                    End While

                Catch exp As Exception

                    ' Without a handler on the reader, the first validation error is thrown, so
                    ' only that one message is reported.
                    Validacao = exp.Message()

                End Try

                ValidaArquvioXMLSchema.Close()

                If Not Validacao = "" Then
                    retorno_validacao = "Resultado da validação:" & vbCrLf

                    retorno_validacao &= Validacao
                    retorno_validacao &= vbCrLf & "...Fim da validação"

                End If

            Else
                Throw New Exception("Documento XML inválido ou arquivo do Schema não foi encontrado.")
                'Caso haja uma não conformidade o sistema não envia o documento e gera Log de Erros
            End If


        Catch ex As Exception
            ' The message is returned as is and also logged under ControlaArquivoXML and
            ' ValidaArquivoXML_MDFe.
            retorno_validacao = ex.Message

            Dim oControleErro As New ControleErro()
            oControleErro.ErroOcorrido("ComunicacaoSefaz",
                                      "ControlaArquivoXML",
                                      ex.Message,
                                      "",
                                      "ValidaArquivoXML_MDFe")

        End Try

        Return retorno_validacao
    End Function

    ''' <summary>
    ''' Validates an MDF-e closing event against evEncMDFe_v3.00.xsd and eventoMDFe_v3.00.xsd, both
    ''' under the MDF-e namespace, collecting all messages through a handler. It returns "" when
    ''' valid, otherwise the MDF-e heading and the messages, or the "Erro durante a validação do
    ''' XML" text for setup failures.
    ''' </summary>
    Public Function ValidaArquivoXML_MDFeEncerramento(ArquivoXML As XmlDocument) As String
        Dim resultadoValidacao As String = ""

        Try
            '---------------Valida o XML
            If Configuracao_MDFe.Count = 0 Then
                Throw New Exception("Não foi feita a configuração do sistema.")
            End If

            Dim LocalArquivoSchema As String = Configuracao_MDFe(0).LocalArquivoSchema_MFDe

            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If

            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            Dim nfeSchemaPath_P As String = System.IO.Path.Combine(LocalArquivoSchema, "evEncMDFe_v3.00.xsd")
            Dim nfeSchemaPath_P1 As String = System.IO.Path.Combine(LocalArquivoSchema, "eventoMDFe_v3.00.xsd")

            For Each SchemaFile In New String() {nfeSchemaPath_P, nfeSchemaPath_P1}
                If Not File.Exists(SchemaFile) Then
                    Throw New Exception("Arquivo de schema não encontrado: " & SchemaFile)
                End If
            Next

            Dim settings As New XmlReaderSettings()
            settings.ValidationType = ValidationType.Schema
            settings.ValidationFlags = XmlSchemaValidationFlags.ProcessInlineSchema Or XmlSchemaValidationFlags.ProcessSchemaLocation Or XmlSchemaValidationFlags.ReportValidationWarnings

            ' No signature schema is registered here; both files go under the MDF-e namespace, so
            ' validation uses only the definitions these two files provide.
            settings.Schemas.Add("http://www.portalfiscal.inf.br/mdfe", nfeSchemaPath_P)
            settings.Schemas.Add("http://www.portalfiscal.inf.br/mdfe", nfeSchemaPath_P1)

            Dim erros As New List(Of String)()

            AddHandler settings.ValidationEventHandler, Sub(s, e) erros.Add(e.Message)

            Using reader As XmlReader = XmlReader.Create(New StringReader(ArquivoXML.OuterXml), settings)
                While reader.Read()
                End While
            End Using

            If erros.Count > 0 Then
                resultadoValidacao = "Erros encontrados na validação do MDF-e:" & vbCrLf & String.Join(vbCrLf, erros)
            End If

        Catch error_Renamed As Exception
            resultadoValidacao = "Erro durante a validação do XML: " & error_Renamed.Message
        End Try

        Return resultadoValidacao
    End Function

    ''' <summary>
    ''' Validates an MDF-e cancellation event against evCancMDFe_v3.00.xsd and eventoMDFe_v3.00.xsd,
    ''' with the same flow and result format as ValidaArquivoXML_MDFeEncerramento.
    ''' </summary>
    Public Function ValidaArquivoXML_MDFeCancelamento(ArquivoXML As XmlDocument) As String
        Dim resultadoValidacao As String = ""

        Try

            '---------------Valida o XML
            If Configuracao_MDFe.Count = 0 Then
                Throw New Exception("Não foi feita a configuração do sistema.")
            End If

            Dim LocalArquivoSchema As String = Configuracao_MDFe(0).LocalArquivoSchema_MFDe

            If String.IsNullOrEmpty(LocalArquivoSchema) Then
                Throw New Exception("Não foi configurado o local dos arquivos schema.")
            End If

            If Not LocalArquivoSchema.EndsWith(IO.Path.DirectorySeparatorChar) Then
                LocalArquivoSchema += IO.Path.DirectorySeparatorChar
            End If

            Dim nfeSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, "evCancMDFe_v3.00.xsd")
            Dim signatureSchemaPath As String = System.IO.Path.Combine(LocalArquivoSchema, "eventoMDFe_v3.00.xsd")

            For Each SchemaFile In New String() {nfeSchemaPath, signatureSchemaPath}
                If Not File.Exists(SchemaFile) Then
                    Throw New Exception("Arquivo de schema não encontrado: " & SchemaFile)
                End If
            Next

            Dim settings As New XmlReaderSettings()
            settings.ValidationType = ValidationType.Schema
            settings.ValidationFlags = XmlSchemaValidationFlags.ProcessInlineSchema Or XmlSchemaValidationFlags.ProcessSchemaLocation Or XmlSchemaValidationFlags.ReportValidationWarnings
            ' Both files, including the one held in signatureSchemaPath, are registered under the
            ' MDF-e namespace.
            settings.Schemas.Add("http://www.portalfiscal.inf.br/mdfe", nfeSchemaPath)
            settings.Schemas.Add("http://www.portalfiscal.inf.br/mdfe", signatureSchemaPath)

            Dim erros As New List(Of String)()

            AddHandler settings.ValidationEventHandler, Sub(s, e) erros.Add(e.Message)

            Using reader As XmlReader = XmlReader.Create(New StringReader(ArquivoXML.OuterXml), settings)
                While reader.Read()

                End While
            End Using

            If erros.Count > 0 Then
                resultadoValidacao = "Erros encontrados na validação do MDF-e:" & vbCrLf & String.Join(vbCrLf, erros)
            End If

        Catch error_Renamed As Exception
            resultadoValidacao = "Erro durante a validação do XML: " & error_Renamed.Message
        End Try

        Return resultadoValidacao
    End Function

    ''' <summary>
    ''' Builds an enviMDFe batch (versao 3.00) through the DOM: a declaration, then a root holding a
    ''' 15-digit idLote from the MDF-e counter file and a deep copy of the first MDFe element found
    ''' in the input. Exceptions reach the caller.
    ''' </summary>
    Public Function GerarLote_MDFe(ByVal documentoXML As XmlDocument) As XmlDocument
        Dim retorno As New XmlDocument
        ' The MDF-e counter file is separate from the NF-e one, so the two kinds of batch number
        ' independently; it advances even if the lookup below fails.
        Dim numeroDoLote As Integer = RecuperaNumeroLote_MDFe()

        ' Procura a TAG Mdfe dentro do XML
        Dim mdfeNode As XmlNode = documentoXML.DocumentElement.SelectSingleNode("//*[local-name()='MDFe']")
        ' The XPath matches an MDFe element anywhere in the document by local name, in any
        ' namespace, and takes the first in document order; without one the method throws before
        ' building anything.
        If mdfeNode Is Nothing Then
            Throw New Exception("Elemento <MDFe> não encontrado no XML.")
        End If

        ' Criação do XML de envio do lote
        Dim enviMDFeDoc As New XmlDocument()
        ' The declaration is appended before the root element so it ends up as the document's
        ' first node.
        enviMDFeDoc.AppendChild(enviMDFeDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing))

        Dim enviMDFeElement As XmlElement = enviMDFeDoc.CreateElement("enviMDFe", "http://www.portalfiscal.inf.br/mdfe")
        enviMDFeElement.SetAttribute("versao", "3.00")

        ' Adiciona o idLote
        Dim idLoteElement As XmlElement = enviMDFeDoc.CreateElement("idLote", "http://www.portalfiscal.inf.br/mdfe")
        ' Zero-padded to 15 digits, e.g. lot 7 becomes "000000000000007".
        idLoteElement.InnerText = numeroDoLote.ToString("000000000000000")
        enviMDFeElement.AppendChild(idLoteElement)

        ' Importa o elemento <mdfe> para dentro do lote
        Dim importedMdfeNode As XmlNode = enviMDFeDoc.ImportNode(mdfeNode, True)
        ' ImportNode makes a deep copy owned by the new document, so the input document is not
        ' modified.
        enviMDFeElement.AppendChild(importedMdfeNode)

        ' Adiciona o elemento <enviMDFe> ao novo documento
        enviMDFeDoc.AppendChild(enviMDFeElement)

        ' The root was appended after the declaration, so the returned document has the
        ' declaration followed by enviMDFe.
        Return enviMDFeDoc
    End Function

    ''' <summary>
    ''' Same read-increment-write counter as RecuperaNumeroLote, but kept in TryLote_MDFe.txt, so
    ''' MDF-e batch numbers advance independently of NF-e ones; empty, unreadable or non-numeric
    ''' content gives 1.
    ''' </summary>
    Public Shared Function RecuperaNumeroLote_MDFe() As Integer

        '-----------sempre que existir um lote deve- se trocar o número
        Dim NumeroLote As Integer = 1

        'retorna numero Sessao Vigente
        Dim Arq As String = System.AppDomain.CurrentDomain.BaseDirectory() & "TryLote_MDFe.txt"

        If Not System.IO.File.Exists(Arq) Then
            System.IO.File.Create(Arq).Dispose()
        End If

        Dim ArqS As String = ""

        ' ---- carrega o arquiivo
        If System.IO.File.Exists(Arq) Then

            Try
                Using sr As StreamReader = New StreamReader(Arq)
                    Dim Ln1 As String = sr.ReadToEnd()
                    If Not Ln1 Is Nothing Then
                        ArqS = Ln1
                    Else
                        ArqS = ""
                    End If
                End Using

            Catch ex As Exception

            End Try

        End If

        If Not IsNothing(ArqS) Then
            If ArqS.Length > 0 Then

                ArqS = ArqS.Replace(vbCr, "").Replace(vbLf, "")

                If IsNumeric(ArqS) Then
                    NumeroLote = CInt(ArqS)
                    NumeroLote += 1
                End If

            End If
        End If


        '---- grava o arquivo
        If System.IO.File.Exists(Arq) Then

            Try
                Using sw As StreamWriter = New StreamWriter(Arq)
                    sw.WriteLine(NumeroLote.ToString())
                    sw.Flush()
                End Using

            Catch ex As Exception

            End Try
        End If


        Return NumeroLote

    End Function

    ''' <summary>
    ''' Wraps a document and the SEFAZ response into MDFeProc (versao 3.00) using LINQ to XML: the
    ''' first infProt in the MDF-e namespace is located and its protMDFe parent reused, or a new
    ''' protMDFe is built around it. On any failure a message box is shown and Nothing is returned,
    ''' unlike the NF-e variants, which return an empty document.
    ''' </summary>
    Public Shared Function AdicionaPRotocolo_MDFe_XML(documentoXML As XmlDocument, RetornoSefaz As XmlDocument) As XmlDocument
        Dim nfdoc As New XmlDocument
        Try
            ' Carrega os XMLs como XDocument
            Dim loteXDoc As XDocument
            Dim retornoXDoc As XDocument

            ' XmlNodeReader lets the DOM documents be loaded into XDocument without serialising
            ' them to text first.
            Using reader As XmlReader = New XmlNodeReader(documentoXML)
                loteXDoc = XDocument.Load(reader, LoadOptions.PreserveWhitespace)
            End Using

            Using reader As XmlReader = New XmlNodeReader(RetornoSefaz)
                retornoXDoc = XDocument.Load(reader, LoadOptions.PreserveWhitespace)
            End Using

            Dim ns As XNamespace = "http://www.portalfiscal.inf.br/mdfe"

            ' Localiza o elemento <infProt> e seu elemento pai <protMDFe>
            Dim infProtElem = retornoXDoc.Descendants(ns + "infProt").FirstOrDefault()
            ' Only infProt elements in the MDF-e namespace are found; a response using another
            ' namespace or none at all ends here with the exception.
            If infProtElem Is Nothing Then
                Throw New Exception("Tag <infProt> não encontrada no XML de retorno da SEFAZ.")
            End If
            Dim protMDFeElem = infProtElem.Parent
            ' When infProt is not inside a protMDFe of the same namespace, a new protMDFe with
            ' versao 3.00 is built around it; an existing protMDFe only gets versao when it lacks
            ' the attribute.
            If protMDFeElem Is Nothing OrElse protMDFeElem.Name <> ns + "protMDFe" Then
                protMDFeElem = New XElement(ns + "protMDFe",
                    New XAttribute("versao", "3.00"),
                    infProtElem
                )
            Else
                If protMDFeElem.Attribute("versao") Is Nothing Then
                    protMDFeElem.SetAttributeValue("versao", "3.00")
                End If
            End If

            ' Cria o elemento <MDFeProc> com o namespace e o protocolo
            Dim procElem = New XElement(ns + "MDFeProc",
                New XAttribute("versao", "3.00"),
                New XAttribute(XNamespace.Xmlns + "mdfe", ns.NamespaceName),
                loteXDoc.Root, ' mantém apenas o nó principal do lote
                protMDFeElem
            )

            ' Cria o documento XDocument com cabeçalho
            Dim resultadoXDoc = New XDocument(
                New XDeclaration("1.0", "UTF-8", Nothing),
                procElem
            )

            ' Converte para XmlDocument
            Dim resultado As New XmlDocument()
            ' XDocument.ToString does not write the XDeclaration, so the returned XmlDocument has
            ' no declaration node; the content is parsed from text, so the result is independent
            ' of the source trees.
            resultado.LoadXml(resultadoXDoc.ToString())

            Return resultado

        Catch ex As Exception
            ' The error is shown to the user and Nothing returned, so callers must check for
            ' Nothing before using the result.
            MsgBox("Erro ao adicionar protocolo no XML do MDF-e: " & ex.Message, MsgBoxStyle.Critical, "MDFe")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Saves an MDF-e document to LcLocalArquivo\MMyyyy\Autorizados\MDFe &lt;NumeroNF&gt;.xml, or
    ''' under Log instead of Autorizados when Log is set, always using today's month. Every error is
    ''' swallowed, so a failed save leaves no trace for the caller.
    ''' </summary>
    Public Shared Sub GravaArquivo_MFDe(ByVal ArquiXML As XmlDocument, ByVal NumeroNF As String,
                                        ByVal LcLocalArquivo As String, Optional Log As Boolean = False)
        Try
            Dim ArquivoCompleto As String

            If Not Directory.Exists(LcLocalArquivo) Then
                Try
                    Directory.CreateDirectory(LcLocalArquivo)
                Catch ex As Exception
                End Try
            End If
            If Right(LcLocalArquivo, 1) <> "\" Then
                LcLocalArquivo &= "\"
            End If

            ' The month folder always comes from the current date, not from the document.
            LcLocalArquivo &= Format(Date.Now(), "MMyyyy")

            If Not Directory.Exists(LcLocalArquivo) Then
                Directory.CreateDirectory(LcLocalArquivo)
            End If

            LcLocalArquivo &= "\"

            If Log Then
                LcLocalArquivo &= "Log" & "\"
                Dim hora As String = " " & Format(DateTime.Now(), "ddMMyyyy-HHmmss")
            Else
                LcLocalArquivo &= "Autorizados" & "\"
            End If


            If Not Directory.Exists(LcLocalArquivo) Then
                Directory.CreateDirectory(LcLocalArquivo)
            End If


            ArquivoCompleto = ""
            ' E.g. NumeroNF "123" gives "MDFe 123.xml", with a space between prefix and number;
            ' the same number in the same month overwrites the earlier file.
            ArquivoCompleto = LcLocalArquivo & "MDFe " & NumeroNF & ".xml"

            ArquiXML.Save(ArquivoCompleto)

        Catch ex As Exception
        End Try
    End Sub

End Class
