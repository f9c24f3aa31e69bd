' Starts the XML for each NF-e message kind. Every Gerar method logs, writes the XML declaration
' and lets the version strategy add that kind's header. The builder is created once in the
' constructor with the strategy's version. Each call writes into that same instance and returns
' it, and ObterConstrutor exposes it too, so callers keep appending to it after the header.
Imports BeltaRex

Public Class GeradorCabecalhoNFe

    Private ReadOnly _estrategia As IEstrategiaNFe
    Private ReadOnly _logger As ILogger
    Private ReadOnly _construtor As ConstrutorXMLNFe

    Public Sub New(estrategia As IEstrategiaNFe, logger As ILogger)
        _estrategia = estrategia
        _logger = logger
        ' A Nothing strategy fails here at estrategia.Versao, so no generator exists without one.
        _construtor = New ConstrutorXMLNFe(estrategia.Versao, logger)
    End Sub

    Public Function GerarCabecalhoNFe(chaveAcesso As String) As ConstrutorXMLNFe
        _logger.LogInfo($"Gerando cabecalho NFe versão {_estrategia.Versao}")
        ' The declaration goes first, ahead of whatever the strategy writes for the access key.
        _construtor.AdicionarDeclaracao()
        _estrategia.AdicionarCabecalho(_construtor, chaveAcesso)
        Return _construtor
    End Function

    Public Function GerarCabecalhoInutilizacao(chaveInutilizacao As String) As ConstrutorXMLNFe
        _logger.LogInfo($"Gerando cabecalho inutilização versão {_estrategia.Versao}")

        _construtor.AdicionarDeclaracao()
        _estrategia.AdicionarCabecalhoInutilizacao(_construtor, chaveInutilizacao)

        Return _construtor
    End Function
    Public Function GerarCabecalhoCancelamento(chave As String) As ConstrutorXMLNFe
        _logger.LogInfo($"Gerando cabecalho cancelamento versão {_estrategia.Versao}")

        _construtor.AdicionarDeclaracao()
        _estrategia.AdicionarCabecalhoCancelamento(_construtor, chave)

        Return _construtor
    End Function

    Public Function GerarCabecalhoConsulta() As ConstrutorXMLNFe
        _logger.LogInfo($"Gerando cabecalho consulta versão {_estrategia.Versao}")

        _construtor.AdicionarDeclaracao()
        _estrategia.AdicionarCabecalhoConsulta(_construtor)

        Return _construtor
    End Function

    Public Function GerarCabecalhoCartaCorrecao(lote As String) As ConstrutorXMLNFe

        _logger.LogInfo($"Gerando cabecalho carta correção versão {_estrategia.Versao}")
        _construtor.AdicionarDeclaracao()
        _estrategia.AdicionarCabecalhoCartaCorrecao(_construtor, lote)

        Return _construtor

    End Function

    ''' <summary>
    ''' Returns the shared builder without writing anything, for callers that continue after a Gerar
    ''' call.
    ''' </summary>
    Public Function ObterConstrutor() As ConstrutorXMLNFe
        Return _construtor
    End Function

End Class
