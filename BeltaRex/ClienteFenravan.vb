Imports BeltaRex.Percistencia
Imports AcessoDados
Imports CytanexControleErros
Imports System.Windows.Forms
''' <summary>
''' Implements Icliente over the tables tblCliente and Alid005, with Municipios read as a source. It
''' maps rows into Percistencia.Cliente and Percistencia.Cidade objects and writes client and city
''' changes back as SQL text. Errors are reported in two ways. Some methods log through ControleErro
''' and raise AdoCliente_Erro. Others report through TratamentoErro and hand back Nothing or False.
''' </summary>
Public Class ClienteFenravan
    Implements Icliente
    ''' <summary>
    ''' Only Gravar_DadosNF and PesquisaCliente_CNPJ assign this field; most other methods open
    ''' their own connection in a Using block. Their Finally blocks still dispose ClAcesso when it
    ''' is set, so a connection that Gravar_DadosNF left here is released by whichever of those
    ''' methods runs next on the same instance.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    ''' <summary>
    ''' Carries ex.Message to subscribers. It is raised only after ControleErro has logged the
    ''' failure, by the reader overload of CriaLista, Gravar_DadosNF, Busca_Cidade, Pesquisa, Gravar
    ''' and Excluir; the TratamentoErro methods never raise it.
    ''' </summary>
    Public Event AdoCliente_Erro(ByVal Descricao As String)
    ''' <summary>
    ''' Mirror of UtilNFe.Gl_NomeProjeto, refreshed only by the constructor and the NomeProjeto
    ''' setter; a later change to the global by another instance is not seen here until one of those
    ''' runs.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' A non-blank argument overwrites the process-wide UtilNFe value, so it affects every other
    ''' instance too; a blank or Nothing argument keeps what UtilNFe already holds, e.g. New("",
    ''' "X") changes only the system name.
    ''' </summary>
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        If String.IsNullOrWhiteSpace(NomeProjeto) = False Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If String.IsNullOrWhiteSpace(Sistema_Implementado) = False Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
        ' The fields are copied from UtilNFe after the writes, not from the arguments, so they end
        ' up equal to the global state even when an argument was blank.
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
    ''' <summary>
    ''' Turns an open data reader into clients in one of three shapes, matching the three column
    ''' lists that Pesquisa selects; LcCabecalho wins when both flags are True. The reader is
    ''' consumed forward only, and closing it stays with the caller.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader,
                               Optional ByVal LcCabecalho As Boolean = False,
                               Optional ByVal LcDadosCupom As Boolean = False) As List(Of Percistencia.Cliente)
        ' Created before the Try so that a failure part-way through still returns the clients read
        ' up to that row, never Nothing.
        Dim Lista As New List(Of Percistencia.Cliente)
        Try
            Do While Dr.Read
                Dim Cliente As New Percistencia.Cliente
                ' Header mode reads only code and name because Pesquisa's header query selects
                ' just CodCliente and NomeCliente; asking the reader for any other column would
                ' throw and end the loop.
                If LcCabecalho Then
                    Cliente.Codigo = Dr("CodCliente").ToString
                    Cliente.Nome = Dr("NomeCliente").ToString
                ElseIf LcDadosCupom Then
                    Cliente.Codigo = Dr("CodCliente").ToString
                    Cliente.Nome = Dr("NomeCliente").ToString
                    Cliente.CNPJ = Dr("CGC").ToString
                    Cliente.CPF = Dr("CPF").ToString
                    Cliente.Bairro = Dr("Bairro").ToString
                    Cliente.CEP = Dr("CEP").ToString
                    Cliente.Estado = Dr("UF").ToString
                    Cliente.Numero = Dr("Numero").ToString
                    Cliente.Complemento = Dr("Complemento").ToString
                    Cliente.Endereco = Dr("Rua").ToString
                    Cliente.Cidade = Dr("Cidade").ToString
                    Cliente.CodCidade = Dr("CodCidade").ToString
                    Cliente.Fone1 = Dr("Fone1").ToString
                    ' Both sides are upper-cased, so "jurídico" and "JURÍDICO" both count; any
                    ' other text, including an empty value or a DBNull (whose ToString is ""),
                    ' makes the client Fisico.
                    If Dr("TipoCliente").ToString.ToUpper = "Jurídico".ToUpper Then
                        Cliente.Juridico = True
                        Cliente.Fisico = False
                    Else
                        Cliente.Juridico = False
                        Cliente.Fisico = True
                    End If
                Else
                    ' Full mode is used with Select *, so every column named below must exist in
                    ' tblCliente or the reader throws on the first row.
                    Cliente.Codigo = Dr("CodCliente").ToString
                    Cliente.Nome = Dr("NomeCliente").ToString
                    Cliente.CNPJ = Dr("CGC").ToString
                    Cliente.CPF = Dr("CPF").ToString
                    Cliente.Bairro = Dr("Bairro").ToString
                    Cliente.CEP = Dr("CEP").ToString
                    Cliente.Estado = Dr("UF").ToString
                    Cliente.Numero = Dr("Numero").ToString
                    Cliente.Complemento = Dr("Complemento").ToString
                    Cliente.Endereco = Dr("Rua").ToString
                    Cliente.InscricaoEstadual = Dr("IE").ToString
                    Cliente.rg = Dr("rg").ToString
                    Cliente.Cidade = Dr("Cidade").ToString
                    Cliente.Fone1 = Dr("Fone1").ToString
                    Cliente.Fone2 = Dr("Fone2").ToString
                    Cliente.Fax = Dr("Fax").ToString
                    Cliente.Email = Dr("email").ToString
                    ' CBool converts text such as "True", "False" or "-1"; an empty value makes it
                    ' throw, which jumps to the Catch and leaves the list with only the rows
                    ' before it.
                    Cliente.Ativo = CBool(Dr("Ativo").ToString)
                    Cliente.contato = Dr("Contato").ToString
                    Cliente.Fantasia = Dr("fantasia").ToString
                    Cliente.CodCidade = Dr("codcidade").ToString
                    ' IsDate is False for DBNull and for unparsable text, and both give an empty
                    ' admission string; a real date is rewritten as day/month/two-digit-year text.
                    If IsDate(Dr("admissao")) = True Then
                        Cliente.admissao = Format(Dr("admissao"), "dd/MM/yy")
                    Else
                        Cliente.admissao = ""
                    End If
                    Cliente.EnderecoC = Dr("Ruac").ToString
                    Cliente.BairroC = Dr("BairroC").ToString
                    Cliente.CidadeC = Dr("CidadeC").ToString
                    Cliente.UFC = Dr("UFC").ToString
                    Cliente.CepC = Dr("cepc").ToString
                    ' The charge-address number is not read from the row and is always left blank.
                    Cliente.NumeroC = ""
                    Cliente.EnderecoE = Dr("RuaE").ToString
                    Cliente.BairroE = Dr("BairroE").ToString
                    Cliente.CidadeE = Dr("CidadeE").ToString
                    Cliente.CepE = Dr("CepE").ToString
                    Cliente.UFE = Dr("UFE").ToString
                    Cliente.NumeroE = Dr("NumeroE").ToString
                    ' IsNumeric guards CSng so that empty or non-numeric income becomes 0 instead
                    ' of an exception; both checks follow the current culture, so "1500,50" reads
                    ' as 1500.5 under a comma-decimal culture.
                    If IsNumeric(Dr("Renda").ToString) = True Then
                        Cliente.RInd = CSng(Dr("Renda").ToString)
                    Else
                        Cliente.RInd = 0
                    End If
                    If IsNumeric(Dr("RendaFamiliar").ToString) = True Then
                        Cliente.RendaFamiliar = CSng(Dr("RendaFamiliar").ToString)
                    Else
                        Cliente.RendaFamiliar = 0
                    End If
                    Cliente.Pai = Dr("Pai").ToString
                    Cliente.mae = Dr("mae").ToString
                    Cliente.localtrabalho = Dr("localtrabalho").ToString
                    Cliente.EnderecoTrab = Dr("EndTrab").ToString
                    Cliente.FoneTRab = Dr("FoneTRab").ToString
                    If Dr("TipoCliente").ToString.ToUpper = "Jurídico".ToUpper Then
                        Cliente.Juridico = True
                        Cliente.Fisico = False
                    Else
                        Cliente.Juridico = False
                        Cliente.Fisico = True
                    End If
                    ' Both limits are read as text first so that an empty value and a non-numeric
                    ' value both map to 0, e.g. "" gives 0, "abc" gives 0 and "250" gives 250.
                    Dim LS_LimiteCredito As String = Dr("LimiteCredito").ToString
                    Dim LS_LimiteUtilizado As String = Dr("CreditoUtilizado").ToString
                    If LS_LimiteCredito.Length = 0 Then
                        Cliente.LimiteCredito = 0
                    Else
                        If IsNumeric(LS_LimiteCredito) = True Then
                            Cliente.LimiteCredito = CSng(LS_LimiteCredito)
                        Else
                            Cliente.LimiteCredito = 0
                        End If
                    End If
                    If LS_LimiteUtilizado.Length = 0 Then
                        Cliente.LimiteUtilizado = 0
                    Else
                        If IsNumeric(LS_LimiteUtilizado) = True Then
                            Cliente.LimiteUtilizado = CSng(LS_LimiteUtilizado)
                        Else
                            Cliente.LimiteUtilizado = 0
                        End If
                    End If
                End If
                ' Each row is added only after all its fields mapped, so a row that throws
                ' part-way is not in the result.
                Lista.Add(Cliente)
            Loop
        Catch ex As Exception
            ' The failure is logged under the name "CriarLista" and then raised as
            ' AdoCliente_Erro; the partial list is still returned below.
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, "", "CriarLista")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' The getter returns the instance mirror. The setter upper-cases a non-blank value and stores
    ''' it in the shared UtilNFe global, so it renames the project for every instance. A blank value
    ''' leaves the global unchanged and only refreshes the mirror.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value.ToUpper
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' Every method that opens its own connection gets it from here. On failure it reports through
    ''' TratamentoErro and returns Nothing. A Using block accepts Nothing, but the first call on it
    ''' then throws NullReferenceException, which lands in the caller's Catch.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDadosST
        Dim Acesso As AcessoDadosST = Nothing
        Try
            Acesso = Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteSelvinix.InciciaAcessoBase" & vbCr
            If Ln.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Ln(1)))
            Tratamento.ProcessaErro()
        End Try
        Return Acesso
    End Function
    Public Function AlteraCreditoCliente(ByVal ValorCredito As Single,
                                        ByVal Codigo As Long) As Boolean Implements Icliente.AlteraCreditoCliente
        Dim Retorno As Boolean
        Try
            Retorno = True
        Catch ex As Exception
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Builds clients from the first table of a DataSet in two passes. The first pass maps and
    ''' trims each row, fills defaults and normalises a few values. The second pass swaps numeric
    ''' city codes for city names looked up in Alid005. Any exception makes the whole call return
    ''' Nothing.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Percistencia.Cliente)
        Dim Lista As New List(Of Percistencia.Cliente)
        Try
            Dim I As Integer
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Cliente As New Percistencia.Cliente
                ' CLng makes the code strictly numeric, so a non-numeric or empty CodCliente
                ' throws and every client in the set is lost, not just that row.
                Cliente.Codigo = CLng(Dr.Tables(0).Rows(i)("CodCliente").ToString)
                Cliente.Nome = Dr.Tables(0).Rows(i)("NomeCliente").ToString.Trim
                Cliente.CNPJ = Dr.Tables(0).Rows(i)("CGC").ToString.Trim
                Cliente.CPF = Dr.Tables(0).Rows(i)("CPF").ToString.Trim
                Cliente.Bairro = Dr.Tables(0).Rows(i)("Bairro").ToString.Trim
                Cliente.CEP = Dr.Tables(0).Rows(i)("CEP").ToString.Trim
                Cliente.Estado = Dr.Tables(0).Rows(i)("UF").ToString.Trim
                Cliente.Numero = Dr.Tables(0).Rows(i)("Numero").ToString.Trim
                Cliente.Complemento = Dr.Tables(0).Rows(i)("Complemento").ToString.Trim
                Cliente.Endereco = Dr.Tables(0).Rows(i)("Rua").ToString.Trim
                ' This overload fills InscricaoEstaduas, the property that Alterar and Incluir
                ' write back to IE; the reader overload fills InscricaoEstadual instead.
                Cliente.InscricaoEstaduas = Dr.Tables(0).Rows(i)("IE").ToString.Trim
                Cliente.CodUsuario = Dr.Tables(0).Rows(i)("CodUsuario").ToString.Trim
                Cliente.Pais = Dr.Tables(0).Rows(i)("Pais").ToString.Trim
                Cliente.CodigoIBGEPais = Dr.Tables(0).Rows(i)("CodigoIBGEPais").ToString.Trim
                ' A stored "3 - Não Contribuinte", matched after trimming and ignoring case, is
                ' loaded as "9 - Não Contribuinte"; every other value is kept as trimmed text.
                If Dr.Tables(0).Rows(i)("TipoContribuinte").ToString.Trim.ToUpper = "3 - Não Contribuinte".ToUpper Then
                    Cliente.TipoContribuinte = "9 - Não Contribuinte"
                Else
                    Cliente.TipoContribuinte = Dr.Tables(0).Rows(i)("TipoContribuinte").ToString.Trim
                End If
                Cliente.InscricaoSuframa = Dr.Tables(0).Rows(i)("InscricaoSuframa").ToString.Trim
                Cliente.InscricaoMunicipal = Dr.Tables(0).Rows(i)("InscricaoMunicipal").ToString.Trim
                Cliente.DocEstrangeiro = Dr.Tables(0).Rows(i)("DocEstrangeiro").ToString.Trim
                Cliente.rg = Dr.Tables(0).Rows(i)("RG").ToString.Trim

                ' Same empty-or-non-numeric-to-zero parsing as in the reader overload, so a DBNull
                ' limit loads as 0.
                Dim LS_LimiteCredito As String = Dr.Tables(0).Rows(i)("LimiteCredito").ToString
                Dim LS_LimiteUtilizado As String = Dr.Tables(0).Rows(i)("CreditoUtilizado").ToString
                If LS_LimiteCredito.Length = 0 Then
                    Cliente.LimiteCredito = 0
                Else
                    If IsNumeric(LS_LimiteCredito) = True Then
                        Cliente.LimiteCredito = CSng(LS_LimiteCredito)
                    Else
                        Cliente.LimiteCredito = 0
                    End If
                End If
                If LS_LimiteUtilizado.Length = 0 Then
                    Cliente.LimiteUtilizado = 0
                Else
                    If IsNumeric(LS_LimiteUtilizado) = True Then
                        Cliente.LimiteUtilizado = CSng(LS_LimiteUtilizado)
                    Else
                        Cliente.LimiteUtilizado = 0
                    End If
                End If
                ' The phone is kept with its mask, but a value made only of mask characters counts
                ' as empty, e.g. "(  )    -    " loses "(", ")", "-" and spaces, reaches length 0
                ' and becomes "".
                Cliente.Telefone = Dr.Tables(0).Rows(i)("Fone1").ToString.Trim
                If Cliente.Telefone.Replace("(", "").
                                Replace(")", "").
                                Replace("-", "").
                                Replace(" ", "").Length = 0 Then
                    Cliente.Telefone = ""
                End If
                Cliente.Email = Dr.Tables(0).Rows(i)("email").ToString.Trim
                ' Cidade temporarily holds the city code from codcidade, not the Cidade column;
                ' the second pass below replaces it with the city name when the code is found.
                Cliente.Cidade = Dr.Tables(0).Rows(i)("codcidade").ToString()
                ' The Contains checks let this overload read result sets that lack the optional
                ' columns; a missing column leaves the property at its default, except
                ' EmailFinanceiro, which is set to "".
                If Dr.Tables(0).Columns.Contains("codcidade") Then
                    Cliente.CodCidade = Dr.Tables(0).Rows(i)("codcidade").ToString.Trim
                End If
                If Dr.Tables(0).Columns.Contains("TipoCliente") Then
                    Cliente.TipoCliente = Dr.Tables(0).Rows(i)("TipoCliente").ToString.Trim
                    ' Juridico and Fisico are always opposite here, and both are set only when the
                    ' TipoCliente column exists.
                    Cliente.Juridico = (Cliente.TipoCliente.ToUpper = "Jurídico".ToUpper)
                    Cliente.Fisico = Not Cliente.Juridico
                End If
                If Dr.Tables(0).Columns.Contains("fantasia") Then
                    Cliente.Fantasia = Dr.Tables(0).Rows(i)("fantasia").ToString.Trim
                End If
                If Dr.Tables(0).Columns.Contains("Fone2") Then
                    Cliente.Telefone2 = Dr.Tables(0).Rows(i)("Fone2").ToString.Trim
                End If
                If Dr.Tables(0).Columns.Contains("EmailFinanceiro") Then
                    Cliente.EmailFinanceiro = Dr.Tables(0).Rows(i)("EmailFinanceiro").ToString
                Else
                    Cliente.EmailFinanceiro = ""
                End If
                ' Every client loaded through this overload comes back with NaoCobrarBoleto True;
                ' no column is read for it.
                Cliente.NaoCobrarBoleto = True
                ' A missing or blank country is filled with the default pair "BRASIL" and "1058",
                ' so callers always get both values set.
                If Cliente.Pais Is Nothing OrElse Cliente.Pais.Trim.Length = 0 Then
                    Cliente.Pais = "BRASIL"
                End If
                If Cliente.CodigoIBGEPais Is Nothing OrElse Cliente.CodigoIBGEPais.Trim.Length = 0 Then
                    Cliente.CodigoIBGEPais = "1058"
                End If

                Lista.Add(Cliente)
            Next

            ' Busca_Cidade(0) has no code filter and empty state and name prefixes, so it returns
            ' every Alid005 row. That is one extra query per call, however many clients there are.
            ' If it fails it returns Nothing, Cidades.Count then throws, and the whole result
            ' becomes Nothing.
            Dim Cidades As New List(Of Percistencia.Cidade)
            Cidades = Busca_Cidade(0)
            For i = 0 To Lista.Count - 1
                Dim CodigoCidade As String = Lista(i).Cidade
                ' Only numeric Cidade values are looked up. Text that is already a name stays as
                ' it is, and so does a code with no matching city.
                If IsNumeric(CodigoCidade) = True Then
                    For iC = 0 To Cidades.Count - 1
                        ' Codigo is a Long and CodigoCidade a String, so the comparison is
                        ' numeric; a stored "0042" matches city 42. The first match wins.
                        If Cidades(iC).Codigo = CodigoCidade Then
                            Lista(i).Cidade = Cidades(iC).Nome
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' Unlike the reader overload, a failure here returns Nothing rather than a partial
            ' list, so callers must check for Nothing.
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.PCrialista" & vbCr
            Tratamento.ProcessaErro()
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Inserts a client with the reduced column set and no code column. It uses a connection from
    ''' GetClasseConexao(False) that is kept in ClAcesso. The integer returned is whatever Retorno
    ''' holds after ExecutaSql, which receives it as its third argument; it stays 0 when the failure
    ''' comes before that call.
    ''' </summary>
    Public Function Gravar_DadosNF(ByVal Cliente As Cliente) As Integer Implements Icliente.Gravar_DadosNF
        Dim Retorno As Integer = 0
        Dim Sql As String = ""
        Try
            Sql = "insert into tblcliente (NomeCliente,CGC,CPF,Bairro,Rua,CEP,UF,Numero,Complemento,"
            Sql &= "codcidade,Cidade,Fone1,email,Ativo,TipoCliente"
            Sql &= ")Values("
            ' Nome, Bairro, Endereco and Complemento are escaped with Replace directly, so Nothing
            ' in any of them throws NullReferenceException and goes to the Catch; the fields
            ' passed through TextoSql accept Nothing as "".
            Sql &= "'" & Cliente.Nome.Replace("'", "''") & "',"
            Sql &= "'" & TextoSql(Cliente.CNPJ) & "',"
            Sql &= "'" & TextoSql(Cliente.CPF) & "',"
            Sql &= "'" & Cliente.Bairro.Replace("'", "''") & "',"
            Sql &= "'" & Cliente.Endereco.Replace("'", "''") & "',"
            Sql &= "'" & TextoSql(Cliente.CEP) & "',"
            Sql &= "'" & TextoSql(Cliente.Estado) & "',"
            Sql &= "'" & TextoSql(Cliente.Numero) & "',"
            Sql &= "'" & Cliente.Complemento.Replace("'", "''") & "',"
            Sql &= "'" & TextoSql(Cliente.CodCidade) & "',"
            Sql &= "'" & TextoSql(Cliente.Cidade) & "',"
            Sql &= "'" & TextoSql(Cliente.Fone1) & "',"
            Sql &= "'" & TextoSql(Cliente.Email) & "',"
            ' CStr of a Boolean gives "True" or "False", written unquoted into the values list.
            Sql &= CStr(Cliente.Ativo) & ","
            ' Any client that is not Fisico is stored as Jurídico, so both flags False also gives
            ' Jurídico.
            If Cliente.Fisico = True Then
                Sql &= "'Físico')"
            Else
                Sql &= "'Jurídico')"
            End If

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' IIf evaluates both branches. The UtilNFe value is used when it is not Nothing, and
            ' the Utilitarios value is only the fallback.
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
            ClAcesso.ExecutaSql(Sql, True, Retorno, False)
            ' The connection is closed only outside an open transaction, so a surrounding
            ' transaction keeps its connection; ClAcesso stays assigned either way.
            If ClAcesso.TransacaoEstaAtiva = False Then ClAcesso.FechaConexao()
        Catch ex As Exception
            If ClAcesso IsNot Nothing AndAlso ClAcesso.TransacaoEstaAtiva = False Then ClAcesso.FechaConexao()
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, Sql, "Gravar")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' SqlDocumento.CondicaoCnpj builds the WHERE condition for the cgc column; an empty condition
    ''' returns the empty list at once without opening a connection.
    ''' </summary>
    Public Function PesquisaCliente_CNPJ(ByVal CNPJ As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CNPJ
        Dim Lista As New List(Of Percistencia.Cliente)
        Try
            Dim Ds As DataSet
            Dim Consulta As String = SqlDocumento.CondicaoCnpj("cgc", CNPJ)

            If Consulta = "" Then Return Lista

            ' This search uses the shared ClAcesso field rather than InciciaAcessoBase, and the
            ' Finally block disposes it and clears it whether or not the query succeeded.
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
            Dim Sql As String = "Select * from tblCliente where " & Consulta
            Ds = ClAcesso.ObtemDataset(Sql, "")
            ' The DataSet overload resolves city names, so each client's Cidade holds a name when
            ' its code exists in Alid005.
            Lista = CriaLista(Ds)
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.PesquisaCliente_CNPJ" & vbCr
            Tratamento.ProcessaErro()
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' The Long code is concatenated as digits, so at most one row is expected, and the list is
    ''' empty when none matches.
    ''' </summary>
    Public Function PesquisaCliente_Codigo(ByVal Codigo As Long) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Codigo
        Dim Lista As New List(Of Percistencia.Cliente)
        Try
            ' If InciciaAcessoBase returned Nothing, the ObtemDataset call throws and the Catch
            ' returns Nothing.
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Dim Sql As String = "Select * from tblCliente where CodCliente=" & Codigo
                Using Ds As DataSet = Acesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(Ds)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.PesquisaCliente_Codigo" & vbCr
            Tratamento.ProcessaErro()
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Same pattern as the CNPJ search, with SqlDocumento.CondicaoCpf building the condition and
    ''' InciciaAcessoBase supplying the connection; an empty condition returns the empty list
    ''' without a query.
    ''' </summary>
    Public Function PesquisaCliente_CPF(ByVal CPF As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CPF
        Dim Lista As New List(Of Percistencia.Cliente)
        Try
            Dim Consulta As String = SqlDocumento.CondicaoCpf("cpf", CPF)
            If Consulta = "" Then Return Lista

            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Dim Sql As String = "Select * from tblCliente where " & Consulta
                Using Ds As DataSet = Acesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(Ds)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.PesquisaCliente_CPF" & vbCr
            Tratamento.ProcessaErro()
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Prefix search: the name is upper-cased and its quotes doubled, e.g. "sil" becomes
    ''' NomeCliente like 'SIL%', and an empty name matches every row with a non-null name.
    ''' </summary>
    Public Function PesquisaCliente_Nome(ByVal Nome As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Nome
        Dim Lista As New List(Of Percistencia.Cliente)
        Try
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Dim Sql As String = "Select * from tblCliente where NomeCliente like '" & Nome.ToUpper.Replace("'", "''") & "%'"
                Using Ds As DataSet = Acesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(Ds)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.PesquisaCliente_Nome" & vbCr
            Tratamento.ProcessaErro()
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Returns every client, including inactive ones, in name order; the second pass of CriaLista
    ''' only edits Cidade, so the order is kept.
    ''' </summary>
    Public Function PesquisaCliente_Todos() As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Todos
        Dim Lista As New List(Of Percistencia.Cliente)
        Try
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Dim Sql As String = "Select * from tblCliente order by NomeCliente"
                Using Ds As DataSet = Acesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(Ds)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.PesquisaCliente_Todos" & vbCr
            Tratamento.ProcessaErro()
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Reconciles Alid005 with the Municipios table. The current Alid005 rows are first cached in
    ''' memory. Each Municipios row that matches a cached city by accent-free name and state updates
    ''' that city's state and IBGE codes. A row with no match is inserted under a new four-digit
    ''' code. The wait cursor shows during the work, and a message box reports success.
    ''' </summary>
    Public Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix
        Dim ListaCidade As List(Of DadosCidade)
        Try
            Dim Cidade As DadosCidade
            ListaCidade = New List(Of DadosCidade)
            ' The cursor is reset on both the success path and the error path, so a failure does
            ' not leave the wait cursor showing.
            Cursor.Current = Cursors.WaitCursor
            ' Fills Variaveis.Estados, which the state lookup below relies on to find each state's
            ' IBGE code.
            Variaveis.CarregaEstados()
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Dim Sql As String = "Select * from alid005 order by cod"
                Using Ds As DataSet = Acesso.ObtemDataset(Sql, "")
                    For I = 0 To Ds.Tables(0).Rows.Count - 1
                        ' DadosCidade is a Structure, so List.Add stores a copy; reusing the
                        ' single Cidade variable for every row does not change entries already in
                        ' the list.
                        Cidade.Cod = Ds.Tables(0).Rows(i)("Cod")
                        ' Only the listed upper-case accented vowels are replaced here. The match
                        ' below also runs Util.SemAcentos on both sides, so this step only shapes
                        ' the cached names.
                        Cidade.Nome = Ds.Tables(0).Rows(I)("nome").ToString.Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                        Cidade.Nome = Cidade.Nome.ToString.Replace("É", "E").Replace("Ê", "E")
                        Cidade.Nome = Cidade.Nome.ToString.Replace("Í", "I").Replace("Î", "I")
                        Cidade.Nome = Cidade.Nome.ToString.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                        Cidade.Nome = Cidade.Nome.ToString.Replace("Ú", "U").Replace("Û", "U")
                        Cidade.Estado = Ds.Tables(0).Rows(I)("estado").ToString
                        ListaCidade.Add(Cidade)
                    Next
                End Using

                ' Municipios is the source of the names and codes; every one of its rows ends in
                ' exactly one UPDATE or INSERT on Alid005.
                Sql = "select * from Municipios order by Municipio"
                Using DsCid As DataSet = Acesso.ObtemDataset(Sql, "")
                    For I = 0 To DsCid.Tables(0).Rows.Count - 1
                        Dim Atualiza As Boolean = False
                        Dim ValorCMunic As String = DsCid.Tables(0).Rows(i)("Municipio").ToString
                        Dim CodMunic As String = ""
                        For II As Integer = 0 To ListaCidade.Count - 1
                            ' A match needs equal names after Util.SemAcentos, compared with
                            ' ordinal String.Equals, so case matters. The cached state must also
                            ' be empty or equal the row's "Unidade Federativa", ignoring case.
                            ' Concatenating "" turns a Nothing state into "". The first matching
                            ' cached city wins.
                            If Util.SemAcentos(ValorCMunic).Equals(Util.SemAcentos(ListaCidade(II).Nome)) AndAlso (ListaCidade(II).Estado & "" = "" OrElse ListaCidade(II).Estado.ToUpper = DsCid.Tables(0).Rows(i)("Unidade Federativa").ToString.ToUpper) Then
                                CodMunic = ListaCidade(II).Cod.ToString
                                Atualiza = True
                                Exit For
                            End If
                        Next
                        Dim Uf As String = ""
                        Dim CodIBGE As String = ""
                        ' The row's "Unidade Federativa" must equal the state's Nome in upper case
                        ' exactly. When no state matches, Uf and CodIBGE stay "", and an empty
                        ' state IBGE code is written.
                        For II As Integer = 0 To Variaveis.Estados.Count - 1
                            If DsCid.Tables(0).Rows(i)("Unidade Federativa").Equals(Variaveis.Estados(II).Nome.ToUpper) Then
                                Uf = DsCid.Tables(0).Rows(I)("Unidade Federativa")
                                CodIBGE = Variaveis.Estados(II).Codigo
                                Exit For
                            End If
                        Next

                        ' The update rewrites the state text and both IBGE codes of the matched
                        ' city but leaves its name and code untouched.
                        If Atualiza = True Then
                            Sql = "Update alid005 set "
                            Sql &= "ESTADO='" & DsCid.Tables(0).Rows(i)("Unidade Federativa").ToString & "',"
                            Sql &= "CodigoIBGEMunicipio='" & DsCid.Tables(0).Rows(i)("Codigo do Municipio").ToString & "',"
                            Sql &= "CodigoIBGEEstado='" & CodIBGE & "' Where cod='" & CodMunic & "'"
                        Else
                            ' The new code is the last cached code plus one, padded to four
                            ' digits, e.g. "0123" gives CLng 123 + 1 = 124, then "0000124", then
                            ' "0124". Past 9999 only the last four digits remain, e.g. 10000 gives
                            ' "0000". An empty cache makes the index -1 and throws.
                            Dim NovoCod As String = Right("0000" & CStr(CLng(ListaCidade(ListaCidade.Count - 1).Cod) + 1), 4)
                            Sql = "Insert into alid005 " & _
                                  "(Estado,CodigoIBGEMunicipio,CodigoIBGEEstado,cod,Nome) values('" & _
                                  DsCid.Tables(0).Rows(i)("Unidade Federativa").ToString & "','" & _
                                  DsCid.Tables(0).Rows(i)("Codigo do Municipio").ToString & "','" & _
                                  CodIBGE & "','" & _
                                  NovoCod & "','" & _
                                  DsCid.Tables(0).Rows(i)("Municipio").ToString.Replace("'", "''") & "')"
                            ' The new city is appended to the cache, so a later Municipios row
                            ' with the same name and state matches it, and the next new code
                            ' counts on from it.
                            Cidade.Cod = NovoCod
                            Cidade.Nome = DsCid.Tables(0).Rows(i)("Municipio").ToString.Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                            Cidade.Nome = Cidade.Nome.ToString.Replace("É", "E").Replace("Ê", "E")
                            Cidade.Nome = Cidade.Nome.ToString.Replace("Í", "I").Replace("Î", "I")
                            Cidade.Nome = Cidade.Nome.ToString.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                            Cidade.Nome = Cidade.Nome.ToString.Replace("Ú", "U").Replace("Û", "U").Replace("'", "''")
                            Cidade.Estado = Uf
                            ListaCidade.Add(Cidade)
                        End If
                        ' The result of each statement is not checked. Rows are applied one by one
                        ' with no transaction in this method, so an exception leaves the earlier
                        ' rows already written.
                        Acesso.ExecutaSql(Sql, False, 0, False)
                    Next
                End Using
            End Using
            Cursor.Current = Cursors.Default
            ' Shown only when every row was processed; a failure is reported through
            ' TratamentoErro instead.
            MsgBox("Operação Terminada.", MsgBoxStyle.Information, "Aviso")
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            ' The label passed to TratamentoErro names a different method, so logs for this
            ' routine appear under that text.
            Tratamento.Metodo = "ClienteSelvinix.AlteraCreditoCliente" & vbCr
            If Ln.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Ln(1)))
            Tratamento.ProcessaErro()
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
    End Sub
    Private Function Busca_CidadeCodigo(ByVal Codigo As String) As String
        Dim Retorno As String = ""
        Try
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Dim Sql As String = "Select * from Alid005 where cod='" & Right("0000" & Codigo, 4) & "'"
                Using Ds As DataSet = Acesso.ObtemDataset(Sql, "")
                    If Ds.Tables(0).Rows.Count > 0 Then
                        Retorno = Ds.Tables(0).Rows(0)("Nome").ToString
                    End If
                End Using
            End Using
        Catch ex As Exception
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
        Return (Retorno)
    End Function
    ''' <summary>
    ''' Sets TipoCliente and IE of one client, turning Nothing arguments into "". There is no Try,
    ''' so any exception, including the one from a Nothing connection, reaches the caller; the
    ''' result is ExecutaSql's return converted with CBool.
    ''' </summary>
    Public Function AlterarTipoEInscricao(ByVal codigo As Long, ByVal tipoCliente As String, ByVal inscricaoEstadual As String) As Boolean
        Dim sql As String = "update tblCliente set TipoCliente='" & If(tipoCliente, "").Replace("'", "''") & "',IE='" & If(inscricaoEstadual, "").Replace("'", "''") & "' where CodCliente=" & codigo
        Using Acesso As AcessoDadosST = InciciaAcessoBase()
            Return CBool(Acesso.ExecutaSql(sql, False, 0, False))
        End Using
    End Function
    ''' <summary>
    ''' Updates every editable column of an existing client, keyed by Codigo. It fills
    ''' TipoContribuinte when missing, truncates fields through UtilNFe.TruncaCamposClienteNFe and
    ''' blanks optional Nothing fields first. Ativo is forced to -1, so a saved client is always
    ''' active again. Any exception returns False.
    ''' </summary>
    Public Function Alterar(ByVal cliente As Cliente) As Boolean Implements Icliente.Alterar
        Dim AlterarClientes As Boolean
        Try
            Dim Sql As String = ""
            Dim Retorno As Boolean = False
            'TipoContribuinte
            If cliente.TipoContribuinte Is Nothing AndAlso cliente.InscricaoEstaduas.Length > 0 Then
                If cliente.InscricaoEstaduas.LastIndexOf("ISENT") > -1 Then
                    cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
                Else
                    cliente.TipoContribuinte = "1 - Contribuinte ICMS"
                End If
            ElseIf cliente.TipoContribuinte Is Nothing Then
                cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
            End If
            ' Truncation runs after the type default, so the chosen type text also passes through
            ' it; the returned client replaces the argument.
            cliente = UtilNFe.TruncaCamposClienteNFe(cliente)
            ' These fields are escaped below with Replace directly, which would throw on Nothing;
            ' mapping them to "" keeps the update going and clears the column.
            If cliente.InscricaoSuframa Is Nothing Then cliente.InscricaoSuframa = ""
            If cliente.InscricaoMunicipal Is Nothing Then cliente.InscricaoMunicipal = ""
            If cliente.DocEstrangeiro Is Nothing Then cliente.DocEstrangeiro = ""
            If cliente.Telefone2 Is Nothing Then cliente.Telefone2 = ""
            If cliente.Fantasia Is Nothing Then cliente.Fantasia = ""
            If cliente.Email Is Nothing Then cliente.Email = ""
            If cliente.Complemento Is Nothing Then cliente.Complemento = ""

            Sql = "update tblCliente Set "
            Sql &= "NomeCliente='" & cliente.Nome.ToString.Replace("'", "''") & "',"
            Sql &= "CGC='" & TextoSql(cliente.CNPJ) & "',"
            Sql &= "CPF='" & TextoSql(cliente.CPF) & "',"
            Sql &= "Rua='" & cliente.Endereco.ToString.Replace("'", "''") & "',"
            Sql &= "Numero='" & cliente.Numero.ToString.Replace("'", "''") & "',"
            Sql &= "Bairro='" & cliente.Bairro.ToString.Replace("'", "''") & "',"
            Sql &= "Cidade='" & cliente.Cidade.ToString.Replace("'", "''") & "',"
            Sql &= "UF='" & cliente.Estado.ToString.Replace("'", "''") & "',"
            Sql &= "CEP='" & cliente.CEP.ToString.Replace("'", "''") & "',"
            Sql &= "Fone1='" & cliente.Telefone.ToString.Replace("'", "''") & "',"
            Sql &= "Fone2='" & cliente.Telefone2.ToString.Replace("'", "''") & "',"
            Sql &= "IE='" & TextoSql(cliente.InscricaoEstaduas) & "',"
            Sql &= "TipoCliente='" & TextoSql(cliente.TipoCliente) & "',"
            ' The row is reactivated on every save, whatever the client's Ativo value.
            Sql &= "Ativo=-1,"
            Sql &= "fantasia='" & cliente.Fantasia.ToString.Replace("'", "''") & "',"
            Sql &= "Email='" & cliente.Email.ToString.Replace("'", "''") & "',"
            Sql &= "codCidade='" & TextoSql(cliente.CodCidade) & "',"
            ' The 60-character cut is applied after quotes are doubled, so each quote in the
            ' complement uses two of the 60 characters.
            Sql &= "Complemento='" & Left(cliente.Complemento.Replace("'", "''"), 60) & "',"
            ' CodUsuario and CodigoIBGEPais are escaped directly, so they must not be Nothing; the
            ' DataSet overload of CriaLista always fills CodigoIBGEPais.
            Sql &= "CodUsuario='" & cliente.CodUsuario.ToString.Replace("'", "''") & "',"
            Sql &= "CodigoIBGEPais='" & cliente.CodigoIBGEPais.ToString.Replace("'", "''") & "',"
            Sql &= "TipoContribuinte='" & cliente.TipoContribuinte.Replace("'", "''") & "',"
            Sql &= "InscricaoSuframa='" & cliente.InscricaoSuframa.Replace("'", "''") & "',"
            Sql &= "InscricaoMunicipal='" & cliente.InscricaoMunicipal.Replace("'", "''") & "',"
            Sql &= "DocEstrangeiro='" & cliente.DocEstrangeiro.Replace("'", "''") & "',"
            Sql &= "Pais='" & TextoSql(cliente.Pais) & "'"
            Sql &= " Where CodCliente=" & cliente.Codigo
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                ' Retorno turns True only when ExecutaSql reports success; a False result returns
                ' False without logging.
                If Acesso.ExecutaSql(Sql, False, 0, False) Then
                    Retorno = True
                End If
            End Using
            AlterarClientes = Retorno
        Catch ex As Exception
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.Alterar" & vbCr
            Tratamento.ProcessaErro()
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
        Return AlterarClientes
    End Function
    ''' <summary>
    ''' Inserts a new client with the NFe column set. The type default is the same as in Alterar,
    ''' but truncation happens after only three fields are blanked. Most values go through TextoSql,
    ''' so Nothing becomes "". Complemento is escaped directly and must not be Nothing. CodCliente
    ''' is not in the column list, and the new row is always active.
    ''' </summary>
    Public Function Incluir(ByVal cliente As Cliente) As Boolean Implements Icliente.Incluir
        Dim IncluirClientes As Boolean
        Try
            'INICIAR VARIAVEIS
            Dim Sql As String = ""
            ' Same defaulting rule as Alterar: "ISENT" in the IE gives the exempt type, other
            ' non-empty IE gives ICMS, and no IE gives exempt; a Nothing IE with no type throws
            ' and returns False.
            If cliente.TipoContribuinte Is Nothing AndAlso cliente.InscricaoEstaduas.Length > 0 Then
                If cliente.InscricaoEstaduas.LastIndexOf("ISENT") > -1 Then
                    cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
                Else
                    cliente.TipoContribuinte = "1 - Contribuinte ICMS"
                End If
            ElseIf cliente.TipoContribuinte Is Nothing Then
                cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
            End If
            If cliente.InscricaoSuframa Is Nothing Then cliente.InscricaoSuframa = ""
            If cliente.InscricaoMunicipal Is Nothing Then cliente.InscricaoMunicipal = ""
            If cliente.DocEstrangeiro Is Nothing Then cliente.DocEstrangeiro = ""
            ' Truncation comes after the optional fields are blanked, so its output never has
            ' Nothing in those three fields.
            cliente = UtilNFe.TruncaCamposClienteNFe(cliente)
            Dim Retorno As Boolean = False
            Sql = "Insert into tblCliente (NomeCliente,CGC,CPF,Rua,Numero,Bairro,Cidade,UF,CEP,Fone1,Fone2,"
            Sql &= "IE,TipoCliente,Ativo,fantasia,email,CodCidade,complemento,CodUsuario,Pais,CodigoIBGEPais,"
            Sql &= "TipoContribuinte,InscricaoSuframa,InscricaoMunicipal,DocEstrangeiro) Values("
            Sql &= "'" & TextoSql(cliente.Nome) & "',"
            Sql &= "'" & TextoSql(cliente.CNPJ) & "',"
            Sql &= "'" & TextoSql(cliente.CPF) & "',"
            Sql &= "'" & TextoSql(cliente.Endereco) & "',"
            Sql &= "'" & TextoSql(cliente.Numero) & "',"
            Sql &= "'" & TextoSql(cliente.Bairro) & "',"
            Sql &= "'" & TextoSql(cliente.Cidade) & "',"
            Sql &= "'" & TextoSql(cliente.Estado) & "',"
            Sql &= "'" & TextoSql(cliente.CEP) & "',"
            Sql &= "'" & TextoSql(cliente.Telefone) & "',"
            Sql &= "'" & TextoSql(cliente.Telefone2) & "',"
            Sql &= "'" & TextoSql(cliente.InscricaoEstaduas) & "',"
            Sql &= "'" & TextoSql(cliente.TipoCliente) & "',"
            Sql &= "-1,"
            Sql &= "'" & TextoSql(cliente.Fantasia) & "',"
            Sql &= "'" & TextoSql(cliente.Email) & "',"
            Sql &= "'" & TextoSql(cliente.CodCidade) & "',"
            ' Same 60-character cut after quote doubling as in Alterar.
            Sql &= "'" & Left(cliente.Complemento.Replace("'", "''"), 60) & "',"
            Sql &= "'" & TextoSql(cliente.CodUsuario) & "',"
            Sql &= "'" & TextoSql(cliente.Pais) & "',"
            Sql &= "'" & TextoSql(cliente.CodigoIBGEPais) & "',"
            Sql &= "'" & cliente.TipoContribuinte.Replace("'", "''") & "',"
            Sql &= "'" & cliente.InscricaoSuframa.Replace("'", "''") & "',"
            Sql &= "'" & cliente.InscricaoMunicipal.Replace("'", "''") & "',"
            Sql &= "'" & cliente.DocEstrangeiro.Replace("'", "''") & "')"
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                If Acesso.ExecutaSql(Sql, False, 0, False) Then
                    Retorno = True
                End If
            End Using
            IncluirClientes = Retorno
        Catch ex As Exception
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.Incluir" & vbCr
            Tratamento.ProcessaErro()
        Finally
            If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            ClAcesso = Nothing
        End Try
        Return IncluirClientes
    End Function
    ''' <summary>
    ''' Adds a city under the next code, which is the highest existing cod plus one, or 1 for an
    ''' empty table. There is no zero padding here, so a top code of "0124" gives "125". It returns
    ''' the new code, or "" when ExecutaSql reports failure. There is no Try, so exceptions,
    ''' including a non-numeric top cod, reach the caller.
    ''' </summary>
    Public Function IncluirCidade(ByVal cidade As Cidade) As String Implements Icliente.IncluirCidade
        Dim Sql As String = ""
        Dim Retorno As String = ""
        Dim CodMax As String = "Select cod from alid005 order by cod desc"
        Dim Cod As String = ""
        Using Acesso As AcessoDadosST = InciciaAcessoBase()
            Using Dscod As DataSet = Acesso.ObtemDataset(CodMax, "")
                If Dscod.Tables(0).Rows.Count > 0 Then
                    Cod = CInt(Dscod.Tables(0).Rows(0)("Cod").ToString) + 1
                Else
                    Cod = CStr(1)
                End If
                Sql = "Insert into Alid005 (Cod,Nome,Estado,CodigoIBGEMunicipio,CodigoIBGEEstado) values("
                ' Cod is written unquoted, unlike the quoted four-digit codes that AcertaTbCidade
                ' inserts.
                Sql &= Cod & ","
                Sql &= "'" & cidade.Nome.Replace("'", "''") & "',"
                Sql &= "'" & TextoSql(cidade.Estado) & "',"
                Sql &= "'" & TextoSql(cidade.IBGECidade) & "',"
                Sql &= "'" & TextoSql(cidade.IBGEEstado) & "')"
                If Acesso.ExecutaSql(Sql, False, 0, False) Then Retorno = Cod Else Retorno = ""
            End Using
        End Using
        Return Retorno
    End Function
    ''' <summary>
    ''' Nothing becomes "", which returns the clients whose CodUsuario is empty; on failure the
    ''' result is Nothing.
    ''' </summary>
    Public Function PesquisaCliente_CodigoUsuario(ByVal Codigo As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        Dim Lista As New List(Of Percistencia.Cliente)
        Try
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Dim Sql As String = "Select * from tblCliente where CodUsuario='" & If(Codigo, "").Replace("'", "''") & "'"
                Using Ds As DataSet = Acesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(Ds)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Ln() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenravan.PesquisaCliente_Codigo" & vbCr
            Tratamento.ProcessaErro()
        End Try
        Return Lista
    End Function


    ''' <summary>
    ''' Builds one of three queries. A non-empty IBGE code gives an exact match on
    ''' codigoIBGEMunicipio and ignores the other arguments. Otherwise a positive Codigo adds a cod
    ''' filter, and the state and name act as LIKE prefixes. Empty strings give '%', which matches
    ''' every non-null value, e.g. (0, "SP") gives estado like 'SP%' and nome like '%'. Any error
    ''' returns Nothing.
    ''' </summary>
    Private Function Busca_Cidade(ByVal Codigo As Long, Optional ByVal Estado As String = "", Optional ByVal Cidade As String = "", Optional ByVal CodIbgeCidade As String = "") As List(Of Percistencia.Cidade) Implements Icliente.Busca_Cidade
        Dim Lista As New List(Of Percistencia.Cidade)
        Dim Sql As String = ""
        Try
            Dim EstadoConsulta As String = If(Estado, "").Replace("'", "''")
            Dim CidadeConsulta As String = If(Cidade, "").Replace("'", "''")
            Dim CidadeIbgeConsulta As String = If(CodIbgeCidade, "").Replace("'", "''")

            If CidadeIbgeConsulta.Length = 0 Then
                If Codigo > 0 Then
                    Sql = "Select * from Alid005 where cod=" & Codigo & " and estado like '" & EstadoConsulta & "%' and nome like '" & CidadeConsulta & "%'"
                Else
                    Sql = "Select * from Alid005 where estado like '" & EstadoConsulta & "%' and nome like '" & CidadeConsulta & "%'"
                End If
            Else
                Sql = "Select * from Alid005 where codigoIBGEMunicipio = '" & CidadeIbgeConsulta & "'"
            End If
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Using Ds As DataSet = Acesso.ObtemDataset(Sql, "")
                    For I = 0 To Ds.Tables(0).Rows.Count - 1
                        Dim Cidade2 As New Percistencia.Cidade
                        ' CLng on Cod means a non-numeric code throws and the whole lookup returns
                        ' Nothing.
                        Cidade2.Codigo = CLng(Ds.Tables(0).Rows(i)("Cod").ToString)
                        Cidade2.Estado = Ds.Tables(0).Rows(i)("Estado").ToString
                        Cidade2.IBGECidade = Ds.Tables(0).Rows(i)("CodigoIBGEMunicipio").ToString
                        Cidade2.IBGEEstado = Ds.Tables(0).Rows(i)("CodigoIBGEEstado").ToString
                        Cidade2.Nome = Ds.Tables(0).Rows(i)("nome").ToString
                        Lista.Add(Cidade2)
                    Next
                    If Acesso.TransacaoEstaAtiva = False Then
                        Acesso.Dispose()
                        Ds.Dispose()
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' The Catch works on the ClAcesso field rather than on the connection opened above;
            ' the list becomes Nothing, and the failure is logged with the SQL text and raised as
            ' AdoCliente_Erro.
            If ClAcesso IsNot Nothing AndAlso ClAcesso.TransacaoEstaAtiva = False Then ClAcesso.Dispose()
            Lista = Nothing
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, Sql, "Busca_Cidade")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Searches active clients with any mix of filters. The flags choose the column list (code and
    ''' name only, the cupom columns, or all), and the reader overload of CriaLista must get the
    ''' same flags so it reads only those columns. The WHERE text is built up step by step. A
    ''' failure returns the list as it stood, usually empty.
    ''' </summary>
    Private Function Pesquisa(Optional ByVal IdCliente As String = "", Optional ByVal Nome As String = "", Optional ByVal Cnpj As String = "", Optional ByVal CPF As String = "", Optional ByVal QualquerParte As Boolean = False, Optional ByVal Cidade As String = "", Optional ByVal Bairro As String = "", Optional ByVal Fantasia As String = "", Optional ByVal LcCabecalho As Boolean = False, Optional ByVal LcDadosCupom As Boolean = False) As List(Of Percistencia.Cliente) Implements Icliente.Pesquisa
        Dim Lista As New List(Of Percistencia.Cliente)
        Dim sql As String = ""
        Try
            Dim Aux As String = ""
            If LcCabecalho Then
                sql = "Select CodCliente,NomeCliente from tblCliente(nolock)"
            ElseIf LcDadosCupom Then
                sql = "Select CodCliente,NomeCliente,CGC,CPF,Bairro,CEP,UF,Numero,Complemento,Rua,Cidade,CodCidade,fONE1,Email,TipoCliente from tblCliente(nolock)"
            Else
                sql = "Select * from tblCliente(nolock)"
            End If

            ' CDbl on a non-numeric IdCliente throws, which is logged and returns an empty list;
            ' the ID is concatenated as given, so "007" is written as CodCliente=007.
            If IdCliente.Length > 0 AndAlso CDbl(IdCliente) > 0 Then
                If Aux.Length > 0 Then
                    Aux &= " and "
                Else
                    ' Each filter uses the same join rule: the first condition opens with " Where
                    ' ", and each later one is joined with " and ".
                    Aux = " Where "
                End If
                Aux &= "CodCliente=" & IdCliente
            End If
            If Nome.Length > 0 Then
                If Aux.Length > 0 Then
                    Aux &= " and "
                Else
                    Aux = " Where "
                End If
                ' QualquerParte adds a leading %, turning the prefix search into a contains
                ' search, e.g. "ana" gives NomeCliente like '%ana%' instead of like 'ana%'.
                Aux &= "NomeCliente like '" & If(QualquerParte, "%", "") & Nome.Replace("'", "''") & "%'"
            End If
            If Cnpj.Length > 0 Then
                If Aux.Length > 0 Then
                    Aux &= " and "
                Else
                    Aux = " Where "
                End If
                ' CNPJ, CPF, neighbourhood, city and trade name use exact equality, not LIKE, so
                ' the text must match the stored formatting exactly.
                Aux &= "cgc='" & Cnpj.Replace("'", "''") & "'"
            End If
            If CPF.Length > 0 Then
                If Aux.Length > 0 Then
                    Aux &= " and "
                Else
                    Aux = " Where "
                End If
                Aux &= "cpf='" & CPF.Replace("'", "''") & "'"
            End If
            If Bairro.Length > 0 Then
                If Aux.Length > 0 Then
                    Aux &= " and "
                Else
                    Aux = " Where "
                End If
                Aux &= "Bairro='" & Bairro.Replace("'", "''") & "'"
            End If
            If Cidade.Length > 0 Then
                If Aux.Length > 0 Then
                    Aux &= " and "
                Else
                    Aux = " Where "
                End If
                Aux &= "Cidade='" & Cidade.Replace("'", "''") & "'"
            End If
            If Fantasia.Length > 0 Then
                If Aux.Length > 0 Then
                    Aux &= " and "
                Else
                    Aux = " Where "
                End If
                Aux &= "Fantasia='" & Fantasia.Replace("'", "''") & "'"
            End If
            ' Ativo=true is always appended, so every query carries a WHERE clause and returns
            ' only active clients, e.g. Nome "ana" alone gives " Where NomeCliente like 'ana%' and
            ' Ativo=true".
            If Aux.Length > 0 Then
                Aux &= " and "
            Else
                Aux = " Where "
            End If
            Aux &= "Ativo=true"
            If Aux.Length > 0 Then sql &= Aux
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                ' The reader is read to the end by CriaLista before it is closed below.
                Using Dr As IDataReader = Acesso.ObtemDataRead(sql, False)
                    Lista = CriaLista(Dr, LcCabecalho, LcDadosCupom)
                    ' The reader and connection are closed only outside an open transaction, so a
                    ' surrounding transaction keeps its connection.
                    If Acesso.TransacaoEstaAtiva = False Then
                        Dr.Close()
                        Acesso.FechaConexao()
                    End If
                End Using
            End Using
        Catch ex As Exception
            If ClAcesso IsNot Nothing AndAlso ClAcesso.TransacaoEstaAtiva = False Then ClAcesso.FechaConexao()
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, sql, "Pesquisa")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' A Codigo of 0 inserts a client with the full column set; any other value updates that code's
    ''' row. CDbl on a non-numeric code throws, which is logged and returns False. Many text fields
    ''' are escaped with Replace directly rather than TextoSql, so a Nothing in any of them makes
    ''' the save fail.
    ''' </summary>
    Private Function Gravar(ByVal Cliente As Cliente) As Boolean Implements Icliente.Gravar
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Try
            If CDbl(Cliente.Codigo) = 0 Then
                Sql = "insert into tblcliente (NomeCliente,CGC,CPF,Bairro,Rua,CEP,UF,Numero,Complemento,IE,"
                Sql &= "rg,codcidade,Cidade,Fone1,Fone2,Fax,email,Ativo,Contato,fantasia,admissao,RuaC,BairroC,"
                Sql &= "CidadeC,UFC,cepc,RuaE,BairroE,CidadeE,UFE,CepE,NumeroE,Renda,RendaFamiliar,"
                Sql &= "Pai,mae,localtrabalho,EndTrab,FoneTRab,TipoCliente,LimiteCredito"
                Sql &= ")Values("
                Sql &= "'" & Cliente.Nome.Replace("'", "''") & "',"
                Sql &= "'" & TextoSql(Cliente.CNPJ) & "',"
                Sql &= "'" & TextoSql(Cliente.CPF) & "',"
                Sql &= "'" & Cliente.Bairro.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.Endereco.Replace("'", "''") & "',"
                Sql &= "'" & TextoSql(Cliente.CEP) & "',"
                Sql &= "'" & TextoSql(Cliente.Estado) & "',"
                Sql &= "'" & TextoSql(Cliente.Numero) & "',"
                Sql &= "'" & Cliente.Complemento.Replace("'", "''") & "',"
                Sql &= "'" & TextoSql(Cliente.InscricaoEstadual) & "',"
                Sql &= "'" & TextoSql(Cliente.rg) & "',"
                Sql &= "'" & TextoSql(Cliente.CodCidade) & "',"
                Sql &= "'" & TextoSql(Cliente.Cidade) & "',"
                Sql &= "'" & TextoSql(Cliente.Fone1) & "',"
                Sql &= "'" & TextoSql(Cliente.Fone2) & "',"
                Sql &= "'" & TextoSql(Cliente.Fax) & "',"
                Sql &= "'" & TextoSql(Cliente.Email) & "',"
                ' The Boolean is written unquoted as "True" or "False"; Alterar and Incluir write
                ' -1 instead.
                Sql &= CStr(Cliente.Ativo) & ","
                Sql &= "'" & Cliente.contato.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.Fantasia.Replace("'", "''") & "',"
                ' A valid admission date is rewritten as day/month/two-digit-year text, and
                ' anything else is stored as an empty string.
                If IsDate(Cliente.admissao) Then
                    Sql &= "'" & Format(CDate(Cliente.admissao), "dd/MM/yy") & "',"
                Else
                    Sql &= "'',"
                End If
                Sql &= "'" & Cliente.EnderecoC.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.BairroC.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.CidadeC.Replace("'", "''") & "',"
                Sql &= "'" & TextoSql(Cliente.UFC) & "',"
                Sql &= "'" & TextoSql(Cliente.CepC) & "',"
                Sql &= "'" & Cliente.EnderecoE.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.BairroE.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.CidadeE.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.UFE.Replace("'", "''") & "',"
                Sql &= "'" & TextoSql(Cliente.CepE) & "',"
                Sql &= "'" & Cliente.NumeroE.Replace("'", "''") & "',"
                ' Incomes and credit limit go in as quoted text from CStr, which uses the current
                ' culture, e.g. 1500.5 becomes '1500,5' under a comma-decimal culture.
                Sql &= "'" & CStr(Cliente.RInd) & "',"
                Sql &= "'" & CStr(Cliente.RendaFamiliar) & "',"
                Sql &= "'" & Cliente.Pai.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.mae.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.localtrabalho.Replace("'", "''") & "',"
                Sql &= "'" & Cliente.EnderecoTrab.Replace("'", "''") & "',"
                Sql &= "'" & TextoSql(Cliente.FoneTRab) & "',"
                ' The type text comes only from Fisico, mirroring how the readers set Fisico and
                ' Juridico from TipoCliente.
                If Cliente.Fisico = True Then
                    Sql &= "'Físico',"
                Else
                    Sql &= "'Jurídico',"
                End If
                Sql &= "'" & CStr(Cliente.LimiteCredito) & "')"
            Else
                ' The update writes the same columns as the insert except the code, which selects
                ' the row in the WHERE clause.
                Sql = "Update tblcliente set "
                Sql &= "NomeCliente='" & Cliente.Nome.Replace("'", "''") & "',"
                Sql &= "CGC='" & TextoSql(Cliente.CNPJ) & "',"
                Sql &= "CPF='" & TextoSql(Cliente.CPF) & "',"
                Sql &= "Bairro='" & Cliente.Bairro.Replace("'", "''") & "',"
                Sql &= "Rua='" & Cliente.Endereco.Replace("'", "''") & "',"
                Sql &= "CEP='" & TextoSql(Cliente.CEP) & "',"
                Sql &= "UF='" & TextoSql(Cliente.Estado) & "',"
                Sql &= "Numero='" & TextoSql(Cliente.Numero) & "',"
                Sql &= "Complemento='" & Cliente.Complemento.Replace("'", "''") & "',"
                Sql &= "IE='" & TextoSql(Cliente.InscricaoEstadual) & "',"
                Sql &= "rg='" & TextoSql(Cliente.rg) & "',"
                Sql &= "codcidade='" & TextoSql(Cliente.CodCidade) & "',"
                Sql &= "Cidade='" & TextoSql(Cliente.Cidade) & "',"
                Sql &= "Fone1='" & TextoSql(Cliente.Fone1) & "',"
                Sql &= "Fone2='" & TextoSql(Cliente.Fone2) & "',"
                Sql &= "Fax='" & TextoSql(Cliente.Fax) & "',"
                Sql &= "email='" & TextoSql(Cliente.Email) & "',"
                Sql &= "Ativo=" & CStr(Cliente.Ativo) & ","
                Sql &= "Contato='" & Cliente.contato.Replace("'", "''") & "',"
                Sql &= "fantasia='" & Cliente.Fantasia.Replace("'", "''") & "',"
                If IsDate(Cliente.admissao) Then
                    Sql &= "admissao='" & Format(CDate(Cliente.admissao), "dd/MM/yy") & "',"
                Else
                    Sql &= "admissao='',"
                End If
                Sql &= "RuaC='" & Cliente.EnderecoC.Replace("'", "''") & "',"
                Sql &= "BairroC='" & Cliente.BairroC.Replace("'", "''") & "',"
                Sql &= "CidadeC='" & Cliente.CidadeC.Replace("'", "''") & "',"
                Sql &= "UFC='" & TextoSql(Cliente.UFC) & "',"
                Sql &= "cepc='" & TextoSql(Cliente.CepC) & "',"
                Sql &= "RuaE='" & Cliente.EnderecoE.Replace("'", "''") & "',"
                Sql &= "BairroE='" & Cliente.BairroE.Replace("'", "''") & "',"
                Sql &= "CidadeE='" & Cliente.CidadeE.Replace("'", "''") & "',"
                Sql &= "UFE='" & Cliente.UFE.Replace("'", "''") & "',"
                Sql &= "CepE='" & TextoSql(Cliente.CepE) & "',"
                Sql &= "NumeroE='" & Cliente.NumeroE.Replace("'", "''") & "',"
                Sql &= "Renda='" & CStr(Cliente.RInd) & "',"
                Sql &= "RendaFamiliar='" & CStr(Cliente.RendaFamiliar) & "',"
                Sql &= "Pai='" & Cliente.Pai.Replace("'", "''") & "',"
                Sql &= "mae='" & Cliente.mae.Replace("'", "''") & "',"
                Sql &= "localtrabalho='" & Cliente.localtrabalho.Replace("'", "''") & "',"
                Sql &= "EndTrab='" & Cliente.EnderecoTrab.Replace("'", "''") & "',"
                Sql &= "FoneTRab='" & TextoSql(Cliente.FoneTRab) & "',"
                If Cliente.Fisico = True Then
                    Sql &= "TipoCliente='Físico',"
                Else
                    Sql &= "TipoCliente='Jurídico',"
                End If
                Sql &= "LimiteCredito='" & CStr(Cliente.LimiteCredito) & "'"
                Sql &= " Where CodCliente=" & Cliente.Codigo.ToString
            End If
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                If Acesso.ExecutaSql(Sql, False, 0, False) Then
                    Retorno = True
                End If
                ' The connection is closed only when no transaction is open, so a caller's
                ' transaction keeps it.
                If Not Acesso.TransacaoEstaAtiva Then Acesso.FechaConexao()
            End Using
        Catch ex As Exception
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.FechaConexao()
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, Sql, "Gravar")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Deletes one client by code; CLng makes a non-numeric code throw before any SQL runs.
    ''' </summary>
    Private Function Excluir(ByVal Codigo As String) As Boolean Implements Icliente.Excluir
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Try
            Using Acesso As AcessoDadosST = InciciaAcessoBase()
                Sql = "Delete From tblcliente where CodCliente=" & CLng(Codigo)
                ' A failed delete is turned into an exception carrying the access layer's error
                ' text, or a generic message. It then goes through the same logging and
                ' AdoCliente_Erro event as any other error and returns False.
                If Acesso.ExecutaSql(Sql, False, 0, False) Then
                    Retorno = True
                Else
                    If Acesso.ErroOcorrido.Length > 0 Then
                        Throw New Exception(Acesso.ErroOcorrido)
                    Else
                        Throw New Exception("Falha ao Excluir o Registro.")
                    End If
                End If
            End Using
        Catch ex As Exception
            If ClAcesso IsNot Nothing AndAlso ClAcesso.TransacaoEstaAtiva = False Then ClAcesso.FechaConexao()
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("BeltaRex", "ClienteFenravan", ex.Message, Sql, "Excluir")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Maps Nothing to "" and doubles single quotes, e.g. D'Ávila becomes D''Ávila; callers add the
    ''' surrounding quotes themselves.
    ''' </summary>
    Private Shared Function TextoSql(ByVal Valor As String) As String
        Return If(Valor, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' The in-memory city cache used only by AcertaTbCidade_Selvinix. Cod is held as text and
    ''' turned into a number only when the next code is computed, and Estado may be empty, which
    ''' lets the city match any state.
    ''' </summary>
    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure
End Class
