' Reads, searches, inserts, updates and deletes rows of tblCliente, mapping each row to a
' DadosClienteFenravan through the AcessoAdoNet access layer. The two searches build a WHERE
' clause from their optional filters, open a reader and hand it to CriaLista, which fetches every
' column through Texto or Valor, so a column missing from the result gives a default instead of an
' error. Incluir and Alterar first learn the table's real column set once through ColunasTabela,
' then emit only the columns that set contains. Every database call is preceded by IniciaBase.
' Failures in the data-access methods are caught and reported through Erro alongside a False,
' empty or Nothing result.
Imports AcessoDados
Public Class AdoCliente
    ''' <summary>
    ''' Reader used by Lista; it is a field rather than a local, so the Finally block in Lista can
    ''' reach it.
    ''' </summary>
    Dim Dr As IDataReader
    ''' <summary>
    ''' Set to the failure text by the data-access methods; none of them clears it, so it keeps the
    ''' most recent failure message.
    ''' </summary>
    Public Property Erro As String = ""
    ''' <summary>
    ''' Replaced on every IniciaBase call, so each query runs against the access object obtained
    ''' just before it.
    ''' </summary>
    Dim ClAcesso As AcessoAdoNet
    ''' <summary>
    ''' Scratch text shared by all methods: each call overwrites StrSql before use, and the searches
    ''' reset StrWhere so a previous call's filters never carry over.
    ''' </summary>
    Dim StrSql As String = ""
    Dim StrWhere As String = ""

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Fetches the access object from AcessoAdoNet.Inicia, sets the project name and loads the
    ''' configuration; it is called before each query instead of once in the constructor.
    ''' </summary>
    Private Sub IniciaBase()
        ClAcesso = AcessoAdoNet.Inicia
        ClAcesso.NomeProjeto = "FENRAVAN"
        ClAcesso.LerConfiguracao()
    End Sub

    ''' <summary>
    ''' Per-instance cache of tblCliente's column names; it stays Nothing until the first Incluir or
    ''' Alterar call fills it.
    ''' </summary>
    Private _colunasTabela As HashSet(Of String)

    ''' <summary>
    ''' Builds the column set from the schema of a one-row query on first use and returns the same
    ''' set afterwards, so a column added to the table later is not seen by this instance.
    ''' </summary>
    Private Function ColunasTabela() As HashSet(Of String)
        If _colunasTabela Is Nothing Then
            IniciaBase()
            ' Descobre o conjunto de colunas reais do servidor.
            Dim ds As DataSet = ClAcesso.ObtemDataset("SELECT TOP 1 * FROM tblCliente", "")
            ' Case-insensitive comparison lets Incluir and Alterar ask for "rua" or "uf" and still
            ' match a column reported as "Rua" or "UF".
            _colunasTabela = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each c As DataColumn In ds.Tables(0).Columns
                _colunasTabela.Add(c.ColumnName)
            Next
        End If
        Return _colunasTabela
    End Function

    ''' <summary>
    ''' Runs a non-query statement and returns the access layer's result unchanged; callers treat a
    ''' value above zero as success. Erro is overwritten only when the result is zero or less and
    ''' the access layer reports an error text.
    ''' </summary>
    Private Function Executa(sql As String) As Integer
        IniciaBase()
        Dim Resposta As Integer = ClAcesso.ExecutaSql(sql, False, 0)
        If Resposta <= 0 AndAlso Not String.IsNullOrEmpty(ClAcesso.ErroOcorrido) Then
            Me.Erro = ClAcesso.ErroOcorrido
        End If
        Return Resposta
    End Function

    ''' <summary>
    ''' Returns the clients matching every filter given, sorted by name. Each filter is skipped at
    ''' its default value: Codigo 0, an empty string, or False for both person types. With no
    ''' filters at all, every row of tblCliente is returned.
    ''' </summary>
    Public Function Lista(Optional ByVal Codigo As Integer = 0, Optional ByVal Nome As String = "", Optional ByVal Bairro As String = "", Optional ByVal Cidade As String = "", Optional ByVal Fisico As Boolean = False, Optional ByVal Juridico As Boolean = False, Optional ByVal Cnpj As String = "", Optional ByVal CPF As String = "") As List(Of DadosClienteFenravan)
        Dim c As New List(Of DadosClienteFenravan)
        Try

            ' Reset first, because StrWhere is a field and may still hold the previous search's
            ' clause.
            StrWhere = ""
            StrSql = "Select * FROM tblCliente"
            ' Only a positive code filters, so zero or a negative code means "any code".
            If Codigo > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere &= " and "
                End If
                StrWhere &= "CodCliente=" & Codigo
            End If
            ' Text filters are substring matches; single quotes are doubled, so a name such as
            ' O'Neil becomes like '%O''Neil%'.
            If Nome.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere &= " and "
                End If
                StrWhere &= "NomeCliente like '%" & Nome.Replace("'", "''") & "%'"
            End If
            If Bairro.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere &= " and "
                End If
                StrWhere &= "Bairro like '%" & Bairro.Replace("'", "''") & "%'"
            End If
            If Cidade.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere &= " and "
                End If
                StrWhere &= "Cidade like '%" & Cidade.Replace("'", "''") & "%'"
            End If

            ' Dots, slashes and hyphens are stripped from both the stored column and the argument,
            ' so "111.222.333-44" and "11122233344" match the same row.
            If CPF.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere &= " and "
                End If
                StrWhere &= "replace(replace(replace(cpf,'.',''),'/',''),'-','')='" & CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace("'", "''") & "'"
            End If
            ' Same normalisation as the CPF filter, applied to the cgc column.
            If Cnpj.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere &= " and "
                End If
                StrWhere &= "replace(replace(replace(cgc,'.',''),'/',''),'-','')='" & Cnpj.Replace(".", "").Replace("/", "").Replace("-", "").Replace("'", "''") & "'"
            End If

            ' Asking for both person types gives an OR of the two values, e.g. " Where
            ' (TipoCliente='Físico' Or TipoCliente='Jurídico')"; asking for only one gives a
            ' single equality test.
            If Fisico And Juridico Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere &= " and "
                End If
                StrWhere &= "(TipoCliente='Físico' Or TipoCliente='Jurídico')"
            Else
                If Fisico Then
                    If StrWhere.Length = 0 Then
                        StrWhere = " Where "
                    Else
                        StrWhere &= " and "
                    End If
                    StrWhere &= "TipoCliente='Físico'"
                End If
                If Juridico Then
                    If StrWhere.Length = 0 Then
                        StrWhere = " Where "
                    Else
                        StrWhere &= " and "
                    End If
                    StrWhere &= "TipoCliente='Jurídico'"
                End If
            End If

            ' StrWhere is either empty or starts with " Where ", so the result reads "Select *
            ' FROM tblCliente Where ... order by NomeCliente".
            StrSql &= StrWhere & " order by NomeCliente"
            IniciaBase()
            Dr = ClAcesso.ObtemDataRead(StrSql)
            c = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Me.Erro = ex.Message
        Finally
            ' Closes the reader again so it is released even when an exception skipped the close
            ' above; any error from this second close is ignored.
            Try
                Dr.Close()
            Catch x As Exception

            End Try
        End Try
        Return c
    End Function

    ''' <summary>
    ''' Like Lista, but it also filters on trade name and street, and on the Contrato and Avulso
    ''' flags. It adds "where" only at the end, returns rows in no set order, and returns Nothing
    ''' instead of an empty list when it fails.
    ''' </summary>
    Public Function PesquisarClientes(Optional ByVal Nome As String = "", Optional ByVal Fantasia As String = "", Optional ByVal Endereco As String = "", Optional ByVal Bairro As String = "", Optional ByVal Cidade As String = "", Optional ByVal Codigo As String = "", Optional Contrato As Boolean = False, Optional ByVal Avulso As Boolean = False) As List(Of DadosClienteFenravan)
        Dim Leitor As IDataReader = Nothing
        Dim c As New List(Of DadosClienteFenravan)
        Try

            StrWhere = ""
            StrSql = "Select * from tblCliente"
            ' IsNumeric("") is False, so the default empty code adds no filter. A numeric code is
            ' concatenated as typed, e.g. "42" gives " CodCliente=42".
            If IsNumeric(Codigo) Then
                StrWhere = " CodCliente=" & Codigo
            End If
            ' Each fragment starts with its own space, so " and" followed by " NomeCliente
            ' like'%x%'" joins into valid spacing.
            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " NomeCliente like'%" & Nome.Replace("'", "''") & "%'"
            End If
            If Fantasia.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " fantasia LIKE '%" & Fantasia.Replace("'", "''") & "%'"
            End If
            If Endereco.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " Rua LIKE '%" & Endereco.Replace("'", "''") & "%'"
            End If
            If Bairro.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " Bairro LIKE '%" & Bairro.Replace("'", "''") & "%'"
            End If
            If Cidade.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " Cidade LIKE '%" & Cidade.Replace("'", "''") & "%'"
            End If
            'filtro avulso
            If Avulso And Contrato Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                ' Booleans concatenate as their text, so both flags set give " ((Contrato=True) or
                ' (Avulso=True))". A flag left False never filters, meaning it does not select
                ' rows whose flag is False.
                StrWhere &= " ((Contrato=" & Contrato & ") or (Avulso=" & Avulso & "))"
            Else
                If Avulso Then
                    If StrWhere.Length > 0 Then
                        StrWhere &= " and"
                    End If
                    StrWhere &= " Avulso=" & Avulso
                End If
                If Contrato Then
                    If StrWhere.Length > 0 Then
                        StrWhere &= " and"
                    End If
                    StrWhere &= " Contrato=" & Contrato
                End If
            End If
            ' StrWhere starts with a space, e.g. " CodCliente=42", so "where" needs no trailing
            ' space.
            If StrWhere.Length > 0 Then
                StrSql &= " where" & StrWhere
            End If
            IniciaBase()
            Leitor = ClAcesso.ObtemDataRead(StrSql)
            c = CriaLista(Leitor)
            Leitor.Close()
        Catch ex As Exception
            ' Unlike Lista, a failure here returns Nothing, so callers must check the result
            ' before using it.
            c = Nothing
            Me.Erro = ex.Message
        Finally
            Try
                Leitor.Close()
            Catch ex As Exception

            End Try
        End Try
        Return c
    End Function

    ''' <summary>
    ''' Converte o reader em um HashSet com os nomes das colunas retornadas
    ''' (não diferencia maiúsculas/minúsculas).
    ''' </summary>
    Public Shared Function ColunasDoLeitor(dr As IDataReader) As HashSet(Of String)
        Dim colunas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' A reader with no fields gives an empty set, so every later Texto call returns "" and
        ' every Valor call returns Nothing. Repeated column names collapse into one entry.
        For i As Integer = 0 To dr.FieldCount - 1
            colunas.Add(dr.GetName(i))
        Next
        Return colunas
    End Function

    ''' <summary>
    ''' Lê uma coluna interpretando como texto; retorna string vazia se a coluna
    ''' não existir no resultado ou tiver valor NULL.
    ''' </summary>
    Public Shared Function Texto(dr As IDataReader, colunas As HashSet(Of String), coluna As String) As String
        ' Membership is checked before indexing the reader, because asking a reader for a column
        ' it lacks throws.
        If Not colunas.Contains(coluna) Then Return ""
        Dim v As Object = dr(coluna)
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        Return v.ToString()
    End Function

    ''' <summary>
    ''' Lê o valor bruto da coluna; retorna Nothing quando a coluna não existe.
    ''' </summary>
    Public Shared Function Valor(dr As IDataReader, colunas As HashSet(Of String), coluna As String) As Object
        If Not colunas.Contains(coluna) Then Return Nothing
        Dim v As Object = dr(coluna)
        ' A database NULL comes back as Nothing, so callers can use If(value, default) to supply a
        ' fallback.
        If IsDBNull(v) Then Return Nothing
        Return v
    End Function

    ''' <summary>
    ''' Reads every remaining row of the reader into a new client and returns them in reader order;
    ''' the caller is responsible for closing the reader.
    ''' </summary>
    Private Function CriaLista(Dr As IDataReader) As List(Of DadosClienteFenravan)
        Dim c As New List(Of DadosClienteFenravan)
        Dim colunas As HashSet(Of String)
        Try
            colunas = ColunasDoLeitor(Dr)
            While Dr.Read
                Dim cliente As New DadosClienteFenravan
                ' The code is the only field converted straight from text; an empty or absent
                ' CodCliente makes CLng throw, which ends the loop through the Catch below.
                cliente.Codigo = CLng(Texto(Dr, colunas, "CodCliente"))
                cliente.Nome = Texto(Dr, colunas, "NomeCliente")
                cliente.Bairro = Texto(Dr, colunas, "Bairro")
                cliente.CEP = Texto(Dr, colunas, "CEP")
                cliente.Estado = Texto(Dr, colunas, "UF")
                cliente.Numero = Texto(Dr, colunas, "Numero")
                cliente.Complemento = Texto(Dr, colunas, "Complemento")
                cliente.Endereco = Texto(Dr, colunas, "Rua")
                cliente.TipoCliente = Texto(Dr, colunas, "TipoCliente")
                ' The CPF property holds either document: the cpf column for a "Físico" person
                ' type, otherwise the CGC column, which then also goes to CNPJ.
                If DadosClienteFenravan.TipoPessoa(cliente.TipoCliente) = "Físico" Then
                    cliente.CPF = Texto(Dr, colunas, "cpf")
                Else
                    cliente.CPF = Texto(Dr, colunas, "CGC")
                    cliente.CNPJ = Texto(Dr, colunas, "CGC")
                End If
                cliente.InscricaoEstadual = Texto(Dr, colunas, "IE")
                cliente.Cidade = Texto(Dr, colunas, "Cidade")

                ' Credit values read as text are kept only when numeric; empty or non-numeric text
                ' gives 0.
                Dim scLimite As String = Texto(Dr, colunas, "LimiteCredito")
                Dim scUtilizado As String = Texto(Dr, colunas, "CreditoUtilizado")
                If scLimite.Length = 0 Then
                    cliente.LimiteCredito = 0
                ElseIf IsNumeric(scLimite) Then
                    cliente.LimiteCredito = CSng(scLimite)
                Else
                    cliente.LimiteCredito = 0
                End If
                If scUtilizado.Length = 0 Then
                    cliente.LimiteUtilizado = 0
                ElseIf IsNumeric(scUtilizado) Then
                    ' Used credit is rounded to two decimals, e.g. 150.456 becomes 150.46.
                    cliente.LimiteUtilizado = Math.Round(CDbl(scUtilizado), 2)
                Else
                    cliente.LimiteUtilizado = 0
                End If
                cliente.Telefone = Texto(Dr, colunas, "Fone1")
                cliente.Email = Texto(Dr, colunas, "email")
                ' Valor returns Nothing for an absent column or a NULL, and If(…, False) then
                ' supplies the default before CBool converts it.
                cliente.RetemICMS = CBool(If(Valor(Dr, colunas, "RetemImposto"), False))
                ' The INSS property is loaded from the ICMS column; Incluir and Alterar write it
                ' back to the Icms column.
                cliente.INSS = CSng(If(Valor(Dr, colunas, "ICMS"), 0))
                cliente.ISSQN = CSng(If(Valor(Dr, colunas, "ISSQN"), 0))
                cliente.ValorServico = CSng(If(Valor(Dr, colunas, "ValorContrato"), 0))
                cliente.Servico = Texto(Dr, colunas, "Servico")
                cliente.ObsServico = Texto(Dr, colunas, "ObsServico")
                cliente.DataNascimento = Texto(Dr, colunas, "DataNasc")
                cliente.Contato = Texto(Dr, colunas, "Contato")
                cliente.rg = Texto(Dr, colunas, "Rg")
                cliente.fone1 = Texto(Dr, colunas, "fone1")
                cliente.fone2 = Texto(Dr, colunas, "fone2")
                cliente.fax = Texto(Dr, colunas, "fax")
                cliente.foneC = Texto(Dr, colunas, "Fone1C")
                ' The ruaC column fills both enderecoC and ruaC; Incluir and Alterar write ruaC
                ' from enderecoC.
                cliente.enderecoC = Texto(Dr, colunas, "ruaC")
                cliente.ruaC = Texto(Dr, colunas, "ruaC")
                cliente.complementoC = Texto(Dr, colunas, "complementoC")
                cliente.bairroC = Texto(Dr, colunas, "bairroC")
                cliente.cidadeC = Texto(Dr, colunas, "cidadeC")
                cliente.estadoC = Texto(Dr, colunas, "UFC")
                cliente.cepC = Texto(Dr, colunas, "cepC")
                cliente.fantasia = Texto(Dr, colunas, "fantasia")
                cliente.Ativo = CBool(If(Valor(Dr, colunas, "Ativo"), False))
                ' A NULL or absent Dia gives 0.
                cliente.Dia = CInt(If(Valor(Dr, colunas, "Dia"), 0))
                cliente.Tempo = Texto(Dr, colunas, "Tempo")
                cliente.Pais = Texto(Dr, colunas, "Pais")
                cliente.CodigoIBGEPais = Texto(Dr, colunas, "CodigoIBGEPais")
                cliente.CodCidade = Texto(Dr, colunas, "CodCidade")
                cliente.TipoContribuinte = Texto(Dr, colunas, "TipoContribuinte")
                cliente.EmailFinanceiro = Texto(Dr, colunas, "EmailFinanceiro")
                cliente.inscricaosuframa = Texto(Dr, colunas, "inscricaosuframa")
                c.Add(cliente)
            End While

        Catch ex As Exception
            ' An exception in any row stops reading, records the message and returns the clients
            ' added before that row.
            Me.Erro = ex.Message
        End Try
        Return c
    End Function

    ''' <summary>
    ''' Adds a column name and its ready-made SQL value only if the table has that column, keeping
    ''' both lists aligned by index for the INSERT.
    ''' </summary>
    Private Sub AdicionaColuna(colunas As HashSet(Of String), nomesColunas As List(Of String), valores As List(Of String), coluna As String, valorSql As String)
        If Not colunas.Contains(coluna) Then Return
        nomesColunas.Add(coluna)
        valores.Add(valorSql)
    End Sub

    ''' <summary>
    ''' Inserts one client using only the columns the table has, and returns True when Executa
    ''' reports more than zero. Errors are caught and stored in Erro with the full exception text.
    ''' </summary>
    Public Function Incluir(Cliente As DadosClienteFenravan) As Boolean
        Dim Resp As Boolean = False
        Try
            ' The column set must be loaded before any AdicionaColuna call, because each call
            ' filters on it.
            Dim colunas As HashSet(Of String) = ColunasTabela()
            Dim nomesColunas As New List(Of String)
            Dim valoresSql As New List(Of String)

            Dim sData As String
            ' Produces a hash-delimited month-first literal, e.g. 5 March 1990 becomes #03/05/1990#.
            ' A text that is not a date is written as unquoted SQL Null.
            If IsDate(Cliente.DataNascimento) Then
                ' Escaping the slashes makes Format emit a literal "/" instead of the current
                ' culture's date separator. IsDate and CDate parse the text under the current
                ' culture.
                sData = "#" & Format(CDate(Cliente.DataNascimento), "MM\/dd\/yyyy") & "#"
            Else
                sData = "Null"
            End If

            ' Text values are wrapped in single quotes, with any embedded quote doubled.
            AdicionaColuna(colunas, nomesColunas, valoresSql, "NomeCliente", "'" & Cliente.Nome.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "cgc", "'" & Replace(Cliente.CNPJ, "'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "CPF", "'" & Replace(Cliente.CPF, "'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "rua", "'" & Cliente.Endereco.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "IE", "'" & Replace(Cliente.InscricaoEstadual, "'", "''") & "'")
            ' Replacing the comma turns a decimal comma from a culture such as pt-BR into a dot,
            ' e.g. 1500,5 becomes 1500.5.
            AdicionaColuna(colunas, nomesColunas, valoresSql, "LimiteCredito", "'" & Cliente.LimiteCredito.ToString.Replace(",", ".") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "CreditoUtilizado", Cliente.LimiteUtilizado.ToString.Replace(",", "."))
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Numero", "'" & Cliente.Numero.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Complemento", "'" & Cliente.Complemento.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Bairro", "'" & Cliente.Bairro.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Cidade", "'" & Cliente.Cidade.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "uf", "'" & Cliente.Estado.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "CEP", "'" & Cliente.CEP.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Email", "'" & Cliente.Email.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "TipoCliente", "'" & Replace(Cliente.TipoCliente, "'", "''") & "'")
            ' The Boolean is converted implicitly to the String parameter and is written as True
            ' or False.
            AdicionaColuna(colunas, nomesColunas, valoresSql, "RetemImposto", Cliente.RetemICMS)
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Icms", Cliente.INSS.ToString.Replace(",", "."))
            AdicionaColuna(colunas, nomesColunas, valoresSql, "ISSQN", Cliente.ISSQN.ToString.Replace(",", "."))
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Servico", "'" & Cliente.Servico.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "ValorContrato", Cliente.ValorServico.ToString.Replace(",", "."))
            AdicionaColuna(colunas, nomesColunas, valoresSql, "ObsServico", "'" & Cliente.ObsServico.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "DataNasc", sData)
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Contato", "'" & Cliente.Contato.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "rg", "'" & Cliente.rg.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "fone1", "'" & Cliente.fone1.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "fone2", "'" & Cliente.fone2.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "fax", "'" & Cliente.fax.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "fone1C", "'" & Cliente.foneC.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "ruaC", "'" & Cliente.enderecoC.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "complementoC", "'" & Cliente.complementoC.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "bairroC", "'" & Cliente.bairroC.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "cidadeC", "'" & Cliente.cidadeC.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "UFC", "'" & Cliente.estadoC.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "cepC", "'" & Cliente.cepC.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Tempo", "'" & Replace(Cliente.Tempo, "'", "''") & "'")
            ' Numeric and flag values are written unquoted, as their ToString text.
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Dia", Cliente.Dia.ToString())
            AdicionaColuna(colunas, nomesColunas, valoresSql, "NFMensal", Cliente.NFMensal.ToString())
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Recibo", Cliente.Recibo.ToString())
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Boleto", Cliente.Boleto.ToString())
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Contrato", Cliente.Contrato.ToString())
            AdicionaColuna(colunas, nomesColunas, valoresSql, "Avulso", Cliente.Avulso.ToString())
            AdicionaColuna(colunas, nomesColunas, valoresSql, "fantasia", "'" & Cliente.fantasia.Replace("'", "''") & "'")


            AdicionaColuna(colunas, nomesColunas, valoresSql, "Pais", "'" & Cliente.Pais.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "CodigoIBGEPais", "'" & Cliente.CodigoIBGEPais.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "CodCidade", "'" & Cliente.CodCidade.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "TipoContribuinte", "'" & Replace(Cliente.TipoContribuinte, "'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "EmailFinanceiro", "'" & Cliente.EmailFinanceiro.Replace("'", "''") & "'")
            AdicionaColuna(colunas, nomesColunas, valoresSql, "inscricaosuframa", "'" & Cliente.inscricaosuframa.Replace("'", "''") & "'")

            ' Columns and values are joined in the same order, e.g. "Insert into tblCliente
            ' (NomeCliente,cgc) Values ('Ana','')".
            StrSql = "Insert into tblCliente (" & String.Join(",", nomesColunas) & ") Values (" & String.Join(",", valoresSql) & ")"

            If Executa(StrSql) > 0 Then
                Resp = True
            End If

        Catch ex As Exception
            ' ToString rather than Message, so Erro also carries the exception type and stack
            ' trace.
            Me.Erro = ex.ToString
        End Try
        Return Resp
    End Function

    ''' <summary>
    ''' Adds a "column=value" pair only when the table has that column, e.g. "Bairro='Centro'".
    ''' </summary>
    Private Sub AdicionaSet(colunas As HashSet(Of String), pares As List(Of String), coluna As String, valorSql As String)
        If Not colunas.Contains(coluna) Then Return
        pares.Add(coluna & "=" & valorSql)
    End Sub

    ''' <summary>
    ''' Rewrites the row whose CodCliente equals Cliente.Codigo, sending only the columns the table
    ''' has. Unlike Incluir, it adds no pair for Dia, NFMensal, Recibo, Boleto, Contrato or Avulso,
    ''' so an update leaves those stored values as they are.
    ''' </summary>
    Public Function Alterar(Cliente As DadosClienteFenravan) As Boolean
        Dim Resp As Boolean = False
        Try

            Dim colunas As HashSet(Of String) = ColunasTabela()
            Dim pares As New List(Of String)

            Dim sData As String
            If IsDate(Cliente.DataNascimento) Then
                ' Same date handling as in Incluir: a valid date becomes a #MM/dd/yyyy# literal,
                ' and anything else writes Null.
                sData = "#" & Format(CDate(Cliente.DataNascimento), "MM\/dd\/yyyy") & "#"
            Else
                sData = "Null"
            End If

            AdicionaSet(colunas, pares, "NomeCliente", "'" & Cliente.Nome.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "fantasia", "'" & Cliente.fantasia.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "cgc", "'" & Replace(Cliente.CNPJ, "'", "''") & "'")
            ' cgc is always written, but CPF is written only when TipoPessoa maps the client type
            ' to "Físico"; for other types the stored CPF is left unchanged.
            If DadosClienteFenravan.TipoPessoa(Cliente.TipoCliente) = "Físico" Then
                AdicionaSet(colunas, pares, "CPF", "'" & Replace(Cliente.CPF, "'", "''") & "'")
            End If
            AdicionaSet(colunas, pares, "rua", "'" & Cliente.Endereco.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "IE", "'" & Replace(Cliente.InscricaoEstadual, "'", "''") & "'")
            AdicionaSet(colunas, pares, "LimiteCredito", "'" & Cliente.LimiteCredito.ToString.Replace(",", ".") & "'")
            AdicionaSet(colunas, pares, "CreditoUtilizado", Cliente.LimiteUtilizado.ToString.Replace(",", "."))
            AdicionaSet(colunas, pares, "Numero", "'" & Cliente.Numero.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "Complemento", "'" & Cliente.Complemento.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "Bairro", "'" & Cliente.Bairro.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "Cidade", "'" & Cliente.Cidade.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "uf", "'" & Cliente.Estado.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "CEP", "'" & Cliente.CEP.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "Email", "'" & Cliente.Email.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "TipoCliente", "'" & Replace(Cliente.TipoCliente, "'", "''") & "'")
            AdicionaSet(colunas, pares, "RetemImposto", Cliente.RetemICMS)
            AdicionaSet(colunas, pares, "Icms", Cliente.INSS.ToString.Replace(",", "."))
            AdicionaSet(colunas, pares, "ISSQN", Cliente.ISSQN.ToString.Replace(",", "."))
            AdicionaSet(colunas, pares, "Servico", "'" & Replace(Cliente.Servico, "'", "''") & "'")
            AdicionaSet(colunas, pares, "TipoContribuinte", "'" & Replace(Cliente.TipoContribuinte, "'", "''") & "'")
            AdicionaSet(colunas, pares, "ValorContrato", Cliente.ValorServico.ToString.Replace(",", "."))
            AdicionaSet(colunas, pares, "ObsServico", "'" & Cliente.ObsServico.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "DataNasc", sData)
            AdicionaSet(colunas, pares, "EmailFinanceiro", "'" & Cliente.EmailFinanceiro.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "Contato", "'" & Cliente.Contato.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "rg", "'" & Cliente.rg.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "fone1", "'" & Cliente.fone1.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "fone2", "'" & Cliente.fone2.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "fax", "'" & Cliente.fax.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "fone1C", "'" & Cliente.foneC.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "ruaC", "'" & Cliente.enderecoC.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "complementoC", "'" & Cliente.complementoC.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "bairroC", "'" & Cliente.bairroC.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "cidadeC", "'" & Cliente.cidadeC.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "UFC", "'" & Cliente.estadoC.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "cepC", "'" & Cliente.cepC.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "Pais", "'" & Cliente.Pais.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "CodCidade", "'" & Cliente.CodCidade.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "CodigoIBGEPais", "'" & Cliente.CodigoIBGEPais.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "inscricaosuframa", "'" & Cliente.inscricaosuframa.Replace("'", "''") & "'")
            AdicionaSet(colunas, pares, "Tempo", "'" & Replace(Cliente.Tempo, "'", "''") & "'")

            ' The pairs are comma-joined and keyed by code, e.g. "Update tblCliente set
            ' NomeCliente='Ana',Bairro='Centro' where CodCliente=7".
            StrSql = "Update tblCliente set " & String.Join(",", pares) & " where CodCliente=" & Cliente.Codigo

            ' True only when Executa reports more than zero, so a code that matches no row gives
            ' False.
            If Executa(StrSql) > 0 Then
                Resp = True
            End If

        Catch ex As Exception
            Me.Erro = ex.ToString
        End Try
        Return Resp
    End Function

    ''' <summary>
    ''' Deletes by code and returns True only when Executa reports more than zero; on an exception
    ''' it stores the message in Erro and returns False.
    ''' </summary>
    Public Function Excluir(Codigo As Integer) As Boolean
        Dim Resp As Boolean = False
        Try
            StrSql = "Delete from tblCliente where CodCliente=" & Codigo
            If Executa(StrSql) > 0 Then
                Resp = True
            End If
        Catch ex As Exception
            Me.Erro = ex.Message
            Resp = False
        End Try

        Return Resp
    End Function
End Class
