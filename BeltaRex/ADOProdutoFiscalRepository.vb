' Reads and writes a product's fiscal fields (NCM, CEST, the two CFOPs and the unit) in a single
' row of a product table over ADO.NET. The connection is either supplied by the caller with a
' declared database type, or opened through the access helper and then owned and released by this
' class. The constructor settles the table, key and unit column, taken from the arguments or from
' the current system's defaults. Ler and Gravar first probe which columns exist, with each result
' cached, and then build a SELECT or UPDATE over only those columns. All commands go through
' Consulta or Executa and CriaComando, which open the connection on demand and bind every value as
' a parameter; the shared helpers normalize NCM, CEST, CFOP and unit text.
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Le e grava os dados fiscais de um produto — NCM, CEST, CFOPs e unidade —
''' numa conexao ADO.NET: a que o chamador informa ou uma aberta pela propria
''' classe.
'''
''' Todo valor vai como parametro, jamais inserido o proprio texto no comando.
''' </summary>
Public Class ADOProdutoFiscalRepository
    Implements System.IDisposable

    ''' <summary>
    ''' These are the only three accepted database types. CriaComando compares _tipoBanco with
    ''' BancoAccess to decide whether parameters are positional.
    ''' </summary>
    Private Const BancoAccess As String = "ACCESS"
    ''' <summary>Nome proprio da enumeracao que vem a ser AcessoDadosST.TipodoBanco.Mysql.</summary>
    Private Const BancoMySql As String = "MYSQL"
    ''' <summary>Nome proprio da enumeracao que tambem e AcessoDadosST.TipodoBanco.</summary>
    Private Const BancoSqlServer As String = "SQLSERVER"

    ''' <summary>
    ''' Column names are spliced into the SQL text as they are and also serve as parameter names in
    ''' Gravar. Ler always selects ColunaNcm, while the other columns are added only when
    ''' ColunaExiste finds them.
    ''' </summary>
    Public Const ColunaNcm As String = "ClassificacaoFiscal"
    ''' <summary>Coluna destinada ao CEST.</summary>
    Public Const ColunaCest As String = "CEST"
    ''' <summary>
    ''' A CFOP starting with 5 goes to CfopDentro and one starting with 6 goes to CfopFora; see
    ''' ColunaDoCfop.
    ''' </summary>
    Public Const ColunaCfopDentro As String = "CfopDentro"
    Public Const ColunaCfopFora As String = "CfopFora"

    ''' <summary>
    ''' This is either the caller's connection or one opened in the constructor. GarantirAberta
    ''' opens it before each command if it is not already open.
    ''' </summary>
    Private ReadOnly _conn As System.Data.IDbConnection

    ''' <summary>
    ''' After construction this always holds one of the three upper-case constants.
    ''' </summary>
    Private ReadOnly _tipoBanco As String

    ''' <summary>
    ''' This is True only when the constructor opened the connection itself, and only then does
    ''' Dispose release _conn and ClAcesso.
    ''' </summary>
    Private ReadOnly _donoDaConexao As Boolean

    ''' <summary>
    ''' The table and key names are concatenated into every statement.
    ''' </summary>
    Private ReadOnly _tabela As String
    Private ReadOnly _chave As String

    ''' <summary>
    ''' A coluna em que a unidade fica.
    ''' </summary>
    Private ReadOnly _colunaUnidade As String

    ''' <summary>
    ''' When True, the unit column holds a code into Alid004 instead of the symbol. Ler turns the
    ''' code into a symbol, and Gravar turns the symbol back into a code.
    ''' </summary>
    Private ReadOnly _unidadePorCodigo As Boolean
    ''' <summary>
    ''' This is only assigned when the constructor opens its own connection.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoDadosST

    ''' <summary>
    ''' This flag makes Dispose act only once.
    ''' </summary>
    Private _descartado As Boolean

    Private Const TabelaUnidadeSelvinix As String = "Alid004"
    Private Const ChaveUnidadeSelvinix As String = "cod"
    Private Const SimboloUnidadeSelvinix As String = "Simbolo"

    ''' <summary>
    ''' Se essa coluna realmente existe na tabela (guardado com isso).
    ''' </summary>
    Private ReadOnly _colunas As New Dictionary(Of String, Boolean)(System.StringComparer.OrdinalIgnoreCase)

    Private Shared ReadOnly ExpParametro As New Regex("(?<![@\w])@([A-Za-z_]\w*)", RegexOptions.Compiled)

    ''' <summary>
    ''' Ignoradas collects the columns that Gravar could not write, and Avisos collects unit
    ''' messages. Both lists are cleared at the start of every Gravar.
    ''' </summary>
    Public ReadOnly Property Ignoradas() As New List(Of String)
    Public ReadOnly Property Avisos() As New List(Of String)

    Public ReadOnly Property ColunaDeUnidade As String
        Get
            Return _colunaUnidade
        End Get
    End Property

    ''' <summary>
    ''' With no connection, this opens its own connection and takes the table settings of the
    ''' current system.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing, Nothing, Nothing, Nothing, Nothing, False)
    End Sub

    ''' <param name="tipoBanco">Se o projeto eh em Access, MYSQL ou SQLSERVER</param>
    ''' <param name="tabela">O nome que e uso da tabela de produtos.</param>
    Public Sub New(
            conexao As System.Data.IDbConnection, tipoBanco As String, Optional tabela As String = Nothing,
            Optional chave As String = Nothing, Optional colunaUnidade As String = Nothing, Optional unidadePorCodigo As Boolean = False)
        ' If opening the connection or mapping its type fails, the partly opened connection and
        ' the helper are both disposed, with their own errors swallowed, and the original
        ' exception is rethrown.
        If conexao Is Nothing Then
            InciciaAcessoBase()
            Dim c As System.Data.IDbConnection = Nothing
            Try
                c = ClAcesso.AbreConexao(False, True)
                _tipoBanco = NomeDoTipo(ClAcesso.TipoBanco)
            Catch
                Try
                    If c IsNot Nothing Then c.Dispose()
                Catch
                End Try
                Try
                    If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
                Catch
                End Try
                Throw
            End Try
            _conn = c
            _donoDaConexao = True
        Else
            ' Case and surrounding spaces are ignored, so " mysql " becomes "MYSQL". A Nothing
            ' value becomes "" and is rejected.
            Dim normalizado As String = (If(tipoBanco, "")).Trim().ToUpperInvariant()
            If normalizado <> BancoAccess AndAlso normalizado <> BancoMySql AndAlso normalizado <> BancoSqlServer Then
                Throw New ArgumentException("tipoBanco deve ser ACCESS, MYSQL ou SQLSERVER.", "tipoBanco")
            End If
            _conn = conexao
            _tipoBanco = normalizado
            _donoDaConexao = False
        End If

        ' If either tabela or chave is blank, all four settings come from TabelaDoSistema, and the
        ' colunaUnidade and unidadePorCodigo arguments are ignored.
        Dim padrao As Boolean = String.IsNullOrWhiteSpace(tabela) OrElse String.IsNullOrWhiteSpace(chave)
        If padrao Then
            Dim sb As (tabela As String, chave As String, col As String, porCodigo As Boolean)
            ' An unknown system throws, and an owned connection is disposed before the rethrow.
            Try
                sb = TabelaDoSistema(Nothing)
            Catch
                If _donoDaConexao Then Dispose()
                Throw
            End Try
            _tabela = sb.Item1
            _chave = sb.Item2
            _colunaUnidade = sb.Item3
            _unidadePorCodigo = sb.Item4
        Else
            _tabela = tabela.Trim()
            _chave = chave.Trim()
            ' A blank unit column falls back to "Unidade".
            _colunaUnidade = If(String.IsNullOrWhiteSpace(colunaUnidade), "Unidade", colunaUnidade.Trim())
            _unidadePorCodigo = unidadePorCodigo
        End If
    End Sub

    ''' <summary>
    ''' The helper takes its project and system names from the UtilNFe globals, or from Utilitarios
    ''' when those are Nothing.
    ''' </summary>
    Private Sub InciciaAcessoBase()
        ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
        ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing,
                    UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
        ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing,
                    UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))
    End Sub

    ''' <summary>
    ''' This maps the helper's enumeration to the string constants; any other type throws
    ''' NotSupportedException.
    ''' </summary>
    Private Shared Function NomeDoTipo(tipo As AcessoDados.AcessoDadosST.TipodoBanco) As String
        Select Case tipo
            Case AcessoDados.AcessoDadosST.TipodoBanco.Access
                Return BancoAccess
            Case AcessoDados.AcessoDadosST.TipodoBanco.Mysql
                Return BancoMySql
            Case AcessoDados.AcessoDadosST.TipodoBanco.SqlServer
                Return BancoSqlServer
            Case Else
                Throw New NotSupportedException("O cadastro fiscal do produto nao suporta o banco " & tipo.ToString() & ".")
        End Select
    End Function

    ''' <summary>
    ''' Qual a tabela, a chave e a unidade de medida de cada sistema em uso.
    ''' </summary>
    ''' <param name="sistema">Qual sistema tomar como referencia; Nothing usa o sistema em uso.</param>
    Public Shared Function TabelaDoSistema(Optional sistema As String = Nothing
                        ) As (tabela As String, chave As String, col As String, porCodigo As Boolean)

        ' A Nothing argument falls back to the global system, and the comparison trims and
        ' upper-cases, so " fabrica" matches. The tuple holds the table, the key, the unit column,
        ' and whether the unit is stored as a code.
        Dim nomeSistema As String = (If(sistema, If(UtilNFe.Gl_SistemaImplementado, ""))).Trim().ToUpperInvariant()
        Select Case nomeSistema
            Case "FENRAVAN"
                Return ("tblMercadoria", "CodMercadoria", "Unidade", False)
            Case "SELVINIX"
                Return ("Produtos", "codigo", "UnidMedida", True)
            Case "FABRICA"
                Return ("Produto", "codigo", "unimed", False)
            Case "AUTOPECAS"
                Return ("Alid009", "Codigo", "UNIMED", False)
            Case Else
                Throw New NotSupportedException("Sistema sem tabela de produto conhecida: '" & nomeSistema & "'.")
        End Select
    End Function

    ''' <summary>
    ''' Only digits are kept, and the same routine also serves CEST and CFOP values. For example,
    ''' "2106.90.10" becomes "21069010", and Nothing gives "".
    ''' </summary>
    Public Shared Function NormalizaNcm(ncm As String) As String
        Dim ParaNormaliza As String = ncm
        If ncm Is Nothing Then ParaNormaliza = ""
        Dim sb As New StringBuilder()
        For Each c As Char In ParaNormaliza
            If Char.IsDigit(c) Then sb.Append(c)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The result holds every prefix from two digits up to the full length, so "21069010" gives
    ''' seven prefixes, "21" through "21069010". Fewer than two digits give an empty list.
    ''' </summary>
    Public Shared Function PrefixosDoNcm(ncm As String) As List(Of String)
        Dim ncmTrabalhado As String = (NormalizaNcm(ncm))
        Dim prefixos As New List(Of String)()
        For Digito As Integer = 2 To ncmTrabalhado.Length
            prefixos.Add(ncmTrabalhado.Substring(0, Digito))
        Next
        Return prefixos
    End Function

    ''' <summary>
    ''' The decision rests on the first digit after normalization: "5.102" gives CfopDentro, "6102"
    ''' gives CfopFora, and "1102" or empty input gives "".
    ''' </summary>
    Public Shared Function ColunaDoCfop(cfop As String) As String
        Dim operacao As String = NormalizaNcm(cfop)
        If operacao.Length = 0 Then Return ""

        Select Case operacao.Substring(0, 1)
            Case "5"
                Return ColunaCfopDentro
            Case "6"
                Return ColunaCfopFora
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Null rows and rows whose CEST has no digits are dropped. Of the rest, only those with the
    ''' largest Digitos are kept, ordered by CEST text; rows for NCM "2106" and "21069010" leave
    ''' only the 8-character ones.
    ''' </summary>
    Public Shared Function MaisEspecificos(linhas As IEnumerable(Of CestDoNcm)) As List(Of CestDoNcm)
        If linhas Is Nothing Then Return New List(Of CestDoNcm)()

        Dim validas As List(Of CestDoNcm) =
            (From c In linhas Where c IsNot Nothing AndAlso NormalizaNcm(c.Cest).Length > 0).ToList()
        If validas.Count = 0 Then Return New List(Of CestDoNcm)()

        Dim maisEspecifico As Integer = validas.Max(Function(c) c.Digitos)
        Return (From c In validas Where c.Digitos = maisEspecifico Order By c.Cest).ToList()
    End Function

    ''' <summary>
    ''' The value is trimmed and cut to six characters, so " CAIXA12X " becomes "CAIXA1".
    ''' </summary>
    Public Shared Function NormalizaUnidade(unidade As String) As String
        Dim normalizada As String = (If(unidade, "")).Trim()
        If normalizada.Length > 6 Then normalizada = normalizada.Substring(0, 6)
        Return normalizada
    End Function

    Public Shared Function MesmaUnidade(uma As String, outra As String) As Boolean
        Return String.Equals(NormalizaUnidade(uma), NormalizaUnidade(outra),
            System.StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A null or empty list of valid rows counts as a match. Otherwise the CEST must contain digits
    ''' and equal some row's CEST after normalization, so "17.001.00" matches "1700100".
    ''' </summary>
    Public Shared Function CestConfere(cest As String, validos As IEnumerable(Of CestDoNcm)) As Boolean
        If validos Is Nothing Then Return True

        Dim lista As List(Of CestDoNcm) = validos.ToList()
        If lista.Count = 0 Then Return True

        Dim nCest As String = NormalizaNcm(cest)
        If nCest.Length = 0 Then Return False

        Return (From c In lista Where NormalizaNcm(c.Cest) = nCest).Any()
    End Function

    ''' <summary>
    ''' Le os dados fiscais de um produto.
    ''' </summary>
    Public Function Ler(codigo As Long) As ProdutoFiscal
        ' Codes of zero or less return Nothing without any query.
        If codigo <= 0 Then Return Nothing

        ' Columns that are not selected still read as "" through Texto.
        Dim colunas As New List(Of String) From {ColunaNcm}

        For Each col As String In {ColunaCest, ColunaCfopDentro, ColunaCfopFora, _colunaUnidade}
            If ColunaExiste(col) Then colunas.Add(col)
        Next

        Dim tabela As System.Data.DataTable = Consulta(
                "SELECT " & String.Join(", ", colunas) & " FROM " & _tabela & " WHERE " & _chave & " = @Codigo",
                UmParametro("Codigo", CInt(codigo)))
        ' If no row has this key, the method returns Nothing.
        If tabela.Rows.Count = 0 Then Return Nothing

        Dim linha As System.Data.DataRow = tabela.Rows(0)
        Dim unidadeDaBase As String = Texto(linha, _colunaUnidade)

        ' A code is translated to its symbol here. An unknown code or a failed lookup gives "".
        If _unidadePorCodigo AndAlso unidadeDaBase.Length > 0 Then
            unidadeDaBase = SimboloDaUnidade(unidadeDaBase)
        End If

        Return New ProdutoFiscal() With {.Codigo = codigo, .Ncm = Texto(linha, ColunaNcm), .Cest = Texto(linha, ColunaCest),
                .CfopDentro = Texto(linha, ColunaCfopDentro), .CfopFora = Texto(linha, ColunaCfopFora), .Unidade = NormalizaUnidade((unidadeDaBase))}
    End Function

    ''' <summary>
    ''' Any error is swallowed and returns "", so Ler still returns the product.
    ''' </summary>
    Private Function SimboloDaUnidade(codigo As String) As String
        Try
            Dim uni As System.Data.DataTable = Consulta(
                    "SELECT Simbolo FROM Alid004 WHERE cod = @Cod", UmParametro("Cod", codigo))
            If uni.Rows.Count = 0 Then Return ""
            Return Texto(uni.Rows(0), SimboloUnidadeSelvinix)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The whole unit table is loaded and compared in memory with MesmaUnidade, so case and the
    ''' six-character cut apply, and the first matching row wins. No match or an error gives "".
    ''' </summary>
    Private Function CodigoDaUnidade(simbolo As String) As String
        Dim normalizada As String = NormalizaUnidade(simbolo)
        If normalizada.Length = 0 Then Return ""

        Try
            Dim tabela As System.Data.DataTable = Consulta(
                    "SELECT cod, Simbolo FROM Alid004", Nothing)
            For Each l As System.Data.DataRow In tabela.Rows
                If MesmaUnidade(Texto(l, SimboloUnidadeSelvinix), normalizada) Then
                    Return Texto(l, ChaveUnidadeSelvinix)
                End If
            Next
        Catch
        End Try
        Return ""
    End Function

    Public Function CestsDoNcm(ncm As String) As List(Of CestDoNcm)
        Dim prefixos As List(Of String) = PrefixosDoNcm(ncm)
        Dim achados As New List(Of CestDoNcm)()
        If prefixos.Count = 0 Then Return achados

        Dim params As New List(Of String)()
        ' The keys carry no @. CriaComando adds it, or for Access binds the values by position.
        Dim p As New Dictionary(Of String, Object)(System.StringComparer.OrdinalIgnoreCase)
        For i As Integer = 0 To prefixos.Count - 1
            Dim nome As String = ("Ncm" & i.ToString(System.Globalization.CultureInfo.InvariantCulture))
            params.Add("@" & nome)
            p(nome) = prefixos(i)
        Next

        Dim tabela As System.Data.DataTable
        Try
            tabela = Consulta(
                    "SELECT CEST, NCM, Segmento, descricao FROM CEST WHERE NCM IN (" & String.Join(", ", params) & ")", (p))
        Catch
            Return achados
        End Try

        For Each l As System.Data.DataRow In tabela.Rows
            achados.Add(New CestDoNcm() With {
                .Cest = Texto(l, ColunaCest),
                .Ncm = Texto(l, "NCM"),
                .Segmento = Texto(l, "Segmento"),
                .Descricao = Texto(l, "descricao")})
        Next

        Return MaisEspecificos(achados)
    End Function

    ''' <summary>
    ''' A missing column, a Nothing value or DBNull gives "". Any other value is converted to text
    ''' and trimmed.
    ''' </summary>
    Private Shared Function Texto(linha As System.Data.DataRow, coluna As String) As String
        If Not linha.Table.Columns.Contains(coluna) Then Return ""
        Dim valor = linha(coluna)
        If valor Is Nothing OrElse IsDBNull(valor) Then Return ""
        Return Convert.ToString(valor).Trim()
    End Function

    ''' <summary>
    ''' The method returns ExecuteNonQuery's row count, or 0 when no column could be written. NCM,
    ''' CEST and the CFOPs are written even when empty, while a blank unit leaves the stored unit as
    ''' it was.
    ''' </summary>
    Public Function Gravar(produto As ProdutoFiscal) As Integer
        If produto Is Nothing Then Throw New ArgumentNullException("produto")
        If produto.Codigo <= 0 Then Throw New ArgumentException("Produto sem código: nada a gravar.", "produto")

        Ignoradas.Clear()
        Avisos.Clear()

        Dim campos As New List(Of String)()
        Dim valores As New Dictionary(Of String, Object)(System.StringComparer.OrdinalIgnoreCase)

        Acrescenta(campos, valores, ColunaNcm, NormalizaNcm(produto.Ncm))
        Acrescenta(campos, valores, ColunaCest, NormalizaNcm(produto.Cest))
        Acrescenta(campos, valores, ColunaCfopDentro, NormalizaNcm(produto.CfopDentro))
        Acrescenta(campos, valores, ColunaCfopFora, NormalizaNcm(produto.CfopFora))
        AcrescentaUnidade(campos, valores, produto.Unidade)

        If campos.Count = 0 Then Return 0

        valores("Codigo") = CInt(produto.Codigo)
        Return Executa("UPDATE " & _tabela & " SET " & String.Join(", ", campos) &
                " WHERE " & _chave & " = @Codigo", valores)
    End Function

    Private Sub Acrescenta(campos As List(Of String), valores As Dictionary(Of String, Object),
            coluna As String, valor As String)
        If Not ColunaExiste(coluna) Then
            Ignoradas.Add(coluna)
            Return
        End If
        campos.Add(coluna & " = @" & coluna)
        valores(coluna) = valor
    End Sub

    Private Sub AcrescentaUnidade(campos As List(Of String), valores As Dictionary(Of String, Object), unidade As String)
        Dim normalizada As String = NormalizaUnidade(unidade)
        If normalizada.Length = 0 Then Return
        If Not ColunaExiste(_colunaUnidade) Then
            Ignoradas.Add(_colunaUnidade)
            Return
        End If

        Dim valor As String = normalizada
        ' An unknown symbol adds a warning and leaves the stored unit unchanged.
        If _unidadePorCodigo Then
            valor = CodigoDaUnidade(normalizada)
            If valor.Length = 0 Then
                Avisos.Add("A unidade " & normalizada & " não está no cadastro de unidades: a do produto ficou como estava.")
                Return
            End If
        End If

        campos.Add(_colunaUnidade & " = @Unidade")
        valores("Unidade") = valor
    End Sub

    ''' <summary>
    ''' This is True only when both CFOP columns exist.
    ''' </summary>
    Public Function TemColunasDeCfop() As Boolean
        Return ColunaExiste(ColunaCfopDentro) AndAlso ColunaExiste(ColunaCfopFora)
    End Function

    ''' <summary>
    ''' The probe uses WHERE 1 = 0, which returns no rows but fails if the table or the column is
    ''' missing. Any exception, including a connection failure, caches False for the rest of this
    ''' instance's life.
    ''' </summary>
    Private Function ColunaExiste(coluna As String) As Boolean
        Dim jaVisto As Boolean
        If _colunas.TryGetValue(coluna, jaVisto) Then Return jaVisto

        Dim existe As Boolean
        Try
            GarantirAberta()
            Using cmd As System.Data.IDbCommand = CriaComando("SELECT " & coluna & " FROM " & _tabela & " WHERE 1 = 0", Nothing)
                Using leitor As System.Data.IDataReader = cmd.ExecuteReader()
                End Using
            End Using
            existe = True
        Catch
            existe = False
        End Try

        _colunas(coluna) = existe
        Return existe
    End Function

    Private Shared Function UmParametro(nome As String, valor As Object) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object)(System.StringComparer.OrdinalIgnoreCase) From {{nome, valor}}
    End Function

    ''' <summary>
    ''' Any state other than Open, not just Closed, triggers Open.
    ''' </summary>
    Private Sub GarantirAberta()
        If _conn.State <> System.Data.ConnectionState.Open Then _conn.Open()
    End Sub

    ''' <summary>
    ''' All rows are loaded into a DataTable, and the command and reader are disposed before it is
    ''' returned.
    ''' </summary>
    Private Function Consulta(sql As String, valores As Dictionary(Of String, Object)) As System.Data.DataTable
        GarantirAberta()
        Dim tabela As New System.Data.DataTable()
        Using cmd As System.Data.IDbCommand = CriaComando(sql, valores)
            Using leitor As System.Data.IDataReader = cmd.ExecuteReader()
                tabela.Load(leitor)
            End Using
        End Using
        Return tabela
    End Function

    Private Function Executa(sql As String, valores As Dictionary(Of String, Object)) As Integer
        GarantirAberta()
        Using cmd As System.Data.IDbCommand = CriaComando(sql, valores)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function CriaComando(sql As String, valores As Dictionary(Of String, Object)) As System.Data.IDbCommand
        Dim cmd As System.Data.IDbCommand = _conn.CreateCommand()
        cmd.CommandType = System.Data.CommandType.Text

        If _tipoBanco = BancoAccess Then
            cmd.CommandText = ExpParametro.Replace(sql,
                    Function(m)
                        Dim nome = m.Groups(1).Value
                        If valores Is Nothing OrElse Not valores.ContainsKey(nome) Then _
                                Throw New InvalidOperationException("Parametro sem valor: " & nome)
                        AdicionaParametro(cmd, nome, valores(nome))
                        Return "?"
                    End Function)
        Else
            cmd.CommandText = sql
            If valores IsNot Nothing Then
                For Each item In valores
                    AdicionaParametro(cmd, "@" & item.Key, item.Value)
                Next
            End If
        End If

        Return cmd
    End Function

    ''' <summary>
    ''' A Nothing value is stored as DBNull.Value.
    ''' </summary>
    Private Shared Sub AdicionaParametro(cmd As System.Data.IDbCommand, nome As String, valor As Object)
        Dim p As System.Data.IDbDataParameter = cmd.CreateParameter()
        p.ParameterName = nome
        p.Value = If(valor, CObj(DBNull.Value))
        cmd.Parameters.Add(p)
    End Sub

    ''' <summary>
    ''' Dispose can be called repeatedly. It releases only the resources the instance owns and
    ''' swallows their errors, so a connection supplied by the caller stays open.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If _descartado Then Return
        _descartado = True
        If Not _donoDaConexao Then Return
        Try
            If _conn IsNot Nothing Then _conn.Dispose()
        Catch
        End Try
        Try
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
        Catch
        End Try
    End Sub

End Class
