Imports System.Globalization
Imports System.Text
Imports AcessoDados

Public Class AdoNcmCest

    ''' <summary>
    ''' Sufixo acrescentado ao nome das tabelas consultadas e gravadas.
    ''' </summary>
    Private ReadOnly _sigla As String

    Public Sub New(Optional sigla As String = "")
        _sigla = sigla
    End Sub

    ''' <summary>
    ''' Conexão com o banco; lê a configuração quando ainda não há servidor definido.
    ''' </summary>
    Private Function Acesso() As AcessoDadosST
        Dim Base As AcessoDadosST = Variaveis.IniciaBase(Nothing)
        ' The configuration is read only when the base has no server set yet; every call goes
        ' through IniciaBase again.
        If String.IsNullOrEmpty(Base.Servidor) Then
            Base.LerConfiguracao("ConfigBanco")
        End If
        Return Base
    End Function

    ''' <summary>
    ''' True quando o banco é Access.
    ''' </summary>
    Private Function EhAccess() As Boolean
        Return Acesso.TipoBanco = AcessoDadosST.TipodoBanco.Access
    End Function

    ''' <summary>
    ''' O NCM já consta na tabela?
    ''' </summary>
    Public Function ExisteNcm(ByVal ncm As String) As Boolean
        Dim codigo = SoDigitos(ncm)
        ' Any read error below also reads as not found.
        If codigo.Length = 0 Then Return False

        Try
            Using Ds = Acesso.ObtemDataset("Select NCM From NCM" & _sigla & " Where NCM='" & codigo & "'", "")
                Return Ds IsNot Nothing AndAlso Ds.Tables.Count > 0 AndAlso Ds.Tables(0).Rows.Count > 0
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Data de fim da vigência do NCM. Sem cadastro (ou sem data de fim) devolve Nothing.
    ''' </summary>
    Public Function VigenciaFimNcm(ByVal ncm As String) As Date?
        Dim codigo = SoDigitos(ncm)
        If codigo.Length = 0 Then Return Nothing

        Try
            Using Ds = Acesso.ObtemDataset("Select vigenciafim From NCM" & _sigla & " Where NCM='" & codigo & "'", "")
                If Ds Is Nothing OrElse Ds.Tables.Count = 0 OrElse Ds.Tables(0).Rows.Count = 0 Then Return Nothing
                Return ParaData(Ds.Tables(0).Rows(0)(0))
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' CESTs cadastrados para um NCM. A busca cai de degrau: se o NCM de 8 dígitos
    ''' não tem CEST na tabela, tenta achar pelos 6, pelos 4 e pelos 2 primeiros dígitos.
    ''' </summary>
    Public Function CestsDoNcm(ByVal ncm As String) As List(Of String)
        Dim codigo = SoDigitos(ncm)
        Dim Lista As New List(Of String)()
        If codigo.Length = 0 Then Return Lista

        Try
            ' Worked example: 84713012 tries 84713012, then 847130, 8471 and 84, and stops at the
            ' first level that returns any CEST. Shorter codes skip the longer levels.
            For Each Degrau In New Integer() {8, 6, 4, 2}
                If codigo.Length < Degrau Then Continue For

                Dim Prefixo = codigo.Substring(0, Degrau)
                Using Ds = Acesso.ObtemDataset("Select CEST From CEST" & _sigla & " Where NCM='" & Prefixo & "' order by CEST", "")
                    If Ds IsNot Nothing AndAlso Ds.Tables.Count > 0 Then
                        For Each Linha As DataRow In Ds.Tables(0).Rows
                            ' Duplicates are dropped, so a CEST that appears on several rows is
                            ' listed once, in the order returned by the query.
                            Dim Item = SoDigitos(CStr(Linha(0)))
                            If Item.Length > 0 AndAlso Not Lista.Contains(Item) Then Lista.Add(Item)
                        Next
                    End If
                End Using

                If Lista.Count > 0 Then Exit For
            Next
        Catch
            ' Any failure returns an empty list rather than a partial one from the levels already
            ' read.
            Lista.Clear()
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Estado da tabela carregada: quantas linhas tem, de quando até quando vale e a versão.
    ''' </summary>
    Public Function Vigencia() As VigenciaTabelaNcm
        Dim Estado As New VigenciaTabelaNcm()

        Try
            ' Start and end are both the latest dates in the table, not the dates of a single row.
            Using Ds = Acesso.ObtemDataset("Select Count(*) As Linhas, Max(vigenciainicio) As Inicio, Max(vigenciafim) As Fim From NCM" & _sigla, "")
                If Ds IsNot Nothing AndAlso Ds.Tables.Count > 0 AndAlso Ds.Tables(0).Rows.Count > 0 Then
                    Dim Linha = Ds.Tables(0).Rows(0)
                    Estado.Linhas = CInt(If(IsDBNull(Linha("Linhas")), 0, Linha("Linhas")))
                    Estado.Inicio = ParaData(Linha("Inicio"))
                    Estado.Fim = ParaData(Linha("Fim"))
                End If
            End Using

            ' The version is read only when the table has rows. Any error leaves the defaults, so
            ' a missing table reads as an empty one.
            If Estado.Linhas > 0 Then
                Using Ds = Acesso.ObtemDataset("Select Max(versao) As Versao From NCM" & _sigla, "")
                    If Ds IsNot Nothing AndAlso Ds.Tables.Count > 0 AndAlso Ds.Tables(0).Rows.Count > 0 Then
                        Estado.Versao = If(IsDBNull(Ds.Tables(0).Rows(0)(0)), "", CStr(Ds.Tables(0).Rows(0)(0)))
                    End If
                End Using
            End If
        Catch
            ' tabela ainda não criada: tabela vazia
        End Try

        Return Estado
    End Function

    ''' <summary>
    ''' Quantos CESTs estão cadastrados.
    ''' </summary>
    Public Function ContarCest() As Integer
        Try
            Using Ds = Acesso.ObtemDataset("Select Count(*) From CEST" & _sigla, "")
                If Ds IsNot Nothing AndAlso Ds.Tables.Count > 0 AndAlso Ds.Tables(0).Rows.Count > 0 Then
                    Return CInt(If(IsDBNull(Ds.Tables(0).Rows(0)(0)), 0, Ds.Tables(0).Rows(0)(0)))
                End If
            End Using
        Catch
            ' tabela ainda não criada
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Zera a tabela de NCMs e carrega a versão nova. Quando a linha nova não traz
    ''' CEST, mantém o CEST que já estava gravado para o NCM. Qualquer erro desfaz
    ''' tudo e deixa a tabela antiga no lugar. Devolve quantas linhas entraram; em
    ''' caso de falha, zero e o motivo em erro.
    ''' </summary>
    Public Function SubstituirNcm(ByVal linhas As List(Of LinhaNcm), Optional ByRef erro As String = "") As Integer
        erro = ""

        ' An empty list returns before the Delete, so the current table stays as it is.
        If linhas Is Nothing OrElse linhas.Count = 0 Then
            erro = "O arquivo não tem nenhuma linha de NCM."
            Return 0
        End If

        ' The transaction and every statement inside it go through this one reference, so each
        ' statement runs on the same object that began the transaction.
        Dim Acesso = Me.Acesso
        ' Read before the Delete below, which wipes every stored CEST; without this map, rows
        ' imported without a CEST would lose the one the NCM already had.
        Dim CestGuardado As Dictionary(Of String, String)
        Try
            CestGuardado = CestGravadoPorNcm()
        Catch ex As Exception
            erro = ex.Message
            Return 0
        End Try
        Dim Gravados As Integer = 0

        Try
            Acesso.IniciaTransacao()
            Acesso.ExecutaSql("Delete From NCM" & _sigla, False, 0, False)

            For Each Linha In linhas
                Dim Codigo = SoDigitos(Linha.NCM)
                ' Lines without digits in the NCM are skipped and not counted; if every line is
                ' skipped, the commit still leaves the table empty.
                If Codigo.Length = 0 Then Continue For

                ' mantém o CEST que já estava gravado para o NCM
                Dim Cest = Linha.CEST
                ' Only a missing CEST falls back to the stored one; a CEST that the new line
                ' brings always wins.
                If String.IsNullOrEmpty(Cest) AndAlso CestGuardado.ContainsKey(Codigo) Then Cest = CestGuardado(Codigo)

                Acesso.ExecutaSql(SqlInserirNcm(Linha, Codigo, Cest), False, 0, False)
                Gravados += 1
            Next

            Acesso.ExecutaComitTrans()
        Catch ex As Exception
            Acesso.ExecutaRolBackTrans()
            erro = ex.Message
            Return 0
        End Try

        Return Gravados
    End Function

    ''' <summary>
    ''' Substitui a tabela de CEST pelas linhas informadas. Devolve quantas linhas
    ''' entraram; em caso de falha, zero e o motivo em erro.
    ''' </summary>
    Public Function SubstituirCest(ByVal linhas As List(Of LinhaCest), Optional ByRef erro As String = "") As Integer
        erro = ""

        If linhas Is Nothing OrElse linhas.Count = 0 Then
            erro = "O arquivo não tem nenhuma linha de CEST."
            Return 0
        End If

        Dim Acesso = Me.Acesso
        Dim Gravados As Integer = 0

        Try
            Acesso.IniciaTransacao()
            Acesso.ExecutaSql("Delete From CEST" & _sigla, False, 0, False)

            For Each Linha In linhas
                Dim Codigo = SoDigitos(Linha.CEST)
                If Codigo.Length = 0 Then Continue For

                ' The CEST is always stored as digits only, and so is the NCM, which may come out
                ' empty.
                Acesso.ExecutaSql("Insert Into CEST" & _sigla & " (CEST, NCM, Segmento, descricao) Values (" &
                    Texto(Codigo) & ", " & Texto(SoDigitos(Linha.NCM)) & ", " & Texto(Linha.Segmento) & ", " &
                    Texto(Cortar(Linha.Descricao, 250)) & ")", False, 0, False)
                Gravados += 1
            Next

            Acesso.ExecutaComitTrans()
        Catch ex As Exception
            Acesso.ExecutaRolBackTrans()
            erro = ex.Message
            Return 0
        End Try

        Return Gravados
    End Function

    ''' <summary>
    ''' Olha as tabelas que guardam NCM e devolve o conjunto de NCMs de 8 dígitos
    ''' distintos que já estão em uso. Cobre mercadoria, produto, estoque e as linhas
    ''' de produto da NFe.
    ''' </summary>
    Public Function NcmsDosProdutos() As List(Of String)
        Dim Codigos As New List(Of String)()
        Dim Fontes As String(,) = {
            {"tblMercadoria", "ClassificacaoFiscal"},
            {"tblProduto", "ClassificacaoFiscal"},
            {"tblProduto", "ClFiscal"},
            {"TblFichaEstoque", "ClassificacaoFiscal"},
            {"tblNFEProduto", "NCM"}}

        ' Each source has its own Try, so a missing table or column skips only that source and the
        ' others are still read.
        For Indice As Integer = 0 To Fontes.GetLength(0) - 1
            Try
                Dim Tabela = Fontes(Indice, 0)
                Dim Campo = Fontes(Indice, 1)
                Using Ds = Acesso.ObtemDataset("Select Distinct " & Campo & " From " & Tabela & _sigla & " Where " & Campo & " Is Not Null", "")
                    If Ds Is Nothing OrElse Ds.Tables.Count = 0 Then Continue For

                    For Each Linha As DataRow In Ds.Tables(0).Rows
                        Dim Codigo = SoDigitos(CStr(Linha(0)))
                        ' Only codes that have exactly 8 digits after stripping are kept; the list
                        ' is in order of first appearance.
                        If Codigo.Length = 8 AndAlso Not Codigos.Contains(Codigo) Then Codigos.Add(Codigo)
                    Next
                End Using
            Catch
                ' tabela ainda não criada
            End Try
        Next

        Return Codigos
    End Function

    ''' <summary>
    ''' Atualiza os NCMs informados; os que ainda não estão na tabela são inseridos
    ''' sem CEST. Devolve quantas linhas entraram; em caso de falha, zero e o motivo
    ''' em erro.
    ''' </summary>
    Public Function AtualizarNcms(ByVal linhas As List(Of LinhaNcm), Optional ByRef erro As String = "") As Integer
        erro = ""

        If linhas Is Nothing OrElse linhas.Count = 0 Then
            erro = "Nenhum NCM para gravar."
            Return 0
        End If

        Dim Acesso = Me.Acesso
        Dim Gravados As Integer = 0

        Try
            Acesso.IniciaTransacao()
            For Each Linha In linhas
                Dim Codigo = SoDigitos(Linha.NCM)
                If Codigo.Length = 0 Then Continue For

                ' A result of zero or less is taken as no row updated, so the NCM is inserted. The
                ' update does not touch CEST, so an existing NCM keeps its CEST.
                If Acesso.ExecutaSql(SqlAtualizarNcm(Linha, Codigo), False, 0, False) <= 0 Then
                    ' NCM novo: insere sem CEST
                    Acesso.ExecutaSql(SqlInserirNcm(Linha, Codigo, ""), False, 0, False)
                End If

                ' Counts both updated and inserted rows.
                Gravados += 1
            Next

            Acesso.ExecutaComitTrans()
        Catch ex As Exception
            Acesso.ExecutaRolBackTrans()
            erro = ex.Message
            Return 0
        End Try

        Return Gravados
    End Function

    Private Function SqlAtualizarNcm(ByVal linha As LinhaNcm, ByVal codigo As String) As String
        Dim Sql As New StringBuilder()
        Sql.Append("Update NCM").Append(_sigla).Append(" Set ")
        Sql.Append("ex=").Append(Texto(linha.Ex)).Append(", ")
        Sql.Append("tipo=").Append(linha.Tipo).Append(", ")
        Sql.Append("descricao=").Append(Texto(Cortar(linha.Descricao, 250))).Append(", ")
        Sql.Append("nacionalfederal=").Append(Numero(linha.NacionalFederal)).Append(", ")
        Sql.Append("importadosfederal=").Append(Numero(linha.ImportadosFederal)).Append(", ")
        Sql.Append("estadual=").Append(Numero(linha.Estadual)).Append(", ")
        Sql.Append("municipal=").Append(Numero(linha.Municipal)).Append(", ")
        Sql.Append("vigenciainicio=").Append(Data(linha.VigenciaInicio)).Append(", ")
        Sql.Append("vigenciafim=").Append(Data(linha.VigenciaFim)).Append(", ")
        Sql.Append("chave=").Append(Texto(linha.Chave)).Append(", ")
        Sql.Append("versao=").Append(Texto(linha.Versao)).Append(", ")
        Sql.Append("fonte=").Append(Texto(linha.Fonte)).Append(", ")
        Sql.Append("aliqNac=").Append(Numero(linha.AliqNac))
        Sql.Append(" Where NCM=").Append(Texto(codigo))
        Return Sql.ToString()
    End Function

    ''' <summary>
    ''' O CEST de cada NCM que já está gravado na tabela de NCMs.
    ''' </summary>
    Private Function CestGravadoPorNcm() As Dictionary(Of String, String)
        Dim Cests As New Dictionary(Of String, String)()

        Try
            Using Ds = Acesso.ObtemDataset("Select NCM, CEST From NCM" & _sigla & " Where CEST Is Not Null", "")
                If Ds IsNot Nothing AndAlso Ds.Tables.Count > 0 Then
                    For Each Linha As DataRow In Ds.Tables(0).Rows
                        Dim Codigo = SoDigitos(CStr(Linha("NCM")))
                        Dim Cest = If(IsDBNull(Linha("CEST")), "", CStr(Linha("CEST"))).Trim()
                        ' For a repeated NCM, the first non-blank CEST read is kept.
                        If Codigo.Length > 0 AndAlso Cest.Length > 0 AndAlso Not Cests.ContainsKey(Codigo) Then
                            Cests.Add(Codigo, Cest)
                        End If
                    Next
                End If
            End Using
        Catch
            ' a falha na leitura sobe para quem chamou
            Throw
        End Try

        Return Cests
    End Function

    Private Function SqlInserirNcm(ByVal linha As LinhaNcm, ByVal codigo As String, ByVal cest As String) As String
        Dim Sql As New StringBuilder()
        Sql.Append("Insert Into NCM").Append(_sigla)
        Sql.Append(" (NCM, ex, tipo, descricao, nacionalfederal, importadosfederal, estadual, municipal, vigenciainicio, vigenciafim, chave, versao, fonte, aliqNac, CEST) Values (")
        Sql.Append(Texto(codigo)).Append(", ")
        Sql.Append(Texto(linha.Ex)).Append(", ")
        Sql.Append(linha.Tipo).Append(", ")
        Sql.Append(Texto(Cortar(linha.Descricao, 250))).Append(", ")
        Sql.Append(Numero(linha.NacionalFederal)).Append(", ")
        Sql.Append(Numero(linha.ImportadosFederal)).Append(", ")
        Sql.Append(Numero(linha.Estadual)).Append(", ")
        Sql.Append(Numero(linha.Municipal)).Append(", ")
        Sql.Append(Data(linha.VigenciaInicio)).Append(", ")
        Sql.Append(Data(linha.VigenciaFim)).Append(", ")
        Sql.Append(Texto(linha.Chave)).Append(", ")
        Sql.Append(Texto(linha.Versao)).Append(", ")
        Sql.Append(Texto(linha.Fonte)).Append(", ")
        Sql.Append(Numero(linha.AliqNac)).Append(", ")
        Sql.Append(Texto(cest)).Append(")")
        Return Sql.ToString()
    End Function

