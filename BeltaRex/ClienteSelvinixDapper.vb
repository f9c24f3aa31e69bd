' Reads and writes client rows in Alid001 and city rows in alid005 through Dapper, using the
' connection and transaction given to the constructor on every statement. Each client query builds
' parameterized SQL and passes the mapped rows through CriaLista, which normalizes them into fresh
' Cliente objects. Gravar checks whether a client code exists and then calls Alterar or Incluir.
' AcertaTbCidade_Selvinix and IncluirCidade assign new city codes from the current maximum. Every
' public method catches its own exceptions and reports failure as Nothing, False, 0 or an empty
' string instead of throwing.
Imports BeltaRex.Percistencia
Imports Dapper
Imports System.Windows.Forms

Public Class ClienteSelvinixDapper
    Inherits AdoBase
    Implements Icliente

    Private Const NomeInstancia As String = "Access"
    ''' <summary>
    ''' Keeps its own read-only copies of the connection and transaction. Every Dapper call below
    ''' passes Transaction, so all statements run inside the caller's transaction.
    ''' </summary>
    Sub New(ByVal conn As IDbConnection, ByVal trans As IDbTransaction)
        MyBase.New(conn, trans)
        Connection = conn
        Transaction = trans
    End Sub
    Private ReadOnly Connection As IDbConnection
    Private ReadOnly Transaction As IDbTransaction
    ''' <summary>
    ''' Copies each row into a new Cliente. Concatenating with "" turns Nothing into an empty
    ''' string. Country is fixed to BRASIL, Suframa is blanked and NaoCobrarBoleto is set True. One
    ''' bad row throws, and the whole result becomes Nothing rather than a partial list.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Cliente)) As List(Of Cliente)
        Dim lista As New List(Of Cliente)

        Try
            For Each i As Cliente In dados

                Dim item As New Cliente
                Dim v As String = "" & i.Codigo & " - " & i.Nome

                ' Round-tripping through CLng strips the stored zero padding, so "00042" becomes
                ' "42". A non-numeric code throws here and discards the list.
                item.Codigo = CStr(CLng(i.Codigo))
                item.Nome = "" & i.Nome
                item.CNPJ = "" & i.CNPJ
                item.CPF = "" & i.CPF
                item.Bairro = "" & i.Bairro
                item.CEP = "" & i.CEP
                item.Suframa = ""
                item.Estado = "" & i.Estado
                item.Numero = "" & i.Numero
                item.Endereco = "" & i.Endereco
                item.Complemento = "" & i.Complemento
                item.CEP = "" & i.CEP
                item.InscricaoEstaduas = "" & i.InscricaoEstaduas
                ' Anything IsNumeric rejects, including an empty or Nothing value, becomes 0. For
                ' example, "abc" gives 0, while "1500" is kept as given.
                item.LimiteCredito = If(IsNumeric("" & i.LimiteCredito), "" & i.LimiteCredito, 0)
                item.LimiteUtilizado = If(IsNumeric("" & i.LimiteUtilizado), "" & i.LimiteUtilizado, 0)
                item.Telefone = "" & i.Telefone
                item.Cidade = "" & i.Cidade
                item.Pais = "BRASIL"
                item.Email = "" & i.Email
                ' The comparison ignores case and surrounding spaces, so " 3 - não contribuinte"
                ' is rewritten to the 9 form. Every other value is copied unchanged.
                If ("" & i.TipoContribuinte).Trim.ToUpper = "3 - Não Contribuinte".ToUpper Then
                    item.TipoContribuinte = "9 - Não Contribuinte"
                Else
                    item.TipoContribuinte = "" & i.TipoContribuinte
                End If
                item.InscricaoSuframa = "" & i.InscricaoSuframa
                item.InscricaoMunicipal = "" & i.InscricaoMunicipal
                item.EmailFinanceiro = "" & i.EmailFinanceiro
                item.NaoCobrarBoleto = True

                ' Garantir valores padrão caso estejam vazios ou nulos
                If item.Pais Is Nothing OrElse item.Pais.Trim.Length = 0 Then item.Pais = "BRASIL"
                ' CodigoIBGEPais is not copied from the row. It keeps whatever a new Cliente
                ' starts with, or gets 1058 when that is empty.
                If item.CodigoIBGEPais Is Nothing OrElse item.CodigoIBGEPais.Trim.Length = 0 Then item.CodigoIBGEPais = "1058"

                lista.Add(item)
            Next
        Catch ex As Exception
            ' Returning Nothing lets callers tell a failed read apart from a search with no
            ' matches, which returns an empty list.
            lista = Nothing
        End Try

        Return lista
    End Function

