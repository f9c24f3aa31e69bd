' Wraps note-fiscal persistence for one connection and transaction. Each public method asks
' FabricaNotaFiscalDapper.CriaNotaFiscal for a note-fiscal object built from the stored _conn and
' _trans, forwards its arguments, and returns the result unchanged. Many methods then copy that
' object's Erro text into this class's Erro, so callers check the return value and then read Erro.
' Grava_Nota also raises NotaSalva after a successful save. Commit and Rollback end the shared
' transaction through the same factory.
Imports System.Data
Imports System.Data.Common
Imports BeltaRex.Percistencia
Imports MySql.Data.MySqlClient

''' <summary>
''' Holds no data of its own beyond the connection, the transaction and the last error text. Every
''' operation is delegated, so each call runs on whatever connection and transaction were supplied
''' at construction.
''' </summary>
Public Class DAONotaFiscalDapper
    Implements IDisposable

    ''' <summary>
    ''' The transaction passed to every factory call, so all reads and writes made through this
    ''' instance join it until Commit or Rollback is called.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction
    ''' <summary>
    ''' Set only in the constructor in this code. Nothing here opens or closes it, so the caller
    ''' keeps ownership of its lifetime.
    ''' </summary>
    Private _conn As IDbConnection
    ''' <summary>
    ''' Guards Dispose so that a second call does nothing.
    ''' </summary>
    Private disposedValue As Boolean


    ''' <summary>
    ''' Starts with an empty Erro so that a caller reading it before any operation gets an empty
    ''' string rather than Nothing. The connection and transaction are stored as given, without
    ''' checks.
    ''' </summary>
    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        Erro = ""
        Me._conn = conn
        Me._trans = transaction
    End Sub


    ''' <summary>
    ''' Raised only by Grava_Nota, and only when the save returns True. It carries the note's
    ''' Codigo, NumeroNota and ChaveAcesso as they are on the object after the save.
    ''' </summary>
    Public Event NotaSalva(ByVal Codigo As Long, Numero_Nota As String, Chave_Acesso As String)

    Private _Erro As String
    ''' <summary>
    ''' Holds the error text copied from the factory object after the methods that copy it. Methods
    ''' that return the factory result directly, such as GravaProtocolo or ExcluiItensNfe, leave it
    ''' unchanged, so it may still show an earlier failure.
    ''' </summary>
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal Value As String)
            _Erro = Value
        End Set
    End Property


    Public Function TotalNotaEmitida() As Integer

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).TotalNotaEmitida

    End Function

    Public Function BuscaProtocolo() As String

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).BuscaProtocolo

    End Function
    Public Function GravaProtocolo(ByVal Protocolo As String) As Boolean

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).GravaProtocolo(Protocolo)

    End Function
    Public Function BuscaCarta(ByVal NumeroNota As String) As List(Of CartaCorrecao)

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).BuscaCarta(NumeroNota)

    End Function

    Public Function BuscaSequencia(ByVal NotaFiscal As String) As String

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).BuscaSequencia(NotaFiscal)

    End Function

    Public Function GravaCarta(ByVal NotaFiscal As String, ByVal Chave As String, ByVal CodRecibo As String, ByVal DescricaoRecibo As String, ByVal Sequencia As Integer,
                               ByVal data As Date, ByVal hora As String, ByVal Motivo As String) As Boolean

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).GravaCarta(NotaFiscal, Chave, CodRecibo, DescricaoRecibo, Sequencia, data, hora, Motivo)

    End Function

    ''' <summary>
    ''' Clears Erro on one factory object, runs the update on another, and reads Erro from a third.
    ''' The cleared value and the copied message describe this call only if the factory returns the
    ''' same instance for this connection and transaction.
    ''' </summary>
    Public Function RegistraProtocolo_Status_Recibo(ByVal Codigo As Long, ByVal Status As String, ByVal NumeroNota As String, ByVal Protocolo As String, ByVal NumeroRecibo As String, ByVal ChaveDeAcesso As String) As Boolean

        FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro = ""
        Dim result As Boolean = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, Me._trans).RegistraProtocolo_Status_Recibo(Codigo, Status, NumeroNota, Protocolo, NumeroRecibo, ChaveDeAcesso)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, Me._trans).Erro

        Return result
    End Function

    ''' <summary>
    ''' Has no As clause, so it is declared as Object and callers receive the list typed as Object.
    ''' </summary>
    Function Pesquisa_Numero_Serie_Model(ByVal NumeroNota As String, ByVal Serie As String, ByVal Modelo As String)

        Dim lista As List(Of Percistencia.NotaFiscal) = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Pesquisa_Numero_Serie_Model(NumeroNota, Serie, Modelo)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro

        Return lista

    End Function

    Public Function JaEmitidaNotaComDataPosterior(ByVal dataEmissao As Date) As Boolean

        Dim result As Boolean = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).JaEmitidaNotaComDataPosterior(dataEmissao)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro

        Return result
    End Function

    ''' <summary>
    ''' The contigencia flag is passed straight through. Erro is cleared first so that a leftover
    ''' message is not copied back when the lookup succeeds.
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(ByVal contigencia As Boolean) As String
        FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro = ""
        Dim numero As String = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Busca_Numero_Atual_Nfe(contigencia)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro
        Return numero

    End Function

    Public Function Salva_Numero_Atual_Nfe(ByVal Numero As String, ByVal contigencia As Boolean) As Boolean

        Dim result As Boolean = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Salva_Numero_Atual_Nfe(Numero, contigencia)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro
        Return result

    End Function

    Public Function Pesquisa_Codigo(ByVal Codigo As Long) As List(Of Percistencia.NotaFiscal)

        Dim lista As List(Of Percistencia.NotaFiscal) = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, Me._trans).Pesquisa_Codigo(Codigo)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, Me._trans).Erro
        Return lista
    End Function

    Public Function Pesquisa_ChaveAcesso(ByVal Chave As String) As List(Of Percistencia.NotaFiscal)

        Dim lista As List(Of Percistencia.NotaFiscal) = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, Me._trans).Pesquisa_ChaveAcesso(Chave)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, Me._trans).Erro
        Return lista

    End Function

    Public Function ExcluiItensNfe(ByVal CodigoNfe As String) As Boolean

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).ExcluiItensNfe(CodigoNfe)
    End Function

    Function Pesquisa_Cliente(ByVal Codigo_Cliente As Long) As List(Of Percistencia.NotaFiscal)

        Dim lista As List(Of Percistencia.NotaFiscal) = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Pesquisa_Cliente(Codigo_Cliente)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro
        Return lista

    End Function

    Public Function Pesquisa_Periodo_Emissao(ByVal DataI As Date, ByVal DataF As Date) As List(Of Percistencia.NotaFiscal)

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Pesquisa_Periodo_Emissao(DataI, DataF)
    End Function
    ''' <summary>
    ''' The empty list created here is replaced by the factory's result, so the method returns
    ''' whatever the factory returns. NumeroNF defaults to an empty string when omitted.
    ''' </summary>
    Public Function Busca_Dados_Nota(ByVal Codigo_Nota As Long, Optional ByVal NumeroNF As String = "") As List(Of NotaFiscalDados)
        Dim Vitens As New List(Of NotaFiscalDados)
        Vitens = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Busca_Dados_Nota(Codigo_Nota, NumeroNF)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro
        Return Vitens
    End Function


    ''' <summary>
    ''' The order matters here. Erro is cleared, the note and its detail rows are saved, and
    ''' NotaSalva fires only when OK is True. Erro is copied after the event, so a handler that
    ''' reads Erro during NotaSalva still sees the value from before this save.
    ''' </summary>
    Public Function Grava_Nota(ByVal Nota As Percistencia.NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean

        FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro = ""

        Dim OK As Boolean = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Grava_Nota(Nota, DadosNota)

        If OK = True Then RaiseEvent NotaSalva(Nota.Codigo, Nota.NumeroNota, Nota.ChaveAcesso)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro

        Return OK
    End Function

    Function Cancela_Nota(ByVal Codigo As Long, ByVal LcMotivo As String, ByVal LcPRotocolo As String) As Boolean

        Dim result As Boolean

        result = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Cancela_Nota(Codigo, LcMotivo, LcPRotocolo)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro

        Return result

    End Function

    Public Function Pesquisa_Para_Recuperar_XML(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "", Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of Percistencia.NotaFiscal)

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Pesquisa_Para_Recuperar_XML(NumeroNota, CLiente, DataI, dataF)

    End Function

    ''' <summary>
    ''' Unlike the other methods, this one keeps a single INotaFiscal instance. Erro is therefore
    ''' read from the same object that ran the search, whatever the factory does on repeated calls.
    ''' All filters are optional and are passed through in the same order.
    ''' </summary>
    Function Pesquisa_Nota_Geral(Optional ByVal NumeroNota As String = "", Optional ByVal CLiente As String = "",
                                 Optional ByVal DataI As String = "", Optional ByVal dataF As String = "",
                                 Optional ByVal SoNF As Boolean = False, Optional ByVal Chave As String = "",
                                 Optional ByVal SoNaoCancelada As Boolean = False, Optional ByVal FalhaComunicacao As Boolean = False,
                                 Optional ByVal Rejeitadas As Boolean = False, Optional ByVal SomenteAutorizadas As Boolean = False,
                                 Optional ByVal SomenteInutilizadas As Boolean = False, Optional ByVal SomenteCanceladas As Boolean = False) As List(Of Percistencia.NotaFiscal)

        Dim Nota As INotaFiscal = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans)
        Dim lista As List(Of Percistencia.NotaFiscal) = Nota.Pesquisa_Nota_Geral(NumeroNota, CLiente, DataI, dataF, SoNF, Chave, SoNaoCancelada, FalhaComunicacao, Rejeitadas, SomenteAutorizadas, SomenteInutilizadas, SomenteCanceladas)
        Me.Erro = Nota.Erro
        Return lista
    End Function

    Public Function Pesquisa_Periodo_Numero_NFe(ByVal NFe_Inicio As Integer, ByVal NFe_Final As Integer) As List(Of Percistencia.NotaFiscal)

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Pesquisa_Periodo_Numero_NFe(NFe_Inicio, NFe_Final)

    End Function
    Public Function GravaHistorico(ByVal Codigo As Long, ByVal Nota As String, ByVal Chave As String,
                                    ByVal Status As String, ByVal confirmado As Boolean, ByVal Cliente As String) As Long

        ' With On Error Resume Next, an exception in either statement is skipped and execution
        ' moves on. If the factory call throws, result keeps its default of 0 and the method
        ' returns 0.
        On Error Resume Next
        ' The value is held in an Integer and then returned widened to Long.
        Dim result As Integer = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).GravaHistorico(Codigo, Nota, Chave, Status, confirmado, Cliente)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro

        Return result

    End Function
    Function PesquisaHistorico(ByVal Nf As String, ByVal Chave As String, ByVal dataI As String, ByVal DataF As String, ByVal cliente As String) As List(Of HistoricoNota)

        Dim result As List(Of HistoricoNota) = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).PesquisaHistorico(Nf, Chave, dataI, DataF, cliente)
        Me.Erro = FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Erro

        Return result
    End Function
    Public Function GravaChaveAcesso(ByVal Codigo As Long, ByVal chave As String) As Boolean

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).GravaChaveAcesso(Codigo, chave)

    End Function
    ''' <summary>
    ''' Cuts Status to at most 250 characters before it is saved. For example, a 300-character
    ''' rejection message is stored as its first 250 characters, and a 40-character status is stored
    ''' as is.
    ''' </summary>
    Function GravaStatus(ByVal Codigo As Long, ByVal Status As String, ByVal chave As String) As Boolean
        Status = Left(Status, 250)
        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).GravaStatus(Codigo, Status, chave)
    End Function
    Public Function GravaTransmitida(ByVal Codigo As Long) As Boolean

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, Me._trans).GravaTransmitida(Codigo)

    End Function
    Public Function Pesquisa_NumeroNF(ByVal NumeroNota As Long, ByVal finalidade As String, ByVal serie As String, ByVal Modelo As String) As List(Of Percistencia.NotaFiscal)

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Pesquisa_NumeroNF(NumeroNota, finalidade, serie, Modelo)

    End Function

    Public Function Pesquisa_Varios_Codigo(ByVal Codigos As String) As List(Of Percistencia.NotaFiscal)

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Pesquisa_Varios_Codigo(Codigos)

    End Function
    Public Function GravaProtocoloAutorizacao(ByVal Codigo As Long, ByVal Protocolo As String, ByVal Chave As String) As Boolean

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).GravaProtocoloAutorizacao(Codigo, Protocolo, Chave)

    End Function
    ''' <summary>
    ''' Builds its object through FabricaNota rather than FabricaNotaFiscalDapper, while still
    ''' passing the same connection and transaction.
    ''' </summary>
    Public Function GravaNumeroEvento(ByVal Codigo As Long, ByVal NumeroEvento As Integer, ByVal chave As String) As Boolean

        Return FabricaNota.CriaNotaFiscal(Me._conn, _trans).GravaNumeroEvento(Codigo, NumeroEvento, chave)

    End Function
    ''' <summary>
    ''' Delegates the file recovery entirely. The folder and the month-grouping flag are forwarded
    ''' unchanged, and no result or error text is returned here.
    ''' </summary>
    Public Sub RecuperaArquivo(ByVal NumeroNFE As String, ByVal Pasta As String, ByVal AgrupaMes As Boolean)

        FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).RecuperaArquivo(NumeroNFE, Pasta, AgrupaMes)

    End Sub

    Public Function Salva_Local_Schema(ByVal Local As String) As Boolean

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Salva_Local_Schema(Local)

    End Function

    ''' <summary>
    ''' Passes the number, series and model to the factory object, which decides whether that note
    ''' number is already used.
    ''' </summary>
    Public Function NumeroNF_Ja_Utilizado(ByVal NumeroNota As Long, ByVal Serie As String, ByVal Modelo As String) As Boolean

        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).NumeroNF_Ja_Utilizado(NumeroNota, Serie, Modelo)

    End Function

    Function Recupera_Local_Schema() As String
        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).Recupera_Local_Schema()
    End Function

    ''' <summary>
    ''' The model, contingency flag and series are forwarded in the factory's parameter order, which
    ''' differs from the order used by NumeroNF_Ja_Utilizado.
    ''' </summary>
    Function ObtemUltimoNumeroNfeLancado(ByVal modelo As String, Contigencia As Boolean, Serie As String) As Integer
        Return FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).ObtemUltimoNumeroNfeLancado(modelo, Contigencia, Serie)
    End Function

    ''' <summary>
    ''' Ends the shared transaction through the factory object rather than calling _trans directly.
    ''' Later calls on this instance still pass the same _trans.
    ''' </summary>
    Public Sub Commit()
        FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).commit()
    End Sub

    ''' <summary>
    ''' Discards the work done in the shared transaction, again through a factory-built object, so
    ''' the factory's handling decides what is undone.
    ''' </summary>
    Public Sub Rollback()
        FabricaNotaFiscalDapper.CriaNotaFiscal(Me._conn, _trans).rollback()
    End Sub

#Region "IDisposable Support"

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only records that disposal happened. The connection and the transaction are neither
        ' closed nor disposed, so whoever created them must release them.
        If Not Me.disposedValue Then
            Me.disposedValue = True
        End If
    End Sub

    ' Esse código é adicionado pelo Visual Basic para implementar corretamente o padrão Descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere esse código. Coloque o código de limpeza em Descartar (ByVal descartando como Boolean).
        Dispose(True)
        ' Skips finalization of this instance, since there is nothing left to clean up after
        ' Dispose(True).
        GC.SuppressFinalize(Me)
    End Sub


#End Region

End Class
