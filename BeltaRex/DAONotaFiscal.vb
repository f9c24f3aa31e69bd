Imports System.Data
Imports BeltaRex.Percistencia
''' <summary>
''' Thin wrapper that sends every call through FabricaNota.CriaNotaFiscal with the stored
''' connection and transaction. Most methods copy the factory's Erro into Erro after the call,
''' so callers check Erro here rather than on the factory result.
''' </summary>
Public Class DAONotaFiscal
    ''' <summary>
    ''' Fixed in the constructor and passed unchanged to every factory call. It may be Nothing if
    ''' the caller gave none.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction
    ''' <summary>
    ''' Not ReadOnly, because Busca_Dados_Nota can replace it with a newly opened connection. Every
    ''' later call on this instance then uses that replacement.
    ''' </summary>
    Private _conn As IDbConnection
    ''' <summary>
    ''' Holds the last value accepted by Nome_Projeto, always in upper case or copied from
    ''' UtilNFe.Gl_NomeProjeto.
    ''' </summary>
    Private GlNomeProjeto As String
    ''' <summary>
    ''' Stored in upper case by the Sistema_Implementado setter. Nothing else in this class reads
    ''' it.
    ''' </summary>
    Private SistemaImplementado As String
    ''' <summary>
    ''' Raised only by Grava_Nota, after a save that returned True, with the saved note's Codigo,
    ''' NumeroNota and ChaveAcesso.
    ''' </summary>
    Public Event NotaSalva(Codigo As Long, Numero_Nota As String, Chave_Acesso As String)
    ''' <summary>
    ''' Set to an empty string by the constructor, so it reads "" until a method copies the
    ''' factory's Erro into it.
    ''' </summary>
    Private _Erro As String
    ''' <summary>
    ''' A Nothing conn falls back to the connection from
    ''' Variaveis.IniciaBase(Nothing). The transaction is kept as given and is
    ''' read-only, so every later call uses it.
    ''' </summary>
    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        ' Erro starts empty, so a caller checking it before any call sees "" rather than Nothing.
        Erro = ""

        If conn Is Nothing = True Then
            _conn = Variaveis.IniciaBase(Nothing).ConexaoBase
        Else
            _conn = conn
        End If
        _trans = transaction
    End Sub


    ''' <summary>
    ''' The setter writes through to UtilNFe.Gl_NomeProjeto as well as this instance. A blank value
    ''' does not clear anything; it takes whatever UtilNFe currently holds.
    ''' </summary>
    Public Property Nome_Projeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)

            ' For example, "loja" is stored as "LOJA" in both places. An empty string, spaces or
            ' Nothing leave UtilNFe as it is and copy its value here.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value.ToUpper()
                GlNomeProjeto = UtilNFe.Gl_NomeProjeto
            Else
                GlNomeProjeto = UtilNFe.Gl_NomeProjeto
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is upper-cased directly, so assigning Nothing raises a NullReferenceException.
    ''' Nome_Projeto checks for blank input first; this setter does not.
    ''' </summary>
    Public Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(ByVal value As String)
            SistemaImplementado = value.ToUpper()
        End Set
    End Property

    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    ''' <summary>
    ''' This call and the others up to GravaCarta only forward to the factory and never touch Erro.
    ''' The caller must judge the result from the return value alone.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).TotalNotaEmitida()
    End Function

    Public Function BuscaProtocolo() As String

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).BuscaProtocolo()
    End Function

    Public Function GravaProtocolo(ByVal Protocolo As String) As Boolean

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).GravaProtocolo(Protocolo)
    End Function

    Public Function BuscaCarta(ByVal NumeroNota As String) As List(Of CartaCorrecao)

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).BuscaCarta(NumeroNota)
    End Function

    Public Function BuscaSequencia(ByVal NotaFiscal As String) As String
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).BuscaSequencia(NotaFiscal)
    End Function

    ''' <summary>
    ''' All eight arguments are passed through in the same order; the date and the time reach the
    ''' factory as separate values.
    ''' </summary>
    Public Function GravaCarta(ByVal NotaFiscal As String, ByVal Chave As String, ByVal CodRecibo As String, ByVal DescricaoRecibo As String, ByVal Sequencia As Integer, ByVal data As DateTime, ByVal hora As String, ByVal Motivo As String) As Boolean

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).GravaCarta(NotaFiscal, Chave, CodRecibo, DescricaoRecibo, Sequencia, data, hora, Motivo)
    End Function

    ''' <summary>
    ''' The factory's Erro is cleared first, so an error left by an earlier call is not copied
    ''' back as if this call had failed.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(ByVal Codigo As Long, ByVal Status As String, ByVal NumeroNota As String, ByVal Protocolo As String, ByVal NumeroRecibo As String, ByVal ChaveDeAcesso As String) As Boolean
        FabricaNota.CriaNotaFiscal(_conn, _trans).Erro = ""
        Dim Retorno As Boolean = FabricaNota.CriaNotaFiscal(_conn, _trans).RegistraProtocolo_Status_Recibo(Codigo, Status, NumeroNota, Protocolo, NumeroRecibo, ChaveDeAcesso)
        ' Copied after the call, so Erro holds the factory's message for this update, or "" after
        ' the clear above.
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns a List(Of NotaFiscal) typed as Object, so callers must cast it.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(ByVal NumeroNota As String, ByVal Serie As String, ByVal Modelo As String) As Object
        ' Erro is copied once the search returns, and the list is handed back whatever Erro now
        ' holds.
        Dim Rs As List(Of NotaFiscal) = FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_Numero_Serie_Model(NumeroNota, Serie, Modelo)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Rs
    End Function

    Public Function JaEmitidaNotaComDataPosterior(ByVal dataEmissao As Date) As Boolean

        ' Unlike RegistraProtocolo_Status_Recibo, this method does not clear the factory's Erro
        ' first before copying it.
        Dim Retorno As Boolean = FabricaNota.CriaNotaFiscal(_conn, _trans).JaEmitidaNotaComDataPosterior(dataEmissao)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Retorno
    End Function

    Public Function Busca_Numero_Atual_Nfe(ByVal contigencia As Boolean) As String


        ' Clears the factory's Erro before reading the number, so Erro afterwards reflects
        ' only this lookup.
        FabricaNota.CriaNotaFiscal(_conn, _trans).Erro = ""
        Dim Retorno As String = FabricaNota.CriaNotaFiscal(_conn, _trans).Busca_Numero_Atual_Nfe(contigencia)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Retorno
    End Function

    ''' <summary>
    ''' Takes the same contigencia flag as Busca_Numero_Atual_Nfe. The factory's Erro is not cleared
    ''' first; it is copied once the save returns.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(ByVal Numero As String, ByVal contigencia As Boolean) As Boolean
        Dim Retorno As Boolean = FabricaNota.CriaNotaFiscal(_conn, _trans).Salva_Numero_Atual_Nfe(Numero, contigencia)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Retorno
    End Function

    Public Function Pesquisa_Codigo(ByVal Codigo As Long) As List(Of NotaFiscal)

        ' Pesquisa_Codigo, Pesquisa_ChaveAcesso and Pesquisa_Cliente follow the same shape:
        ' search, copy Erro, then return the list unchanged.
        Dim Rs As List(Of NotaFiscal) = FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_Codigo(Codigo)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Rs
    End Function

    Public Function Pesquisa_ChaveAcesso(ByVal Chave As String) As List(Of NotaFiscal)

        Dim Rs As List(Of NotaFiscal) = FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_ChaveAcesso(Chave)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Rs
    End Function

    ''' <summary>
    ''' The code is taken as a String here, although the other methods take note codes as Long. Erro
    ''' is not updated.
    ''' </summary>
    Public Function ExcluiItensNfe(ByVal CodigoNfe As String) As Boolean
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).ExcluiItensNfe(CodigoNfe)
    End Function

    Public Function Pesquisa_Cliente(ByVal Codigo_Cliente As Long) As List(Of NotaFiscal)

        Dim Rs As List(Of NotaFiscal) = FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_Cliente(Codigo_Cliente)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Rs
    End Function

    ''' <summary>
    ''' Erro is not updated here and keeps whatever an earlier call left in it.
    ''' </summary>
    Public Function Pesquisa_Periodo_Emissao(ByVal DataI As Date, ByVal DataF As Date) As List(Of NotaFiscal)

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_Periodo_Emissao(DataI, DataF)
    End Function

    ''' <summary>
    ''' NumeroNF defaults to an empty string when omitted and is forwarded as given alongside
    ''' Codigo_Nota.
    ''' </summary>
    Public Function Busca_Dados_Nota(ByVal Codigo_Nota As Long, Optional ByVal NumeroNF As String = "") As List(Of NotaFiscalDados)

        Dim Rs As New List(Of NotaFiscalDados)

        ' If there is no usable connection, one is opened from a new base. It replaces _conn
        ' for this and every later call on this instance.
        If _conn Is Nothing OrElse String.IsNullOrEmpty(_conn.ConnectionString) Then
            Using GBanco = Variaveis.IniciaBase(Nothing)
                ' The connection is opened inside the Using block before it is taken from GBanco.
                ' GBanco is disposed at End Using.
                GBanco.AbreConexao(False, True)
                _conn = GBanco.ConexaoBase
            End Using
        End If


        ' Runs with whichever connection is now in _conn, either the stored one or the one just
        ' opened above.
        Rs = FabricaNota.CriaNotaFiscal(_conn, _trans).Busca_Dados_Nota(Codigo_Nota, NumeroNF)

        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Rs
    End Function

    Public Function Grava_Nota(ByVal Nota As NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean

        ' Clears the factory's Erro so that Erro after the save reflects only this save.
        FabricaNota.CriaNotaFiscal(_conn, _trans).Erro = ""
        Dim Retorno As Boolean = False

        ' Nota must not be Nothing when the save succeeds, because its Codigo, NumeroNota and
        ' ChaveAcesso are read to raise the event.
        Retorno = FabricaNota.CriaNotaFiscal(_conn, _trans).Grava_Nota(Nota, DadosNota)

        ' NotaSalva is raised only when the save returns True. Handlers run before Erro is
        ' copied below, so a handler reading Erro still sees the value from the previous call.
        If Retorno = True Then
            RaiseEvent NotaSalva(Nota.Codigo, Nota.NumeroNota, Nota.ChaveAcesso)
        End If

        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Retorno
    End Function

    ''' <summary>
    ''' The factory's Erro is not cleared first. It is copied straight after the cancel, and the
    ''' Boolean from the factory is returned unchanged.
    ''' </summary>
    Public Function Cancela_Nota(ByVal Codigo As Long, ByVal LcMotivo As String, ByVal LcPRotocolo As String) As Boolean

        Dim Retorno As Boolean = False

        Retorno = FabricaNota.CriaNotaFiscal(_conn, _trans).Cancela_Nota(Codigo, LcMotivo, LcPRotocolo)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro

        Return Retorno
    End Function

    ''' <summary>
    ''' Neither this search nor Pesquisa_Periodo_NFe, Pesquisa_NumeroNF or
    ''' Pesquisa_Varios_Codigo updates Erro.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of NotaFiscal)

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_Para_Recuperar_XML(NumeroNota, CLiente, DataI, dataF)
    End Function

    Public Function Pesquisa_Nota_Geral(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "", Optional ByVal dataF As String = "", Optional ByVal SoNF As Boolean = False, Optional ByVal Chave As String = "", Optional ByVal SoNaoCancelada As Boolean = False, Optional ByVal FalhaComunicacao As Boolean = False, Optional ByVal Rejeitadas As Boolean = False, Optional ByVal SomenteAutorizadas As Boolean = False, Optional ByVal SomenteInutilizadas As Boolean = False, Optional ByVal SomenteCanceladas As Boolean = False) As List(Of NotaFiscal)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro

        ' All twelve arguments are forwarded in declared order. An omitted argument keeps its
        ' default of an empty string or False, and the dates travel as strings.
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_Nota_Geral(NumeroNota, CLiente, DataI, dataF, SoNF, Chave,
                                                                             SoNaoCancelada, FalhaComunicacao, Rejeitadas, SomenteAutorizadas, SomenteInutilizadas, SomenteCanceladas)


    End Function

    ''' <summary>
    ''' The bounds are Integers, while Pesquisa_NumeroNF takes the note number as a Long.
    ''' </summary>
    Public Function Pesquisa_Periodo_Numero_NFe(ByVal NFe_Inicio As Integer, ByVal NFe_Final As Integer) As List(Of NotaFiscal)

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_Periodo_Numero_NFe(NFe_Inicio, NFe_Final)
    End Function

    Public Function GravaHistorico(ByVal Codigo As Long, ByVal Nota As String, ByVal Chave As String, ByVal Status As String, ByVal confirmado As Boolean, ByVal Cliente As String) As Long

        ' With On Error Resume Next, an exception in the next statement is skipped. Retorno then
        ' keeps its default of 0, and Erro is still copied and 0 returned.
        On Error Resume Next
        ' The factory result is held in an Integer and widened back to Long on return.
        Dim Retorno As Integer = FabricaNota.CriaNotaFiscal(_conn, _trans).GravaHistorico(Codigo, Nota, Chave, Status, confirmado, Cliente)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Retorno
    End Function

    ''' <summary>
    ''' The dates are passed as strings, as in Pesquisa_Para_Recuperar_XML. Erro is copied after the
    ''' search.
    ''' </summary>
    Public Function PesquisaHistorico(ByVal Nf As String, ByVal Chave As String, ByVal dataI As String, ByVal DataF As String, ByVal cliente As String) As List(Of HistoricoNota)
        Dim Retorno As List(Of HistoricoNota) = FabricaNota.CriaNotaFiscal(_conn, _trans).PesquisaHistorico(Nf, Chave, dataI, DataF, cliente)
        Erro = FabricaNota.CriaNotaFiscal(_conn, _trans).Erro
        Return Retorno
    End Function

    ''' <summary>
    ''' Like GravaStatus, GravaTransmitida, GravaProtocoloAutorizacao and GravaNumeroEvento, this
    ''' returns only the factory's Boolean and leaves Erro as it was.
    ''' </summary>
    Public Function GravaChaveAcesso(ByVal Codigo As Long, ByVal chave As String) As Boolean
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).GravaChaveAcesso(Codigo, chave)
    End Function

    Public Function GravaStatus(ByVal Codigo As Long, ByVal [Status] As String, ByVal chave As String) As Boolean
        ' Keeps at most the first 250 characters. For example, a 300-character status is saved
        ' as its first 250. Left returns an empty string for Nothing.
        [Status] = Microsoft.VisualBasic.Left([Status], 250)
        ' Only the status is shortened; Codigo and chave are passed exactly as received.
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).GravaStatus(Codigo, [Status], chave)
    End Function

    Public Function GravaTransmitida(ByVal Codigo As Long) As Boolean
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).GravaTransmitida(Codigo)
    End Function

    ''' <summary>
    ''' The serie and Modelo arguments here are the same kind of values that NumeroNF_Ja_Utilizado
    ''' and Pesquisa_Numero_Serie_Model take, but this call reports no Erro.
    ''' </summary>
    Public Function Pesquisa_NumeroNF(ByVal NumeroNota As Long, ByVal finalidade As String, ByVal serie As String, ByVal Modelo As String) As List(Of NotaFiscal)

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_NumeroNF(NumeroNota, finalidade, serie, Modelo)
    End Function

    ''' <summary>
    ''' The whole Codigos string is forwarded unchanged; no splitting or checking happens in this
    ''' class.
    ''' </summary>
    Public Function Pesquisa_Varios_Codigo(ByVal Codigos As String) As List(Of NotaFiscal)
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).Pesquisa_Varios_Codigo(Codigos)
    End Function

    Public Function GravaProtocoloAutorizacao(ByVal Codigo As Long, ByVal Protocolo As String, ByVal Chave As String) As Boolean

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).GravaProtocoloAutorizacao(Codigo, Protocolo, Chave)
    End Function

    Public Function GravaNumeroEvento(ByVal Codigo As Long, ByVal NumeroEvento As Integer, ByVal chave As String) As Boolean

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).GravaNumeroEvento(Codigo, NumeroEvento, chave)
    End Function

    ''' <summary>
    ''' A Sub, so the caller gets neither a result nor an Erro update. Any outcome depends on the
    ''' factory alone.
    ''' </summary>
    Public Sub RecuperaArquivo(ByVal NumeroNFE As String, ByVal Pasta As String, ByVal AgrupaMes As Boolean)

        FabricaNota.CriaNotaFiscal(_conn, _trans).RecuperaArquivo(NumeroNFE, Pasta, AgrupaMes)
    End Sub

    ''' <summary>
    ''' Neither this method nor Recupera_Local_Schema updates Erro. Each simply returns the
    ''' factory's value.
    ''' </summary>
    Public Function Salva_Local_Schema(ByVal Local As String) As Boolean

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).Salva_Local_Schema(Local)

    End Function

    Public Function NumeroNF_Ja_Utilizado(ByVal NumeroNota As Long, ByVal Serie As String, ByVal Modelo As String) As Boolean

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).NumeroNF_Ja_Utilizado(NumeroNota, Serie, Modelo)

    End Function

    Public Function Recupera_Local_Schema() As String
        Return FabricaNota.CriaNotaFiscal(_conn, _trans).Recupera_Local_Schema()
    End Function


    ''' <summary>
    ''' Returns the factory's Integer as is. The modelo, Contigencia and Serie values are forwarded
    ''' in a different order from their declaration.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(ByVal modelo As String, ByVal Contigencia As Boolean, ByVal Serie As String) As Integer

        Return FabricaNota.CriaNotaFiscal(_conn, _trans).ObtemUltimoNumeroNfeLancado(modelo, Contigencia, Serie)
    End Function

    ''' <summary>
    ''' Commit and Rollback go through the factory with the same transaction given to the
    ''' constructor, so they cover every write made through this instance.
    ''' </summary>
    Public Sub Commit()
        FabricaNota.CriaNotaFiscal(_conn, _trans).commit()

    End Sub
    ''' <summary>
    ''' Like Commit, this changes neither Erro nor _trans. The field is read-only, so later calls
    ''' still pass the same transaction.
    ''' </summary>
    Public Sub Rollback()
        FabricaNota.CriaNotaFiscal(_conn, _trans).rollback()
    End Sub

End Class
