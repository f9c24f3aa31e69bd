' Invoice contract spanning searches, saving a header with its items, cancellation, numbering,
' transmission status and protocol recording, correction letters, history, XML recovery and schema
' location. The Grava* status methods key each write by the note's Long code, and several also
' take the access key. Numbering calls take a Contigencia flag. commit and rollback sit on the
' same contract as the writes, and CriarCampos receives an AcessoDadosST from the caller.
Imports System.Data.SqlClient
Imports AcessoDados
Imports BeltaRex.Percistencia

Public Interface INotaFiscal

    Function Pesquisa_Codigo(ByVal Codigo As Long) As List(Of NotaFiscal)

    ''' <summary>
    ''' The codes arrive as one String here, unlike the Long taken by Pesquisa_Codigo.
    ''' </summary>
    Function Pesquisa_Varios_Codigo(ByVal Codigos As String) As List(Of NotaFiscal)

    Function Pesquisa_NumeroNF(ByVal NumeroNota As Long, ByVal finalidade As String, ByVal Serie As String, ByVal Modelo As String) As List(Of NotaFiscal)

    Function Pesquisa_ChaveAcesso(ByVal Chave As String) As List(Of NotaFiscal)

    Function Pesquisa_Cliente(ByVal Codigo_Cliente As Long) As List(Of NotaFiscal)

    Function Pesquisa_Periodo_Emissao(ByVal DataI As Date, ByVal DataF As Date) As List(Of NotaFiscal)

    Function Pesquisa_Periodo_Numero_NFe(ByVal NFe_Inicio As Integer, ByVal NFe_Final As Integer) As List(Of NotaFiscal)

    Function Busca_Dados_Nota(ByVal Codigo_Nota As Long, Optional ByVal NumeroNF As String = "") As List(Of NotaFiscalDados)

    ''' <summary>
    ''' Takes the header and its item list in one call, and a failure comes back as False next to
    ''' the Erro property.
    ''' </summary>
    Function Grava_Nota(Nota As NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean

    Property Erro() As String

    Function Cancela_Nota(ByVal Codigo As Long, ByVal LcMotivo As String, ByVal LcPRotocolo As String) As Boolean

    ''' <summary>
    ''' All filters are optional: strings default to empty and the seven Boolean flags become False
    ''' through Nothing, so omitting a flag equals passing False. Dates are Strings here, unlike the
    ''' Date parameters of Pesquisa_Periodo_Emissao.
    ''' </summary>
    Function Pesquisa_Nota_Geral(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "", Optional ByVal dataF As String = "", Optional ByVal SoNF As Boolean = Nothing, Optional ByVal Chave As String = "", Optional SoNaoCancelada As Boolean = Nothing, Optional ByVal FalhaComunicacao As Boolean = Nothing, Optional Rejeitadas As Boolean = Nothing, Optional ByVal SomenteAutorizadas As Boolean = Nothing, Optional ByVal SomenteInutilizadas As Boolean = Nothing, Optional ByVal SomenteCanceladas As Boolean = Nothing) As List(Of NotaFiscal)

    ''' <summary>
    ''' The current number travels as a String here, while ObtemUltimoNumeroNfeLancado returns an
    ''' Integer and is also scoped by modelo and Serie.
    ''' </summary>
    Function Busca_Numero_Atual_Nfe(ByVal Contigencia As Boolean) As String

    Function Salva_Numero_Atual_Nfe(ByVal Numero As String, ByVal Contigencia As Boolean) As Boolean

    Function Pesquisa_Numero_Serie_Model(ByVal NumeroNota As String, ByVal Serie As String, ByVal Modelo As String) As List(Of NotaFiscal)

    Function JaEmitidaNotaComDataPosterior(ByVal dataEmissao As Date) As Boolean

    ''' <summary>
    ''' Returns a Long, where every other Grava* method in this contract returns a Boolean.
    ''' </summary>
    Function GravaHistorico(ByVal Codigo As Long, ByVal Nota As String, ByVal Chave As String, ByVal Status As String, ByVal confirmado As Boolean, ByVal Cliente As String) As Long

    Function PesquisaHistorico(ByVal Nf As String, ByVal Chave As String, ByVal dataI As String, ByVal DataF As String, ByVal Cliente As String) As List(Of HistoricoNota)

    Function RegistraProtocolo_Status_Recibo(ByVal Codigo As Long, ByVal Status As String, ByVal NumeroNota As String, ByVal Protocolo As String, ByVal NumeroRecibo As String, ByVal ChaveDeAcesso As String) As Boolean

    ''' <summary>
    ''' Sequencia is an Integer here, yet BuscaSequencia returns the sequence as a String.
    ''' </summary>
    Function GravaCarta(ByVal NotaFiscal As String, ByVal Chave As String, ByVal CodRecibo As String, ByVal DescricaoRecibo As String, ByVal Sequencia As Integer, ByVal data As Date, ByVal hora As String, ByVal Motivo As String) As Boolean

    Function BuscaSequencia(ByVal NotaFiscal As String) As String

    Function BuscaProtocolo() As String

    Function GravaProtocolo(ByVal Protocolo As String) As Boolean

    Function BuscaCarta(ByVal NumeroNota As String) As List(Of CartaCorrecao)

    Function GravaChaveAcesso(ByVal Codigo As Long, chave As String) As Boolean

    Function GravaStatus(ByVal Codigo As Long, ByVal Status As String, chave As String) As Boolean

    Function GravaTransmitida(ByVal Codigo As Long) As Boolean

    Function GravaProtocoloAutorizacao(Codigo As Long, Protocolo As String, ByVal Chave As String) As Boolean

    Function GravaNumeroEvento(Codigo As Long, NumeroEvento As Integer, chave As String) As Boolean

    Function TotalNotaEmitida() As Integer

    Function Pesquisa_Para_Recuperar_XML(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of NotaFiscal)

    ''' <summary>
    ''' As a Sub, it reports no result to the caller.
    ''' </summary>
    Sub RecuperaArquivo(ByVal NumeroNFE As String, ByVal Pasta As String, ByVal AgrupaMes As Boolean)

    Function ExcluiItensNfe(ByVal CodigoNfe As String) As Boolean

    Function Salva_Local_Schema(ByVal Local As String) As Boolean

    Function Recupera_Local_Schema() As String

    Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer

    ''' <summary>
    ''' Checks a number within one Serie and Modelo, the same three values that
    ''' Pesquisa_Numero_Serie_Model takes.
    ''' </summary>
    Function NumeroNF_Ja_Utilizado(ByVal NumeroNota As Long, ByVal Serie As String, ByVal Modelo As String) As Boolean

    Sub commit()

    Sub rollback()

    Sub CriarCampos(ByVal lAcesso As AcessoDadosST)


End Interface