#Region "Catálogo CEST cruzado com NCMs (Convênio ICMS 142/2018)"

    ''' <summary>
    ''' CEST certo para um NCM, cruzando o NCM com o catálogo de CESTs por prefixo:
    '''   1. ficam as linhas do catálogo cujo NCM é prefixo do código;
    '''   2. entre elas, só as de prefixo mais longo viram concorrentes;
    '''   3. se o CEST atual está entre esses concorrentes, ele é mantido;
    '''   4. senão, fica o primeiro concorrente em ordem alfabética.
    ''' Sem nenhuma linha que case, devolve em branco.
    ''' </summary>
    Public Shared Function CestCerto(ByVal ncm As String,
                                     ByVal catalogo As IEnumerable(Of LinhaCest),
                                     ByVal cestAtual As String) As String
        Dim codigo = SoDigitos(ncm)
        ' With no usable code or no catalogue, the current CEST (digits only) comes back
        ' unchanged; this differs from the blank returned below when the catalogue has no matching
        ' line.
        If codigo.Length = 0 OrElse catalogo Is Nothing Then Return SoDigitos(cestAtual)

        Dim Candidatos = catalogo.Where(Function(c) c IsNot Nothing _
            AndAlso SoDigitos(c.CEST).Length > 0 _
            AndAlso SoDigitos(c.NCM).Length > 0 _
            AndAlso codigo.StartsWith(SoDigitos(c.NCM), StringComparison.Ordinal)).ToList()
        If Candidatos.Count = 0 Then Return ""

        ' só o prefixo mais longo vira concorrente
        Dim Maximo = Candidatos.Max(Function(c) SoDigitos(c.NCM).Length)
        Dim Concorrentes = Candidatos.
            Where(Function(c) SoDigitos(c.NCM).Length = Maximo).
            Select(Function(c) SoDigitos(c.CEST)).
            Distinct().OrderBy(Function(c) c).ToList()

        Dim AtualRfb = SoDigitos(cestAtual)
        ' When several CESTs tie on the longest prefix, a current CEST among them is kept, so a
        ' run never swaps one valid choice for another.
        If AtualRfb.Length > 0 AndAlso Concorrentes.Contains(AtualRfb) Then Return AtualRfb

        ' Candidatos is not empty here, so at least one concorrente exists; the sort makes the
        ' pick the same on every run.
        Return Concorrentes(0)
    End Function

    ''' <summary>
    ''' Confere o CEST de cada NCM da tabela contra o catálogo de CESTs e grava o
    ''' CEST certo (ou deixa em branco quando o catálogo não tem nenhum). Com simular,
    ''' só conta e exemplifica o que mudaria, sem gravar.
    ''' </summary>
    Public Function CorrigirCestDaTabelaNcm(Optional ByVal simular As Boolean = False,
                                            Optional ByRef erro As String = "") As ResultadoCorrecaoCest
        erro = ""
        Dim Resultado As New ResultadoCorrecaoCest()

        Dim Catalogo As List(Of LinhaCest)
        Try
            Catalogo = TodasAsLinhasDeCest()
        Catch ex As Exception
            erro = "Não foi possível ler a tabela CEST: " & ex.Message
            Return Resultado
        End Try
        ' An empty catalogue would make CestCerto blank every CEST, so the correction stops before
        ' reading the NCMs.
        If Catalogo.Count = 0 Then
            erro = "A tabela CEST está vazia: importe o Convênio 142/2018 antes de corrigir os NCMs."
            Return Resultado
        End If

        Dim Trocas As New List(Of (Ncm As String, Atual As String, Novo As String))()
        Try
            Using Ds = Acesso.ObtemDataset("Select NCM, CEST From NCM" & _sigla, "")
                ' A missing result ends here with Conferidos at zero and nothing written.
                If Ds Is Nothing OrElse Ds.Tables.Count = 0 Then Return Resultado

                For Each Linha As DataRow In Ds.Tables(0).Rows
                    Dim Ncm = SoDigitos(CStr(Linha("NCM")))
                    If Ncm.Length = 0 Then Continue For
                    Resultado.Conferidos += 1

                    Dim Atual = SoDigitos(If(IsDBNull(Linha("CEST")), "", CStr(Linha("CEST"))))
                    Dim Certo = CestCerto(Ncm, Catalogo, Atual)
                    ' The comparison is on digits only, so a stored CEST that differs from the
                    ' right one only by dots or spaces is left as it is.
                    If Certo = Atual Then Continue For

                    If Certo.Length = 0 Then
                        Resultado.Limpos += 1
                    Else
                        Resultado.Trocados += 1
                    End If
                    ' Only the first 20 changes are shown as examples, but Trocas keeps all of
                    ' them and all are written.
                    If Resultado.Exemplos.Count < 20 Then
                        Resultado.Exemplos.Add(Ncm & ": " & If(Atual.Length = 0, "(em branco)", Atual) _
                                               & " → " & If(Certo.Length = 0, "(em branco)", Certo))
                    End If
                    Trocas.Add((Ncm, Atual, Certo))
                Next
            End Using
        Catch ex As Exception
            erro = "Não foi possível ler a tabela NCM: " & ex.Message
            Return Resultado
        End Try

        ' Counted on the whole catalogue, not only on the NCMs that changed.
        Resultado.Ambiguos = ContaAmbiguos(Catalogo)
        ' With simular set, the counts and examples are returned and nothing is written.
        If simular OrElse Trocas.Count = 0 Then Return Resultado

        Dim Conexao = Me.Acesso
        Try
            Conexao.IniciaTransacao()
            For Each Troca In Trocas
                Conexao.ExecutaSql("Update NCM" & _sigla & " Set CEST=" & Texto(Troca.Novo) & " Where NCM=" & Texto(Troca.Ncm), False, 0, False)
            Next
            Conexao.ExecutaComitTrans()
        Catch ex As Exception
            Conexao.ExecutaRolBackTrans()
            erro = ex.Message
            ' The updates were rolled back, so the Limpos, Trocados and Exemplos counts would
            ' describe changes that never happened; only the Conferidos count is still true.
            Return New ResultadoCorrecaoCest() With {.Conferidos = Resultado.Conferidos}
        End Try
        Return Resultado
    End Function

    ''' <summary>
    ''' Carrega o catálogo de CESTs para a memória; é a partir dele que CestCerto
    ''' escolhe o CEST da tabela de NCM.
    ''' </summary>
    Private Function TodasAsLinhasDeCest() As List(Of LinhaCest)
        Dim Lista As New List(Of LinhaCest)()
        Using Ds = Acesso.ObtemDataset("Select CEST, NCM From CEST" & _sigla, "")
            If Ds Is Nothing OrElse Ds.Tables.Count = 0 Then Return Lista

            For Each Linha As DataRow In Ds.Tables(0).Rows
                Lista.Add(New LinhaCest() With {
                    .CEST = SoDigitos(If(IsDBNull(Linha("CEST")), "", CStr(Linha("CEST")))),
                    .NCM = SoDigitos(If(IsDBNull(Linha("NCM")), "", CStr(Linha("NCM"))))})
            Next
        End Using
        Return Lista
    End Function

    Private Shared Function ContaAmbiguos(ByVal catalogo As List(Of LinhaCest)) As Integer
        ' Counts NCM prefixes in the catalogue that map to more than one distinct CEST, which are
        ' the cases where CestCerto has to choose.
        Return catalogo.Where(Function(c) SoDigitos(c.NCM).Length > 0).
            GroupBy(Function(c) SoDigitos(c.NCM)).
            Count(Function(g) g.Select(Function(c) SoDigitos(c.CEST)).Distinct().Count() > 1)
    End Function

#End Region

#Region "Montagem do SQL"

    Private Shared Function SoDigitos(ByVal texto As String) As String
        ' Keeps only digits; for example, "8471.30.12" becomes "84713012" and Nothing becomes "".
        ' Callers treat an empty result as no code.
        Return New String((If(texto, "")).Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

    Private Shared Function Cortar(ByVal texto As String, ByVal tamanho As Integer) As String
        ' Trims before measuring, so the cut at tamanho applies to the text without surrounding
        ' spaces.
        Dim Valor = (If(texto, "")).Trim()
        If Valor.Length <= tamanho Then Return Valor
        Return Valor.Substring(0, tamanho)
    End Function

    Private Shared Function Texto(ByVal valor As String) As String
        ' Single quotes are doubled so the text stays one literal; for example, d'água becomes
        ' 'd''água'. Nothing becomes ''.
        Return "'" & (If(valor, "")).Replace("'", "''") & "'"
    End Function

    Private Shared Function Numero(ByVal valor As Decimal) As String
        ' The invariant culture keeps the decimal point as "." under any Windows locale; for
        ' example, 12.5 is written as 12.5 and not 12,5.
        Return valor.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Function Data(ByVal valor As Date?) As String
        ' A missing date goes in as SQL Null, not as an empty string.
        If Not valor.HasValue Then Return "Null"
        ' Access takes date literals between # in month/day/year order; other databases get an ISO
        ' 'yyyy-MM-dd' string.
        If EhAccess() Then Return "#" & valor.Value.ToString("MM\/dd\/yyyy") & "#"
        Return "'" & valor.Value.ToString("yyyy-MM-dd") & "'"
    End Function

    Private Shared Function ParaData(ByVal valor As Object) As Date?
        If valor Is Nothing OrElse IsDBNull(valor) Then Return Nothing

        Dim Convertida As Date
        ' A Date value also passes through CStr and TryParse here; the TypeOf branch only catches
        ' values that do not parse back.
        If Date.TryParse(CStr(valor), Convertida) Then Return Convertida
        If TypeOf valor Is Date Then Return CDate(valor)
        Return Nothing
    End Function

#End Region

End Class
