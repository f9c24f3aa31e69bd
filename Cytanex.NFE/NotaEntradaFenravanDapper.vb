Imports Dapper
Imports BeltaRex

''' <summary>
''' Incoming notes of FENRAVAN over Dapper, on the connection and transaction handed in (any
''' engine but OleDb, see FabricaNotaEntradaDapper): the queries of NotaEntradaFenravan with
''' parameters, the rows mapped by its CriarLista / CriarListaDados. As there, an error gives an
''' empty list.
''' </summary>
Public Class NotaEntradaFenravanDapper
    Implements INotaEntrada

    ''' <summary>
    ''' Neither the connection nor the transaction is opened, closed or disposed here. The caller
    ''' owns both, and every query of this class runs inside that transaction.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    ''' <summary>
    ''' Used only for its row mappers CriarLista and CriarListaDados, so both list methods build the
    ''' same objects as NotaEntradaFenravan.
    ''' </summary>
    Private ReadOnly _Mapa As New NotaEntradaFenravan

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Public Function Lista(Optional CodNFE As Integer = 0, Optional CodFornec As Integer = 0, Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional NumNF As String = "", Optional Chave As String = "", Optional Protocolo As String = "") As List(Of NFEntrada) Implements INotaEntrada.Lista
        Dim Lst As New List(Of NFEntrada)
        Try
            ' WHERE 1=1 lets every optional filter below start with AND, whichever of them is
            ' present.
            Dim Sql As String = "SELECT tblNotaFiscalEntrada.*, tblFornecedor.RazaoSocial, tblFornecedor.CGC, tblFornecedor.Rua," &
                "tblFornecedor.Numero, tblFornecedor.Complemento, tblFornecedor.Bairro, tblFornecedor.Cidade, tblFornecedor.UF," &
                "tblFornecedor.CEP, tblFornecedor.Fone1" &
                " FROM tblNotaFiscalEntrada LEFT JOIN tblFornecedor ON tblNotaFiscalEntrada.CodFornec = tblFornecedor.CodFornecedor WHERE 1=1"
            Dim P As New DynamicParameters()
            If CodNFE > 0 Then
                Sql &= " AND tblNotaFiscalEntrada.CodNFE = @CodNFE"
                P.Add("@CodNFE", CodNFE)
            End If
            If CodFornec > 0 Then
                Sql &= " AND tblNotaFiscalEntrada.CodFornec = @CodFornec"
                P.Add("@CodFornec", CodFornec)
            End If
            ' The date filter applies only when both ends are given; one end alone adds no date
            ' filter. CDate reads the text in the current culture and .Date drops any time part.
            ' An unparseable string throws, and the method returns an empty list.
            If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                Sql &= " AND tblNotaFiscalEntrada.Emissao BETWEEN @EmissaoI AND @EmissaoF"
                P.Add("@EmissaoI", CDate(EmissaoI).Date)
                P.Add("@EmissaoF", CDate(EmissaoF).Date)
            End If
            If NumNF.Length > 0 Then
                Sql &= " AND tblNotaFiscalEntrada.NumNFE = @NumNF"
                P.Add("@NumNF", NumNF)
            End If
            If Chave.Length > 0 Then
                Sql &= " AND tblNotaFiscalEntrada.ChaveAcesso = @Chave"
                P.Add("@Chave", Chave)
            End If
            If Protocolo.Length > 0 Then
                Sql &= " AND tblNotaFiscalEntrada.ProtocoloAutorizacao = @Protocolo"
                P.Add("@Protocolo", Protocolo)
            End If
            Sql &= " ORDER BY tblNotaFiscalEntrada.Emissao, tblNotaFiscalEntrada.CodNFE"
            ' The reader is disposed once mapping ends. Any exception is swallowed, so Lst stays
            ' the empty list made at the start.
            Using Dr As IDataReader = _conn.ExecuteReader(Sql, P, _trans)
                Lst = _Mapa.CriarLista(Dr)
            End Using
        Catch ex As Exception
        End Try
        Return Lst
    End Function

    ''' <summary>
    ''' Parametros is a comma-separated list of CodNFE; an item that is not an integer gives an
    ''' empty list.
    ''' </summary>
    Public Function ListaDados(Optional CodNFE As Long = 0, Optional Parametros As String = "") As List(Of NFEntradaDados) Implements INotaEntrada.ListaDados
        Dim Lst As New List(Of NFEntradaDados)
        Try
            Dim Sql As String = "SELECT tblNFEProduto.*, tblMercadoria.Descricao" &
                " FROM tblNFEProduto LEFT JOIN tblMercadoria ON tblNFEProduto.CodMercadoria = tblMercadoria.CodMercadoria WHERE 1=1"
            Dim P As New DynamicParameters()
            ' CodNFE and Parametros combine with AND. When both are given, only CodNFE can match,
            ' and only if it is also in the list.
            If CodNFE > 0 Then
                Sql &= " AND tblNFEProduto.CodNFE = @CodNFE"
                P.Add("@CodNFE", CodNFE)
            End If
            If Parametros.Length > 0 Then
                Sql &= " AND tblNFEProduto.CodNFE IN @Codigos"
                ' Dapper expands IN @Codigos to one parameter per array element. For example, "3,
                ' 7" becomes 3 and 7 after Trim. "3," leaves an empty item whose Long.Parse
                ' throws, giving an empty list.
                P.Add("@Codigos", Parametros.Split(","c).Select(Function(c) Long.Parse(c.Trim, Globalization.CultureInfo.InvariantCulture)).ToArray())
            End If
            Sql &= " ORDER BY tblNFEProduto.CodCompra"
            Using Dr As IDataReader = _conn.ExecuteReader(Sql, P, _trans)
                Lst = _Mapa.CriarListaDados(Dr)
            End Using
        Catch ex As Exception
        End Try
        Return Lst
    End Function

End Class
