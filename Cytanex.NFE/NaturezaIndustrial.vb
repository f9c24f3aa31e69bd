' Reads and writes rows of the naturezaoperacao table as NaturezaOperacao objects, behind the
' INaturezaOperacao interface. Each query method builds SQL text in the shared StrSql, fetches a
' DataSet through ClAcesso and passes it to CriaLista, which turns every row into an object. Reads
' report failure by logging through TratamentoErro, showing a message box and returning Nothing.
' Writes report failure by returning False with the message left in GlErro. StrSql, ClAcesso and
' GlErro are not declared in this class, so every call overwrites the same StrSql text.
Imports AcessoDados
Imports BeltaRex

Public Class NaturezaIndustrial
    Implements INaturezaOperacao

    ''' <summary>
    ''' Backing value for NomeProjeto. It is always re-read from UtilNFe.Gl_NomeProjeto when the
    ''' property is set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Property NomeProjeto As String Implements INaturezaOperacao.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace value leaves the shared UtilNFe.Gl_NomeProjeto unchanged. The
            ' field still resyncs from it, so assigning "" adopts whatever project name is already
            ' stored there.
            If (Not String.IsNullOrWhiteSpace(value)) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Opens the database before queries. Any exception is logged and swallowed, so the caller goes
    ''' on and a connection problem only surfaces at the query that follows.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        Try
            Variaveis.IniciaBase()
        Catch ex As Exception
            Dim erro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhaserro() As String = Split(ex.ToString.ToUpper, "LINE")
            erro.DescricaoErro = ex.ToString + vbCr + vbCr
            erro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If linhaserro.Length > 1 Then erro.LinhaErro = CInt(Val(linhaserro(1)))
            erro.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when the column is absent from the result or the value is null. This lets rows
    ''' load from tables that lack these optional columns.
    ''' </summary>
    Private Shared Function ColunaTexto(ds As DataSet, linha As DataRow, coluna As String) As String
        If Not ds.Tables(0).Columns.Contains(coluna) OrElse IsDBNull(linha(coluna)) Then Return ""
        Return linha(coluna).ToString.Trim
    End Function

    ''' <summary>
    ''' Codigo, nome, Origem and CFOPPadrao must exist as columns, or indexing throws. A null Codigo
    ''' makes CLng throw. A null nome or Origem becomes "" through DBNull.ToString.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of NaturezaOperacao)
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Rg As New NaturezaOperacao
                Rg.Codigo = CLng(Dr.Tables(0).Rows(i)("Codigo"))
                Rg.Nome = Dr.Tables(0).Rows(i)("nome").ToString
                Rg.Origem = Dr.Tables(0).Rows(i)("Origem").ToString

                Rg.CFOPPadrao = Dr.Tables(0).Rows(i)("CFOPPadrao").ToString
                ' A null flag reads as False; the column holds the inverse, as SalvaNatureza writes it.
                If Not IsDBNull(Dr.Tables(0).Rows(i)("LancaReceita")) Then
                    Rg.LancaReceita = Not CBool(Dr.Tables(0).Rows(i)("LancaReceita"))
                Else
                    Rg.LancaReceita = False
                End If
                ' A null flag reads as False, the same default used for NaoCalcularDifal below.
                If Not IsDBNull(Dr.Tables(0).Rows(i)("UsarFornecedor")) Then
                    Rg.UsarFornecedor = CBool(Dr.Tables(0).Rows(i)("UsarFornecedor"))
                Else
                    Rg.UsarFornecedor = False
                End If
                If Not IsDBNull(Dr.Tables(0).Rows(i)("NaoCalcularDifal")) Then
                    Rg.NaoCalcularDifal = CBool(Dr.Tables(0).Rows(i)("NaoCalcularDifal"))
                Else
                    Rg.NaoCalcularDifal = False
                End If

                ' These four fields go through ColunaTexto because the columns may be missing or
                ' null.
                Rg.CfopDentro = ColunaTexto(Dr, Dr.Tables(0).Rows(i), "CfopDentro")
                Rg.CfopFora = ColunaTexto(Dr, Dr.Tables(0).Rows(i), "CfopFora")
                Rg.CfopExterior = ColunaTexto(Dr, Dr.Tables(0).Rows(i), "CfopExterior")
                Rg.NomeNfe = ColunaTexto(Dr, Dr.Tables(0).Rows(i), "NomeNfe")

                Lista.Add(Rg)
            Next
        Catch Ex As Exception
            ' One bad row discards the whole list, so callers get Nothing rather than a partial
            ' result.
            Lista = Nothing
            Dim erro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhaserro() As String = Split(Ex.ToString.ToUpper, "LINE")
            erro.DescricaoErro = Ex.ToString + vbCr + vbCr
            erro.Metodo = "ListaNatureza.crialista" & vbCr
            If linhaserro.Length > 1 Then erro.LinhaErro = CInt(Val(linhaserro(1)))
            erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Natureza:" & vbCr & Ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Returns every row sorted by nome. An empty table gives an empty list; an error gives
    ''' Nothing.
    ''' </summary>
    Function ListaTodasNatureza() As List(Of NaturezaOperacao) Implements INaturezaOperacao.ListaTodasNatureza
        Dim ListaNatureza As New List(Of NaturezaOperacao)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            StrSql = "Select * from naturezaoperacao order by nome"
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            ListaNatureza = CriaLista(Ds)
        Catch Ex As Exception
            ListaNatureza = Nothing
            Dim erro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhaserro() As String = Split(Ex.ToString.ToUpper, "LINE")
            erro.DescricaoErro = Ex.ToString + vbCr + vbCr
            erro.Metodo = "NaturezaFabrica.ListaTodasNatureza" & vbCr
            erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & Ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        End Try
        Return ListaNatureza
    End Function

    Function PesquisaNatureza_Codigo(Codigo As Long) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Codigo
        Dim ListaNatureza As New List(Of NaturezaOperacao)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            ' Codigo is a Long, so the concatenated text is only digits and needs no quoting.
            StrSql = "Select * from naturezaoperacao where codigo=" & Codigo
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            ListaNatureza = CriaLista(Ds)
        Catch Ex As Exception
            ListaNatureza = Nothing
            Dim erro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhaserro() As String = Split(Ex.ToString.ToUpper, "LINE")
            erro.DescricaoErro = Ex.ToString + vbCr + vbCr
            erro.Metodo = "NaturezaFabrica.PesquisaNatureza_Codigo" & vbCr
            erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & Ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        End Try
        Return ListaNatureza
    End Function

    Function PesquisaNatureza_Nome(Nome As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Nome
        Dim ListaNatureza As New List(Of NaturezaOperacao)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            ' Prefix match: Nome "Ven" becomes like 'Ven%'. Single quotes are doubled, while % or
            ' _ typed in Nome still act as LIKE wildcards.
            StrSql = "Select * from naturezaoperacao where nome like '" & Replace(Nome, "'", "''") & "%'"
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            ListaNatureza = CriaLista(Ds)
        Catch Ex As Exception
            ListaNatureza = Nothing
            Dim erro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhaserro() As String = Split(Ex.ToString.ToUpper, "LINE")
            erro.DescricaoErro = Ex.ToString + vbCr + vbCr
            erro.Metodo = "NaturezaFabrica.PesquisaNatureza_Nome" & vbCr
            erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & Ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        End Try
        Return ListaNatureza
    End Function
    ''' <summary>
    ''' Unlike the two searches above, this one calls Variaveis.IniciaBase directly, so a connection
    ''' error is not caught separately before the query.
    ''' </summary>
    Function PesquisaNatureza_Origem(Origem As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Origem
        Dim ListaNatureza As New List(Of NaturezaOperacao)
        Dim Ds As DataSet
        Try
            Variaveis.IniciaBase()
            ' Exact match on origem, with single quotes doubled.
            StrSql = "Select * from naturezaoperacao where origem='" & Replace(Origem, "'", "''") & "'"
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            ListaNatureza = CriaLista(Ds)
        Catch Ex As Exception
            ListaNatureza = Nothing
            Dim erro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhaserro() As String = Split(Ex.ToString.ToUpper, "LINE")
            erro.DescricaoErro = Ex.ToString + vbCr + vbCr
            erro.Metodo = "NaturezaFabrica.PesquisaNatureza_Origem" & vbCr
            erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & Ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        End Try
        Return ListaNatureza
    End Function
    ''' <summary>
    ''' Returns True only when ExecutaSql reports success. Otherwise ClAcesso.ErroOcorrido is
    ''' rethrown so it ends up in GlErro.
    ''' </summary>
    Function Exclui(Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
        Dim RetBool As Boolean = False
        ' Cleared first so a message from an earlier call never survives a successful delete.
        GlErro = ""
        Try
            StrSql = "Delete From naturezaoperacao where Codigo=" & Codigo
            If ClAcesso.ExecutaSql(StrSql) Then
                RetBool = True
            Else
                Throw New Exception(ClAcesso.ErroOcorrido)
            End If

        Catch exc As Exception
            GlErro = exc.Message
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' Reads the flag from the first matching row. Codigo &gt; 0 and a non-empty Nome are combined
    ''' with "and". For example, Codigo 0 with Nome "Venda" gives "where nome='Venda'". With neither
    ''' given there is no filter, and the first row of the whole table decides. No row, a null flag
    ''' (CBool throws) or a Nothing Nome (Length throws) all end as False.
    ''' </summary>
    Function NaoCalcularDifal(Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal
        Dim nao As Boolean = False
        Try
            ' Uses its own base object from Variaveis.IniciaBase, disposed by Using, rather than
            ' ClAcesso.
            Using sdb = Variaveis.IniciaBase()
                Dim where As String = ""
                If IsNumeric(Codigo) AndAlso Codigo > 0 Then
                    where = "codigo=" & Codigo
                End If
                If Nome.Length > 0 Then
                    If where.Length > 0 Then where &= " and "
                    where = where & "nome='" & Nome.Replace("'", "''") & "'"
                End If
                StrSql = "Select NaoCalcularDifal from naturezaoperacao "
                If where.Length > 0 Then
                    StrSql &= " where " & where
                End If
                Using Ds = sdb.ObtemDataset(StrSql, "")
                    If Ds.Tables(0).Rows.Count > 0 Then
                        nao = CBool(Ds.Tables(0).Rows(0)("NaoCalcularDifal"))
                    End If
                End Using
            End Using
        Catch Ex As Exception
            Dim erro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhaserro() As String = Split(Ex.ToString.ToUpper, "LINE")
            erro.DescricaoErro = Ex.ToString + vbCr + vbCr
            erro.Metodo = "NaturezaFenravan.NaoCalcularDifal" & vbCr
            erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & Ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        End Try
        Return nao
    End Function

    ''' <summary>
    ''' Codigo 0 inserts a new row; any other value updates the row with that codigo. Nome,
    ''' CFOPPadrao and Origem must not be Nothing, or Replace throws and the call returns False with
    ''' the message in GlErro. The CFOP fields and NomeNfe fall back to "".
    ''' </summary>
    Function SalvaNatureza(Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza
        Dim RetBool As Boolean = False
        ' Reset so GlErro only ever describes this call's failure.
        GlErro = ""
        Try
            If IsDBNull(Natureza.NaoCalcularDifal) Then
                Natureza.NaoCalcularDifal = True
            End If
            If Natureza.Codigo = 0 Then
                StrSql = "insert into naturezaoperacao (Nome,CFOPPadrao,LancaReceita,UsarFornecedor,origem,NaoCalcularDifal,CfopDentro,CfopFora,CfopExterior,NomeNfe) values("
                StrSql &= "'" & Natureza.Nome.Replace("'", "''") & "',"
                StrSql &= "'" & Natureza.CFOPPadrao.Replace("'", "''") & "',"
                ' Stored inverted. For example, LancaReceita True writes 0, and CriaLista reads
                ' CBool(0) = False, which Not turns back into True.
                StrSql += IIf(Natureza.LancaReceita, 0, -1) & ","
                ' The other flags use the ordinary mapping of True to -1 and False to 0.
                StrSql += IIf(Natureza.UsarFornecedor, -1, 0) & ","
                StrSql &= "'" & Natureza.Origem.Replace("'", "''") & "',"  ''origem
                StrSql += IIf(Natureza.NaoCalcularDifal, -1, 0) & ","
                StrSql &= "'" & If(Natureza.CfopDentro, "").Replace("'", "''") & "',"
                StrSql &= "'" & If(Natureza.CfopFora, "").Replace("'", "''") & "',"
                StrSql &= "'" & If(Natureza.CfopExterior, "").Replace("'", "''") & "',"
                StrSql &= "'" & If(Natureza.NomeNfe, "").Replace("'", "''") & "')"

            Else
                StrSql = "Update naturezaoperacao set "
                StrSql &= "Nome='" & Natureza.Nome.Replace("'", "''") & "',"
                StrSql += "LancaReceita=" & IIf(Natureza.LancaReceita, 0, -1) & ","
                StrSql += "UsarFornecedor=" & IIf(Natureza.UsarFornecedor, -1, 0) & ","
                StrSql &= "Origem='" & Natureza.Origem.Replace("'", "''") & "',"  ''origem
                StrSql &= "CFOPPadrao='" & Natureza.CFOPPadrao.Replace("'", "''") & "',"
                ' No trailing comma here, because each following column adds its own leading
                ' comma.
                StrSql += "NaoCalcularDifal=" & IIf(Natureza.NaoCalcularDifal, -1, 0)
                StrSql &= ",CfopDentro='" & If(Natureza.CfopDentro, "").Replace("'", "''") & "'"
                StrSql &= ",CfopFora='" & If(Natureza.CfopFora, "").Replace("'", "''") & "'"
                StrSql &= ",CfopExterior='" & If(Natureza.CfopExterior, "").Replace("'", "''") & "'"
                StrSql &= ",NomeNfe='" & If(Natureza.NomeNfe, "").Replace("'", "''") & "'"
                StrSql &= " where codigo=" & Natureza.Codigo
            End If
            ' A False from ExecutaSql becomes an exception carrying ClAcesso.ErroOcorrido, so both
            ' driver errors and reported failures reach GlErro the same way.
            If ClAcesso.ExecutaSql(StrSql) Then
                RetBool = True
            Else
                Throw New Exception(ClAcesso.ErroOcorrido)
            End If


        Catch exc As Exception
            GlErro = exc.Message
        End Try
        Return RetBool
    End Function

End Class