#Region "ClienteSelvinix"
    ''' <summary>
    ''' Adds ValorCredito to the used credit, so a negative value lowers it. The code is padded to
    ''' the five-character stored form, so 42 is sent as "00042". Returns True only when a row
    ''' changed; an unknown code or an error gives False.
    ''' </summary>
    Public Function AlteraCreditoCliente(ValorCredito As Single, Codigo As Long) As Boolean Implements Icliente.AlteraCreditoCliente
        Try
            Dim sql As String = "UPDATE Alid001 SET CreditoUtilizado = CreditoUtilizado + @valor WHERE codigo = @codigo"
            Dim rowsAffected As Integer = Connection.Execute(sql, New With {.valor = ValorCredito, .codigo = Right("00000" & Codigo, 5)}, Transaction)

            If rowsAffected > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Aligns alid005 with the Municipios table by municipality name. A name already in alid005
    ''' gets its state and IBGE codes updated; otherwise a new city row is inserted. The wait cursor
    ''' is restored on both exit paths. An exception ends the pass part way through, and rows
    ''' written before it remain in the caller's transaction.
    ''' </summary>
    Public Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Carrega todas as cidades do banco Selvinix
            Dim sqlSelvinix = "SELECT cod AS Codigo, nome, estado FROM alid005 ORDER BY cod"
            ' Read once before the loop; rows inserted during the loop are added to this
            ' list.
            Dim listalidis As List(Of Cidade) = Connection.Query(Of Cidade)(sqlSelvinix, Nothing, Transaction, True).ToList()

            ' Carrega todos os municípios do banco Base
            Dim sqlBase = "SELECT Municipio, [Unidade Federativa], [Codigo do Municipio] FROM Municipios ORDER BY Municipio"
            ' Untyped rows are read so that columns whose names contain spaces can be reached by
            ' string index below.
            Dim listaBase = Connection.Query(Of Object)(sqlBase, Nothing, Transaction, True).ToList()

            For Each municipioRow In listaBase
                Dim nomeMunicipio = municipioRow.Municipio.ToString()

                ' Matches on name alone, ignoring case and state. Two municipalities with the same
                ' name in different states both resolve to the first alid005 row found.
                Dim cidadeSelvinix = listalidis.FirstOrDefault(Function(c) c.Nome.ToUpper() = nomeMunicipio.ToUpper())

                If cidadeSelvinix IsNot Nothing Then
                    ' ✅ Atualiza estado e IBGE
                    Dim updateSql = "UPDATE alid005 SET ESTADO = @estado, CodigoIBGEMunicipio = @codMun, CodigoIBGEEstado = @codUF WHERE cod = @cod"
                    ' The state code is the first two characters of the municipality code, so
                    ' "1234567" gives "12".
                    Connection.Execute(updateSql, New With {
                .estado = municipioRow("Unidade Federativa").ToString(),
                .codMun = municipioRow("Codigo do Municipio").ToString(),
                .codUF = Left(municipioRow("Codigo do Municipio").ToString(), 2),
                .cod = cidadeSelvinix.Codigo
            }, Transaction)
                Else
                    ' ➕ Cria nova entrada se não existir
                    Dim novoCod = listalidis.Max(Function(c) c.Codigo) + 1
                    ' novoCod is the highest code in listalidis plus one. Because inserted cities
                    ' are added to that list, consecutive inserts get consecutive codes, for
                    ' example 121 and then 122 after a maximum of 120. If alid005 starts empty,
                    ' Max throws and the catch ends the run.
                    Dim insertSql = "INSERT INTO alid005 (Estado, CodigoIBGEMunicipio, CodigoIBGEEstado, cod, Nome) " &
                                "VALUES (@estado, @codMun, @codUF, @cod, @nome)"
                    Connection.Execute(insertSql, New With {
                .estado = municipioRow("Unidade Federativa").ToString(),
                .codMun = municipioRow("Codigo do Municipio").ToString(),
                .codUF = Left(municipioRow("Codigo do Municipio").ToString(), 2),
                .cod = novoCod,
                .nome = nomeMunicipio
            }, Transaction)
                    ' Adding the new row lets later rows with the same name update it instead of
                    ' inserting again, and keeps the next Max correct.
                    listalidis.Add(New Cidade With {.Codigo = novoCod, .Nome = nomeMunicipio})
                End If
            Next

            Cursor.Current = Cursors.Default
        Catch ex As Exception
            ' Resets the cursor on failure too, so the wait cursor does not stay on screen.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The search value is whatever Normalizar returns, compared exactly against cgc. The result is
    ''' Nothing on any error.
    ''' </summary>
    Public Function PesquisaCliente_CNPJ(CNPJ As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CNPJ
        Dim lista As New List(Of Cliente)
        Try
            CNPJ = ValidadorCNPJAlfanumerico.Normalizar(CNPJ)
            Dim sql As String = "SELECT * FROM Alid001 WHERE cgc = @cnpj"
            Dim dados As List(Of Cliente) = Connection.Query(Of Cliente)(sql, New With {.cnpj = CNPJ}, Transaction, True).ToList
            lista = CriaLista(dados)

        Catch ex As Exception
            lista = Nothing
        End Try

        Return lista
    End Function
    ''' <summary>
    ''' Codigo is sent as a number here, unlike Alterar and Gravar, which send the zero-padded text.
    ''' </summary>
    Public Function PesquisaCliente_Codigo(Codigo As Long) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Codigo
        Dim lista As New List(Of Cliente)
        Try
            Dim sql As String = "SELECT * FROM Alid001 WHERE codigo = @codigo"
            Dim dados As List(Of Cliente) = Connection.Query(Of Cliente)(sql, New With {.Codigo = Codigo}, Transaction, True).ToList
            lista = CriaLista(dados)

        Catch ex As Exception
            lista = Nothing
        End Try

        Return lista
    End Function
    ''' <summary>
    ''' Runs no query and always returns an empty list.
    ''' </summary>
    Public Function PesquisaCliente_CodigoUsuario(Codigo As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        Return New List(Of Cliente)
    End Function
    Public Function PesquisaCliente_Nome(Nome As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Nome
        Dim lista As New List(Of Cliente)
        Try
            'Para ACCESS FUNCIONA ASSIM:
            Dim sql As String = "SELECT * FROM Alid001 WHERE RAZAOSOC LIKE @nome"
            ' Prefix match only: "Ana" searches "Ana%".
            Dim dados As List(Of Cliente) = Connection.Query(Of Cliente)(sql, New With {.nome = Nome & "%"}, Transaction, True).ToList
            lista = CriaLista(dados)

        Catch ex As Exception
            lista = Nothing
        End Try

        Return lista
    End Function
    Public Function PesquisaCliente_CPF(CPF As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CPF

        Dim lista As New List(Of Cliente)
        Try
            Dim sql As String = "SELECT * FROM Alid001 WHERE CPF = @cpf"
            Dim dados As List(Of Cliente) = Connection.Query(Of Cliente)(sql, New With {.cpf = CPF}, Transaction, True).ToList
            lista = CriaLista(dados)

        Catch ex As Exception
            lista = Nothing
        End Try

        Return lista
    End Function
    ''' <summary>
    ''' Returns every client ordered by company name, or Nothing if the read or mapping fails.
    ''' </summary>
    Public Function PesquisaCliente_Todos() As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Todos
        Dim lista As New List(Of Cliente)
        Try
            Dim sql As String = "SELECT * FROM Alid001 ORDER BY RAZAOSOC"
            Dim dados As List(Of Cliente) = Connection.Query(Of Cliente)(sql, Nothing, Transaction, True).ToList
            lista = CriaLista(dados)

        Catch ex As Exception
            lista = Nothing
        End Try

        Return lista
    End Function
    ''' <summary>
    ''' Builds the WHERE clause one filter at a time. Starting from "WHERE 1=1" lets each optional
    ''' filter append " AND ..." without checking whether it is the first. Codigo 0 or below means
    ''' no code filter. State and name are prefix matches, while the IBGE code must match exactly.
    ''' </summary>
    Public Function Busca_Cidade(Codigo As Long, Optional Estado As String = "", Optional Cidade As String = "", Optional CodIbgeCidade As String = "") As List(Of Cidade) Implements Icliente.Busca_Cidade
        Dim lista As New List(Of Cidade)
        Try
            Dim sql As String = ""
            Dim parametros As New Dictionary(Of String, Object)

            If Codigo > 0 Then
                sql = "SELECT * FROM Alid005 WHERE cod = @codigo"
                ' City codes are stored as four characters, so 7 is sent as "0007".
                parametros.Add("codigo", Right("0000" & Codigo, 4))
            Else
                sql = "SELECT * FROM Alid005 WHERE 1=1"
            End If

            If Not String.IsNullOrEmpty(Estado) Then
                sql = sql & " AND estado LIKE @estado"
                parametros.Add("estado", Estado & "%")
            End If

            If Not String.IsNullOrEmpty(Cidade) Then
                sql = sql & " AND nome LIKE @cidade"
                parametros.Add("cidade", Cidade & "%")
            End If

            If Not String.IsNullOrEmpty(CodIbgeCidade) Then
                sql = sql & " AND CodigoIBGEMunicipio = @codIbgeCidade"
                parametros.Add("codIbgeCidade", CodIbgeCidade)
            End If

            ' Rows are read untyped and mapped column by column into Cidade, with every value
            ' converted to text.
            Dim dados = Connection.Query(Of Object)(sql, parametros, Transaction, True).ToList
            For Each i In dados
                Dim cid As New Cidade
                cid.Codigo = i.COD.ToString
                cid.Estado = i.ESTADO.ToString
                cid.IBGECidade = i.CodigoIBGEMunicipio.ToString
                cid.IBGEEstado = i.CodigoIBGEEstado.ToString
                cid.Nome = i.NOME.ToString
                lista.Add(cid)
            Next

        Catch ex As Exception
            lista = Nothing
        End Try

        Return lista
    End Function
    ''' <summary>
    ''' Codigo is not written, so the new row's code does not come from the Cliente. Ativo is set to
    ''' 1, and TipoContribuinte falls back to "1 - Contribuinte ICMS" only when it is Nothing; an
    ''' empty string is stored as is. Returns True when a row was inserted.
    ''' </summary>
    Public Function Incluir(cliente As Cliente) As Boolean Implements Icliente.Incluir
        Dim resultado As Boolean = False
        Try
            Dim sql As String = "INSERT INTO Alid001 (RAZAOSOC, cgc, CPF, BAIRRO, Telefone, CEP, Estado, NumeroEndereco, ENDERECO, CODMUN, Email, Ativo, TipoContribuinte) VALUES (@nome, @cnpj, @cpf, @bairro, @fone1, @cep, @estado, @numero, @endereco, @codCidade, @email, @ativo, @tipoContribuinte)"
            resultado = Connection.Execute(sql, New With {.nome = cliente.Nome, .cnpj = cliente.CNPJ, .cpf = cliente.CPF, .bairro = cliente.Bairro, .fone1 = cliente.Telefone, .cep = cliente.CEP, .estado = cliente.Estado, .numero = cliente.Numero, .endereco = cliente.Endereco, .codCidade = cliente.CodCidade, .email = cliente.Email, .ativo = 1, .tipoContribuinte = If(cliente.TipoContribuinte, "1 - Contribuinte ICMS")}, Transaction) > 0
        Catch ex As Exception
            resultado = False
        End Try
        Return resultado
    End Function
    Public Function Alterar(cliente As Cliente) As Boolean Implements Icliente.Alterar
        Dim resultado As Boolean = False
        Try
            ' Ativo is not touched on update. The row is matched by Codigo zero-padded to five
            ' characters, as it is stored, so a code read back as "42" finds "00042".
            Dim sql As String = "UPDATE Alid001 SET RAZAOSOC = @nome, cgc = @cnpj, CPF = @cpf, BAIRRO = @bairro, Telefone = @fone1, CEP = @cep, Estado = @estado, NumeroEndereco = @numero, ENDERECO = @endereco, CODMUN = @codCidade, Email = @email, TipoContribuinte = @tipoContribuinte WHERE codigo = @codigo"
            ' Returns True only when the padded code matched a row.
            resultado = Connection.Execute(sql, New With {.codigo = Right("00000" & cliente.Codigo, 5), .nome = cliente.Nome, .cnpj = cliente.CNPJ, .cpf = cliente.CPF, .bairro = cliente.Bairro, .fone1 = cliente.Telefone, .cep = cliente.CEP, .estado = cliente.Estado, .numero = cliente.Numero, .endereco = cliente.Endereco, .codCidade = cliente.CodCidade, .email = cliente.Email, .tipoContribuinte = If(cliente.TipoContribuinte, "1 - Contribuinte ICMS")}, Transaction) > 0
        Catch ex As Exception
            resultado = False
        End Try
        Return resultado
    End Function
    ''' <summary>
    ''' The new code is one more than the highest numeric cod, or 1 when the table is empty. Returns
    ''' the new code as text, or an empty string when nothing was inserted or an error occurred.
    ''' </summary>
    Public Function IncluirCidade(cidade As Cidade) As String Implements Icliente.IncluirCidade
        Dim saida As String = ""
        Try
            Dim maxCodSql As String = "SELECT MAX(CLng(cod)) AS MaxCod FROM alid005"

            ' A nullable Integer absorbs the NULL that MAX returns on an empty table, which drives
            ' the fallback to 1.
            Dim maxCod As Integer? = Connection.QueryFirstOrDefault(Of Integer?)(maxCodSql, Nothing, Transaction)
            Dim codigo As Integer = If(maxCod.HasValue, maxCod.Value + 1, 1)

            Dim sqlIns As String = "INSERT INTO alid005 (cod, nome, estado, CodigoIBGEMunicipio, CodigoIBGEEstado) VALUES (@cod, @nome, @estado, @codigoIBGEMunicipio, @codigoIBGEEstado)"

            Dim result = Connection.Execute(sqlIns, New With {
        .cod = codigo,
        .nome = cidade.Nome,
        .estado = cidade.Estado,
        .codigoIBGEMunicipio = cidade.IBGECidade,
        .codigoIBGEEstado = cidade.IBGEEstado
    }, Transaction)

            If result > 0 Then
                saida = codigo.ToString
            End If
        Catch ex As Exception
            saida = ""
        End Try
        Return saida
    End Function
    ''' <summary>
    ''' Inserts a reduced set of columns (no CODMUN or TipoContribuinte) with Ativo set to 1.
    ''' Returns the affected-row count, which is 0 on error.
    ''' </summary>
    Public Function Gravar_DadosNF(Cliente As Percistencia.Cliente) As Integer Implements Icliente.Gravar_DadosNF
        Dim resultado As Integer = 0
        Try
            Dim sql As String = "INSERT INTO Alid001 (RAZAOSOC, cgc, CPF, BAIRRO, ENDERECO, CEP, Estado, NumeroEndereco, Telefone, Email, Ativo) VALUES (@nome, @cnpj, @cpf, @bairro, @endereco, @cep, @estado, @numero, @fone1, @email, @ativo)"
            resultado = Connection.Execute(sql, New With {.nome = Cliente.Nome, .cnpj = Cliente.CNPJ, .cpf = Cliente.CPF, .bairro = Cliente.Bairro, .endereco = Cliente.Endereco, .cep = Cliente.CEP, .estado = Cliente.Estado, .numero = Cliente.Numero, .fone1 = Cliente.Telefone, .email = Cliente.Email, .ativo = 1}, Transaction)
        Catch ex As Exception
            resultado = 0
        End Try
        Return resultado
    End Function
    ''' <summary>
    ''' Saves a client. It counts rows with the padded code, so "42" checks "00042", then updates
    ''' when one exists and inserts otherwise. Failures in the count or in the chosen call both end
    ''' as False.
    ''' </summary>
    Public Function Gravar(Cliente As Cliente) As Boolean Implements Icliente.Gravar
        Dim resultado As Boolean = False
        Try
            Dim countSql As String = "SELECT COUNT(*) FROM Alid001 WHERE codigo = @codigo"
            Dim count As Integer = Connection.QueryFirstOrDefault(Of Integer)(countSql, New With {.Codigo = Right("00000" & Cliente.Codigo, 5)}, Transaction)

            If count > 0 Then
                resultado = Alterar(Cliente)
            Else
                resultado = Incluir(Cliente)
            End If
        Catch ex As Exception
            resultado = False
        End Try

        Return resultado
    End Function
    Public Function Excluir(Codigo As String) As Boolean Implements Icliente.Excluir
        Dim resultado As Boolean = False
        Try
            Dim sql As String = "DELETE FROM Alid001 WHERE codigo = @codigo"
            ' CLng makes a non-numeric code throw, which is reported as False.
            resultado = Connection.Execute(sql, New With {.Codigo = CLng(Codigo)}, Transaction) > 0

        Catch ex As Exception
            resultado = False
        End Try
        Return resultado
    End Function
    ''' <summary>
    ''' General client search combining any non-empty filters with AND. LcCabecalho takes precedence
    ''' over LcDadosCupom in choosing the column list. Results go through CriaLista, so columns not
    ''' selected come back as empty strings and the limits as 0.
    ''' </summary>
    Public Function Pesquisa(Optional IdCliente As String = "", Optional Nome As String = "", Optional Cnpj As String = "", Optional CPF As String = "", Optional QualquerParte As Boolean = False,
                             Optional Cidade As String = "", Optional Bairro As String = "", Optional Fantasia As String = "", Optional LcCabecalho As Boolean = False, Optional LcDadosCupom As Boolean = False) As List(Of Percistencia.Cliente) Implements Icliente.Pesquisa

        Dim lista As New List(Of Cliente)

        Try
            Dim sql As String = ""
            Dim parametros As New Dictionary(Of String, Object)

            If LcCabecalho Then
                sql = "SELECT codigo, RAZAOSOC FROM Alid001 WHERE 1=1"
            ElseIf LcDadosCupom Then
                sql = "SELECT codigo, RAZAOSOC, cgc, CPF, BAIRRO, CEP, Estado, NumeroEndereco, ENDERECO, CODMUN, Telefone, Email FROM Alid001 WHERE 1=1"
            Else
                sql = "SELECT * FROM Alid001 WHERE 1=1"
            End If

            ' A non-numeric IdCliente such as "abc" adds no filter instead of failing.
            If Not String.IsNullOrEmpty(IdCliente) AndAlso IsNumeric(IdCliente) Then
                sql = sql & " AND codigo = @idCliente"
                parametros.Add("idCliente", CLng(IdCliente))
            End If

            If Not String.IsNullOrEmpty(Nome) Then
                ' QualquerParte chooses a contains match ("%ana%") over a prefix match ("ana%").
                If QualquerParte Then
                    sql = sql & " AND RAZAOSOC LIKE @nome"
                    parametros.Add("nome", "%" & Nome & "%")
                Else
                    sql = sql & " AND RAZAOSOC LIKE @nome"
                    parametros.Add("nome", Nome & "%")
                End If
            End If

            If Not String.IsNullOrEmpty(Cnpj) Then
                Cnpj = ValidadorCNPJAlfanumerico.Normalizar(Cnpj)
                sql = sql & " AND cgc = @cnpj"
                parametros.Add("cnpj", Cnpj)
            End If

            If Not String.IsNullOrEmpty(CPF) Then
                sql = sql & " AND CPF = @cpf"
                parametros.Add("cpf", CPF)
            End If

            If Not String.IsNullOrEmpty(Cidade) Then
                ' Cidade is compared with the client's CODMUN column, not with a city name.
                sql = sql & " AND CODMUN = @cidade"
                parametros.Add("cidade", Cidade)
            End If

            If Not String.IsNullOrEmpty(Bairro) Then
                sql = sql & " AND BAIRRO = @bairro"
                parametros.Add("bairro", Bairro)
            End If

            ' Appended after all filters so that ORDER BY stays at the end of the statement.
            sql = sql & " ORDER BY RAZAOSOC"

            Dim dados As List(Of Cliente) = Connection.Query(Of Cliente)(sql, parametros, Transaction, True).ToList
            lista = CriaLista(dados)

        Catch ex As Exception
            lista = Nothing
        End Try

        Return lista
    End Function
End Class
