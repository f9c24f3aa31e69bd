' Reads and writes rows of the naturezaoperacao table for INaturezaOperacao, once over SqlClient
' with Dapper and once over OleDb. The OleDb class binds positional ? markers by hand and uses
' Dapper only to map rows. In both classes, each lookup runs its SQL on the connection and
' transaction passed to the constructor, then hands the rows to the private CriaLista, which
' copies them into fresh objects and undoes the flag encoding. SalvaNatureza inserts when Codigo
' is zero and updates otherwise. Errors are swallowed: list methods return Nothing, and Boolean
' methods return False.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports BeltaRex.UtilNFe
Imports Dapper

''' <summary>
''' Implements INaturezaOperacao over SqlClient through Dapper, using named @ parameters. Flags are
''' written as -1 for True and 0 for False. LancaReceita is stored inverted. Both follow the same
''' encoding as NaturezaSelvinixDapper.
''' </summary>
Public Class NaturezaIndustrialDapper
    Implements INaturezaOperacao

    ''' <summary>
    ''' Backing value for NomeProjeto; only the property setter assigns it.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Supplied by the caller and used by every statement below; nothing in this class opens,
    ''' commits, rolls back or disposes either object.
    ''' </summary>
    Private _conn As SqlConnection
    Private _trans As SqlTransaction

    Public Property NomeProjeto As String Implements INaturezaOperacao.NomeProjeto
        Set(Value As String)
            ' A blank or whitespace value leaves Gl_NomeProjeto untouched, so the property then
            ' reads back whatever Gl_NomeProjeto already held; a non-blank value updates
            ' Gl_NomeProjeto first, and both end up equal.
            If Not String.IsNullOrWhiteSpace(Value) Then
                Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
        Get
            Return GlNomeProjeto
        End Get
    End Property

    ''' <summary>
    ''' trans may be Nothing, in which case Dapper runs each statement outside a transaction; when
    ''' given, it must belong to conn.
    ''' </summary>
    Sub New(conn As SqlConnection, trans As SqlTransaction)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Copies each mapped row into a new NaturezaOperacao so both editions hand out the same shape;
    ''' any exception while iterating makes the whole result Nothing rather than a partial list.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of NaturezaOperacao)) As List(Of NaturezaOperacao)
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            For Each natureza In dados
                Dim reg As NaturezaOperacao = New NaturezaOperacao
                reg.Codigo = natureza.Codigo
                ' ToString on Nome, Origem and CFOPPadrao throws when that column came back NULL,
                ' which jumps to the Catch and discards every row already copied.
                reg.Nome = natureza.Nome.ToString()
                reg.Origem = natureza.Origem.ToString
                reg.CFOPPadrao = natureza.CFOPPadrao.ToString
                ' Undoes the inverted storage: a stored 0 maps to False and becomes True here, and
                ' a stored -1 maps to True and becomes False, matching If(LancaReceita, 0, -1) in
                ' SalvaNatureza.
                reg.LancaReceita = Not natureza.LancaReceita
                ' Passes the flag through the -1/0 encoding and back, so True stays True and False
                ' stays False.
                reg.UsarFornecedor = If(natureza.UsarFornecedor, -1, 0) <> 0
                reg.NaoCalcularDifal = If(natureza.NaoCalcularDifal, -1, 0) <> 0
                ' NULL text columns become empty strings, so callers can read Length without a
                ' null check.
                reg.CfopDentro = If(natureza.CfopDentro, "").ToString
                reg.CfopFora = If(natureza.CfopFora, "").ToString
                reg.CfopExterior = If(natureza.CfopExterior, "").ToString
                reg.NomeNfe = If(natureza.NomeNfe, "").ToString
                listOfNatureza.Add(reg)
            Next
        Catch ex As Exception
            listOfNatureza = Nothing
        End Try
        CriaLista = listOfNatureza
    End Function

    Public Function ListaTodasNatureza() As List(Of NaturezaOperacao) Implements INaturezaOperacao.ListaTodasNatureza
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            ' The True argument buffers the query, so every row is read before CriaLista runs;
            ' rows arrive sorted by nome.
            Dim SQLListaNatureza As String = "SELECT * FROM naturezaoperacao ORDER BY nome"
            Dim temp As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(SQLListaNatureza, Nothing, _trans, True).ToList
            listOfNatureza = CriaLista(temp)
            Return listOfNatureza
        Catch ex As Exception
            listOfNatureza = Nothing
        End Try
        Return listOfNatureza
    End Function

    Public Function PesquisaNatureza_Codigo(Codigo As Long) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Codigo
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            Dim SQLPesquisaNatureza_Codigo As String = "SELECT * FROM naturezaoperacao WHERE codigo = @codigo"
            ' Dapper binds the anonymous member Codigo to @codigo by name; an unknown code gives
            ' an empty list, not Nothing.
            Dim p1 = New With {.Codigo = Codigo}
            Dim temp As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(SQLPesquisaNatureza_Codigo, p1, _trans, True).ToList
            listOfNatureza = CriaLista(temp)
            Return listOfNatureza
        Catch ex As Exception
            listOfNatureza = Nothing
        End Try
        Return listOfNatureza
    End Function

    Public Function PesquisaNatureza_Nome(Nome As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Nome
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            Dim SQLPesquisaNatureza_Nome As String = "SELECT * FROM naturezaoperacao WHERE nome LIKE @nome"
            ' Appending % makes this a prefix match: "Ven" becomes "Ven%" and finds every name
            ' starting with Ven; a Nome of Nothing concatenates to "%" and matches all rows.
            Dim p1 = New With {.nome = Nome & "%"}
            Dim temp As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(SQLPesquisaNatureza_Nome, p1, _trans, True).ToList
            listOfNatureza = CriaLista(temp)
            Return listOfNatureza
        Catch ex As Exception
            listOfNatureza = Nothing
        End Try
        Return listOfNatureza
    End Function

    Public Function PesquisaNatureza_Origem(Origem As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Origem
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            ' Exact match with no ORDER BY; an empty Origem is still sent as a filter and returns
            ' only rows whose origem equals the empty string.
            Dim SQLPesquisaNatureza_Origem As String = "SELECT * FROM naturezaoperacao WHERE origem = @origem"
            Dim p1 = New With {.origem = Origem}
            Dim temp As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(SQLPesquisaNatureza_Origem, p1, _trans, True).ToList
            listOfNatureza = CriaLista(temp)
            Return listOfNatureza
        Catch ex As Exception
            listOfNatureza = Nothing
        End Try
        Return listOfNatureza
    End Function

    Public Function Exclui(Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
        ' Execute returns the affected row count, so the result is True only when at least one row
        ' was deleted; a missing code and a database error both give False.
        Dim i As Integer = 0
        Exclui = False
        Try
            Dim SQLExcluiNatureza = "DELETE FROM naturezaoperacao WHERE Codigo = @codigo"
            Dim p1 = New With {.Codigo = Codigo}
            i = _conn.Execute(SQLExcluiNatureza, p1, _trans)
            If i <> 0 Then
                Exclui = True
            End If
        Catch ex As Exception
            i = 0
        End Try
    End Function

    Public Function NaoCalcularDifal(Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal
        Dim _retorno As Boolean = False
        Try
            Dim ssql As String
            ' WHERE 1=1 lets each optional filter be appended with AND, whichever of them apply.
            ssql = "SELECT NaoCalcularDifal FROM naturezaoperacao WHERE 1=1"
            Dim p1 As New DynamicParameters
            ' The code filter is added only when Codigo is above zero; with Codigo 0 and an empty
            ' Nome no filter applies, and the value comes from whichever row the server returns
            ' first.
            If IsNumeric(Codigo) AndAlso Codigo > 0 Then
                ssql = ssql & " AND codigo = @codigo"
                p1.Add("codigo", Codigo)
            End If
            ' A Nome of Nothing throws here, and the method returns False.
            If Nome.Length > 0 Then
                ssql = ssql & " AND nome = @nome"
                p1.Add("nome", Nome)
            End If

            ' The nullable target turns no matching row or a NULL column into Nothing, which
            ' leaves the result False.
            Dim temp As Boolean? = _conn.QueryFirstOrDefault(Of Boolean?)(ssql, p1, _trans)
            If temp.HasValue Then
                _retorno = temp.Value
            End If
        Catch ex As Exception
        End Try
        Return _retorno
    End Function

    Public Function SalvaNatureza(Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza
        Dim _retorno As Boolean = False
        Try
            If IsDBNull(Natureza.NaoCalcularDifal) Then
                Natureza.NaoCalcularDifal = True
            End If
            ' Codigo 0 marks a new record; the key is left to the database and is not copied back
            ' into Natureza, so saving the same object again inserts another row.
            If Natureza.Codigo = 0 Then
                Dim i As Integer = 0
                Dim SQLSalvaNatureza = "INSERT INTO naturezaoperacao (Nome, CFOPPadrao, LancaReceita, UsarFornecedor, origem, NaoCalcularDifal, CfopDentro, CfopFora, CfopExterior, NomeNfe) VALUES (@nome, @cfop, @lancareceita, @usarfornecedor, @origem, @naocalculardifall, @CfopDentro, @CfopFora, @CfopExterior, @NomeNfe)"
                'COM SQL SERVER NÃO SE USA ? COMO COLOCA OS PARAMETROS E SIM @ ex: @padrao
                Dim p1 = New With {.nome = Natureza.Nome, .cfop = Natureza.CFOPPadrao, .lancareceita = If(Natureza.LancaReceita, 0, -1), .usarfornecedor = If(Natureza.UsarFornecedor, -1, 0), .origem = Natureza.Origem, .naocalculardifall = If(Natureza.NaoCalcularDifal, -1, 0), .CfopDentro = If(Natureza.CfopDentro, ""), .CfopFora = If(Natureza.CfopFora, ""), .CfopExterior = If(Natureza.CfopExterior, ""), .NomeNfe = If(Natureza.NomeNfe, "")}
                ' True when the insert affected a row; any exception is swallowed and the result
                ' stays False.
                i = _conn.Execute(SQLSalvaNatureza, p1, _trans)
                If i <> 0 Then
                    _retorno = True
                End If
            Else
                Dim i As Integer = 0
                ' Keyed on codigo; a code that no longer exists affects zero rows and returns
                ' False.
                Dim SQLUpdateNatureza = "UPDATE naturezaoperacao SET Nome = @nome, LancaReceita = @lancareceita, UsarFornecedor = @usarfornecedor, Origem = @origem, CFOPPadrao = @cfop, NaoCalcularDifal = @naocalculardifall, CfopDentro = @CfopDentro, CfopFora = @CfopFora, CfopExterior = @CfopExterior, NomeNfe = @NomeNfe WHERE codigo = @codigo"
                ' Same encoding as the insert plus codigo for the WHERE clause; the name
                ' naocalculardifall must match between the SQL text and the anonymous member or
                ' Dapper cannot bind it.
                Dim p1 = New With {.nome = Natureza.Nome, .cfop = Natureza.CFOPPadrao, .lancareceita = If(Natureza.LancaReceita, 0, -1), .usarfornecedor = If(Natureza.UsarFornecedor, -1, 0), .origem = Natureza.Origem, .naocalculardifall = If(Natureza.NaoCalcularDifal, -1, 0), .CfopDentro = If(Natureza.CfopDentro, ""), .CfopFora = If(Natureza.CfopFora, ""), .CfopExterior = If(Natureza.CfopExterior, ""), .NomeNfe = If(Natureza.NomeNfe, ""), .codigo = Natureza.Codigo}
                i = _conn.Execute(SQLUpdateNatureza, p1, _trans)
                If i <> 0 Then
                    _retorno = True
                End If
            End If
        Catch ex As Exception
        End Try
        Return _retorno
    End Function


    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            ' The exception is passed to the shared error handler and not rethrown, so the caller
            ' gets no signal that the start failed.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NaturezaIndustrialDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class

''' <summary>
''' Same contract and encoding as NaturezaIndustrialDapper over OleDb; OleDb ignores parameter names
''' and binds values strictly in the order they are added to each command.
''' </summary>
Public Class NaturezaSelvinixDapper
    Implements INaturezaOperacao

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Commands built from this connection by CreateCommand need it already open; the transaction,
    ''' when present, is attached to each command explicitly.
    ''' </summary>
    Private _conn As OleDbConnection
    Private _trans As OleDbTransaction

    Public Property NomeProjeto As String Implements INaturezaOperacao.NomeProjeto
        Set(Value As String)
            ' Same rule as the SqlClient class: a blank value falls back to the current
            ' Gl_NomeProjeto.
            If Not String.IsNullOrWhiteSpace(Value) Then
                Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
        Get
            Return GlNomeProjeto
        End Get
    End Property

    Sub New(conn As OleDbConnection, trans As OleDbTransaction)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Identical mapping to NaturezaIndustrialDapper.CriaLista, so both editions return equal
    ''' objects for equal rows.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of NaturezaOperacao)) As List(Of NaturezaOperacao)
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            For Each natureza In dados
                Dim reg As NaturezaOperacao = New NaturezaOperacao
                reg.Codigo = natureza.Codigo
                reg.Nome = natureza.Nome.ToString()
                reg.Origem = natureza.Origem.ToString
                reg.CFOPPadrao = natureza.CFOPPadrao.ToString
                ' Undoes the inverted storage of LancaReceita written by SalvaNatureza.
                reg.LancaReceita = Not natureza.LancaReceita
                reg.UsarFornecedor = If(natureza.UsarFornecedor, -1, 0) <> 0
                reg.NaoCalcularDifal = If(natureza.NaoCalcularDifal, -1, 0) <> 0
                reg.CfopDentro = If(natureza.CfopDentro, "").ToString
                reg.CfopFora = If(natureza.CfopFora, "").ToString
                reg.CfopExterior = If(natureza.CfopExterior, "").ToString
                reg.NomeNfe = If(natureza.NomeNfe, "").ToString
                listOfNatureza.Add(reg)
            Next
        Catch ex As Exception
            listOfNatureza = Nothing
        End Try
        CriaLista = listOfNatureza
    End Function

    Public Function ListaTodasNatureza() As List(Of NaturezaOperacao) Implements INaturezaOperacao.ListaTodasNatureza
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            Dim SQLListaNatureza As String = "SELECT * FROM naturezaoperacao ORDER BY nome"

            ' Runs through Dapper like the SqlClient edition; the remaining lookups here build an
            ' OleDbCommand by hand.
            Dim temp As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(SQLListaNatureza, Nothing, _trans, True).ToList
            listOfNatureza = CriaLista(temp)
            Return listOfNatureza
        Catch ex As Exception
            listOfNatureza = Nothing
        End Try
        Return listOfNatureza
    End Function

    Public Function PesquisaNatureza_Codigo(Codigo As Long) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Codigo
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            Dim SQLPesquisaNatureza_Codigo As String = "SELECT * FROM naturezaoperacao WHERE codigo = ?"
            Using cmd As OleDbCommand = _conn.CreateCommand
                cmd.CommandText = SQLPesquisaNatureza_Codigo
                cmd.Transaction = _trans
                ' A single unnamed value binds to the only ? marker.
                cmd.Parameters.Add(New OleDbParameter With {.Value = Codigo})
                Using dr As OleDbDataReader = cmd.ExecuteReader()
                    ' Parse maps each reader row onto NaturezaOperacao by column name; ToList
                    ' reads every row before End Using disposes the reader.
                    Dim temp As List(Of NaturezaOperacao) = dr.Parse(Of NaturezaOperacao).ToList
                    listOfNatureza = CriaLista(temp)
                End Using
            End Using
            Return listOfNatureza
        Catch ex As Exception

            listOfNatureza = Nothing
        End Try
        Return listOfNatureza
    End Function

    Public Function PesquisaNatureza_Nome(Nome As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Nome
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try
            Dim SQLPesquisaNatureza_Nome As String = "SELECT * FROM naturezaoperacao WHERE nome LIKE ?"
            Using cmd As OleDbCommand = _conn.CreateCommand
                cmd.CommandText = SQLPesquisaNatureza_Nome
                cmd.Transaction = _trans
                ' Prefix match as in the SqlClient edition, with the % appended to the bound value
                ' rather than written into the SQL.
                cmd.Parameters.Add(New OleDbParameter With {.Value = Nome & "%"})
                Using dr As OleDbDataReader = cmd.ExecuteReader()
                    Dim temp As List(Of NaturezaOperacao) = dr.Parse(Of NaturezaOperacao).ToList
                    listOfNatureza = CriaLista(temp)
                End Using
            End Using
            Return listOfNatureza
        Catch ex As Exception

            listOfNatureza = Nothing
        End Try
        Return listOfNatureza
    End Function

    Public Function PesquisaNatureza_Origem(Origem As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Origem
        Dim listOfNatureza = New List(Of NaturezaOperacao)
        Try

            Dim SQLPesquisaNatureza_Origem As String = "SELECT * FROM naturezaoperacao WHERE 1=1"
            ' An empty Origem drops the filter and returns every row, unlike the SqlClient
            ' edition; both branches sort by nome, and an Origem of Nothing throws here and yields
            ' Nothing.
            If Origem.Length > 0 Then
                SQLPesquisaNatureza_Origem = SQLPesquisaNatureza_Origem & " AND origem = ? ORDER BY nome"
            Else
                SQLPesquisaNatureza_Origem = SQLPesquisaNatureza_Origem & " ORDER BY nome"
            End If

            Using cmd As OleDbCommand = _conn.CreateCommand
                cmd.CommandText = SQLPesquisaNatureza_Origem
                cmd.Transaction = _trans
                ' The parameter is added under the same condition as its marker, so the number of
                ' ? markers and parameters always agree.
                If Origem.Length > 0 Then
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Origem})
                End If
                Using dr As OleDbDataReader = cmd.ExecuteReader()
                    Dim temp As List(Of NaturezaOperacao) = dr.Parse(Of NaturezaOperacao).ToList
                    listOfNatureza = CriaLista(temp)
                End Using
            End Using
            Return listOfNatureza
        Catch ex As Exception

            listOfNatureza = Nothing
        End Try
        Return listOfNatureza
    End Function

    Public Function Exclui(Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
        Dim i As Integer = 0
        Exclui = False
        Try
            Dim SQLExcluiNatureza = "DELETE FROM naturezaoperacao WHERE Codigo = ?"
            Using cmd As OleDbCommand = _conn.CreateCommand
                cmd.CommandText = SQLExcluiNatureza
                cmd.Transaction = _trans
                cmd.Parameters.Add(New OleDbParameter With {.Value = Codigo})

                ' ExecuteNonQuery returns the number of rows deleted; zero gives False.
                i = cmd.ExecuteNonQuery
                If i <> 0 Then
                    Exclui = True
                End If
            End Using
        Catch ex As Exception
            i = 0
        End Try
    End Function

    Public Function NaoCalcularDifal(Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal
        Dim _retorno As Boolean = False
        Try
            Dim ssql As String
            Dim _CampoCodigo As Boolean = False
            Dim _CampoNome As Boolean = False
            ssql = "SELECT NaoCalcularDifal FROM naturezaoperacao WHERE 1=1"
            ' The flags record which markers were appended, so the parameters below are added in
            ' the same order: code first, then name.
            If IsNumeric(Codigo) AndAlso Codigo > 0 Then
                _CampoCodigo = True
                ssql = ssql & " AND codigo = ?"
            End If
            If Nome.Length > 0 Then
                _CampoNome = True
                ssql = ssql & " AND nome = ?"
            End If
            Using cmd As OleDbCommand = _conn.CreateCommand
                cmd.CommandText = ssql
                cmd.Transaction = _trans
                If _CampoCodigo Then
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Codigo})
                End If
                If _CampoNome Then
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Nome})
                End If

                ' ExecuteScalar gives Nothing when no row matches and DBNull for a NULL column,
                ' and both leave the result False; any other value is converted implicitly, so -1
                ' becomes True and 0 becomes False.
                Dim obj As Object = cmd.ExecuteScalar()
                If obj IsNot Nothing Then
                    If Not IsDBNull(obj) Then
                        _retorno = obj
                    End If
                End If
            End Using
        Catch ex As Exception
        End Try
        Return _retorno
    End Function

    Public Function SalvaNatureza(Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza
        Dim _retorno As Boolean = False
        Try
            If IsDBNull(Natureza.NaoCalcularDifal) Then
                Natureza.NaoCalcularDifal = True
            End If
            If Natureza.Codigo = 0 Then
                ' Ten markers, bound in the order of the column list: Nome, CFOPPadrao,
                ' LancaReceita, UsarFornecedor, origem, NaoCalcularDifal, then CfopDentro,
                ' CfopFora, CfopExterior and NomeNfe.
                Dim SQLSalvaNatureza = "INSERT INTO naturezaoperacao (Nome, CFOPPadrao, LancaReceita, UsarFornecedor, origem, NaoCalcularDifal, CfopDentro, CfopFora, CfopExterior, NomeNfe) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                'COM SQL SERVER NÃO SE USA ? COMO COLOCA OS PARAMETROS E SIM @ ex: @padrao
                Using cmd As OleDbCommand = _conn.CreateCommand
                    cmd.CommandText = SQLSalvaNatureza
                    cmd.Transaction = _trans
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Natureza.Nome})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Natureza.CFOPPadrao})
                    ' Stored inverted: LancaReceita True writes 0, and False writes -1.
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.LancaReceita, 0, -1)})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.UsarFornecedor, -1, 0)})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Natureza.Origem})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.NaoCalcularDifal, -1, 0)})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.CfopDentro, "")})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.CfopFora, "")})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.CfopExterior, "")})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.NomeNfe, "")})
                    Dim i = cmd.ExecuteNonQuery
                    If i <> 0 Then
                        _retorno = True
                    End If
                End Using
            Else
                ' The SET order differs from the INSERT column list, with LancaReceita before
                ' CFOPPadrao. The parameters below follow this order and end with Codigo for the
                ' WHERE marker, so reordering either side writes values into the wrong columns
                ' without any error.
                Dim SQLUpdateNatureza = "UPDATE naturezaoperacao SET Nome = ?, LancaReceita = ?, UsarFornecedor = ?, Origem = ?, CFOPPadrao = ?, NaoCalcularDifal = ?, CfopDentro = ?, CfopFora = ?, CfopExterior = ?, NomeNfe = ? WHERE codigo = ?"
                Using cmd As OleDbCommand = _conn.CreateCommand
                    cmd.CommandText = SQLUpdateNatureza
                    cmd.Transaction = _trans
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Natureza.Nome})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.LancaReceita, 0, -1)})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.UsarFornecedor, -1, 0)})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Natureza.Origem})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Natureza.CFOPPadrao})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.NaoCalcularDifal, -1, 0)})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.CfopDentro, "")})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.CfopFora, "")})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.CfopExterior, "")})
                    cmd.Parameters.Add(New OleDbParameter With {.Value = If(Natureza.NomeNfe, "")})
                    ' Last parameter, for the WHERE marker; a code with no row affects nothing and
                    ' returns False.
                    cmd.Parameters.Add(New OleDbParameter With {.Value = Natureza.Codigo})
                    Dim i = cmd.ExecuteNonQuery
                    If i <> 0 Then
                        _retorno = True
                    End If
                End Using
            End If

        Catch ex As Exception
        End Try
        Return _retorno
    End Function


    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            ' The exception is logged through the shared error handler and not rethrown to the
            ' caller.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NaturezaSelvinixDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
