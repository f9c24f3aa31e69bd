' Reads and writes client rows in alid001 and city rows in alid005 through Dapper, turning them
' into Percistencia.Cliente and Percistencia.Cidade objects for the Icliente interface. Every
' statement runs on the connection and optional transaction given to the constructor, so a caller
' that wants several calls in one unit of work passes the same transaction to the constructor. The
' six PesquisaCliente searches send their rows through CriaLista, which calls Busca_Cidade(0) once
' to turn numeric city codes into names. AcertaTbCidade_Selvinix reconciles alid005 with a
' Municipios table. Failures are caught inside the methods and then logged with a message box
' (list methods return Nothing), logged through ControleErro with AdoCliente_Erro raised, or
' turned into False or an empty string without logging.
Imports BeltaRex.Util
Imports BeltaRex.Percistencia
Imports Dapper
Imports System.Windows.Forms

Public Class ClienteFenroTroDapper
    Implements Icliente
    ''' <summary>
    ''' Raised with the exception message by Pesquisa, Gravar, Excluir and BuscaCidade after they
    ''' log a failure, so a caller can react to errors that those methods otherwise absorb.
    ''' </summary>
    Public Event AdoCliente_Erro(Descricao As String)
    ''' <summary>
    ''' Connection used by every query and command in the class; it is assigned only in the
    ''' constructor.
    ''' </summary>
    Dim _conn As IDbConnection
    ''' <summary>
    ''' Passed to each Dapper call; when Nothing the statements run outside any transaction, and
    ''' when set it must belong to _conn.
    ''' </summary>
    Dim _transaction As IDbTransaction
    ''' <summary>
    ''' Working copy of one alid005 row in AcertaTbCidade_Selvinix, with Nome stripped of upper-case
    ''' accented vowels. Because it is a structure, each List.Add stores a copy, so one variable can
    ''' be refilled and added again.
    ''' </summary>
    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure
    'Nome do Projeto
    Protected ReadOnly GlNomeProjeto As String
    ''' <summary>
    ''' Both read-only project fields are set only in the constructor and stay Nothing when the
    ''' matching UtilNFe value is blank or white space.
    ''' </summary>
    Protected ReadOnly SistemaImplementado As String
    ''' <summary>
    ''' Either argument may be omitted. With no connection, each later query fails inside its own
    ''' Try and goes through that method's error path rather than failing here.
    ''' </summary>
    Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing)
        _conn = conn
        _transaction = transaction

        If Not String.IsNullOrWhiteSpace(UtilNFe.Gl_NomeProjeto) Then
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(UtilNFe.Gl_SistemaImplementado) Then
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End If
    End Sub
    Public Function AlteraCreditoCliente(ValorCredito As Single, Codigo As Long) As Boolean Implements Icliente.AlteraCreditoCliente
        Dim lcRetorno As Boolean = False
        Try
            lcRetorno = True
        Catch ex As Exception
            ' The error record gets the full exception text and the method name, and ProcessaErro
            ' handles it before the user is shown the short message.
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.AlteraCreditoCliente" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return lcRetorno
    End Function

    ''' <summary>
    ''' Maps each dynamic alid001 row to a Cliente and normalises a few fields along the way. The
    ''' city list is loaded once, before the loop, rather than once per row. Any exception, such as
    ''' a missing column or a Nothing value read with ToString, discards the partial list and
    ''' returns Nothing. The calling search then returns that Nothing with only this method's
    ''' message box shown.
    ''' </summary>
    Private Function CriaLista(clientes As List(Of Object)) As List(Of Percistencia.Cliente)
        Dim lcRetorno As New List(Of Percistencia.Cliente)
        Try
            Dim lcCidade As String
            ' Busca_Cidade(0) with empty state and name filters loads every alid005 row whose
            ' estado and nome match "%". If it fails it returns Nothing, and the FindAll below
            ' then throws into this method's catch.
            Dim lista2 As List(Of Percistencia.Cidade) = Busca_Cidade(0)
            Dim lcConfere As List(Of Percistencia.Cidade) = New List(Of Percistencia.Cidade)
            lcCidade = ""
            For Each o In clientes
                Dim lcCliente As New Percistencia.Cliente
                ' CODIGO must convert to Long; a value that does not ends the whole mapping in the
                ' catch.
                lcCliente.Codigo = CLng(o.CODIGO)
                lcCliente.Nome = o.RAZAOSOC.ToString
                lcCliente.CNPJ = o.CGC.ToString
                lcCliente.CPF = o.CPF.ToString
                lcCliente.Bairro = o.Bairro.ToString
                lcCliente.CEP = o.CEP.ToString
                lcCliente.Estado = o.ESTADO.ToString
                lcCliente.Numero = o.Numero.ToString
                lcCliente.Complemento = o.Complemento.ToString
                lcCliente.Endereco = o.END.ToString
                lcCliente.InscricaoEstaduas = o.INSCEST.ToString
                lcCliente.CodUsuario = o.Codigo.ToString
                lcCliente.Pais = o.Pais.ToString
                lcCliente.CodigoIBGEPais = o.CodigoIBGEPais.ToString
                ' A stored "3 - Não Contribuinte", compared after trimming and upper-casing both
                ' sides, is rewritten as "9 - Não Contribuinte". Any other value is copied
                ' unchanged and untrimmed.
                If o.TipoContribuinte.ToString.Trim.ToUpper = "3 - Não Contribuinte".ToUpper Then
                    lcCliente.TipoContribuinte = "9 - Não Contribuinte"
                Else
                    lcCliente.TipoContribuinte = o.TipoContribuinte.ToString
                End If
                lcCliente.Suframa = ""
                lcCliente.InscricaoSuframa = o.InscricaoSuframa.ToString
                lcCliente.InscricaoMunicipal = o.InscricaoMunicipal.ToString
                lcCliente.DocEstrangeiro = o.DocEstrangeiro.ToString
                lcCliente.rg = o.RG.ToString.Trim
                ' Both credit columns follow the same rule: an empty or non-IsNumeric text gives
                ' 0, and anything else goes through CSng. For example "" gives 0, "abc" gives 0
                ' and "250" gives 250.
                Dim lcLimiteCredito As String = o.LimiteCredito.ToString
                Dim lcCreditoUtilizado As String = o.CreditoUtilizado.ToString
                If lcLimiteCredito.Length = 0 Then
                    lcCliente.LimiteCredito = 0
                Else
                    If Not IsNumeric(lcLimiteCredito) Then
                        lcCliente.LimiteCredito = 0
                    Else
                        lcCliente.LimiteCredito = CSng(lcLimiteCredito)
                    End If
                End If

                If lcCreditoUtilizado.Length = 0 Then
                    lcCliente.LimiteUtilizado = 0
                Else
                    If Not IsNumeric(lcCreditoUtilizado) Then
                        lcCliente.LimiteUtilizado = 0
                    Else
                        lcCliente.LimiteUtilizado = CSng(lcCreditoUtilizado)
                    End If
                End If

                lcCliente.Telefone = o.FONE1.ToString
                lcCliente.Email = o.email.ToString
                lcCliente.Cidade = o.codcidade.ToString
                ' A numeric flag converts with CBool, so "0" gives False and any other number
                ' True; an empty or non-numeric value defaults to True.
                If IsNumeric(o.NaoCobrarBoleto.ToString) Then
                    lcCliente.NaoCobrarBoleto = CBool(o.NaoCobrarBoleto.ToString)
                Else
                    lcCliente.NaoCobrarBoleto = True
                End If

                ' EmailFinanceiro is the only column here checked for Nothing before ToString, so
                ' a null there becomes an empty string instead of an exception.
                If o.EmailFinanceiro IsNot Nothing Then
                    lcCliente.EmailFinanceiro = o.EmailFinanceiro.ToString()
                Else
                    lcCliente.EmailFinanceiro = ""
                End If

                ' When codcidade is numeric, the first city whose Codigo equals its Long value
                ' supplies the name, e.g. "0042" becomes 42 and then that city's Nome. With no
                ' matching city, or a non-numeric code, Cidade keeps the raw codcidade text.
                lcCidade = lcCliente.Cidade
                If IsNumeric(lcCidade) Then
                    lcConfere = lista2.FindAll(Function(P) P.Codigo = CLng(lcCidade))
                    If lcConfere.Count > 0 Then
                        lcCliente.Cidade = lcConfere(0).Nome
                    End If
                End If
                ' Blank or missing country fields fall back to "BRASIL" and "1058", so each
                ' returned Cliente has both set.
                If lcCliente.Pais Is Nothing OrElse lcCliente.Pais.Trim.Length = 0 Then
                    lcCliente.Pais = "BRASIL"
                End If
                If lcCliente.CodigoIBGEPais Is Nothing OrElse lcCliente.CodigoIBGEPais.Trim.Length = 0 Then
                    lcCliente.CodigoIBGEPais = "1058"
                End If
                lcRetorno.Add(lcCliente)
            Next
        Catch ex As Exception
            lcRetorno = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.CriaLista" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro criando lista de clientes")
        End Try
        Return lcRetorno
    End Function

    ''' <summary>
    ''' Exact match on cgc among rows with ativo=0, mapped by CriaLista. Gives an empty list when
    ''' nothing matches and Nothing when the query or the mapping fails.
    ''' </summary>
    Public Function PesquisaCliente_CNPJ(CNPJ As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CNPJ
        Dim lcRetorno As New List(Of Percistencia.Cliente)
        Try
            Dim lcSql As String = "Select * from alid001 where cgc=@cgc and ativo=0"
            Dim lcParams As New DynamicParameters
            lcParams.Add("@cgc", CNPJ)
            Dim lcResult As IEnumerable(Of Object)
            ' The cast to List(Of Object) relies on Dapper's default buffered Query, which
            ' materialises the rows into a list before returning.
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, lcParams, _transaction)
            lcRetorno = CriaLista(CType(lcResult, List(Of Object)))
        Catch ex As Exception
            lcRetorno = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.PesquisaCliente_CNPJ" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro pesquisando Cliente por CNPJ:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro pesquisando Cliente")
        End Try
        Return lcRetorno
    End Function

    ''' <summary>
    ''' Same flow as the CNPJ search, filtering on Codigo and ativo=0.
    ''' </summary>
    Public Function PesquisaCliente_Codigo(Codigo As Long) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Codigo
        Dim lcRetorno As New List(Of Percistencia.Cliente)
        Try
            Dim lcSql As String = "Select * from Alid001 where Codigo=@codigo and ativo=0"
            Dim lcParams As New DynamicParameters
            lcParams.Add("@codigo", Codigo)
            Dim lcResult As IEnumerable(Of Object)
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, lcParams, _transaction)
            lcRetorno = CriaLista(CType(lcResult, List(Of Object)))
        Catch ex As Exception
            lcRetorno = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.PesquisaCliente_Codigo" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro pesquisando Cliente por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro pesquisando Cliente")
        End Try
        Return lcRetorno
    End Function

    ''' <summary>
    ''' Same flow as the CNPJ search, filtering on an exact CPF and ativo=0.
    ''' </summary>
    Public Function PesquisaCliente_CPF(CPF As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CPF
        Dim lcRetorno As New List(Of Percistencia.Cliente)
        Try
            Dim lcSql As String = "Select * from Alid001 where CPF=@cpf and ativo=0"
            Dim lcParams As New DynamicParameters
            lcParams.Add("@cpf", CPF)
            Dim lcResult As IEnumerable(Of Object)
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, lcParams, _transaction)
            lcRetorno = CriaLista(CType(lcResult, List(Of Object)))
        Catch ex As Exception
            lcRetorno = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.PesquisaCliente_CPF" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro pesquisando Cliente por CPF:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro pesquisando Cliente")
        End Try
        Return lcRetorno
    End Function

    ''' <summary>
    ''' Prefix search: the name is upper-cased and "%" appended, e.g. "silva" becomes "SILVA%". A
    ''' Nothing name throws in ToUpper and returns Nothing through the catch.
    ''' </summary>
    Public Function PesquisaCliente_Nome(Nome As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Nome
        Dim lcRetorno As New List(Of Percistencia.Cliente)
        Try
            Dim lcSql As String = "Select * from Alid001 where RAZAOSOC like @nome and ativo=0"
            Dim lcParams As New DynamicParameters
            lcParams.Add("@nome", Nome.ToUpper & "%")
            Dim lcResult As IEnumerable(Of Object)
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, lcParams, _transaction)
            lcRetorno = CriaLista(CType(lcResult, List(Of Object)))
        Catch ex As Exception
            lcRetorno = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.PesquisaCliente_Nome" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro pesquisando Cliente por Nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro pesquisando Cliente")
        End Try
        Return lcRetorno
    End Function

    ''' <summary>
    ''' Returns all rows with ativo=0 ordered by RAZAOSOC; CriaLista adds rows in sequence, so the
    ''' order is kept.
    ''' </summary>
    Public Function PesquisaCliente_Todos() As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Todos
        Dim lcRetorno As New List(Of Percistencia.Cliente)
        Try
            Dim lcSql As String = "Select * from Alid001 where ativo=0 order by RAZAOSOC"
            Dim lcResult As IEnumerable(Of Object)
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, Nothing, _transaction)
            lcRetorno = CriaLista(CType(lcResult, List(Of Object)))
        Catch ex As Exception
            lcRetorno = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.PesquisaCliente_Todos" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro pesquisando Clientes:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro pesquisando Clientes")
        End Try
        Return lcRetorno
    End Function

    ''' <summary>
    ''' Brings alid005 in line with Municipios: each Municipios row either updates its matching
    ''' alid005 row or is inserted with a new cod. All statements share _conn and _transaction, so
    ''' under a transaction nothing is kept until the caller commits. Without one, rows written
    ''' before a failure stay written.
    ''' </summary>
    Public Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix
        Try
            Dim lista As New List(Of DadosCidade)
            Dim r1 As DadosCidade
            ' The highest code read or inserted so far; a new city takes the next one.
            Dim lcMaiorCod As Long
            Dim lcSql As String
            Cursor.Current = Cursors.WaitCursor
            ' States must be loaded before the Municipios loop reads Variaveis.Estados to find
            ' each UF's code.
            Call Variaveis.CarregaEstados()
            lcSql = "Select * from alid005 order by cod"
            Dim lcResult As IEnumerable(Of Object)
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, Nothing, _transaction)
            ' Columns are read by name without regard to case; Municipios' names hold spaces.
            For Each o In lcResult
                r1.Cod = UtilNFe.GetValorString(o, "Cod")
                ' Only upper-case accented vowels are replaced here; lower-case ones stay.
                r1.Nome = UtilNFe.GetValorString(o, "nome").Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                r1.Nome = r1.Nome.Replace("É", "E").Replace("Ê", "E")
                r1.Nome = r1.Nome.Replace("Í", "I").Replace("Î", "I")
                r1.Nome = r1.Nome.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                r1.Nome = r1.Nome.Replace("Ú", "U").Replace("Û", "U")
                r1.Estado = UtilNFe.GetValorString(o, "estado")
                ' CLng on Cod means a non-numeric cod in alid005 aborts the run before any
                ' Municipios row is processed.
                lcMaiorCod = Math.Max(lcMaiorCod, CLng(r1.Cod))
                lista.Add(r1)
            Next
            lcSql = "select * from Municipios order by Municipio"
            Dim lcResult2 As IEnumerable(Of Object)
            lcResult2 = Dapper.SqlMapper.Query(_conn, lcSql, Nothing, _transaction)
            Dim lcAchou As Boolean
            Dim lcNome As String
            Dim lcEstado1 As String
            Dim lcEstado2 As String
            Dim lcCod As String
            Dim lcUF As String
            For Each o In lcResult2
                lcAchou = False
                lcNome = o.Municipio.ToString
                lcUF = UtilNFe.GetValorString(o, "Unidade Federativa")
                lcCod = ""
                ' Matching is by name, ignoring case and upper-case accented vowels on both sides,
                ' and by state (or a row with no state yet). The first alid005 row in cod order
                ' that matches is the one updated.
                For X As Integer = 0 To lista.Count - 1
                    If Util.SemAcentos(lcNome).Equals(Util.SemAcentos(lista(X).Nome)) AndAlso (lista(X).Estado & "" = "" OrElse lista(X).Estado.ToUpper = lcUF.ToUpper) Then
                        lcCod = lista(X).Cod.ToString
                        lcAchou = True
                        Exit For
                    End If
                Next
                lcEstado1 = ""
                lcEstado2 = ""
                ' The UF is compared case-sensitively with each state's upper-cased Nome, so a UF
                ' not already in upper case finds no state. In that case lcEstado1 and lcEstado2
                ' stay empty, and the row is written with an empty CodigoIBGEEstado.
                For X As Integer = 0 To Variaveis.Estados.Count - 1
                    If lcUF.Equals(Variaveis.Estados(X).Nome.ToUpper) Then
                        lcEstado1 = lcUF
                        lcEstado2 = Variaveis.Estados(X).Codigo
                        Exit For
                    End If
                Next
                ' A match updates only ESTADO and the two IBGE codes; the alid005 name and cod are
                ' left as they were.
                If lcAchou Then
                    Dim lcParams2 As New DynamicParameters
                    lcParams2.Add("@estado", lcUF)
                    lcParams2.Add("@codigoIBGE", UtilNFe.GetValorString(o, "Codigo do Municipio"))
                    lcParams2.Add("@codigoUF", lcEstado2)
                    lcParams2.Add("@cod", lcCod)
                    lcSql = "Update alid005 set ESTADO=@estado, CodigoIBGEMunicipio=@codigoIBGE, CodigoIBGEEstado=@codigoUF Where cod=@cod"
                    Dapper.SqlMapper.Execute(_conn, lcSql, lcParams2, _transaction)
                Else
                    ' The highest code so far plus one, padded to four digits and kept to the
                    ' last four, e.g. 41 + 1 gives "0042" and 9999 + 1 gives "0000".
                    lcMaiorCod += 1
                    lcCod = Right("0000" & lcMaiorCod.ToString, 4)
                    Dim lcParams2 As New DynamicParameters
                    lcParams2.Add("@estado", lcUF)
                    lcParams2.Add("@codigoIBGE", UtilNFe.GetValorString(o, "Codigo do Municipio"))
                    lcParams2.Add("@codigoUF", lcEstado2)
                    lcParams2.Add("@cod", lcCod)
                    lcParams2.Add("@nome", o.Municipio.ToString)
                    lcSql = "Insert into alid005 (Estado,CodigoIBGEMunicipio,CodigoIBGEEstado,cod,Nome) values(@estado,@codigoIBGE,@codigoUF,@cod,@nome)"
                    Dapper.SqlMapper.Execute(_conn, lcSql, lcParams2, _transaction)
                    ' The inserted city joins lista, so a later Municipios row with the same name
                    ' and state updates it instead of inserting a second row. Its Estado is
                    ' lcEstado1, which is empty when the UF was not found, and an empty Estado
                    ' then matches any UF.
                    r1.Cod = lcCod
                    r1.Nome = o.Municipio.ToString().Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                    r1.Nome = r1.Nome.Replace("É", "E").Replace("Ê", "E")
                    r1.Nome = r1.Nome.Replace("Í", "I").Replace("Î", "I")
                    r1.Nome = r1.Nome.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                    r1.Nome = r1.Nome.Replace("Ú", "U").Replace("Û", "U")
                    r1.Estado = lcEstado1
                    lista.Add(r1)
                End If
            Next
            ' The cursor is reset on both the normal and the error path.
            Cursor.Current = Cursors.Default
            MsgBox("Operação Terminada.", MsgBoxStyle.Information, "Aviso")
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.AcertaTbCidade_Selvinix" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Acertando as Cidades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro acertando cidades")
        End Try
    End Sub
    ''' <summary>
    ''' Looks up a city name by cod after padding the code to four characters, e.g. "7" gives "0007"
    ''' and "12345" gives "2345". The empty catch means it returns "" both when no row matches and
    ''' on any error.
    ''' </summary>
    Private Function Busca_CidadeCodigo(Codigo As String) As String
        Dim lcRetorno As String = ""
        Try
            Dim lcSql As String = "Select * from Alid005 where cod=@cod"
            Dim lcParams As New DynamicParameters
            lcParams.Add("@cod", Right("0000" & Codigo, 4))
            Dim lcResult As Object
            lcResult = Dapper.SqlMapper.QueryFirstOrDefault(_conn, lcSql, lcParams, _transaction)
            If lcResult IsNot Nothing Then
                lcRetorno = lcResult.Nome.ToString
            End If
        Catch ex As Exception

        End Try
        Return lcRetorno
    End Function
    ''' <summary>
    ''' A non-empty CodIbgeCidade selects by CodigoIBGEMunicipio alone and ignores the other
    ''' arguments. Otherwise Estado and Cidade become prefix patterns, with cod added when Codigo
    ''' &gt; 0. For example (0, "SP") lists cities whose estado starts with "SP". Empty filters give
    ''' "%", which in SQL LIKE does not match NULL columns. On failure the method returns Nothing.
    ''' </summary>
    Public Function Busca_Cidade(Codigo As Long, Optional Estado As String = "", Optional Cidade As String = "", Optional CodIbgeCidade As String = "") As List(Of Percistencia.Cidade) Implements Icliente.Busca_Cidade
        Dim lcRetorno As New List(Of Percistencia.Cidade)
        Try
            Dim lcSql As String = ""
            Dim lcParams As New DynamicParameters
            If CodIbgeCidade.Length = 0 Then
                If Codigo > 0 Then
                    lcSql = "Select * from Alid005 where cod=@cod and estado like @estado and nome like @nome"
                    lcParams.Add("@cod", Codigo)
                Else
                    lcSql = "Select * from Alid005 where estado like @estado and nome like @nome"
                End If
                lcParams.Add("@estado", Estado & "%")
                lcParams.Add("@nome", Cidade & "%")
            Else
                lcSql = "Select * from Alid005 where codigoIBGEMunicipio = @codigoIBGE"
                lcParams.Add("@codigoIBGE", CodIbgeCidade)
            End If
            Dim lcResult As IEnumerable(Of Object)
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, lcParams, _transaction)
            For Each o In lcResult
                Dim lcCidade As New Percistencia.Cidade
                ' Cod goes through ToString and CLng, so a stored "0042" yields Codigo 42; a
                ' non-numeric cod sends the whole call to the catch.
                lcCidade.Codigo = CLng(o.Cod.ToString)
                lcCidade.Estado = o.Estado.ToString
                lcCidade.IBGECidade = o.CodigoIBGEMunicipio.ToString
                lcCidade.IBGEEstado = o.CodigoIBGEEstado.ToString
                lcCidade.Nome = o.nome.ToString
                lcRetorno.Add(lcCidade)
            Next
        Catch ex As Exception
            lcRetorno = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.Busca_Cidade" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro buscando as cidades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando cidades")
        End Try
        Return lcRetorno
    End Function
    ''' <summary>
    ''' Updates the alid001 row with the given Codigo and writes Ativo as -1. Returns True when at
    ''' least one row changed. A Codigo that matches no row returns False, and so does any
    ''' exception, which is swallowed without logging.
    ''' </summary>
    Public Function Alterar(cliente As Percistencia.Cliente) As Boolean Implements Icliente.Alterar
        Dim lcRetorno As Boolean
        Try
            ' Truncation runs before the parameters are built, so the stored values are the ones
            ' TruncaCamposClienteNFe returned.
            cliente = UtilNFe.TruncaCamposClienteNFe(cliente)

            Dim lcParams As New DynamicParameters
            lcParams.Add("@nome", cliente.Nome)
            lcParams.Add("@cnpj", cliente.CNPJ)
            lcParams.Add("@cpf", cliente.CPF)
            lcParams.Add("@endereco", cliente.Endereco)
            lcParams.Add("@numero", cliente.Numero)
            lcParams.Add("@bairro", cliente.Bairro)
            lcParams.Add("@cidade", cliente.Cidade)
            lcParams.Add("@estado", cliente.Estado)
            lcParams.Add("@cep", cliente.CEP)
            lcParams.Add("@telefone", cliente.Telefone)
            lcParams.Add("@telefone2", cliente.Telefone2)
            lcParams.Add("@inscricao", cliente.InscricaoEstaduas)
            lcParams.Add("@fantasia", cliente.Fantasia)
            lcParams.Add("@email", cliente.Email)
            lcParams.Add("@codcidade", cliente.CodCidade)
            lcParams.Add("@complemento", cliente.Complemento)
            lcParams.Add("@codigoibgepais", cliente.CodigoIBGEPais)
            lcParams.Add("@pais", cliente.Pais)
            lcParams.Add("@codigo", cliente.Codigo)
            Dim lcSql As String = "update Alid001 Set RAZAOSOC=@nome, CGC=@cnpj, CPF=@cpf, END=@endereco, Numero=@numero, Bairro=@bairro, Cidade=@cidade, ESTADO=@estado, CEP=@cep, Fone1=@telefone, Fone2=@telefone2, INSCEST=@inscricao, Ativo=-1, FANTASIA=@fantasia, Email=@email, codCidade=@codcidade, Complemento=@complemento, CodigoIBGEPais=@codigoibgepais, Pais=@pais Where Codigo=@codigo"
            lcRetorno = Dapper.SqlMapper.Execute(_conn, lcSql, lcParams, _transaction) <> 0
        Catch ex As Exception
            lcRetorno = False
        End Try
        Return lcRetorno
    End Function
    ''' <summary>
    ''' Inserts a new alid001 row from the same fields as Alterar, also after TruncaCamposClienteNFe
    ''' and with Ativo -1. No Codigo is supplied, and the result only says whether a row was
    ''' written, not which key it got. Errors give False without logging.
    ''' </summary>
    Public Function Incluir(cliente As Percistencia.Cliente) As Boolean Implements Icliente.Incluir
        Dim lcRetorno As Boolean
        Try
            cliente = UtilNFe.TruncaCamposClienteNFe(cliente)

            Dim lcParams As New DynamicParameters
            lcParams.Add("@nome", cliente.Nome)
            lcParams.Add("@cnpj", cliente.CNPJ)
            lcParams.Add("@cpf", cliente.CPF)
            lcParams.Add("@endereco", cliente.Endereco)
            lcParams.Add("@numero", cliente.Numero)
            lcParams.Add("@bairro", cliente.Bairro)
            lcParams.Add("@cidade", cliente.Cidade)
            lcParams.Add("@estado", cliente.Estado)
            lcParams.Add("@cep", cliente.CEP)
            lcParams.Add("@telefone", cliente.Telefone)
            lcParams.Add("@telefone2", cliente.Telefone2)
            lcParams.Add("@inscricao", cliente.InscricaoEstaduas)
            lcParams.Add("@fantasia", cliente.Fantasia)
            lcParams.Add("@email", cliente.Email)
            lcParams.Add("@codcidade", cliente.CodCidade)
            lcParams.Add("@complemento", cliente.Complemento)
            lcParams.Add("@pais", cliente.Pais)
            lcParams.Add("@codigoibgepais", cliente.CodigoIBGEPais)
            Dim lcSql As String = "Insert into Alid001 (RAZAOSOC,CGC,CPF,END,Numero,Bairro,Cidade,ESTADO,CEP,Fone1,Fone2,INSCEST,Ativo,fantasia,email,CodCidade,complemento,Pais,CodigoIBGEPais) Values(@nome,@cnpj,@cpf,@endereco,@numero,@bairro,@cidade,@estado,@cep,@telefone,@telefone2,@inscricao,-1,@fantasia,@email,@codcidade,@complemento,@pais,@codigoibgepais)"
            lcRetorno = Dapper.SqlMapper.Execute(_conn, lcSql, lcParams, _transaction) <> 0
        Catch ex As Exception
            lcRetorno = False
        End Try
        Return lcRetorno
    End Function
    ''' <summary>
    ''' Adds a city and returns its new cod as text. Returns "" when the insert affects no row or
    ''' anything throws, and the empty catch leaves failures unlogged.
    ''' </summary>
    Public Function IncluirCidade(cidade As Percistencia.Cidade) As String Implements Icliente.IncluirCidade
        Dim lcRetorno As String = ""
        Try
            ' The next code is the first cod of a descending sort plus one, e.g. 0042 gives
            ' 43. An empty table gives 1. The value is inserted as a number, without the
            ' four-digit padding used in AcertaTbCidade_Selvinix.
            Dim lcSql As String = "Select cod from alid005 order by cod desc"
            Dim lcResult As Object
            Dim lcProximo As Integer
            lcResult = Dapper.SqlMapper.QueryFirstOrDefault(_conn, lcSql, Nothing, _transaction)
            If lcResult IsNot Nothing Then
                ' CInt throws on a cod with non-digit characters or one beyond Integer range,
                ' which ends the call with "".
                lcProximo = CInt(lcResult.cod) + 1
            Else
                lcProximo = 1
            End If
            Dim lcParams As New DynamicParameters
            lcParams.Add("@cod", lcProximo)
            lcParams.Add("@nome", cidade.Nome)
            lcParams.Add("@estado", cidade.Estado)
            lcParams.Add("@ibgecidade", cidade.IBGECidade)
            lcParams.Add("@ibgeestado", cidade.IBGEEstado)
            lcSql = "Insert into Alid005 (Cod,Nome,Estado,CodigoIBGEMunicipio,CodigoIBGEEstado) values(@cod,@nome,@estado,@ibgecidade,@ibgeestado)"
            If Dapper.SqlMapper.Execute(_conn, lcSql, lcParams, _transaction) <> 0 Then
                lcRetorno = lcProximo.ToString
            End If
        Catch ex As Exception

        End Try
        Return lcRetorno
    End Function
    Public Function Gravar_DadosNF(Cliente As Percistencia.Cliente) As Integer Implements Icliente.Gravar_DadosNF
        Return 0
    End Function

    ''' <summary>
    ''' Reads tblCliente by CodUsuario rather than alid001, then maps through CriaLista. Those rows
    ''' must carry every column CriaLista reads, or the call returns Nothing.
    ''' </summary>
    Public Function PesquisaCliente_CodigoUsuario(Codigo As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        Dim lcRetorno As New List(Of Percistencia.Cliente)
        Try
            Dim lcSql As String = "Select * from tblCliente where CodUsuario=@codigo"
            Dim lcParams As New DynamicParameters
            lcParams.Add("@codigo", Codigo)
            Dim lcResult As IEnumerable(Of Object)
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, lcParams, _transaction)
            lcRetorno = CriaLista(CType(lcResult, List(Of Object)))
        Catch ex As Exception
            lcRetorno = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFenroTroDapper.PesquisaCliente_CodigoUsuario" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro pesquisando Cliente por Código de Usuário:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro pesquisando Cliente")
        End Try
        Return lcRetorno
    End Function
    ''' <summary>
    ''' Builds a SELECT on alid001 from the non-empty filters joined with AND, and maps rows itself
    ''' instead of using CriaLista. LcCabecalho limits both query and mapping to CODIGO and
    ''' RAZAOSOC. Unlike the other searches, there is no ativo filter. On error it logs, raises
    ''' AdoCliente_Erro, and returns the rows mapped so far rather than Nothing.
    ''' </summary>
    Public Function Pesquisa(Optional IdCliente As String = "",
                             Optional Nome As String = "",
                             Optional Cnpj As String = "",
                             Optional CPF As String = "",
                             Optional QualquerParte As Boolean = False,
                             Optional Cidade As String = "",
                             Optional Bairro As String = "",
                             Optional Fantasia As String = "",
                             Optional LcCabecalho As Boolean = False,
                             Optional LcDadosCupom As Boolean = False) As List(Of Percistencia.Cliente) Implements Icliente.Pesquisa
        Dim lcRetorno As New List(Of Percistencia.Cliente)
        Dim lcSql As String = ""
        Try
            ' "0" is treated as no code, so Pesquisa("0") with no other filters returns every row.
            If IdCliente = "0" Then
                IdCliente = ""
            End If
            If LcCabecalho Then
                ' (nolock) is a SQL Server table hint: rows are read without waiting on locks and
                ' may include uncommitted changes.
                lcSql = "Select CODIGO,RAZAOSOC from alid001(nolock) "
            Else
                lcSql = "Select CODIGO,RAZAOSOC,CGC,cpf,BAIRRO,CEP,ESTADO,Numero,Complemento,[END],INSCEST,rg,Cidade,FONE1 From alid001(nolock)"
            End If
            Dim lcParams As New DynamicParameters
            Dim lcWhere As String = ""
            ' A non-numeric IdCliente throws in CLng and ends in the catch; zero or a negative
            ' number adds no filter.
            If IdCliente.Length > 0 Then
                If CLng(IdCliente) > 0 Then
                    lcWhere = "CODIGO=@idcliente"
                    lcParams.Add("@idcliente", CLng(IdCliente))
                End If
            End If
            ' Each filter adds " and " only when something comes before it. For example, Nome
            ' "ANA" with Cnpj "1" gives " RAZAOSOC like @nome and  CGC=@cnpj". The name is a
            ' case-as-given prefix, unlike PesquisaCliente_Nome, and the other filters are exact
            ' matches.
            If Nome.Length > 0 Then
                If lcWhere.Length > 0 Then
                    lcWhere = lcWhere & " and "
                End If
                lcWhere = lcWhere & " RAZAOSOC like @nome"
                lcParams.Add("@nome", Nome & "%")
            End If
            If Cnpj.Length > 0 Then
                If lcWhere.Length > 0 Then
                    lcWhere = lcWhere & " and "
                End If
                lcWhere = lcWhere & " CGC=@cnpj"
                lcParams.Add("@cnpj", Cnpj)
            End If
            If CPF.Length > 0 Then
                If lcWhere.Length > 0 Then
                    lcWhere = lcWhere & " and "
                End If
                lcWhere = lcWhere & " cpf=@cpf"
                lcParams.Add("@cpf", CPF)
            End If
            If Bairro.Length > 0 Then
                If lcWhere.Length > 0 Then
                    lcWhere = lcWhere & " and "
                End If
                lcWhere = lcWhere & " Bairro=@bairro"
                lcParams.Add("@bairro", Bairro)
            End If
            If Fantasia.Length > 0 Then
                If lcWhere.Length > 0 Then
                    lcWhere = lcWhere & " and "
                End If
                lcWhere = lcWhere & " Fantasia=@fantasia"
                lcParams.Add("@fantasia", Fantasia)
            End If
            ' With no filter the WHERE clause is left out and the whole table is read.
            If lcWhere.Length > 0 Then
                lcSql = lcSql & " where " & lcWhere
            End If
            Dim lcResult As IEnumerable(Of Object)
            lcResult = Dapper.SqlMapper.Query(_conn, lcSql, lcParams, _transaction)
            For Each o In lcResult
                Dim lcClientes As New Percistencia.Cliente
                'CODIGO|RAZAOSOC|CGC|CPF|Bairro|Numero|Complemento|END|INSCEST|CEP|rg|ESTADO|Cidade|FONE1
                lcClientes.Codigo = o.CODIGO.ToString
                lcClientes.Nome = o.RAZAOSOC.ToString
                If LcCabecalho = False Then
                    lcClientes.CNPJ = o.CGC.ToString
                    lcClientes.CPF = o.cpf.ToString
                    lcClientes.Bairro = o.BAIRRO.ToString
                    lcClientes.CEP = o.CEP.ToString
                    lcClientes.Estado = o.ESTADO.ToString
                    lcClientes.Numero = o.Numero.ToString
                    lcClientes.Complemento = o.Complemento.ToString
                    lcClientes.Endereco = o.END.ToString
                    lcClientes.InscricaoEstadual = o.INSCEST.ToString
                    lcClientes.rg = o.rg.ToString
                    ' CodCidade is always "0" and RendaFamiliar 0 here; Cidade holds whatever text
                    ' the alid001 Cidade column has.
                    lcClientes.CodCidade = CStr(0)
                    lcClientes.Cidade = o.Cidade.ToString
                    lcClientes.Fone1 = o.FONE1.ToString.Replace(" ", "")
                    lcClientes.RendaFamiliar = 0
                    ' A CPF with any character left after removing dots, dashes, slashes and
                    ' spaces marks the client as a person, e.g. "123.456.789-00". Otherwise,
                    ' including an empty CPF, the client is a company.
                    If lcClientes.CPF.Replace(".", "").Replace("-", "").Replace("/", "").Replace(" ", "").Trim.Length > 0 Then
                        lcClientes.Juridico = False
                        lcClientes.Fisico = True
                    Else
                        lcClientes.Juridico = True
                        lcClientes.Fisico = False
                    End If

                End If
                lcRetorno.Add(lcClientes)
            Next
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro()
            Controle.ErroOcorrido("BeltaRex", NameOf(ClienteFenroTroDapper), ex.Message(), String.Empty, NameOf(Pesquisa))
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return lcRetorno
    End Function
    ''' <summary>
    ''' Codigo 0 inserts a new alid001 row; any other Codigo updates that row. Unlike Alterar and
    ''' Incluir, it skips TruncaCamposClienteNFe, leaves Ativo untouched, and writes rg, Fax,
    ''' Contato, Pai, mae and LimiteCredito. Returns True when a row was affected; errors are
    ''' logged, raise AdoCliente_Erro and give False.
    ''' </summary>
    Public Function Gravar(Cliente As Percistencia.Cliente) As Boolean Implements Icliente.Gravar
        Dim lcRetorno As Boolean = False
        Try
            'Nome,CNPJ,CPF,Bairro,Endereco,CEP,Cidade,Estado,Complemento,InscricaoEstadual,RG,CodCidade,Telefone1,Telefone2,Fax,Email,Contato,Fantasia,Pai,Mae,LimiteCredito
            Dim lcParams As New DynamicParameters
            Dim lcSql As String
            lcParams.Add("@nome", Cliente.Nome)
            lcParams.Add("@cnpj", Cliente.CNPJ)
            lcParams.Add("@cpf", Cliente.CPF)
            lcParams.Add("@bairro", Cliente.Bairro)
            lcParams.Add("@endereco", Cliente.Endereco)
            lcParams.Add("@cep", Cliente.CEP)
            lcParams.Add("@estado", Cliente.Estado)
            lcParams.Add("@complemento", Cliente.Complemento)
            lcParams.Add("@inscricao", Cliente.InscricaoEstadual)
            lcParams.Add("@rg", Cliente.rg)
            lcParams.Add("@codcidade", Cliente.CodCidade)
            lcParams.Add("@telefone", Cliente.Fone1)
            lcParams.Add("@telefone2", Cliente.Fone2)
            lcParams.Add("@fax", Cliente.Fax)
            lcParams.Add("@email", Cliente.Email)
            lcParams.Add("@contato", Cliente.contato)
            lcParams.Add("@fantasia", Cliente.Fantasia)
            lcParams.Add("@pai", Cliente.Pai)
            lcParams.Add("@mae", Cliente.mae)
            ' LimiteCredito is passed as Decimal so the parameter carries a decimal type rather
            ' than Single.
            lcParams.Add("@limitecredito", CDec(Cliente.LimiteCredito))
            If Cliente.Codigo = 0 Then
                lcSql = "insert into alid001(RAZAOSOC,CGC,CPF,Bairro,End,CEP,ESTADO,Complemento,INSCEST,rg,codcidade,Fone1,Fone2,Fax,email,Contato,fantasia,Pai,mae,LimiteCredito) Values(@nome,@cnpj,@cpf,@bairro,@endereco,@cep,@estado,@complemento,@inscricao,@rg,@codcidade,@telefone,@telefone2,@fax,@email,@contato,@fantasia,@pai,@mae,@limitecredito)"
            Else
                ' @codigo is added only on the update path, since the insert has no such
                ' placeholder.
                lcParams.Add("@codigo", Cliente.Codigo)
                lcSql = "Update alid001 set RAZAOSOC=@nome,CGC=@cnpj,CPF=@cpf,Bairro=@bairro,End=@endereco,CEP=@cep,Estado=@estado,Complemento=@complemento,INSCEST=@inscricao,rg=@rg,codcidade=@codcidade,Fone1=@telefone,Fone2=@telefone2,Fax=@fax,email=@email,Contato=@contato,fantasia=@fantasia,Pai=@pai,mae=@mae,LimiteCredito=@limitecredito Where Codigo=@codigo"
            End If
            If Dapper.SqlMapper.Execute(_conn, lcSql, lcParams, _transaction) <> 0 Then
                lcRetorno = True
            End If
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro()
            Controle.ErroOcorrido("BeltaRex", NameOf(ClienteFenroTroDapper), ex.Message(), String.Empty, NameOf(Gravar))
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return lcRetorno
    End Function
    ''' <summary>
    ''' Deletes the alid001 row outright. True means a row was removed; False covers both no match
    ''' and a logged error.
    ''' </summary>
    Public Function Excluir(Codigo As String) As Boolean Implements Icliente.Excluir
        Dim lcRetorno As Boolean = False
        Try
            Dim lcParams As New DynamicParameters
            lcParams.Add("@codigo", Codigo)
            Dim lcSql As String
            lcSql = "Delete From alid001 where CODIGO=@codigo"
            If Dapper.SqlMapper.Execute(_conn, lcSql, lcParams, _transaction) <> 0 Then
                lcRetorno = True
            End If
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro()
            Controle.ErroOcorrido("BeltaRex", NameOf(ClienteFenroTroDapper), ex.Message(), String.Empty, NameOf(Excluir))
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return lcRetorno
    End Function
    ''' <summary>
    ''' Looks up a city name by cod, sending the code exactly as given without the four-character
    ''' padding Busca_CidadeCodigo applies. An empty code returns "" without a query. A Nothing code
    ''' throws at Length, and the error is logged and raised as AdoCliente_Erro.
    ''' </summary>
    Public Function BuscaCidade(lcCodCidade As String) As String
        Dim lcRetorno As String = ""
        Try
            If lcCodCidade.Length > 0 Then
                Dim lcSql As String = "Select * from alid005 where Cod=@cod"
                Dim lcParams As New DynamicParameters
                lcParams.Add("@cod", lcCodCidade)
                Dim lcResult As Object
                lcResult = Dapper.SqlMapper.QueryFirstOrDefault(_conn, lcSql, lcParams, _transaction)
                If lcResult IsNot Nothing Then
                    lcRetorno = lcResult.Nome.ToString
                End If
            End If
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro()
            Controle.ErroOcorrido("BeltaRex", NameOf(ClienteFenroTroDapper), ex.Message(), String.Empty, NameOf(BuscaCidade))
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return lcRetorno
    End Function

End Class
