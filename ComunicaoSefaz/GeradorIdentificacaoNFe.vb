Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class GeradorIdentificacaoNFe
    Private ReadOnly _logger As ILogger
    Private ReadOnly _estrategia As IEstrategiaNFe

    Public Sub New(logger As ILogger, estrategia As IEstrategiaNFe)
        _logger = logger
        _estrategia = estrategia
    End Sub

    ''' <summary>
    ''' Writes the ide group. It throws InvalidOperationException before any tag is opened when
    ''' the invoice or issuer is missing, so the builder never holds a half-written ide. Child
    ''' elements must follow the sequence the NF-e schema sets for ide, so add new ones at their
    ''' schema position.
    ''' </summary>
    Public Sub Gerar(construtor As ConstrutorXMLNFe, contexto As ContextoNFe)
        _logger.LogInfo("Gerando seção IDE")

        Dim nota = contexto.Dados.Nota
        Dim emitente = contexto.Dados.Emitente

        If nota Is Nothing OrElse emitente Is Nothing Then
            Throw New InvalidOperationException("Nota ou emitente não foram carregados")
        End If

        construtor.AbrirTag("ide")

        ' Código UF do emitente
        Dim codigoUF = ObterCodigoUF(emitente)
        construtor.AdicionarElemento("cUF", codigoUF)

        ' Código NF
        If Not String.IsNullOrEmpty(contexto.Dados.CodigoNumericoChave) Then
            ' cNF is left out entirely when the numeric code of the key is empty.
            construtor.AdicionarElemento("cNF", contexto.Dados.CodigoNumericoChave)
        End If

        ' Natureza da Operação
        construtor.AdicionarElemento("natOp", FormatadorXML.LimparTexto(nota.Natureza))

        ' Modelo (55 = NFe, 65 = NFCe)
        construtor.AdicionarElemento("mod", nota.Modelo)


        ' Série
        construtor.AdicionarElemento("serie", CStr(Val(Variaveis.ConfigSoma.SerieNfe)))

        ' Número da Nota
        construtor.AdicionarElemento("nNF", nota.NumeroNota)

        ' Data/Hora Emissão
        Dim dhEmi = _estrategia.FormatarDataHora(nota.Emissao, incluirHora:=True)
        construtor.AdicionarElemento("dhEmi", dhEmi)

        ' Data/Hora Saída (se houver)
        If Not String.IsNullOrEmpty(nota.DataSaida) Then
            Try
                ' CDate parses with the current culture. A value it cannot read drops dhSaiEnt
                ' and does not fail the invoice.
                Dim dataSaida = CDate(nota.DataSaida)
                Dim dhSaiEnt = _estrategia.FormatarDataHora(dataSaida, incluirHora:=True)
                construtor.AdicionarElemento("dhSaiEnt", dhSaiEnt)
            Catch
                ' Se não conseguir converter, não adiciona
            End Try
        End If

        ' Tipo de Operação (1=Saída, 2=Entrada)
        Dim tpNF = ObterTipoOperacao(nota.TipoOperacao)
        construtor.AdicionarElemento("tpNF", tpNF)

        ' Destino (1=Interno, 2=Interestadual, 3=Exterior)
        Dim idDest = ObterDestino(nota, contexto.Dados.CidadeEmitente, contexto.Dados.CidadeCliente)
        construtor.AdicionarElemento("idDest", idDest)

        ' Código Município do Fato Gerador (para reforma tributária - sempre presente no ide)
        If contexto.Dados.CidadeEmitente IsNot Nothing Then
            ' cMunFG is omitted when the issuer city is not loaded.
            construtor.AdicionarElemento("cMunFG", contexto.Dados.CidadeEmitente.IBGECidade)
        End If

        ' Tipo de Impressão DANFE (1=Retrato/A4, 4=NFC-e)
        Dim tpImp = If(nota.Modelo = "65", "4", "1")
        construtor.AdicionarElemento("tpImp", tpImp)

        ' Forma de Emissão
        Dim tpEmis = ObterTipoEmissao(nota.FomaEmissao)
        construtor.AdicionarElemento("tpEmis", tpEmis)

        ' Dígito Verificador da Chave de Acesso
        If Not String.IsNullOrEmpty(contexto.Dados.DigitoVerificador) Then
            construtor.AdicionarElemento("cDV", contexto.Dados.DigitoVerificador)
        End If

        ' Tipo de Ambiente (1=Produção, 2=Homologação)
        construtor.AdicionarElemento("tpAmb", If(Variaveis.ConfigSoma.AmientedeTeste, "2", "1"))

        ' Finalidade da NFe (1=Normal, 2=Complementar, 3=Ajuste, 4=Devolução)
        Dim finNFe = ObterFinalidade(nota.FinalidadeEmissao)
        construtor.AdicionarElemento("finNFe", finNFe)

        ' Consumidor Final (0=Não, 1=Sim)
        If Not String.IsNullOrEmpty(nota.ConsumidorFinal) Then
            ' Only the first character is kept, so "1 - Sim" becomes "1". An empty value
            ' defaults to "0", and indPres below follows the same rule.
            construtor.AdicionarElemento("indFinal", Left(nota.ConsumidorFinal, 1))
        Else
            construtor.AdicionarElemento("indFinal", "0")
        End If

        ' Tipo de Atendimento/Presença (0-9)
        If Not String.IsNullOrEmpty(nota.TipoAtendimento) Then
            construtor.AdicionarElemento("indPres", Left(nota.TipoAtendimento, 1))
        Else
            construtor.AdicionarElemento("indPres", "0")
        End If

        ' Processo de Emissão (0=Próprio, 1=Fisco, 2=Terceiros)
        construtor.AdicionarElemento("procEmi", "0")

        ' Versão do Processo
        construtor.AdicionarElemento("verProc", "4.01.31")

        ' Contingência (se houver)
        If CSng(tpEmis) <> 1 Then ' 1 = Normal
            ' Any emission form other than "1" is treated as contingency. CSng throws
            ' InvalidCastException when the code is not numeric, and CDate throws when the
            ' contingency date cannot be parsed. Unlike the exit date, these errors leave
            ' Gerar.
            Dim dhCont = _estrategia.FormatarDataHora(CDate(nota.DataContigencia), incluirHora:=True)
            construtor.AdicionarElemento("dhCont", dhCont)
            construtor.AdicionarElemento("xJust", FormatadorXML.LimparTexto(nota.Justificativa))
        End If

        construtor.FecharTag("ide")
    End Sub

    ''' <summary>
    ''' All 27 federative units are mapped, and ToUpper makes the lookup case-insensitive. Any other
    ''' code returns "35", and an Estado of Nothing throws NullReferenceException.
    ''' </summary>
    Private Function ObterCodigoUF(emitente As Emitente) As String
        Dim estados As New Dictionary(Of String, String) From {
            {"SP", "35"},
            {"MG", "31"},
            {"RJ", "33"},
            {"BA", "29"},
            {"PR", "41"},
            {"RO", "11"},
            {"AC", "12"},
            {"AM", "13"},
            {"RR", "14"},
            {"PA", "15"},
            {"AP", "16"},
            {"TO", "17"},
            {"MA", "21"},
            {"PI", "22"},
            {"CE", "23"},
            {"RN", "24"},
            {"PB", "25"},
            {"PE", "26"},
            {"AL", "27"},
            {"SE", "28"},
            {"ES", "32"},
            {"SC", "42"},
            {"RS", "43"},
            {"MS", "50"},
            {"MT", "51"},
            {"GO", "52"},
            {"DF", "53"}
        }

        Dim chave = emitente.Estado.ToUpper()
        Return If(estados.ContainsKey(chave), estados(chave), "35")
    End Function

    ''' <summary>
    ''' Keeps the trimmed text before the first hyphen: "1 - Venda" gives "1", and a value
    ''' without a hyphen comes back whole. Split always returns at least one element, and
    ''' Nothing input throws. ObterTipoEmissao and ObterFinalidade parse the same way.
    ''' </summary>
    Private Function ObterTipoOperacao(tipo As String) As String
        ' "1 - Venda" → "1"
        Dim partes = tipo.Split("-"c)
        Return If(partes.Length > 0, partes(0).Trim(), "1")
    End Function

    ''' <summary>
    ''' Returns only "1" or "2". Equal states, or a missing city on either side, give "1".
    ''' </summary>
    Private Function ObterDestino(nota As NotaFiscal, cidadeEmitente As Cidade, cidadeCliente As Cidade) As String
        ' 1=Interno, 2=Interestadual, 3=Exterior
        If cidadeEmitente Is Nothing OrElse cidadeCliente Is Nothing Then Return "1"

        If cidadeEmitente.Estado = cidadeCliente.Estado Then
            Return "1"
        Else
            Return "2"
        End If
    End Function

    Private Function ObterTipoEmissao(forma As String) As String
        ' "1 - Normal" → "1"
        Dim partes = forma.Split("-"c)
        Return If(partes.Length > 0, partes(0).Trim(), "1")
    End Function

    Private Function ObterFinalidade(finalidade As String) As String
        ' "1 - Normal" → "1"
        Dim partes = finalidade.Split("-"c)
        Return If(partes.Length > 0, partes(0).Trim(), "1")
    End Function
End Class
