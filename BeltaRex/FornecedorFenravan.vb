''' <summary>
''' Reads supplier rows from tblFornecedor and turns them into lists, either of fornecedor objects
''' through a data reader or of Cliente objects through a DataSet for invoice issuing. Each public
''' search first calls InciciaAcessoBase, builds a SQL string from its arguments, reads through
''' ClAcesso and passes the result to CriaLista or CriaListaCliente. The reading methods catch their
''' own errors. They record each error through TratamentoErro, using the number after the first
''' "LINE" in the exception text as the line, and most also show a message box. They return Nothing
''' instead of throwing, so callers must tell Nothing (failure) apart from an empty list (no rows).
''' </summary>
Public Class FornecedorFenravan
    Implements IFornecedor

    Sub New()
    End Sub
    ''' <summary>
    ''' Opens database access through IniciaBase before each search. A failure here is only logged,
    ''' so the calling search goes on to its query regardless.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            IniciaBase(Nothing)
        Catch ex As Exception
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Linha.Length > 1 Then ErroX.LinhaErro = CInt(Val(Linha(1)))
            ErroX.ProcessaErro()
        End Try

    End Sub

    ''' <summary>
    ''' Columns other than CodFornecedor go through ToString, so DBNull becomes an empty string.
    ''' Any failure discards the rows read so far and returns Nothing, not a partial list.
    ''' </summary>
    Private Function CriaLista(Dr As IDataReader) As List(Of fornecedor)
        Dim Lista As New List(Of fornecedor)
        Try
            ' Reads forward until the reader is exhausted, so zero rows give an empty list rather
            ' than Nothing.
            Do While Dr.Read = True
                Dim ItemFornecedor As New fornecedor
                ' CodFornecedor is assigned as the raw column value, not through ToString like the
                ' other columns.
                ItemFornecedor.Codigo = Dr("CodFornecedor")
                ItemFornecedor.Nome = Dr("RazaoSocial").ToString
                ItemFornecedor.CNPJ = Dr("CGC").ToString
                ItemFornecedor.CPF = Dr("CPF").ToString
                ItemFornecedor.Bairro = Dr("Bairro").ToString
                ItemFornecedor.CEP = Dr("CEP").ToString
                ItemFornecedor.Cidade = Dr("cidade").ToString
                ItemFornecedor.Estado = Dr("UF").ToString
                ItemFornecedor.Numero = Dr("Numero").ToString
                ItemFornecedor.Endereco = Dr("Rua").ToString
                ItemFornecedor.InscricaoEstaduas = Dr("InscEst").ToString
                Lista.Add(ItemFornecedor)
            Loop
        Catch ex As Exception
            Lista = Nothing
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "FornecedorFenravan.crialista" & vbCr
            If Linha.Length > 1 Then ErroX.LinhaErro = CInt(Val(Linha(1)))
            ErroX.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de fornecedores:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Matches exactly on the cgc column. Single quotes are doubled so the value stays one SQL
    ''' string literal; for example, O'X becomes 'O''X'.
    ''' </summary>
    Public Function PesquisaFornecedor_CNPJ(CNPJ As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CNPJ
        Dim Dr As IDataReader
        Dim Lista As New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            Dim Consulta As String
            Consulta = "Select * from tblFornecedor where cgc='" & Replace(CNPJ, "'", "''") & "'"
            ' CriaLista reads the reader to the end before it is closed on the next lines.
            Dr = ClAcesso.ObtemDataRead(Consulta, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "Fornecedor.PesquisaFornecedor_CNPJ" & vbCr
            If Linha.Length > 1 Then ErroX.LinhaErro = CInt(Val(Linha(1)))
            ErroX.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por CNPJ:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            ' The Finally also runs on the error path, so the reader gets closed there too. Its
            ' inner Try swallows any exception from this second close.
            Try

                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Codigo(Codigo As Long) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Codigo
        Dim Dr As IDataReader
        Dim Lista As New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            Dim Consulta As String
            ' Codigo is a Long, so it is concatenated without quotes, and the result is still
            ' returned as a list.
            Consulta = "Select * from tblFornecedor where CodFornecedor=" & Codigo
            Dr = ClAcesso.ObtemDataRead(Consulta, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "Fornecedor.PesquisaFornecedor_Codigo" & vbCr
            If Linha.Length > 1 Then ErroX.LinhaErro = CInt(Val(Linha(1)))
            ErroX.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try

                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_CPF(CPF As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CPF
        Dim Dr As IDataReader
        Dim Lista As New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            Dim Consulta As String
            ' Filters on the same cgc column as PesquisaFornecedor_CNPJ, with the same quote
            ' doubling.
            Consulta = "Select * from tblFornecedor where cgc='" & Replace(CPF, "'", "''") & "'"
            Dr = ClAcesso.ObtemDataRead(Consulta, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "Fornecedor.PesquisaFornecedor_CPF" & vbCr
            If Linha.Length > 1 Then ErroX.LinhaErro = CInt(Val(Linha(1)))
            ErroX.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por CPF:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try

                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Nome(Nome As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Nome
        Dim Dr As IDataReader
        Dim Lista As New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            Dim Consulta As String
            ' Prefix search: the name is upper-cased and followed by %, so "sil" becomes LIKE
            ' 'SIL%' and matches names starting with SIL. Whether lower-case names also match
            ' depends on the column's collation.
            Consulta = "Select * from tblFornecedor where RazaoSocial like '" & Replace(Nome.ToUpper, "'", "''") & "%'"
            Dr = ClAcesso.ObtemDataRead(Consulta, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            If Linha.Length > 1 Then ErroX.LinhaErro = CInt(Val(Linha(1)))
            ErroX.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try

                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Todos() As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Todos
        Dim Dr As IDataReader
        Dim Lista As New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            Dim Consulta As String
            ' Has no filter, so every supplier comes back, sorted by RazaoSocial.
            Consulta = "Select * from tblFornecedor order by RazaoSocial"
            Dr = ClAcesso.ObtemDataRead(Consulta, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            ErroX.ProcessaErro()
            MsgBox("Ocorreu o seguinte e'rro Pesquisando fornecedor por Nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try

                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Maps the first table of the DataSet to Cliente objects, then resolves each row's city
    ''' against the list returned by DAOCliente.Busca_Cidade. Any exception discards the whole list
    ''' and returns Nothing, including CLng failing on an empty or non-numeric CodFornecedor.
    ''' </summary>
    Private Function CriaListaCliente(Dr As DataSet) As List(Of BeltaRex.Percistencia.Cliente)
        Dim Lista As New List(Of BeltaRex.Percistencia.Cliente)
        Try

            ' Only Tables(0) is read, so a DataSet without tables throws here and lands in the
            ' Catch.
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim ItemFornecedor As New BeltaRex.Percistencia.Cliente
                ItemFornecedor.Codigo = CLng(Dr.Tables(0).Rows(i).Item("CodFornecedor").ToString)
                ItemFornecedor.Nome = Dr.Tables(0).Rows(i).Item("RazaoSocial").ToString
                ItemFornecedor.CNPJ = Dr.Tables(0).Rows(i).Item("CGC").ToString
                ' Unlike CriaLista, CPF is always empty here.
                ItemFornecedor.CPF = ""
                ItemFornecedor.Bairro = Dr.Tables(0).Rows(i).Item("Bairro").ToString
                ItemFornecedor.CEP = Dr.Tables(0).Rows(i).Item("CEP").ToString
                ItemFornecedor.Estado = Dr.Tables(0).Rows(i).Item("UF").ToString
                ItemFornecedor.Numero = Dr.Tables(0).Rows(i).Item("Numero").ToString
                ItemFornecedor.Complemento = Dr.Tables(0).Rows(i).Item("Complemento").ToString
                ItemFornecedor.Endereco = Dr.Tables(0).Rows(i).Item("Rua").ToString
                ItemFornecedor.InscricaoEstaduas = If(Dr.Tables(0).Rows(i).Item("InscEst").ToString, "")

                ' TipoContribuinte depends only on whether InscEst has text. A value such as "123"
                ' gives "1 - Contribuinte de ICMS", while an empty or DBNull column gives "9 - Não
                ' Contribuinte".
                If ItemFornecedor.InscricaoEstaduas.Length > 0 Then
                    ItemFornecedor.TipoContribuinte = "1 - Contribuinte de ICMS"
                Else
                    ItemFornecedor.TipoContribuinte = "9 - Não Contribuinte"
                End If

                ItemFornecedor.CodUsuario = ""

                ItemFornecedor.Pais = "BRASIL"
                ItemFornecedor.CodigoIBGEPais = "1058"

                ' Both limits start as the string "0". It has length 1 and is numeric, so CSng
                ' yields 0, and every row ends with LimiteCredito and LimiteUtilizado at 0.
                Dim LimiteCredito As String = 0
                Dim LimiteUtilizado As String = 0

                If LimiteCredito.Length = 0 Then
                    ItemFornecedor.LimiteCredito = 0
                Else
                    If IsNumeric(LimiteCredito) Then
                        ItemFornecedor.LimiteCredito = CSng(LimiteCredito)
                    Else
                        ItemFornecedor.LimiteCredito = 0
                    End If
                End If


                If LimiteUtilizado.Length = 0 Then
                    ItemFornecedor.LimiteUtilizado = 0
                Else
                    If IsNumeric(LimiteUtilizado) Then
                        ItemFornecedor.LimiteUtilizado = CSng(LimiteUtilizado)
                    Else
                        ItemFornecedor.LimiteUtilizado = 0
                    End If
                End If

                ItemFornecedor.Telefone = Dr.Tables(0).Rows(i).Item("Fone1").ToString
                ItemFornecedor.Email = Dr.Tables(0).Rows(i).Item("Email").ToString

                ' Cidade briefly holds the city code from codcidade, or the city name when that
                ' column is empty. The loop below swaps it for the name from the city list.
                ItemFornecedor.Cidade = Dr.Tables(0).Rows(i).Item("codcidade").ToString
                If ItemFornecedor.Cidade.Length = 0 Then ItemFornecedor.Cidade = Dr.Tables(0).Rows(i).Item("cidade").ToString

                Lista.Add(ItemFornecedor)
            Next
            'obtem todas as cidades
            Dim ClCidade As New List(Of BeltaRex.Percistencia.Cidade)
            ' The city list is fetched once, with zero and empty arguments, for all rows rather
            ' than once per row.
            Dim DaoCliente As New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
            ClCidade = DaoCliente.Busca_Cidade(0, "", "", "")

            'atualiza nome da cidade para todos os clientes que tem codigo de cidade
            For i As Integer = 0 To Lista.Count - 1
                Dim CodCidade As String = Lista(i).Cidade
                ' A numeric value is treated as a code and matched on Codigo; for example, "123"
                ' takes the Nome and Codigo of the city whose Codigo equals 123. If nothing
                ' matches, Cidade keeps the code string and CodCidade stays unset.
                If IsNumeric(CodCidade) Then
                    For Ct = 0 To ClCidade.Count - 1
                        If ClCidade(Ct).Codigo = CodCidade Then
                            Lista(i).Cidade = ClCidade(Ct).Nome
                            Lista(i).CodCidade = ClCidade(Ct).Codigo
                            Exit For
                        End If
                    Next
                Else
                    'aqui entra qdo tem nome da cidade na tabela de clientes
                    For Ct = 0 To ClCidade.Count - 1
                        ' A name is matched case-insensitively on both city name and state,
                        ' because the same city name can occur in more than one state. The first
                        ' match wins and also fills CodCidade.
                        If ClCidade(Ct).Nome.ToUpper = CodCidade.ToUpper And
                                Lista(i).Estado.ToUpper = ClCidade(Ct).Estado.ToUpper Then

                            Lista(i).Cidade = ClCidade(Ct).Nome
                            Lista(i).CodCidade = ClCidade(Ct).Codigo
                            Exit For
                        End If
                    Next

                End If
            Next

        Catch ex As Exception
            Lista = Nothing
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "ClienteFenravan.PCrialista" & vbCr
            ErroX.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Fornecedores:" & vbCr & ex.Message,
                           MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Para_Emissao_Nota(Optional Codigo As Integer = 0,
                                                         Optional Nome As String = "") As List(Of BeltaRex.Percistencia.Cliente) Implements IFornecedor.PesquisaFornecedor_Para_Emissao_Nota
        Dim Lista As New List(Of BeltaRex.Percistencia.Cliente)
        Dim Dr As DataSet
        Dim Where As String = ""
        Dim Consulta As String

        Try
            InciciaAcessoBase()
            Consulta = "Select * from tblFornecedor "
            ' Builds an optional WHERE clause. A Codigo above 0 filters by code, a non-empty Nome
            ' adds a contains match joined with And, and with neither filter every supplier is
            ' returned. For example, Codigo 5 with Nome "ab" gives Where CodFornecedor=5 And
            ' RazaoSocial like '%ab%' order by RazaoSocial.
            If Codigo > 0 Then Where = "CodFornecedor=" & Codigo
            ' Here single quotes are removed from Nome rather than doubled, so "d'x" searches for
            ' "dx".
            If Nome.Length > 0 Then
                If Where.Length > 0 Then Where &= " And "
                Where &= "RazaoSocial like '%" & Nome.Replace("'", "") & "%'"
            End If

            If Where.Length > 0 Then Consulta &= " Where " & Where
            Consulta &= " order by RazaoSocial"

            ' This search reads a DataSet instead of a data reader, so there is no reader to close
            ' afterwards.
            Dr = ClAcesso.ObtemDataset(Consulta, "")

            Lista = CriaListaCliente(Dr)
        Catch ex As Exception
            Lista = Nothing
            Dim ErroX As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")

            ErroX.DescricaoErro = ex.ToString & vbCr & vbCr
            ErroX.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            ErroX.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor para emissao de NFe:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return Lista

    End Function

    Public Function PesquisaFornecedor_Transportadora(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Transportadora

        ' Returns Nothing without running any query.
        Return Nothing
    End Function

End Class
