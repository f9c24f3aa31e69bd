' ===================================================================
' Namespace: ComunicaoSefaz
' Pasta: Código
' Arquivo: Gera_Arquivo_NFe_XML.vb
' Descrição: Classe principal refatorada para geração de NFe
' Caminho: Código/Gera_Arquivo_NFe_XML.vb
' ===================================================================

Imports System.Data
Imports System.IO
Imports BeltaRex
Imports BeltaRex.ADO


''' <summary>
''' Produces the XML files exchanged with SEFAZ for an invoice and its events, and writes the
''' invoice file to disk. The constructor reads the configuration, picks one version strategy
''' through the factory and hands it to every generator, and all of them share a single ContextoNFe.
''' GerarNFe loads the emitter, customer, cities and access key into that context, validates it and
''' computes totals, then lets each generator append its section to one builder before the file is
''' saved by GerenciadorArquivosXML. The cancellation, query, inutilization and correction-letter
''' methods build their own XML and record the file name in the same context. The public properties
''' read and write that context directly.
''' </summary>
Public Class Gera_Arquivo_NFe_XML

    Public Delegate Sub ChaveGeradaEventHandler(ByVal Chave As String)
    Public Event ChaveGerada As ChaveGeradaEventHandler
    Public Event DadosInbutilizacao(ByVal Protocolo As String, ByVal Motivo As String)

    Private _logger As ILogger
    Private _gerenciadorArquivos As GerenciadorArquivosXML
    Private _fabricaEstrategias As FabricaEstrategias
    Private _contexto As New ContextoNFe()

    Private _daoNcm As New DAONcm()
    Private _daoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    Private _daoEmitente As New DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    Private _daoProduto As New DAOProduto()
    Private _daoNota As DAONotaFiscal
    Private _daoResponsavel As ResponsavelTecnicoDapper

    Private _geradorCabecalho As GeradorCabecalhoNFe
    Private _geradorIdentificacao As GeradorIdentificacaoNFe
    Private _geradorEmitente As GeradorEmitenteNFe
    Private _geradorDestinatario As GeradorDestinatarioNFe
    Private _geradorItens As GeradorItensNFe
    Private _geradorReforma As GeradorImpostosReformaTributaria
    Private _geradorTotalizadores As GeradorTotalizadoresNFe
    Private _geradorComplemento As GeradorComplementoNFe
    Private _calculadorTotalizadores As CalculadorTotalizadores
    Private _relatorio As RelatorioNFe

    Private _Nome_Projeto As String
    Private _Sistema_Implementado As String
    Private _eFornecedor As Boolean
    Private _tipoEmissao As String = ""


    Public Sub New(ByVal Conexao As IDbConnection, ByVal Trans As IDbTransaction)


        ' Only the invoice DAO and the responsible party's get the caller's connection and
        ' transaction. The other DAOs open their own access.
        _daoNota = New DAONotaFiscal(Conexao, Trans)
        ' When Conexao is Nothing, the responsible-party DAO falls back to the base connection
        ' from Variaveis.IniciaBase, while DAONotaFiscal receives Conexao unchanged.
        _daoResponsavel = New ResponsavelTecnicoDapper(If(Conexao, Variaveis.IniciaBase(Nothing).ConexaoBase), Trans)
        _logger = New LoggerConsole()
        _gerenciadorArquivos = New GerenciadorArquivosXML(_logger)
        _fabricaEstrategias = New FabricaEstrategias(_logger)

        ' The configuration has to be read before VersaoXML is copied into the context, because
        ' the strategy chosen from it is fixed for the whole life of this instance.
        UtilNFe.LeConfiguracaoSomaNFE()
        _contexto.Versao = Variaveis.ConfigSoma.VersaoXML
        ' This is the default output folder; GeraArquivoTxt replaces it when a folder is supplied
        ' or configured.
        _contexto.CaminhoLocal = Application.StartupPath

        Dim estrategia = _fabricaEstrategias.CriarEstrategia(_contexto.Versao)
        InicializarGeradores(estrategia)

        ' The calculator receives the same strategy instance as the generators, so totals and XML
        ' follow the same version rules.
        _calculadorTotalizadores = New CalculadorTotalizadores(_logger, estrategia)

        _relatorio = New RelatorioNFe(_logger)

    End Sub

    Private Sub InicializarGeradores(estrategia As IEstrategiaNFe)
        ' The strategy is kept in the context so that ProcessaCartaCorrecao can reach it later
        ' without asking the factory again.
        _contexto.Estrategia = estrategia

        _geradorCabecalho = New GeradorCabecalhoNFe(estrategia, _logger)
        _geradorIdentificacao = New GeradorIdentificacaoNFe(_logger, estrategia)
        _geradorEmitente = New GeradorEmitenteNFe(_logger)
        _geradorDestinatario = New GeradorDestinatarioNFe(_logger)
        _geradorItens = New GeradorItensNFe(_logger, _daoProduto, _daoNcm, estrategia)
        _geradorReforma = New GeradorImpostosReformaTributaria(_logger, estrategia)
        _geradorTotalizadores = New GeradorTotalizadoresNFe(_logger, estrategia)
        _geradorComplemento = New GeradorComplementoNFe(_logger)
    End Sub

    ''' <summary>
    ''' Returns False on a validation failure, a write failure or any exception. Nothing is
    ''' rethrown: errors reach the user only through the log and a message box.
    ''' </summary>
    Public Function GerarNFe(nota As Percistencia.NotaFiscal, itens As List(Of NotaFiscalDados)) As Boolean
        Try
            _logger.LogInfo("Iniciando geração de NFe")

            ' This call must come first, because it fills the context and sets the access key and
            ' file name that every later step reads.
            CarregarDados(nota, itens)

            If Not ValidarContexto() Then
                Return False
            End If


            ' Totals are computed on the shared context before any element is written.
            _calculadorTotalizadores.Calcular(_contexto)
            ' The builder returned here is passed to every generator below, and each one appends
            ' to it. The order of these calls is therefore the order of the groups in the XML.
            Dim cabecalho = _geradorCabecalho.GerarCabecalhoNFe(_contexto.Dados.ChaveAcesso)

            _geradorIdentificacao.Gerar(cabecalho, _contexto)

            ' The generators open and close emit and dest themselves.
            _geradorEmitente.Gerar(cabecalho, _contexto.Dados.Emitente, _contexto.Dados.CidadeEmitente)

            _geradorDestinatario.Gerar(cabecalho, _contexto.Dados.Cliente, _contexto.Dados.CidadeCliente)

            _geradorItens.GerrarTodosItens(cabecalho, _contexto)

            _geradorTotalizadores.Gerar(cabecalho, _contexto)

            _geradorComplemento.GerarTransporte(cabecalho, _contexto)
            _geradorComplemento.GerarCobranca(cabecalho, _contexto)
            _geradorComplemento.GerarInformacoesComplementares(cabecalho, _contexto)
            _geradorComplemento.GerarExportacao(cabecalho, _contexto)
            ' The group is written only when the configuration enables it. FirstOrDefault passes
            ' Nothing when no responsible record exists.
            If Variaveis.ConfigSoma.ResponsavelTecnico Then _geradorComplemento.GerarResponsavelTecnico(cabecalho, _daoResponsavel.Lista().FirstOrDefault())

            ' infNFe is closed before NFe to keep the nesting of the two tags left open by the
            ' header.
            cabecalho.FecharTag("infNFe")
            cabecalho.FecharTag("NFe")

            Dim conteudoXML = cabecalho.Obter()
            ' Recomputed from CaminhoLocal, this gives the same path that CarregarDados stored in
            ' CaminhoArquivoCompleto.
            Dim caminhoCompleto = Path.Combine(_contexto.CaminhoLocal, _contexto.Dados.NomeArquivoEmProcesso)

            ' GravarXML has already logged the cause, so the method just stops here; ChaveGerada
            ' is not raised.
            If Not _gerenciadorArquivos.GravarXML(caminhoCompleto, conteudoXML) Then
                Return False
            End If

            _relatorio.Exibir(_contexto)

            _logger.LogInfo("✅ NFe gerada com sucesso")
            ' Subscribers hear about the key only after the file is on disk and the report has
            ' been shown.
            RaiseEvent ChaveGerada(_contexto.Dados.ChaveAcesso)

            Return True

        Catch ex As Exception
            ' Any exception ends here, including an empty emitter list in CarregarDados or a
            ' FomaEmissao that cannot be converted.
            _logger.LogError("Erro ao gerar NFe", ex)
            MsgBox($"Erro: {ex.Message}", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Gera o XML da nota em Lista_nota/Lista_nota_Dados (<see cref="GerarNFe"/>) na pasta
    ''' informada ou, sem ela, na pasta de armazenamento da configuração, onde quem chama o lê
    ''' como chave &amp; "-nfe.xml".
    ''' </summary>
    Public Function GeraArquivoTxt(ByVal TransmirNota As Boolean, ByVal CaminhoArquivo As String, ByVal RecriandoXML As Boolean) As Boolean
        ' An empty argument falls back to LocalArmazenamento. If that is empty too, CaminhoLocal
        ' keeps its earlier value, which starts as the application folder.
        If String.IsNullOrEmpty(CaminhoArquivo) Then CaminhoArquivo = Variaveis.ConfigSoma.LocalArmazenamento
        If Not String.IsNullOrEmpty(CaminhoArquivo) Then _contexto.CaminhoLocal = CaminhoArquivo
        ' An emission type set by ConfiguraEmissaoNfe overrides the note's own FomaEmissao.
        ' CarregarDados uses the part before the first "-", so "1-Normal" yields 1.
        If _tipoEmissao.Length > 0 Then Lista_nota.FomaEmissao = _tipoEmissao
        ' Lista_nota and Lista_nota_Dados are the context's own note and items, so they must be
        ' assigned before this call.
        Return GerarNFe(Lista_nota, Lista_nota_Dados)
    End Function

    ''' <summary>
    ''' Tipo de emissão (tpEmis, "1" normal) das próximas notas geradas por <see cref="GeraArquivoTxt"/>.
    ''' </summary>
    Public Sub ConfiguraEmissaoNfe(ByVal TipoEmissao As String)
        ' Nothing is stored as "" so that the Length test in GeraArquivoTxt never meets a null
        ' reference.
        _tipoEmissao = If(TipoEmissao, "")
    End Sub

    ''' <summary>
    ''' XML do evento de cancelamento (<see cref="GerarXML.GeraXmlCancelamento"/>), devolvido em XmlGerado.
    ''' </summary>
    Public Function CancelaNFe(ByVal NumeroNota As String, ByVal Chave As String, ByVal Protocolo As String, ByVal Motivo As String,
                               ByVal CodigoEstado As String, ByVal CNPJ As String, ByVal NumeroEvento As String,
                               ByVal Direta As Boolean, ByRef XmlGerado As String) As Boolean
        ' CInt on NumeroEvento throws for non-numeric text. There is no Try here, so the exception
        ' reaches the caller.
        XmlGerado = New GerarXML().GeraXmlCancelamento(Chave, Protocolo, Motivo, CInt(NumeroEvento))
        ' The file name is recorded for NomeArquivoXML; no file is written by this method.
        _contexto.Dados.NomeArquivoEmProcesso = Chave & "-ped-can.xml"
        Return XmlGerado.Length > 0
    End Function

    ''' <summary>
    ''' XML da consulta da situação da nota (<see cref="GerarXML.GeraXmlConsulta"/>).
    ''' </summary>
    Public Function ConsultaNFE(ByVal ChaveAcesso As String, ByVal TipoEmissao As String, ByVal CaminhoArquivo As String, ByVal Direta As Boolean) As String
        ' The name is set before the XML is built, so NomeArquivoXML already reflects the query
        ' even if GeraXmlConsulta throws.
        _contexto.Dados.NomeArquivoEmProcesso = ChaveAcesso & "-ped-sit.xml"
        Return New GerarXML().GeraXmlConsulta(ChaveAcesso)
    End Function

    ''' <summary>
    ''' XML da inutilização da faixa Inicio-Final na série da configuração
    ''' (<see cref="GerarXML.GeraXmlInutilizacao"/>), devolvido em RetornoXML. Sem Direta, a faixa
    ''' é transmitida aqui mesmo e o protocolo e o motivo voltam pelo evento DadosInbutilizacao;
    ''' o retorno é True quando a SEFAZ confirma (102).
    ''' </summary>
    Public Function InvaslidaNumerosNFE(ByVal Inicio As String, ByVal Final As String, ByVal Justificativa As String,
                                        ByVal Direta As Boolean, ByRef RetornoXML As String) As Boolean
        ' The configuration is read again so that the series and environment used below are
        ' current.
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim chaveInutilizacao As String = ""
        ' Model "55" is fixed, and the series always comes from the configuration rather than from
        ' a parameter.
        RetornoXML = New GerarXML().GeraXmlInutilizacao(chaveInutilizacao, "55", Variaveis.ConfigSoma.SerieNfe, Inicio, Final, Justificativa)
        ' The file name is built from whatever chaveInutilizacao holds after GeraXmlInutilizacao
        ' returns.
        _contexto.Dados.NomeArquivoEmProcesso = chaveInutilizacao & "-ped-inu.xml"
        ' With Direta the XML is only returned, and nothing is sent.
        If Direta Then Return RetornoXML.Length > 0

        Dim transmissao As New TransmissaoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        ' tpAmb 2 is the test environment and 1 is production.
        transmissao.AmbienteNFe = If(Variaveis.ConfigSoma.AmientedeTeste, 2, 1)
        transmissao.Local_Armazenamento = Variaveis.ConfigSoma.LocalArmazenamento
        ' The range is passed as "Inicio-Final", for example "10" and "15" become "10-15".
        Dim resposta As Percistencia.respostaSefaz = transmissao.Inutilizar(Inicio & "-" & Final, RetornoXML)
        ' The event is raised for every response, accepted or not.
        RaiseEvent DadosInbutilizacao(resposta.Protocolo, resposta.Descricao)
        ' Only code 102 counts as success; any other code returns False even though the protocol
        ' was reported.
        Return resposta.Codigo = "102"
    End Function

    ''' <summary>
    ''' XML do evento Carta de Correção (110110) para a chave, devolvido em XmlGerado: o envelope
    ''' envEvento da estratégia da versão e o evento com o texto da correção em Motivo.
    ''' </summary>
    Public Function ProcessaCartaCorrecao(ByVal Chave As String, ByVal Protocolo As String, ByVal Motivo As String, ByVal NumeroEvento As String,
                                          ByVal CodigoEstado As String, ByVal Data As String, ByVal Hora As String, ByVal NumeroLote As Integer,
                                          ByVal Direta As Boolean, ByRef XmlGerado As String) As Boolean
        ' The sequence is padded to two digits: "1" becomes "001" and then "01", while "12" stays
        ' "12". With a 44-digit key the Id is "ID110110" plus 44 digits plus 2 digits, 54
        ' characters.
        Dim sequencia = Right("00" & NumeroEvento, 2)
        ' envEvento is closed at the end but never opened in this method, so the builder returned
        ' here must already have it open.
        Dim construtor = New GeradorCabecalhoNFe(_contexto.Estrategia, _logger).GerarCabecalhoCartaCorrecao(NumeroLote.ToString())
        construtor.AbrirTagComAtributos("evento", New Dictionary(Of String, String) From {{"versao", "1.00"}})
        construtor.AbrirTagComAtributos("infEvento", New Dictionary(Of String, String) From {{"Id", "ID110110" & Chave & sequencia}})
        construtor.AdicionarElemento("cOrgao", CodigoEstado)
        construtor.AdicionarElemento("tpAmb", If(Variaveis.ConfigSoma.AmientedeTeste, "2", "1"))
        ' O CNPJ do emitente ocupa as posições 7 a 20 da chave de acesso.
        construtor.AdicionarElemento("CNPJ", Chave.Substring(6, 14))
        construtor.AdicionarElemento("chNFe", Chave)
        ' CDate parses Data and Hora with the current culture and throws if they do not form a
        ' date. The offset comes from the version strategy.
        construtor.AdicionarElemento("dhEvento", _contexto.Estrategia.FormatarDataHora(CDate(Data & " " & Hora), True))
        construtor.AdicionarElemento("tpEvento", "110110")
        ' Unlike the Id, the sequence number is written without padding: "01" becomes "1".
        construtor.AdicionarElemento("nSeqEvento", CInt(NumeroEvento).ToString())
        construtor.AdicionarElemento("verEvento", "1.00")
        construtor.AbrirTagComAtributos("detEvento", New Dictionary(Of String, String) From {{"versao", "1.00"}})
        construtor.AdicionarElemento("descEvento", "Carta de Correcao")
        ' The correction text is cleaned by FormatadorXML.LimparTexto before it is written.
        construtor.AdicionarElemento("xCorrecao", FormatadorXML.LimparTexto(Motivo))
        construtor.AdicionarElemento("xCondUso", CondicaoUsoCartaCorrecao)
        construtor.FecharTag("detEvento")
        construtor.FecharTag("infEvento")
        construtor.FecharTag("evento")
        construtor.FecharTag("envEvento")
        XmlGerado = construtor.Obter()
        _contexto.Dados.NomeArquivoEmProcesso = Chave & "-ped-cce.xml"
        ' Always True; any failure above surfaces as an exception, not as False.
        Return True
    End Function

    ''' <summary>
    ''' Texto fixo das condições de uso da Carta de Correção (leiaute do evento 110110).
    ''' </summary>
    Private Const CondicaoUsoCartaCorrecao As String =
        "A Carta de Correcao e disciplinada pelo paragrafo 1o-A do art. 7o do Convenio S/N, de 15 de dezembro de 1970 " &
        "e pode ser utilizada para regularizacao de erro ocorrido na emissao de documento fiscal, desde que o erro nao " &
        "esteja relacionado com: I - as variaveis que determinam o valor do imposto tais como: base de calculo, aliquota, " &
        "diferenca de preco, quantidade, valor da operacao ou da prestacao; II - a correcao de dados cadastrais que " &
        "implique mudanca do remetente ou do destinatario; III - a data de emissao ou de saida."

    ''' <summary>
    ''' Fills every field of the shared context that GerarNFe and ValidarContexto read afterwards,
    ''' and overwrites any access key set earlier through Chave_Acesso.
    ''' </summary>
    Private Sub CarregarDados(nota As Percistencia.NotaFiscal, itens As List(Of NotaFiscalDados))
        _contexto.Dados.Nota = nota
        _contexto.Dados.Itens = itens

        _contexto.Dados.Emitentes = _daoEmitente.RecuperaDadosEmitente("", "")
        ' Only the first emitter is used. An empty list throws here, and that exception ends up in
        ' the catch of GerarNFe.
        _contexto.Dados.Emitente = _contexto.Dados.Emitentes(0)
        _contexto.Dados.Cidades = _daoCliente.Busca_Cidade(0, "", "", "")

        ' When eFornecedor is set, the note's Cliente code is looked up as a supplier and must
        ' convert to Integer.
        If eFornecedor Then
            Dim Dao_Fornecedor As New DAOFornecedor
            _contexto.Dados.Clientes = Dao_Fornecedor.PesquisaFornecedor_Para_Emissao_Nota(CInt(nota.Cliente), "")
        Else
            _contexto.Dados.Clientes = _daoCliente.PesquisaCliente_Codigo(nota.Cliente)
        End If

        ' If Clientes is Nothing, the comparison yields Nothing, which If treats as False, so
        ' Cliente is cleared.
        If _contexto.Dados.Clientes?.Count > 0 Then
            _contexto.Dados.Cliente = _contexto.Dados.Clientes(0)
        Else
            _contexto.Dados.Cliente = Nothing
        End If

        ' Each city is matched on both state and name, and FirstOrDefault leaves Nothing when
        ' there is no match.
        _contexto.Dados.CidadeEmitente = _contexto.Dados.Cidades.FirstOrDefault(
            Function(c) c.Estado = _contexto.Dados.Emitente.Estado AndAlso
                        c.Nome = _contexto.Dados.Emitente.Cidade)

        _contexto.Dados.CidadeCliente = _contexto.Dados.Cidades.FirstOrDefault(
            Function(c) c.Estado = _contexto.Dados.Cliente.Estado AndAlso
                        c.Nome = _contexto.Dados.Cliente.Cidade)

        _contexto.Dados.ChaveAcesso = UtilNFe.GeraChave(
            nota.NumeroNota,
            CInt(nota.FomaEmissao.Split("-"c)(0)),
            CStr(nota.Emissao),
            nota.Modelo,
            Variaveis.ConfigSoma.SerieNfe,
            FormatadorXML.FormatarDocumento(_contexto.Dados.Emitente.CNPJ),
            _contexto.Dados.CodigoNumericoChave,
            _contexto.Dados.DigitoVerificador)

        ' The same "<key>-nfe.xml" name is what callers of GeraArquivoTxt look for.
        _contexto.Dados.NomeArquivoEmProcesso = $"{_contexto.Dados.ChaveAcesso}-nfe.xml"
        ' CaminhoLocal is read here, so any folder change made by GeraArquivoTxt must happen
        ' before this point.
        _contexto.Dados.CaminhoArquivoCompleto = Path.Combine(_contexto.CaminhoLocal, _contexto.Dados.NomeArquivoEmProcesso)
    End Sub

    Private Function ValidarContexto() As Boolean
        ' The version is passed along so that the checks can depend on the layout in use.
        Dim resultado = ValidadorDados.ValidarConfiguracao(
            _contexto.Dados.Emitente, _contexto.Dados.Cliente,
            _contexto.Dados.Nota, _contexto.Dados.Itens, _contexto.Versao)

        If Not resultado.Valido Then
            ' The message is wrapped in an exception only so it can be logged through LogError.
            ' Nothing is thrown.
            _logger.LogError($"Validação falhou: {resultado.Mensagem}",
                             New InvalidOperationException(resultado.Mensagem))
            MsgBox($"Erro na validação: {resultado.Mensagem}", MsgBoxStyle.Critical)
            Return False
        End If

        Return True
    End Function

#Region "Propriedades Públicas"

    Public Property Nome_Projeto As String
        Get
            Return _Nome_Projeto
        End Get
        Set(value As String)
            _Nome_Projeto = value
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Return _Sistema_Implementado
        End Get
        Set(value As String)
            _Sistema_Implementado = value
        End Set
    End Property

    Public Property eFornecedor As Boolean
        Get
            Return _eFornecedor
        End Get
        Set(value As Boolean)
            _eFornecedor = value
        End Set
    End Property

    Public Property EspelhoNota As Boolean
        Get
            ' Stored in the context rather than in a field, so it is shared with the generators
            ' through _contexto.
            Return _contexto.Dados.EhEspelho
        End Get
        Set(value As Boolean)
            _contexto.Dados.EhEspelho = value
        End Set
    End Property

    Public Property Chave_Acesso As String
        Get
            ' CarregarDados replaces this value on every GerarNFe, so a key set beforehand does
            ' not survive generation.
            Return _contexto.Dados.ChaveAcesso
        End Get
        Set(value As String)
            _contexto.Dados.ChaveAcesso = value
        End Set
    End Property

    Public ReadOnly Property NomeArquivoXML As String
        Get
            ' Holds the name from the most recent operation: invoice, cancellation, query,
            ' inutilization or correction letter.
            Return _contexto.Dados.NomeArquivoEmProcesso
        End Get
    End Property

    Public Property Lista_nota As Percistencia.NotaFiscal
        Get
            ' The setter replaces the note that GeraArquivoTxt will hand to GerarNFe.
            Return _contexto.Dados.Nota
        End Get
        Set(value As Percistencia.NotaFiscal)
            _contexto.Dados.Nota = value
        End Set
    End Property

    Public Property Lista_nota_Dados As List(Of NotaFiscalDados)
        Get
            Return _contexto.Dados.Itens
        End Get
        Set(value As List(Of NotaFiscalDados))
            _contexto.Dados.Itens = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Wraps file access so that failures come back as False or an empty string, with the cause logged.
''' The logger may be Nothing, because every call goes through ?..
''' </summary>
Public Class GerenciadorArquivosXML

    Private ReadOnly _logger As ILogger

    Public Sub New(logger As ILogger)
        _logger = logger
    End Sub

    Public Function GravarXML(caminho As String, conteudo As String) As Boolean
        Try

            ' The ArgumentException thrown here is caught by the general catch below, so callers
            ' see only False.
            If String.IsNullOrWhiteSpace(caminho) Then
                Throw New ArgumentException("Caminho não pode ser vazio", NameOf(caminho))
            End If

            If String.IsNullOrWhiteSpace(conteudo) Then
                Throw New ArgumentException("Conteúdo não pode ser vazio", NameOf(conteudo))
            End If

            ' A bare file name gives an empty directory, so no folder is created and the file
            ' lands in the current directory.
            Dim diretorio = IO.Path.GetDirectoryName(caminho)
            If Not String.IsNullOrEmpty(diretorio) AndAlso Not Directory.Exists(diretorio) Then
                Directory.CreateDirectory(diretorio)
            End If


            If File.Exists(caminho) Then
                File.Delete(caminho)
            End If

            ' With Encoding.UTF8, StreamWriter writes a byte-order mark before the content.
            Using stream As New StreamWriter(caminho, False, System.Text.Encoding.UTF8)
                stream.Write(conteudo)
                stream.Flush()
            End Using

            _logger?.LogInfo($"Arquivo gravado com sucesso: {caminho}")
            Return True

        Catch ex As IOException
            _logger?.LogError($"Erro de I/O ao gravar {caminho}", ex)
            Return False

        Catch ex As UnauthorizedAccessException
            _logger?.LogError($"Acesso negado ao gravar {caminho}", ex)
            Return False

        Catch ex As Exception
            _logger?.LogError($"Erro ao gravar arquivo: {caminho}", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string both when the file is missing and when reading fails, so callers
    ''' cannot tell these cases apart by the result.
    ''' </summary>
    Public Function LerXML(caminho As String) As String
        Try
            If Not File.Exists(caminho) Then
                _logger?.LogWarning($"Arquivo não encontrado: {caminho}")
                Return String.Empty
            End If

            Return File.ReadAllText(caminho, System.Text.Encoding.UTF8)

        Catch ex As Exception
            _logger?.LogError($"Erro ao ler arquivo: {caminho}", ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' False means either that there was no file or that deletion failed; only the failure is
    ''' logged.
    ''' </summary>
    Public Function LimparArquivo(caminho As String) As Boolean
        Try
            If File.Exists(caminho) Then
                File.Delete(caminho)
                Return True
            End If

            Return False

        Catch ex As Exception
            _logger?.LogError($"Erro ao limpar arquivo: {caminho}", ex)
            Return False
        End Try
    End Function

    Public Function CopiarArquivo(origem As String, destino As String, sobrescrever As Boolean) As Boolean
        Try
            If Not File.Exists(origem) Then
                _logger?.LogWarning($"Arquivo de origem não existe: {origem}")
                Return False
            End If

            ' With sobrescrever False and an existing destination, File.Copy throws IOException,
            ' which the catch turns into False.
            File.Copy(origem, destino, sobrescrever)
            _logger?.LogInfo($"Arquivo copiado de {origem} para {destino}")
            Return True

        Catch ex As Exception
            _logger?.LogError($"Erro ao copiar arquivo de {origem} para {destino}", ex)
            Return False
        End Try
    End Function

End Class
