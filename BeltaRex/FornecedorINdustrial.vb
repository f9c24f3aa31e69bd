' Reads supplier rows from the Fornecedor table and turns each row into a fornecedor or Cliente
' object. Each search first calls InciciaAcessoBase, then builds a SQL string from its arguments,
' fetches a DataSet through a shared access object, and hands that DataSet to CriaLista or
' CriaListaCliente. An empty list means the query found no rows. Nothing means an error: the error
' details go to TratamentoErro, the user sees a message box, and the handler sets the result to
' Nothing instead of a list.
Imports System.Data.OleDb
Imports BeltaRex.Percistencia
Imports MessagingToolkit.QRCode.Codec.Data

''' <summary>
''' The class declares no fields, so it keeps no state between calls. Any state that is shared
''' between searches lives in the database access objects it calls.
''' </summary>
Public Class FornecedorINdustrial
    Implements IFornecedor

    ''' <summary>
    ''' Called at the start of every search before a query runs. An error here is logged but not
    ''' rethrown, so the calling search still goes on to its query.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            IniciaBaseAccess()
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCrLf
            If Parte.Length > 1 Then TrataErro.LinhaErro = CInt(Val(Parte(1)))
            TrataErro.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Maps every row of the first table in the DataSet to a fornecedor, keeping the query's row
    ''' order. Columns are read by name, so the DataSet must come from a query over the Fornecedor
    ''' table that returns all of these columns.
    ''' </summary>
    Private Function CriaLista(DrFornecedor As DataSet) As List(Of fornecedor)
        Dim tabela As DataTable
        Dim lista As List(Of fornecedor) = New List(Of fornecedor)
        Try

            tabela = DrFornecedor.Tables(0)
            For I As Integer = 0 To tabela.Rows.Count - 1
                Dim rst As New fornecedor
                ' ToString turns a DBNull column into an empty string, so a row with an empty
                ' field is still listed.
                rst.Codigo = CLng(tabela.Rows(I)("Codigo"))
                rst.Nome = tabela.Rows(I)("RAZAOSOC").ToString
                rst.CNPJ = tabela.Rows(I)("cgc").ToString
                rst.CPF = tabela.Rows(I)("CPF").ToString
                rst.Bairro = tabela.Rows(I)("Bairro").ToString
                rst.CEP = tabela.Rows(I)("CEP").ToString
                rst.Cidade = tabela.Rows(I)("cidade").ToString
                rst.Estado = tabela.Rows(I)("estado").ToString
                ' Numero is always blank here because no column is read for it.
                rst.Numero = ""
                rst.Endereco = tabela.Rows(I)("END").ToString
                rst.InscricaoEstaduas = tabela.Rows(I)("INSCEST").ToString
                lista.Add(rst)

            Next
            tabela = Nothing

        Catch EX As Exception
            ' Drops any rows already mapped, so callers get either the complete list or Nothing.
            lista = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(EX.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = EX.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedorfabrica.crialista" & vbCrLf
            If Parte.Length > 1 Then TrataErro.LinhaErro = CInt(Val(Parte(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de fornecedores:" & vbCr & EX.Message,
                MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return lista
    End Function

    Public Function PesquisaFornecedor_CNPJ(CNPJ As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CNPJ
        Dim Lista As List(Of fornecedor) = New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            Dim Ds As DataSet
            ' Each apostrophe is doubled so the value stays inside the quoted literal. For
            ' example, O'12 becomes 'O''12'. The CNPJ is compared as given, with no cleanup of its
            ' format.
            Dim cmd As String = "Select * from Fornecedor where cgc='" & Replace(CNPJ, "'", "''") & "'"
            ' One row per match is expected, but duplicates in cgc all come back in the list.
            Ds = ClAcessoAccess.ObtemDataset(cmd, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()

        Catch EX As Exception
            Lista = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(EX.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = EX.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedor.PesquisaFornecedor_CNPJ" & vbCrLf
            If Parte.Length > 1 Then TrataErro.LinhaErro = CInt(Val(Parte(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por CNPJ:" & vbCr & EX.Message,
                MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' The Long code is concatenated into the SQL without quotes. A code with no matching row gives
    ''' an empty list.
    ''' </summary>
    Public Function PesquisaFornecedor_Codigo(Codigo As Long) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Codigo
        Dim Ds As DataSet
        Dim Lista As List(Of fornecedor) = New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            Dim cmd As String = "Select * from Fornecedor where Codigo=" & Codigo
            Ds = ClAcessoAccess.ObtemDataset(cmd, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()

        Catch EX As Exception
            Lista = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(EX.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = EX.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedor.PesquisaFornecedor_Codigo" & vbCrLf
            If Parte.Length > 1 Then TrataErro.LinhaErro = CInt(Val(Parte(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Codigo:" & vbCr & EX.Message,
                MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            ' Ds is disposed here on every path, even after the dispose in the Try. The inner Try
            ' swallows any exception from this second dispose, including the case where the query
            ' failed before Ds was assigned.
            Try
                Ds.Dispose()
            Catch EX As Exception

            End Try

        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_CPF(CPF As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CPF
        Dim Ds As DataSet
        Dim Lista As List(Of fornecedor) = New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            ' Quotes are doubled in the same way as in the CNPJ search, and the match must be
            ' exact.
            Dim cmd As String = "Select * from Fornecedor where cpf='" & Replace(CPF, "'", "''") & "'"
            Ds = ClAcessoAccess.ObtemDataset(cmd, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()

        Catch EX As Exception
            Lista = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(EX.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = EX.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedor.PesquisaFornecedor_CPF" & vbCrLf
            If Parte.Length > 1 Then TrataErro.LinhaErro = CInt(Val(Parte(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por CPF:" & vbCr & EX.Message,
                MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Ds.Dispose()
            Catch EX As Exception

            End Try

        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Nome(Nome As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Nome
        Dim Ds As DataSet
        Dim Lista As List(Of fornecedor) = New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            ' This is a prefix match on the upper-cased input. For example, "aco" becomes RAZAOSOC
            ' like 'ACO%', so the search finds names that start with the text. An empty Nome gives
            ' like '%' and matches every row. A Nome of Nothing throws at ToUpper and the call
            ' returns Nothing.
            Dim cmd As String = "Select * from Fornecedor where RAZAOSOC like '" & Nome.ToUpper.Replace("'", "''") & "%'"
            Ds = ClAcessoAccess.ObtemDataset(cmd, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()

        Catch EX As Exception
            Lista = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(EX.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = EX.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCrLf
            If Parte.Length > 1 Then TrataErro.LinhaErro = CInt(Val(Parte(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & vbCr & EX.Message,
                MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Ds.Dispose()
            Catch EX As Exception

            End Try

        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Todos() As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Todos
        Dim Ds As DataSet
        Dim Lista As List(Of fornecedor) = New List(Of fornecedor)
        Try
            InciciaAcessoBase()
            ' With no filter, this returns the whole table sorted by RAZAOSOC.
            Dim cmd As String = "Select * from Fornecedor order by RAZAOSOC"
            Ds = ClAcessoAccess.ObtemDataset(cmd, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()

        Catch EX As Exception
            Lista = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(EX.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = EX.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCrLf
            If Parte.Length > 1 Then TrataErro.LinhaErro = CInt(Val(Parte(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & vbCr & EX.Message,
                MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Ds.Dispose()
            Catch EX As Exception

            End Try

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Builds Cliente objects from supplier rows so suppliers can be used where a Cliente is
    ''' expected. Cidade is filled in two passes: first with the raw codcidade value, then, in the
    ''' loop below, with the matching city name where one is found.
    ''' </summary>
    Private Function CriaListaCliente(ByVal Dr As DataSet) As List(Of Cliente)
        Dim Lista As New List(Of Cliente)
        Try
            For I As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Cliente As New Cliente
                ' Going through ToString turns a null CODIGO into "", and CLng("") throws, so the
                ' whole list becomes Nothing.
                Cliente.Codigo = CLng(Dr.Tables(0).Rows(I)("CODIGO").ToString)
                Cliente.Nome = Dr.Tables(0).Rows(I)("RAZAOSOC").ToString
                Cliente.CNPJ = Dr.Tables(0).Rows(I)("CGC").ToString
                Cliente.CPF = ""
                Cliente.Bairro = Dr.Tables(0).Rows(I)("Bairro").ToString
                Cliente.CEP = Dr.Tables(0).Rows(I)("CEP").ToString
                Cliente.Estado = Dr.Tables(0).Rows(I)("ESTADO").ToString

                Cliente.Numero = Dr.Tables(0).Rows(I)("numero").ToString
                Cliente.Complemento = Dr.Tables(0).Rows(I)("Complemento").ToString
                Cliente.Endereco = Dr.Tables(0).Rows(I)("END").ToString
                Cliente.InscricaoEstaduas = Dr.Tables(0).Rows(I)("INSCEST").ToString
                Cliente.CodUsuario = ""
                ' The country fields are fixed constants, so every returned record gets the same
                ' country whatever the row holds.
                Cliente.Pais = "BRASIL"
                Cliente.CodigoIBGEPais = "1058"
                Dim _LimiteCred As String = 0
                Dim _LimiteUti As String = 0
                If _LimiteCred.Length = 0 Then
                    Cliente.LimiteCredito = 0
                Else
                    If IsNumeric(_LimiteCred) Then
                        Cliente.LimiteCredito = CSng(_LimiteCred)
                    Else
                        Cliente.LimiteCredito = 0
                    End If
                End If
                If _LimiteUti.Length = 0 Then
                    Cliente.LimiteUtilizado = 0
                Else
                    If IsNumeric(_LimiteUti) Then
                        Cliente.LimiteUtilizado = CSng(_LimiteUti)
                    Else
                        Cliente.LimiteUtilizado = 0
                    End If
                End If
                Cliente.Telefone = Dr.Tables(0).Rows(I)("FONE1").ToString
                Cliente.Email = Dr.Tables(0).Rows(I)("Email").ToString
                Cliente.Cidade = Dr.Tables(0).Rows(I)("codcidade").ToString
                Lista.Add(Cliente)
            Next

            Dim _ListaCidades As New List(Of Cidade)
            ' The city list is loaded once per call, after all rows are mapped, not once per row.
            Dim DAOCls As New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
            _ListaCidades = DAOCls.Busca_Cidade(0L, "", "", "")

            ' Only numeric city values are looked up. The scan is linear and stops at the first
            ' city whose Codigo equals the value, so its cost grows with rows times cities.
            ' Non-numeric values, and codes with no match, keep the raw codcidade text.
            For l = 0 To Lista.Count - 1
                Dim _Cidade As String = Lista(l).Cidade
                If IsNumeric(_Cidade) Then
                    For c = 0 To _ListaCidades.Count - 1
                        If _ListaCidades(c).Codigo = _Cidade Then
                            Lista(l).Cidade = _ListaCidades(c).Nome
                            Exit For
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            Lista = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "ClienteFenravan.PCrialista" & vbCrLf
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Fornecedores:" & vbCr & ex.Message,
                MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Both filters are optional. Codigo &gt; 0 adds an exact code match, and a non-empty Nome adds
    ''' a contains match. When both are given they are joined with And. For example, Codigo=5 and
    ''' Nome="Aco" gives ...Where CODIGO=5 And RAZAOSOC like '%Aco%' order by RAZAOSOC. With neither
    ''' filter, all suppliers are returned sorted by name.
    ''' </summary>
    Public Function PesquisaFornecedor_Para_Emissao_Nota(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of Cliente) Implements IFornecedor.PesquisaFornecedor_Para_Emissao_Nota
        Dim Lista As List(Of Cliente) = New List(Of Cliente)
        Try
            Dim Ds As DataSet
            Dim _Where As String = ""


            InciciaAcessoBase()
            Dim cmd As String = "Select * from fornecedor "

            If Codigo > 0 Then
                _Where = "CODIGO=" & Codigo
            End If

            If Nome.Length > 0 Then
                If _Where.Length > 0 Then
                    _Where = _Where & " And "
                End If
                ' Apostrophes in Nome are removed, not doubled, so O'Neil searches for ONeil. The
                ' name is not upper-cased, unlike in PesquisaFornecedor_Nome.
                _Where = _Where & "RAZAOSOC like '%" & Nome.Replace("'", "") & "%'"
            End If
            If _Where.Length > 0 Then
                cmd = cmd & " Where " & _Where
            End If
            cmd = cmd & " order by RAZAOSOC"

            ' This query runs through ClAcesso, not ClAcessoAccess like the other searches,
            ' although InciciaAcessoBase is still called first.
            Ds = ClAcesso.ObtemDataset(cmd, "")
            ' The rows go to CriaListaCliente, so the result holds Cliente objects with city names
            ' resolved. If the mapping fails, CriaListaCliente returns Nothing, and that is passed
            ' through here without this method's own message box.
            Lista = CriaListaCliente(Ds)

        Catch EX As Exception
            Lista = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Parte() As String = Split(EX.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = EX.ToString & vbCrLf & vbCrLf
            TrataErro.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCrLf
            If Parte.Length > 1 Then TrataErro.LinhaErro = CInt(Val(Parte(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor para emissao de NFe:" & vbCr & EX.Message,
                MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Transportadora(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Transportadora

    End Function
End Class
