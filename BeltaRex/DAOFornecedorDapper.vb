' Two IFornecedor implementations look up supplier records with Dapper. Both use the connection
' and transaction passed to their constructors: the first reads table Alid002 and the second reads
' table Fornecedor over MySQL. Each lookup builds a parameterized SELECT, runs SqlMapper.Query for
' untyped rows and hands them to a private mapper that copies columns into fornecedor or
' Percistencia.Cliente objects. Every lookup except the Transportadora ones returns Nothing when
' the query or the mapping throws, so callers must tell Nothing (failure) apart from an empty list
' (no match). The Cliente mappers also load the whole city list and replace numeric city values
' with city names.
Imports Dapper
Imports Dapper.SqlMapper

Public Class FornecedorlidisDapper
    Inherits AdoBase
    Implements IFornecedor

    Private Const NomeInstancia As String = "Access"

    ''' <summary>
    ''' Passes the connection and transaction to AdoBase and keeps its own copies, which every query
    ''' in this class uses.
    ''' </summary>
    Public Sub New(conn As IDbConnection, trans As IDbTransaction)
        MyBase.New(conn, trans)
        ' Me is needed because the parameter conn hides the field of the same name; tran has a
        ' different name, so it needs none.
        Me.conn = conn
        tran = trans
    End Sub
    Private ReadOnly conn As IDbConnection
    Private ReadOnly tran As IDbTransaction

    ''' <summary>
    ''' Reads each column by name through UtilNFe.GetValorString rather than by late binding. If any
    ''' row throws, the whole result becomes Nothing, never a partial list.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of fornecedor)
        Dim result As New List(Of fornecedor)

        Try
            For Each item In dados
                Dim ObjFor As New fornecedor
                ObjFor.Codigo = UtilNFe.GetValorString(item, "Codigo")
                ObjFor.Nome = UtilNFe.GetValorString(item, "RAZAOSOC")

                ObjFor.CNPJ = UtilNFe.GetValorString(item, "cgc")
                ObjFor.CPF = UtilNFe.GetValorString(item, "CPF")
                ObjFor.Bairro = UtilNFe.GetValorString(item, "Bairro")
                ObjFor.CEP = UtilNFe.GetValorString(item, "CEP")

                ObjFor.Cidade = UtilNFe.GetValorString(item, "cidade")

                ObjFor.Estado = UtilNFe.GetValorString(item, "estado")


                ' No column is read for Numero, so every fornecedor built here has an empty
                ' Numero.
                ObjFor.Numero = ""


                ObjFor.Endereco = UtilNFe.GetValorString(item, "END")
                ObjFor.InscricaoEstaduas = UtilNFe.GetValorString(item, "INSCEST")


                result.Add(ObjFor)
            Next

        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    Public Function PesquisaFornecedor_CNPJ(CNPJ As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CNPJ
        Dim result As New List(Of fornecedor)
        Try

            Dim sql1 As String = "Select * from Alid002 where cgc = @cnpj"

            ' The positional arguments are transaction, buffered True, and no timeout or command
            ' type. ToList makes the query run here, inside the Try, so database errors turn into
            ' a Nothing result.
            Dim dados = SqlMapper.Query(Of Object)(conn, sql1, New With {.cnpj = CNPJ}, tran, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result


    End Function

    Public Function PesquisaFornecedor_Codigo(Codigo As Long) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Codigo
        Dim result As New List(Of fornecedor)
        Try

            Dim sql1 As String = "Select * from Alid002 where Codigo = @codigo"

            ' Left-pads the code with zeros to five characters: 42 becomes "0000042" and then
            ' "00042". A code longer than five digits loses its leading digits: 1234567 becomes
            ' "34567".
            Dim dados = SqlMapper.Query(Of Object)(conn, sql1, New With {.Codigo = Right("00000" & Codigo, 5)}, tran, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result


    End Function

    Public Function PesquisaFornecedor_CPF(CPF As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CPF
        Dim result As New List(Of fornecedor)
        Try

            Dim sql1 As String = "Select * from Alid002 where cpf = @cpf"

            Dim dados = SqlMapper.Query(Of Object)(conn, sql1, New With {.cpf = CPF}, tran, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    Public Function PesquisaFornecedor_Nome(Nome As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Nome
        Dim result As New List(Of fornecedor)
        Try

            Dim sql1 As String = "Select * from Alid002 where RAZAOSOC like @nome"

            ' Prefix match on the uppercased name: "abc" becomes "ABC%". A Nothing Nome throws
            ' inside the Try, so the method returns Nothing.
            Dim dados = SqlMapper.Query(Of Object)(conn, sql1, New With {.nome = Nome.ToUpper & "%"}, tran, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    Public Function PesquisaFornecedor_Todos() As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Todos
        Dim result As New List(Of fornecedor)
        Try

            ' No parameters are bound, so Nothing is passed as the parameter object.
            Dim sql1 As String = "Select * from Alid002 order by Nome"

            Dim dados = SqlMapper.Query(Of Object)(conn, sql1, Nothing, tran, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds the records used for note emission. Pais, CodigoIBGEPais, the credit limits and
    ''' CodUsuario are fixed values, not read from the row.
    ''' </summary>
    Private Function CriaListaCliente(dados As IEnumerable(Of Object)) As List(Of Percistencia.Cliente)
        Dim result As New List(Of Percistencia.Cliente)

        Try
            For Each item In dados
                Dim ObjCli As New Percistencia.Cliente
                ObjCli.Codigo = UtilNFe.GetValorString(item, "CODIGO")
                ObjCli.Nome = UtilNFe.GetValorString(item, "RAZAOSOC")

                ObjCli.CNPJ = UtilNFe.GetValorString(item, "CGC")
                ObjCli.CPF = UtilNFe.GetValorString(item, "cpf")
                ObjCli.Bairro = UtilNFe.GetValorString(item, "Bairro")
                ObjCli.CEP = UtilNFe.GetValorString(item, "CEP")
                ObjCli.Estado = UtilNFe.GetValorString(item, "ESTADO")

                ObjCli.Numero = UtilNFe.GetValorString(item, "numero")

                ObjCli.Complemento = UtilNFe.GetValorString(item, "Complemento")


                ObjCli.Endereco = UtilNFe.GetValorString(item, "END")


                ObjCli.InscricaoEstaduas = UtilNFe.GetValorString(item, "INSCEST")

                ObjCli.CodUsuario = ""
                ObjCli.Pais = "BRASIL"
                ObjCli.CodigoIBGEPais = "1058"
                ObjCli.LimiteCredito = 0
                ObjCli.LimiteUtilizado = 0
                ObjCli.Telefone = UtilNFe.GetValorString(item, "FONE1")
                ObjCli.Email = UtilNFe.GetValorString(item, "Email")


                ObjCli.Cidade = UtilNFe.GetValorString(item, "cidade")

                result.Add(ObjCli)
            Next

            ' The city list is fetched once per call with empty filters, and each result is then
            ' searched linearly against it. Any failure here, including in DAOCliente, discards
            ' the already built list and returns Nothing.
            Dim ListCid As New List(Of Percistencia.Cidade)
            Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            ListCid = DaoCliente.Busca_Cidade(0, "", "", "")

            For i = 0 To result.Count - 1
                Dim cidade As String = result(i).Cidade
                ' Only numeric city values are looked up. Text values, and numbers with no
                ' matching Codigo, are left unchanged. The first matching city wins.
                If IsNumeric(cidade) Then
                    For j = 0 To ListCid.Count - 1
                        If ListCid(j).Codigo = cidade Then
                            result(i).Cidade = ListCid(j).Nome
                            Exit For
                        End If

                    Next
                End If
            Next

        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    Public Function PesquisaFornecedor_Para_Emissao_Nota(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of Percistencia.Cliente) Implements IFornecedor.PesquisaFornecedor_Para_Emissao_Nota
        Dim result As New List(Of Percistencia.Cliente)
        Try

            ' The "1=1" base lets each optional filter be added with " And ..." whether or not an
            ' earlier filter exists.
            Dim sql1 As String = "Select * from ALID002 where 1=1"

            Dim pars As New Dictionary(Of String, Object)

            ' With Codigo 0 and Nome "", no filter is added and every row comes back, ordered by
            ' RAZAOSOC.
            If Codigo > 0 Then
                sql1 = sql1 & " And CODIGO = @codigo"
                ' Uses the same five-character zero padding as PesquisaFornecedor_Codigo, so 7 is
                ' bound as "00007".
                pars.Add("codigo", Right("00000" & Codigo, 5))

            End If

            ' A Nothing Nome throws on Length inside the Try, so the method returns Nothing.
            If Nome.Length > 0 Then
                sql1 = sql1 & " And RAZAOSOC like @nome"
                ' Unlike PesquisaFornecedor_Nome, this is a contains match and the name is not
                ' uppercased: "silva" becomes "%silva%".
                pars.Add("nome", "%" & Nome & "%")
            End If

            sql1 = sql1 & " order by RAZAOSOC"

            ' Dapper binds the dictionary entries by key, so the keys must match the @codigo and
            ' @nome placeholders.
            Dim dados = SqlMapper.Query(Of Object)(conn, sql1, pars, tran, True, Nothing, Nothing).ToList


            result = CriaListaCliente(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns an empty list without querying, so callers get no transport companies from this
    ''' class.
    ''' </summary>
    Public Function PesquisaFornecedor_Transportadora(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Transportadora
        Return New List(Of fornecedor)


    End Function
End Class

''' <summary>
''' Same lookups as the class above, but against table Fornecedor through a MySQL connection.
''' Columns are read by late-bound access on the dynamic rows.
''' </summary>
Public Class FornecedorIndustrialDapper
    Inherits AdoBase
    Implements IFornecedor


    ''' <summary>
    ''' Typed to the MySQL classes, so this class only accepts MySQL connections and transactions.
    ''' </summary>
    Dim _conn As MySql.Data.MySqlClient.MySqlConnection
    Dim _trans As MySql.Data.MySqlClient.MySqlTransaction

    Public Sub New(conn As MySql.Data.MySqlClient.MySqlConnection, trans As MySql.Data.MySqlClient.MySqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub
    ''' <summary>
    ''' Late-bound member access like item.RAZAOSOC throws if a column is missing, which turns the
    ''' whole result into Nothing. Convert.ToString turns a null column value into "".
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of fornecedor)
        Dim result As New List(Of fornecedor)

        Try
            For Each item In dados
                Dim ObjFor As New fornecedor
                ' Codigo is assigned without conversion and relies on late-bound implicit
                ' conversion from the column's type.
                ObjFor.Codigo = item.Codigo
                ObjFor.Nome = Convert.ToString(item.RAZAOSOC)

                ObjFor.CNPJ = Convert.ToString(item.cgc)
                ObjFor.CPF = Convert.ToString(item.CPF)
                ObjFor.Bairro = Convert.ToString(item.Bairro)
                ObjFor.CEP = Convert.ToString(item.CEP)

                ObjFor.Cidade = Convert.ToString(item.cidade)

                ObjFor.Estado = Convert.ToString(item.estado)


                ObjFor.Numero = ""


                ' END is bracketed because End is a reserved word in Visual Basic.
                ObjFor.Endereco = Convert.ToString(item.[END])
                ObjFor.InscricaoEstaduas = Convert.ToString(item.INSCEST)


                result.Add(ObjFor)
            Next

        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    Public Function PesquisaFornecedor_CNPJ(CNPJ As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CNPJ
        Dim result As New List(Of fornecedor)
        Try

            Dim sql1 As String = "Select * from Fornecedor where cgc = @cnpj"

            ' Same query pattern as the Alid002 class, but using the MySQL connection and
            ' transaction stored in this class's fields.
            Dim dados = SqlMapper.Query(Of Object)(_conn, sql1, New With {.cnpj = CNPJ}, _trans, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result

    End Function

    Public Function PesquisaFornecedor_Codigo(Codigo As Long) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Codigo
        Dim result As New List(Of fornecedor)
        Try

            Dim sql1 As String = "Select * from Fornecedor where Codigo = @codigo"

            ' The Long code is bound directly, with no zero padding, unlike the Alid002 version.
            Dim dados = SqlMapper.Query(Of Object)(_conn, sql1, New With {.Codigo = Codigo}, _trans, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result

    End Function

    Public Function PesquisaFornecedor_CPF(CPF As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CPF
        Dim result As New List(Of fornecedor)
        Try

            Dim sql1 As String = "Select * from Fornecedor where cpf = @cpf"

            Dim dados = SqlMapper.Query(Of Object)(_conn, sql1, New With {.cpf = CPF}, _trans, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    Public Function PesquisaFornecedor_Nome(Nome As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Nome
        Dim result As New List(Of fornecedor)
        Try

            Dim sql1 As String = "Select * from Fornecedor where RAZAOSOC like @nome"

            ' Prefix match on the uppercased name, as in the Alid002 version.
            Dim dados = SqlMapper.Query(Of Object)(_conn, sql1, New With {.nome = Nome.ToUpper & "%"}, _trans, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    Public Function PesquisaFornecedor_Todos() As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Todos
        Dim result As New List(Of fornecedor)
        Try

            ' Unlike the Alid002 version, this list is ordered by RAZAOSOC.
            Dim sql1 As String = "Select * from Fornecedor order by RAZAOSOC"

            Dim dados = SqlMapper.Query(Of Object)(_conn, sql1, Nothing, _trans, True, Nothing, Nothing).ToList


            result = CriaLista(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Maps rows to Percistencia.Cliente with the same fixed defaults and city-name lookup as the
    ''' Alid002 mapper.
    ''' </summary>
    Private Function CriaListaCliente(dados As IEnumerable(Of Object)) As List(Of Percistencia.Cliente)
        Dim result As New List(Of Percistencia.Cliente)

        Try
            For Each item In dados
                Dim ObjCli As New Percistencia.Cliente
                ' The text-to-Long-to-text round trip removes leading zeros: "00042" becomes "42".
                ' A null or non-numeric CODIGO throws, so the whole list is returned as Nothing.
                ObjCli.Codigo = CStr(CLng(item.CODIGO.ToString))
                ObjCli.Nome = Convert.ToString(item.RAZAOSOC)

                ObjCli.CNPJ = Convert.ToString(item.CGC)
                ' The CPF column is not read here, so CPF is always empty.
                ObjCli.CPF = ""
                ObjCli.Bairro = Convert.ToString(item.Bairro)
                ObjCli.CEP = Convert.ToString(item.CEP)
                ObjCli.Estado = Convert.ToString(item.ESTADO)

                ObjCli.Numero = Convert.ToString(item.numero)

                ObjCli.Complemento = Convert.ToString(item.Complemento)


                ObjCli.Endereco = Convert.ToString(item.[END])


                ObjCli.InscricaoEstaduas = Convert.ToString(item.INSCEST)

                ObjCli.CodUsuario = ""
                ObjCli.Pais = "BRASIL"
                ObjCli.CodigoIBGEPais = "1058"
                ObjCli.LimiteCredito = 0
                ObjCli.LimiteUtilizado = 0
                ObjCli.Telefone = Convert.ToString(item.FONE1)
                ObjCli.Email = Convert.ToString(item.Email)


                ' Reads the codcidade column, a code that the lookup below replaces with the city
                ' name when it is numeric and found.
                ObjCli.Cidade = Convert.ToString(item.codcidade)

                result.Add(ObjCli)
            Next

            ' Loads the city list once and matches it by Codigo, in the same way as the Alid002
            ' mapper.
            Dim ListCid As New List(Of Percistencia.Cidade)
            Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            ListCid = DaoCliente.Busca_Cidade(0, "", "", "")

            For i = 0 To result.Count - 1
                Dim cidade As String = result(i).Cidade
                If IsNumeric(cidade) Then
                    For j = 0 To ListCid.Count - 1
                        If ListCid(j).Codigo = cidade Then
                            result(i).Cidade = ListCid(j).Nome
                            Exit For
                        End If

                    Next
                End If
            Next

        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    Public Function PesquisaFornecedor_Para_Emissao_Nota(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of Percistencia.Cliente) Implements IFornecedor.PesquisaFornecedor_Para_Emissao_Nota
        Dim result As New List(Of Percistencia.Cliente)
        Try

            Dim sql1 As String = "Select * from fornecedor where 1=1"

            Dim pars As New Dictionary(Of String, Object)

            If Codigo > 0 Then
                sql1 = sql1 & " And CODIGO = @codigo"
                ' The code is bound as a plain integer with no padding, matching
                ' PesquisaFornecedor_Codigo in this class.
                pars.Add("codigo", Codigo)

            End If

            If Nome.Length > 0 Then
                sql1 = sql1 & " And RAZAOSOC like @nome"
                ' Contains match, not uppercased, as in the Alid002 version.
                pars.Add("nome", "%" & Nome & "%")
            End If

            sql1 = sql1 & " order by RAZAOSOC"

            Dim dados = SqlMapper.Query(Of Object)(_conn, sql1, pars, _trans, True, Nothing, Nothing).ToList


            result = CriaListaCliente(dados)
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns an empty list without touching the database.
    ''' </summary>
    Public Function PesquisaFornecedor_Transportadora(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Transportadora
        Return New List(Of fornecedor)
    End Function

End Class
