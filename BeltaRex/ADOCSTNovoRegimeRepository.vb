' Reads and writes CSTNovoRegime rows with Dapper over one connection, opened when the instance is
' built through the AcessoDadosST object that InciciaAcessoBase prepares. Every query method
' shares _conn and passes _trans, which nothing here assigns, so it stays Nothing. Reads map
' columns to CSTNovoRegime properties by name and return Nothing when no row matches. Writes bind
' the item's properties to the @ parameters by name, and Inserir writes the generated key back
' into the item.
Imports AcessoDados
Imports System.Data
Imports System.Data.SqlClient
Imports Dapper
''' <summary>
''' Repository for the CSTNovoRegime table. Each instance opens its own connection in the
''' constructor and begins no transaction, so each write is committed as it runs.
''' </summary>
Public Class ADOCSTNovoRegimeRepository
    Implements IADOCSTNovoRegimeRepository, IDisposable
    ''' <summary>
    ''' Failures are logged and raised through the public ErroOcorrido event, then rethrown.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' Each setting takes the UtilNFe global and falls back to Utilitarios when the global
            ' is Nothing. IIf evaluates both arguments, so the Utilitarios value is read in either
            ' case.
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
        Catch ex As Exception
            Call New CytanexControleErros.ControleErro().ErroOcorrido("BeltaRex", "emitenteFenravan", ex.Message, "", "InciciaAcessoBase")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro iniciando o banco de dados: " & ex.Message)
            ' Throw without an argument keeps the original stack. Because the constructor calls
            ' this method, a failure here makes New throw, and no repository is created.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' ReadOnly and assigned only in the constructor, so a disposed connection cannot be replaced;
    ''' a new repository must be built instead.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Private ClAcesso As AcessoDadosST

    ''' <summary>
    ''' Handlers added through the IADOCSTNovoRegimeRepository interface attach to this private
    ''' event, while InciciaAcessoBase raises only the public ErroOcorrido below.
    ''' </summary>
    Private Event IADOCSTNovoRegimeRepository_ErroOcorrido(Descricao As String) Implements IADOCSTNovoRegimeRepository.ErroOcorrido
    Public Event ErroOcorrido(Descricao As String)

    Public Sub New()
        InciciaAcessoBase()
        ' Order matters: the access class must exist before the connection is opened.
        _conn = ClAcesso.AbreConexao(False, True)
    End Sub

    Public Function ObterTodos() As IEnumerable(Of CSTNovoRegime) Implements IADOCSTNovoRegimeRepository.ObterTodos
        ' Columns are named explicitly so Dapper maps each one to the CSTNovoRegime property of
        ' the same name; a column with no matching property is ignored.
        Dim sql = "SELECT 
                                [Identificacao],
                                [CSTIBSCBS],
                                [DescricaoCSTIBSCBS],
                                [ind_gIBSCBS],
                                [ind_gIBSCBSMono],
                                [ind_gRed],
                                [ind_gDif],
                                [ind_gTransfCred],
                                [indNFe],
                                [indNFCe],
                                [indCTe],
                                [indCteOS],
                                [indBPe],
                                [indBPeTM],
                                [indNF3e],
                                [indNFCom],
                                [indNFSe]
                             FROM CSTNovoRegime"

        ' Nothing is a valid parameter argument because the SQL has no placeholders. Dapper's
        ' default buffered Query reads every row before returning.
        Return _conn.Query(Of CSTNovoRegime)(sql, Nothing, _trans)
    End Function

    Public Function ObterPorId(id As Integer) As CSTNovoRegime Implements IADOCSTNovoRegimeRepository.ObterPorId
        Dim sql = "SELECT 
                                [Identificacao],
                                [CSTIBSCBS],
                                [DescricaoCSTIBSCBS],
                                [ind_gIBSCBS],
                                [ind_gIBSCBSMono],
                                [ind_gRed],
                                [ind_gDif],
                                [ind_gTransfCred],
                                [indNFe],
                                [indNFCe],
                                [indCTe],
                                [indCteOS],
                                [indBPe],
                                [indBPeTM],
                                [indNF3e],
                                [indNFCom],
                                [indNFSe]
                             FROM CSTNovoRegime
                             WHERE [Identificacao] = @Id"

        ' The anonymous member ID fills @Id. QueryFirstOrDefault returns Nothing when no row has
        ' that Identificacao, and the first row if several do.
        Return _conn.QueryFirstOrDefault(Of CSTNovoRegime)(sql, New With {.ID = id}, _trans)
    End Function

    Public Function ObterPorCST(CST As String) As CSTNovoRegime Implements IADOCSTNovoRegimeRepository.ObterPorCST
        Try
            ' Left-pads the code to three characters to match stored codes. "1" becomes "0001" and
            ' then "001", "10" becomes "010", a longer value keeps only its last three so "1234"
            ' becomes "234", and Nothing becomes "000".
            CST = Right("000" & CST, 3)

            Dim sql = "SELECT 
                                [Identificacao],
                                [CSTIBSCBS],
                                [DescricaoCSTIBSCBS],
                                [ind_gIBSCBS],
                                [ind_gIBSCBSMono],
                                [ind_gRed],
                                [ind_gDif],
                                [ind_gTransfCred],
                                [indNFe],
                                [indNFCe],
                                [indCTe],
                                [indCteOS],
                                [indBPe],
                                [indBPeTM],
                                [indNF3e],
                                [indNFCom],
                                [indNFSe]
                             FROM CSTNovoRegime
                             WHERE CSTIBSCBS = @CST"

            Return _conn.QueryFirstOrDefault(Of CSTNovoRegime)(sql, New With {.CST = CST}, _trans)
        Catch ex As Exception
            ' On failure the message is shown in a dialog and the function ends without a Return,
            ' so the caller receives Nothing, the same as when no row matches.
            MsgBox(ex.Message)
        Finally
            ' The connection is disposed even after a successful lookup. This instance cannot
            ' run further queries after ObterPorCST.
            _conn.Dispose()
        End Try


    End Function

    Public Function Inserir(item As CSTNovoRegime) As Integer Implements IADOCSTNovoRegimeRepository.Inserir
        Dim sql = "INSERT INTO CSTNovoRegime
                            ([CSTIBSCBS], [DescricaoCSTIBSCBS], [ind_gIBSCBS], [ind_gIBSCBSMono], [ind_gRed], [ind_gDif],
                             [ind_gTransfCred], [indNFe], [indNFCe], [indCTe], [indCteOS], [indBPe], [indBPeTM], [indNF3e],
                             [indNFCom], [indNFSe])
                            VALUES
                            (@CSTIBSCBS, @DescricaoCSTIBSCBS, @Ind_gIBSCBS, @Ind_gIBSCBSMono, @Ind_gRed, @Ind_gDif,
                             @Ind_gTransfCred, @IndNFe, @IndNFCe, @IndCTe, @IndCteOS, @IndBPe, @IndBPeTM, @IndNF3e,
                             @IndNFCom, @IndNFSe);
                            SELECT CAST(SCOPE_IDENTITY() as int);"

        ' The batch inserts the row and then selects SCOPE_IDENTITY() cast to int, so
        ' ExecuteScalar yields the Identificacao generated by this insert. Identificacao is not in
        ' the column list; the database supplies it.
        Dim id = _conn.ExecuteScalar(Of Integer)(sql, item, _trans)
        item.Identificacao = id
        Return id
    End Function

    Public Function Atualizar(item As CSTNovoRegime) As Boolean Implements IADOCSTNovoRegimeRepository.Atualizar
        Dim sql = "UPDATE CSTNovoRegime SET
                                [CSTIBSCBS] = @CSTIBSCBS,
                                [DescricaoCSTIBSCBS] = @DescricaoCSTIBSCBS,
                                [ind_gIBSCBS] = @Ind_gIBSCBS,
                                [ind_gIBSCBSMono] = @Ind_gIBSCBSMono,
                                [ind_gRed] = @Ind_gRed,
                                [ind_gDif] = @Ind_gDif,
                                [ind_gTransfCred] = @Ind_gTransfCred,
                                [indNFe] = @IndNFe,
                                [indNFCe] = @IndNFCe,
                                [indCTe] = @IndCTe,
                                [indCteOS] = @IndCteOS,
                                [indBPe] = @IndBPe,
                                [indBPeTM] = @IndBPeTM,
                                [indNF3e] = @IndNF3e,
                                [indNFCom] = @IndNFCom,
                                [indNFSe] = @IndNFSe
                             WHERE [Identificacao] = @Identificacao"

        _conn.Execute(sql, item, _trans)
        ' Returns True whenever Execute does not throw, even when no row has the item's
        ' Identificacao, because the affected-row count is discarded.
        Return True
    End Function

    Public Function Excluir(id As Integer) As Boolean Implements IADOCSTNovoRegimeRepository.Excluir
        Dim sql = "DELETE FROM CSTNovoRegime WHERE [Identificacao] = @Id"
        ' True means only that the DELETE ran without an exception; an id with no row still
        ' returns True.
        _conn.Execute(sql, New With {.ID = id}, _trans)
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Wrapping the repository in a Using block runs this on exit, which releases the
        ' connection opened in New.
        _conn.Dispose()
    End Sub

End Class
