Imports System.Collections.Concurrent
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.XPath

'
' Cliente da consulta de cadastro do contribuinte (CadConsultaCadastro4). A consulta por CNPJ
' devolve uma inscricao estadual por linha, com UF, IE, situacao e indicador de habilitacao.
'
Public Class ConsultaCadastroSefaz
    Private Const UrlSvrs As String = "https://cad.svrs.rs.gov.br/ws/cadconsultacadastro/cadconsultacadastro4.asmx"
    Private Const ConsultasSimultaneas As Integer = 5

    Private ReadOnly _transporte As ITransporteSefaz
    Private ReadOnly _certificado As X509Certificate2

    ''' <summary>
    ''' As 27 UFs. Onde a URL esta vazia a UF nao oferece o servico e a consulta
    ''' responde sem servico, sem derrubar o resto da consulta.
    ''' </summary>
    Public Shared ReadOnly UFs As IReadOnlyList(Of UFConsultaCadastro) = New List(Of UFConsultaCadastro) From {
            New UFConsultaCadastro("AC", "12", "https://cad.svrs.rs.gov.br/ws/cadconsultacadastro/cadconsultacadastro4.asmx", False),
            New UFConsultaCadastro("AL", "27", "", False),
            New UFConsultaCadastro("AM", "13", "https://nfe.sefaz.am.gov.br/services2/services/CadConsultaCadastro4", False),
            New UFConsultaCadastro("AP", "16", "", False),
            New UFConsultaCadastro("BA", "29", "https://nfe.sefaz.ba.gov.br/webservices/CadConsultaCadastro4/CadConsultaCadastro4.asmx", False),
            New UFConsultaCadastro("CE", "23", "", False),
            New UFConsultaCadastro("DF", "53", "", False),
            New UFConsultaCadastro("ES", "32", "https://cad.svrs.rs.gov.br/ws/cadconsultacadastro/cadconsultacadastro4.asmx", False),
            New UFConsultaCadastro("GO", "52", "https://nfe.sefaz.go.gov.br/nfe/services/CadConsultaCadastro4", False),
            New UFConsultaCadastro("MA", "21", "", False),
            New UFConsultaCadastro("MG", "31", "https://nfe.fazenda.mg.gov.br/nfe2/services/CadConsultaCadastro4", False),
            New UFConsultaCadastro("MS", "50", "https://nfe.sefaz.ms.gov.br/ws/CadConsultaCadastro4", False),
            New UFConsultaCadastro("MT", "51", "https://nfe.sefaz.mt.gov.br/nfews/v2/services/CadConsultaCadastro4", True),
            New UFConsultaCadastro("PA", "15", "", False),
            New UFConsultaCadastro("PB", "25", "https://cad.svrs.rs.gov.br/ws/cadconsultacadastro/cadconsultacadastro4.asmx", False),
            New UFConsultaCadastro("PE", "26", "https://nfe.sefaz.pe.gov.br/nfe-service/services/CadConsultaCadastro4", False),
            New UFConsultaCadastro("PI", "22", "", False),
            New UFConsultaCadastro("PR", "41", "https://nfe.sefa.pr.gov.br/nfe/CadConsultaCadastro4", False),
            New UFConsultaCadastro("RJ", "33", "", False),
            New UFConsultaCadastro("RN", "24", "https://cad.svrs.rs.gov.br/ws/cadconsultacadastro/cadconsultacadastro4.asmx", False),
            New UFConsultaCadastro("RO", "11", "", False),
            New UFConsultaCadastro("RR", "14", "", False),
            New UFConsultaCadastro("RS", "43", "https://cad.svrs.rs.gov.br/ws/cadconsultacadastro/cadconsultacadastro4.asmx", False),
            New UFConsultaCadastro("SC", "42", "https://cad.svrs.rs.gov.br/ws/cadconsultacadastro/cadconsultacadastro4.asmx", False),
            New UFConsultaCadastro("SE", "28", "", False),
            New UFConsultaCadastro("SP", "35", "https://nfe.fazenda.sp.gov.br/ws/cadconsultacadastro4.asmx", False),
            New UFConsultaCadastro("TO", "17", "", False)
        }

    Public Sub New(certificado As X509Certificate2)
        Me.New(New TransporteSefazHttp(), certificado)
    End Sub

    Public Sub New(transporte As ITransporteSefaz, certificado As X509Certificate2)
        _transporte = transporte
        _certificado = certificado
    End Sub

    ''' <summary>
    ''' Limpa um CNPJ formatado ou ja limpo: sem ponto, barra, traco ou espaco.
    ''' </summary>
    Public Shared Function LimparCnpj(cnpj As String) As String
        If cnpj Is Nothing Then Return ""
        ' Only dots, slashes, dashes and spaces are removed, and nothing is validated. For
        ' example, "12.345.678/0001-90" becomes "12345678000190". Null becomes "".
        Return cnpj.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "").Trim().ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Monta o XML da consulta (ConsCad) com o CNPJ limpo.
    ''' </summary>
    Public Shared Function MontarConsCad(uf As String, cnpj As String) As String
        ' The CNPJ is cleaned here, so callers may pass it formatted.
        Return "<ConsCad versao=""2.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" &
               "<infCons>" &
               "<xServ>CONS-CAD</xServ>" &
               "<UF>" & uf & "</UF>" &
               "<CNPJ>" & LimparCnpj(cnpj) & "</CNPJ>" &
               "</infCons>" &
               "</ConsCad>"
    End Function

    ''' <summary>
    ''' Envelopa a consulta em SOAP 1.2. Por padrao o nfeDadosMsg vai direto no Body; com
    ''' <paramref name="comInvolucro"/> ele vai dentro do elemento consultaCadastro.
    ''' </summary>
    ''' <param name="comInvolucro">O involucro consultaCadastro em volta do nfeDadosMsg.</param>
    ''' <remarks>
    ''' Dentro do Body o ConsCad perde a declaracao <?xml> interna, que nao pode aparecer no
    ''' meio do documento: o envelope ja traz a sua no topo.
    ''' </remarks>
    Public Shared Function MontarEnvelope(consCad As String, Optional comInvolucro As Boolean = False) As String
        Dim dados = consCad
        ' Only a leading XML declaration is cut, through its first "?>". For example, "<?xml
        ' version="1.0"?><ConsCad ...>" becomes "<ConsCad ...>". MontarConsCad never emits a
        ' declaration, so this only matters for strings built elsewhere.
        Dim abertura = dados.IndexOf("?>")
        If dados.TrimStart().StartsWith("<?xml") AndAlso abertura >= 0 Then dados = dados.Substring(abertura + 2)

        Dim corpo = If(comInvolucro,
            "<consultaCadastro xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro4""><nfeDadosMsg>" & dados & "</nfeDadosMsg></consultaCadastro>",
            "<nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro4"">" & dados & "</nfeDadosMsg>")

        Return "<?xml version=""1.0"" encoding=""utf-8""?>" &
               "<soap12:Envelope xmlns:soap12=""http://www.w3.org/2003/05/soap-envelope"">" &
               "<soap12:Body>" & corpo & "</soap12:Body>" &
               "</soap12:Envelope>"
    End Function

    ''' <summary>
    ''' Interpreta o XML que volta da consulta: o status e a relacao das inscricoes
    ''' encontradas, junto do endereco cadastrado. A leitura eh por local-name, pois o namespace
    ''' da resposta muda de UF para UF.
    ''' </summary>
    Public Shared Function InterpretarResposta(uf As String, xmlResposta As String) As ResultadoConsultaUF
        ' Erro is the starting status, so every early return below reports a failure without
        ' setting it again.
        Dim resultado As New ResultadoConsultaUF With {.UF = uf, .Status = StatusConsultaUF.Erro}

        Dim documento As New XmlDocument()
        Try
            documento.LoadXml(xmlResposta)
        Catch ex As XmlException
            resultado.xMotivo = "Resposta da SEFAZ não é XML: " & Resumo(xmlResposta)
            Return resultado
        End Try

        Dim navegador = documento.CreateNavigator()
        ' The "//" search finds infCons at any depth, including inside the SOAP envelope and any
        ' wrapper element.
        Dim infCons = navegador.SelectSingleNode("//*[local-name()='infCons']")
        If infCons Is Nothing Then
            ' Sem infCons, o que houve foi um Fault de SOAP (ou uma resposta inesperada).
            Dim fault = navegador.SelectSingleNode("//*[local-name()='Fault']//*[local-name()='Text' or local-name()='faultstring']")
            ' navegador.Value is the concatenated text of the whole document, trimmed by Resumo.
            resultado.xMotivo = If(fault IsNot Nothing, "SOAP Fault: " & fault.Value, "Resposta sem infCons: " & Resumo(navegador.Value))
            Return resultado
        End If

        resultado.cStat = Valor(infCons, "cStat")
        resultado.xMotivo = Valor(infCons, "xMotivo")

        ' Only direct infCad children of infCons are read. Inscriptions are collected whatever
        ' cStat says.
        Dim cadastros = infCons.Select("*[local-name()='infCad']")
        While cadastros.MoveNext()
            resultado.Inscricoes.Add(LerInscricao(cadastros.Current))
        End While

        ' Only 111 and 112 count as found and only 259 as not registered. Any other code, or a
        ' missing cStat, falls to Erro.
        Select Case resultado.cStat
            Case "111", "112"
                resultado.Status = StatusConsultaUF.Encontrado
            Case "259"
                resultado.Status = StatusConsultaUF.NaoCadastrado
            Case Else
                resultado.Status = StatusConsultaUF.Erro
        End Select
        Return resultado
    End Function

    ''' <summary>
    ''' Consulta uma UF. Qualquer excecao do transporte vira um <see cref="ResultadoConsultaUF"/>
    ''' com status <see cref="StatusConsultaUF.Erro"/>: o fracasso de uma UF nao derruba a consulta.
    ''' </summary>
    Public Function ConsultarUF(uf As UFConsultaCadastro, cnpj As String) As ResultadoConsultaUF
        ' No request is sent for a UF without service. It gets its own status instead of Erro.
        If Not uf.TemServico Then
            Return New ResultadoConsultaUF With {
                .UF = uf.Sigla,
                .Status = StatusConsultaUF.SemServico,
                .xMotivo = "A UF não oferece a consulta de cadastro."
            }
        End If

        Dim xmlConsCad = MontarConsCad(uf.Sigla, cnpj)
        Dim envelope = MontarEnvelope(xmlConsCad, uf.CorpoComInvolucro)

        Try
            Dim xmlResposta = _transporte.Enviar(uf.Url, envelope, _certificado)
            Return InterpretarResposta(uf.Sigla, xmlResposta)
        Catch ex As Exception
            ' cStat is left unset here, so callers see only the exception message as the reason.
            Return New ResultadoConsultaUF With {.UF = uf.Sigla, .Status = StatusConsultaUF.Erro, .xMotivo = ex.Message}
        End Try
    End Function

    ''' <summary>
    ''' Consulta, em paralelo, todas as UFs. Se alguma UF falhar, nao derruba a consulta.
    ''' </summary>
    Public Function ConsultarTodas(cnpj As String) As List(Of ResultadoConsultaUF)
        Dim resultados As New ConcurrentBag(Of ResultadoConsultaUF)()

        ' At most ConsultasSimultaneas requests run at once, out of the 27 UFs. ConsultarUF
        ' catches transport failures, so one UF's exception cannot abort the loop.
        Parallel.ForEach(UFs, New ParallelOptions() With {.MaxDegreeOfParallelism = ConsultasSimultaneas},
            Sub(uf)
                resultados.Add(ConsultarUF(uf, cnpj))
            End Sub)

        ' ConcurrentBag gives no order, so results are sorted by the numeric value of
        ' StatusConsultaUF and then by UF. This makes the list the same on every run.
        Return resultados _
            .OrderBy(Function(r) r.Status) _
            .ThenBy(Function(r) r.UF) _
            .ToList()
    End Function

#Region " Leitura do XML de resposta "
    ''' <summary>
    ''' Transforma um infCad em <see cref="InscricaoSefaz"/>, junto do endereço cadastrado.
    ''' </summary>
    Private Shared Function LerInscricao(cad As XPathNavigator) As InscricaoSefaz
        Dim inscricao As New InscricaoSefaz With {
            .IE = Valor(cad, "IE"),
            .CNPJ = Valor(cad, "CNPJ"),
            .UF = Valor(cad, "UF"),
            .cSit = Valor(cad, "cSit"),
            .indCredNFe = Valor(cad, "indCredNFe"),
            .xNome = Valor(cad, "xNome"),
            .xFant = Valor(cad, "xFant"),
            .xRegApur = Valor(cad, "xRegApur"),
            .CNAE = Valor(cad, "CNAE"),
            .dIniAtiv = Valor(cad, "dIniAtiv"),
            .dUltSit = Valor(cad, "dUltSit"),
            .IEAtual = If(Valor(cad, "IEAtual"), Valor(cad, "IEUnica"))
        }

        Dim endereco = cad.SelectSingleNode("*[local-name()='ender']")
        ' Endereco stays unset when infCad has no ender child.
        If endereco IsNot Nothing Then
            inscricao.Endereco = New EnderecoCadastroSefaz With {
                .xLgr = Valor(endereco, "xLgr"),
                .nro = Valor(endereco, "nro"),
                .xCpl = Valor(endereco, "xCpl"),
                .xBairro = Valor(endereco, "xBairro"),
                .cMun = Valor(endereco, "cMun"),
                .xMun = Valor(endereco, "xMun"),
                .CEP = Valor(endereco, "CEP")
            }
        End If
        Return inscricao
    End Function

    ''' <summary>
    ''' Le o valor de um nó filho pelo local-name, sem depender do namespace da UF.
    ''' </summary>
    Private Shared Function Valor(pai As XPathNavigator, nome As String) As String
        ' Only the first matching child is read. A missing node gives Nothing and an empty one
        ' gives "", and callers rely on that difference.
        Dim no = pai.SelectSingleNode("*[local-name()='" & nome & "']")
        Return If(no IsNot Nothing, no.Value, Nothing)
    End Function

    ''' <summary>
    ''' Encurta o texto guardado no motivo quando a resposta nao sai como esperado.
    ''' </summary>
    Private Shared Function Resumo(texto As String) As String
        If texto Is Nothing Then Return ""
        Dim acabado = Regex.Replace(texto, "\s+", " ").Trim()
        ' Text over 200 characters is cut to 200 plus "...". A 250-character response becomes 203
        ' characters.
        Return If(acabado.Length > 200, acabado.Substring(0, 200) & "...", acabado)
    End Function
#End Region

End Class
