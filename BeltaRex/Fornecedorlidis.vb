' Searches the supplier table Alid002 of an Access base through ClAcessoAccess, which each search
' method prepares by calling InciciaAcessoBase first. Most searches build a SELECT, read it
' through a data reader and map the rows into fornecedor objects with CriaLista.
' PesquisaFornecedor_Para_Emissao_Nota instead reads a DataSet and maps it with CriaListaCliente
' into Percistencia.Cliente objects, turning city codes into names. On failure the searches report
' the exception through TratamentoErro, show a message box and return Nothing instead of a list.
' Callers must therefore check for Nothing as well as for an empty list.
Imports System.Data.OleDb
Imports DecisaoControleErros


Public Class Fornecedorlidis
    Implements IFornecedor

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Exceptions from IniciaBaseAccess are reported and swallowed, so the caller goes on to query
    ''' ClAcessoAccess even when setup failed. Any failure of that query is then handled by the
    ''' caller's own catch.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            IniciaBaseAccess()
        Catch ex As Exception
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Linhas.Length > 1 Then ClControleDeErro.LinhaErro = CInt(Val(Linhas(1)))
            ClControleDeErro.ProcessaErro()

        End Try
    End Sub

    ''' <summary>
    ''' Reads the reader to its end and maps each row; the caller opens and closes the reader. A
    ''' NULL in any mapped column cannot be converted implicitly, so one such row makes the whole
    ''' result Nothing.
    ''' </summary>
    Private Function CriaLista(DrFornecedor As IDataReader) As List(Of fornecedor)
        Dim ListFornecedor As New List(Of fornecedor)
        Try
            While DrFornecedor.Read
                Dim Item As New fornecedor
                With Item
                    .Codigo = DrFornecedor("Codigo")
                    .Nome = DrFornecedor("RAZAOSOC")
                    .CNPJ = DrFornecedor("cgc")
                    .CPF = DrFornecedor("CPF")
                    .Bairro = DrFornecedor("Bairro")
                    .CEP = DrFornecedor("CEP")
                    .Cidade = DrFornecedor("cidade")
                    .Estado = DrFornecedor("estado")
                    ' Numero is always empty here, and CEP is read twice with the same value.
                    .Numero = ""
                    .Endereco = DrFornecedor("END")
                    .CEP = DrFornecedor("CEP")
                    .InscricaoEstaduas = DrFornecedor("INSCEST")
                End With
                ListFornecedor.Add(Item)
            End While
        Catch ex As Exception
            ' A partly built list is discarded, so the caller receives Nothing. The error is also
            ' shown to the user in a message box.
            ListFornecedor = Nothing
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "FornecedorSelvinix.crialista" & vbCr
            If Linhas.Length > 1 Then ClControleDeErro.LinhaErro = CInt(Val(Linhas(1)))
            ClControleDeErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de fornecedores:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return ListFornecedor
    End Function

    Public Function PesquisaFornecedor_CNPJ(CNPJ As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CNPJ
        Dim ListFornecedor As New List(Of fornecedor)
        Dim DrFornecedor As IDataReader
        Try
            InciciaAcessoBase()
            Dim Sql As String
            ' Exact match on cgc with single quotes doubled. The reader is closed here and again
            ' in the Finally.
            Sql = "Select * from Alid002 where cgc='" & Replace(CNPJ, "'", "''") & "'"
            DrFornecedor = ClAcessoAccess.ObtemDataRead(Sql)
            ListFornecedor = CriaLista(DrFornecedor)
            DrFornecedor.Close()
        Catch ex As Exception
            ListFornecedor = Nothing
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "Fornecedor.PesquisaFornecedor_CNPJ" & vbCr
            If Linhas.Length > 1 Then ClControleDeErro.LinhaErro = CInt(Val(Linhas(1)))
            ClControleDeErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por CNPJ:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            ' This second Close runs on every path. Its empty catch absorbs the error when the
            ' reader was never assigned because the query failed, and any other error from Close.
            Try
                DrFornecedor.Close()
            Catch ex As Exception
            End Try
        End Try
        Return ListFornecedor
    End Function

    Public Function PesquisaFornecedor_Codigo(Codigo As Long) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Codigo
        Dim ListFornecedor As New List(Of fornecedor)
        Dim DrFornecedor As IDataReader
        Try
            InciciaAcessoBase()
            Dim Sql As String
            ' Codes are compared as five-character zero-padded text: 42 gives "0000042", whose
            ' right five characters are "00042". A code above 99999 keeps only its last five
            ' digits, so 123456 searches for "23456".
            Sql = "Select * from Alid002 where Codigo='" & Right("00000" & Codigo, 5) & "'"
            DrFornecedor = ClAcessoAccess.ObtemDataRead(Sql)
            ListFornecedor = CriaLista(DrFornecedor)
            DrFornecedor.Close()
        Catch ex As Exception
            ListFornecedor = Nothing
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "Fornecedor.PesquisaFornecedor_Codigo" & vbCr
            If Linhas.Length > 1 Then ClControleDeErro.LinhaErro = CInt(Val(Linhas(1)))
            ClControleDeErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                DrFornecedor.Close()
            Catch ex As Exception
            End Try
        End Try
        Return ListFornecedor
    End Function

    Public Function PesquisaFornecedor_CPF(CPF As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CPF
        Dim ListFornecedor As New List(Of fornecedor)
        Dim DrFornecedor As IDataReader
        Try
            InciciaAcessoBase()
            Dim Sql As String
            Sql = "Select * from Alid002 where cpf='" & Replace(CPF, "'", "''") & "'"
            DrFornecedor = ClAcessoAccess.ObtemDataRead(Sql)
            ListFornecedor = CriaLista(DrFornecedor)
            DrFornecedor.Close()
        Catch ex As Exception
            ListFornecedor = Nothing
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "Fornecedor.PesquisaFornecedor_CPF" & vbCr
            If Linhas.Length > 1 Then ClControleDeErro.LinhaErro = CInt(Val(Linhas(1)))
            ClControleDeErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por CPF:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                DrFornecedor.Close()
            Catch ex As Exception
            End Try
        End Try
        Return ListFornecedor
    End Function

    Public Function PesquisaFornecedor_Nome(Nome As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Nome
        Dim ListFornecedor As New List(Of fornecedor)
        Dim DrFornecedor As IDataReader
        Try
            InciciaAcessoBase()
            Dim Sql As String
            ' Prefix search: the name is upper-cased and gets a trailing %, so "abc" becomes
            ' RAZAOSOC like 'ABC%'.
            Sql = "Select * from Alid002 where RAZAOSOC like '" & Replace(Nome.ToUpper, "'", "''") & "%'"
            DrFornecedor = ClAcessoAccess.ObtemDataRead(Sql)
            ListFornecedor = CriaLista(DrFornecedor)
            DrFornecedor.Close()
        Catch ex As Exception
            ListFornecedor = Nothing
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            If Linhas.Length > 1 Then ClControleDeErro.LinhaErro = CInt(Val(Linhas(1)))
            ClControleDeErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                DrFornecedor.Close()
            Catch ex As Exception
            End Try
        End Try
        Return ListFornecedor
    End Function

    Public Function PesquisaFornecedor_Todos() As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Todos
        Dim ListFornecedor As New List(Of fornecedor)
        Dim DrFornecedor As IDataReader
        Try
            InciciaAcessoBase()
            Dim Sql As String
            ' No filter, so every row of Alid002 is mapped. Errors are reported with the same
            ' method label and message as the name search.
            Sql = "Select * from Alid002 order by Nome"
            DrFornecedor = ClAcessoAccess.ObtemDataRead(Sql)
            ListFornecedor = CriaLista(DrFornecedor)
            DrFornecedor.Close()
        Catch ex As Exception
            ListFornecedor = Nothing
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            If Linhas.Length > 1 Then ClControleDeErro.LinhaErro = CInt(Val(Linhas(1)))
            ClControleDeErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                DrFornecedor.Close()
            Catch ex As Exception
            End Try
        End Try
        Return ListFornecedor
    End Function

    ''' <summary>
    ''' Unlike CriaLista, every column goes through ToString, so NULLs become empty strings instead
    ''' of ending the mapping.
    ''' </summary>
    Private Function CriaListaCliente(Dr As DataSet) As List(Of Percistencia.Cliente)
        Dim ClienteLis As New List(Of Percistencia.Cliente)
        Try
            For R As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Item As New Percistencia.Cliente
                Item.Codigo = Dr.Tables(0).Rows(R).Item("CODIGO").ToString
                Item.Nome = Dr.Tables(0).Rows(R).Item("RAZAOSOC").ToString
                Item.CNPJ = Dr.Tables(0).Rows(R).Item("CGC").ToString

                Item.CPF = Dr.Tables(0).Rows(R).Item("cpf").ToString

                Item.Bairro = Dr.Tables(0).Rows(R).Item("Bairro").ToString
                Item.CEP = Dr.Tables(0).Rows(R).Item("CEP").ToString
                Item.Estado = Dr.Tables(0).Rows(R).Item("ESTADO").ToString
                Item.Numero = Dr.Tables(0).Rows(R).Item("numero").ToString
                Item.Complemento = Dr.Tables(0).Rows(R).Item("Complemento").ToString
                Item.Endereco = Dr.Tables(0).Rows(R).Item("END").ToString
                Item.InscricaoEstaduas = Dr.Tables(0).Rows(R).Item("INSCEST").ToString
                Item.CodUsuario = ""
                ' Country fields are fixed for every row rather than read from the table.
                Item.Pais = "BRASIL"
                Item.CodigoIBGEPais = "1058"
                ' Credito and CreditoUtil are fixed at 0, which becomes the string "0". It has
                ' length 1 and is numeric, so CSng gives 0, and LimiteCredito and LimiteUtilizado
                ' are 0 for every row.
                Dim Credito As String = 0
                Dim CreditoUtil As String = 0
                If Credito.Length = 0 Then
                    Item.LimiteCredito = 0
                Else
                    If IsNumeric(Credito) = True Then
                        Item.LimiteCredito = CSng(Credito)
                    Else
                        Item.LimiteCredito = 0
                    End If
                End If
                If CreditoUtil.Length = 0 Then
                    Item.LimiteUtilizado = 0
                Else
                    If IsNumeric(CreditoUtil) = True Then
                        Item.LimiteUtilizado = CSng(CreditoUtil)
                    Else
                        Item.LimiteUtilizado = 0
                    End If
                End If
                Item.Telefone = Dr.Tables(0).Rows(R).Item("FONE1").ToString
                Item.Email = Dr.Tables(0).Rows(R).Item("Email").ToString
                Item.Cidade = Dr.Tables(0).Rows(R).Item("cidade").ToString
                ClienteLis.Add(Item)
            Next
            ' In a second pass, a Cidade holding a number is treated as a city code and replaced
            ' by the Nome of the first listed city whose Codigo equals it. For example, "12"
            ' becomes the name of the city with Codigo 12. Non-numeric values, and numbers with no
            ' match, are kept as read.
            Dim CidadeLis As New List(Of Percistencia.Cidade)
            Dim ClienteDao As New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
            ' The city list is fetched once and then scanned linearly for each client, so the work
            ' grows with clients times cities.
            CidadeLis = ClienteDao.Busca_Cidade(0, "", "", "")
            For Cont As Integer = 0 To ClienteLis.Count - 1
                Dim CidadeNumero As String = ClienteLis(Cont).Cidade
                If IsNumeric(CidadeNumero) = True Then
                    For c As Integer = 0 To CidadeLis.Count - 1
                        If CidadeLis(c).Codigo = CDbl(CidadeNumero) Then
                            ClienteLis(Cont).Cidade = CidadeLis(c).Nome
                            Exit For
                        End If
                    Next
                End If

            Next
        Catch ex As Exception
            ' Any failure, including one in the city lookup, discards the list and returns
            ' Nothing.
            ClienteLis = Nothing
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "ClienteFenravan.PCrialista" & vbCr
            ClControleDeErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Fornecedores:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try

        Return ClienteLis
    End Function

    ''' <summary>
    ''' Codigo &gt; 0 and a non-empty Nome each add a filter, joined with And when both are given.
    ''' With neither, every row is returned ordered by RAZAOSOC. For example, Codigo 7 and Nome "ab"
    ''' give Where CODIGO='00007' And RAZAOSOC like '%ab%'.
    ''' </summary>
    Public Function PesquisaFornecedor_Para_Emissao_Nota(Optional ByVal Codigo As Integer = 0, Optional ByVal Nome As String = "") As List(Of Percistencia.Cliente) Implements IFornecedor.PesquisaFornecedor_Para_Emissao_Nota
        Dim ListCliente As New List(Of Percistencia.Cliente)
        Try
            Dim FiltroSql As String = ""
            InciciaAcessoBase()
            Dim Sql As String = "Select * from ALID002 "
            If Codigo > 0 Then
                FiltroSql = "CODIGO='" & Right("00000" & Codigo, 5) & "'"
            End If
            ' A Nothing Nome throws here and ends in the catch with Nothing. The name matches
            ' anywhere in RAZAOSOC and is not upper-cased as in PesquisaFornecedor_Nome. Its
            ' quotes are removed rather than doubled, so "A'B" searches for "AB".
            If Nome.Length > 0 Then
                If FiltroSql.Length > 0 Then
                    FiltroSql = FiltroSql & " And "
                End If
                FiltroSql = FiltroSql & "RAZAOSOC like '%" & Nome.Replace("'", "") & "%'"
            End If
            If FiltroSql.Length > 0 Then
                Sql = Sql & " Where " & FiltroSql
            End If
            Sql = Sql & " order by RAZAOSOC"
            Dim Dr As DataSet
            Dr = ClAcessoAccess.ObtemDataset(Sql, "")
            ' The DataSet goes straight to CriaListaCliente, and a Nothing from there is returned
            ' as is.
            ListCliente = CriaListaCliente(Dr)
        Catch ex As Exception
            ListCliente = Nothing
            Dim ClControleDeErro As TratamentoErro
            ClControleDeErro = TratamentoErro.IniciaControleErro()
            Dim Linhas() As String
            Linhas = Split(ex.ToString.ToUpper, "LINE")
            ClControleDeErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ClControleDeErro.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            ClControleDeErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor para emissao de NFe:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return ListCliente
    End Function

    ''' <summary>
    ''' The body is empty, so it returns Nothing for any arguments.
    ''' </summary>
    Public Function PesquisaFornecedor_Transportadora(Optional ByVal Codigo As Integer = 0, Optional ByVal Nome As String = "") As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Transportadora

    End Function

End Class
