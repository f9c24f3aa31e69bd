' Looks up suppliers in the Fornecedor table and turns each row into a Fornecedor object, or into
' a Cliente object, behind the IFornecedor interface. Each public search calls InciciaAcessoBase,
' builds a SQL string, gets a data reader or a dataset from the shared Variaveis.ClAcesso, and
' hands it to CriaLista or CriaListaCliente for mapping. The catch blocks share one pattern: they
' fill a TratamentoErro record with the exception text and a method label, then process it. In the
' searches they also show a message box and return Nothing instead of rethrowing. A query that
' matches no rows normally yields an empty list, so callers tell a failure from no results by
' checking for Nothing.
Imports BeltaRex.Percistencia

''' <summary>
''' The class has no fields of its own and all database access goes through the shared Variaveis, so
''' any instance behaves the same.
''' </summary>
Public Class FornecedorAutoPecas
    Implements IFornecedor

    ''' <summary>
    ''' Every search calls this before building its query. Errors are logged and swallowed here, so
    ''' the search goes on and any resulting database failure surfaces in that search's own catch
    ''' block.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            Call Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim tr = TratamentoErro.IniciaControleErro
            ' PartesErro(1) is the text after the first "LINE" in the upper-cased trace, and it is
            ' reported as the error line.
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            ' Val reads the leading number and ignores what follows, so a part beginning " 42 ..."
            ' gives 42, and text with no leading digits gives 0. The length check stops a trace
            ' without "LINE" from indexing past the array.
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
        End Try
    End Sub


    ''' <summary>
    ''' Drains the reader into a new list, one Fornecedor per row, and leaves the reader open
    ''' because closing it is the caller's job. On any mapping error it logs, shows a message and
    ''' returns Nothing, so callers never see the exception itself.
    ''' </summary>
    Private Function CriaLista(Dr As IDataReader) As List(Of fornecedor)
        Dim Lista As List(Of Fornecedor) = New List(Of Fornecedor)
        Try
            Do While Dr.Read
                Dim Fnc As Fornecedor = New Fornecedor

                ' The value is assigned without conversion, so the column value is coerced
                ' implicitly to the type of Codigo, unlike the text fields below.
                Fnc.Codigo = Dr.Item("CODIGO")
                ' ToString turns a DBNull column into an empty string, so missing text fields
                ' arrive as "" rather than failing.
                Fnc.Nome = Dr.Item("RAZAOSOC").ToString
                Fnc.CNPJ = Dr.Item("CGC").ToString
                Fnc.CPF = Dr.Item("cpf").ToString
                Fnc.Bairro = Dr.Item("Bairro").ToString
                Fnc.CEP = Dr.Item("CEP").ToString
                Fnc.Cidade = Dr.Item("cidade").ToString
                Fnc.Estado = Dr.Item("ESTADO").ToString
                Fnc.Numero = Dr.Item("numero").ToString
                Fnc.Endereco = Dr.Item("END").ToString
                Fnc.InscricaoEstaduas = Dr.Item("INSCEST").ToString
                Lista.Add(Fnc)
            Loop
        Catch ex As Exception
            ' Rows already added are discarded, so a partial list is never returned.
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "FornecedorFenravan.crialista" & vbCr
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de fornecedores:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Matches the CGC column exactly. An unmatched CNPJ gives an empty list, and an error gives
    ''' Nothing.
    ''' </summary>
    Public Function PesquisaFornecedor_CNPJ(CNPJ As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CNPJ
        Dim Lista As List(Of Fornecedor) = New List(Of Fornecedor)
        Dim Dr As IDataReader
        Try
            InciciaAcessoBase()
            ' Each single quote is doubled so it stays inside the SQL literal. For example, "A'B"
            ' becomes where cgc='A''B'.
            Dim SQL = "Select * from Fornecedor where cgc='" & Replace(CNPJ, "'", "''") & "'"
            Dr = Variaveis.ClAcesso.ObtemDataRead(SQL, False)
            Lista = CriaLista(Dr)
            ' The reader is closed here on success and again in Finally, and the second call
            ' covers paths where an exception skipped this line.
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.PesquisaFornecedor_CNPJ" & vbCr
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por CNPJ:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                ' The empty catch absorbs the second close, as well as the NullReferenceException
                ' raised when Dr is still Nothing because ObtemDataRead failed.
                Dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Codigo(Codigo As Long) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Codigo
        Dim Lista As List(Of Fornecedor) = New List(Of Fornecedor)
        Dim Dr As IDataReader
        Try
            InciciaAcessoBase()
            ' Codigo is a Long, so it is concatenated without quotes: 17 gives where Codigo=17.
            Dim SQL = "Select * from Fornecedor where Codigo=" & Codigo
            Dr = Variaveis.ClAcesso.ObtemDataRead(SQL, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.PesquisaFornecedor_Codigo" & vbCr
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Codigo:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_CPF(CPF As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CPF
        Dim Lista As List(Of Fornecedor) = New List(Of Fornecedor)
        Dim Dr As IDataReader
        Try
            InciciaAcessoBase()
            ' Quotes are doubled as in the CNPJ search, and the value is matched exactly against
            ' the CPF column.
            Dim SQL = "Select * from Fornecedor where CPF='" & Replace(CPF, "'", "''") & "'"
            Dr = Variaveis.ClAcesso.ObtemDataRead(SQL, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.PesquisaFornecedor_CPF" & vbCr
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por CPF:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Nome(Nome As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Nome
        Dim Lista As List(Of Fornecedor) = New List(Of Fornecedor)
        Dim Dr As IDataReader
        Try
            InciciaAcessoBase()
            ' Prefix search on the upper-cased name: "d'ávila" gives RAZAOSOC like 'D''ÁVILA%',
            ' which matches any name starting with that text. A Nothing argument makes ToUpper
            ' throw, and the catch then returns Nothing.
            Dim SQL = "Select * from Fornecedor where RAZAOSOC like '" & Replace(Nome.ToUpper, "'", "''") & "%'"
            Dr = Variaveis.ClAcesso.ObtemDataRead(SQL, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Todos() As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Todos
        Dim Lista As List(Of Fornecedor) = New List(Of Fornecedor)
        Dim Dr As IDataReader
        Try
            InciciaAcessoBase()
            ' There is no filter, so every supplier row is read, sorted by RAZAOSOC.
            Dim SQL = "Select * from Fornecedor order by RAZAOSOC"
            Dr = Variaveis.ClAcesso.ObtemDataRead(SQL, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Maps the first table of the dataset to Cliente objects, then fills in CodCidade by matching
    ''' city names against the city list from DAOCliente. Any failure, including a CODIGO that
    ''' cannot be converted, logs the error, shows a message and returns Nothing.
    ''' </summary>
    Private Function CriaListaCliente(Dr As DataSet) As List(Of BeltaRex.Percistencia.Cliente)
        Dim Lista As List(Of BeltaRex.Percistencia.Cliente) = New List(Of BeltaRex.Percistencia.Cliente)
        Try
            Dim vCont = 0
            For vCont = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Cli As New BeltaRex.Percistencia.Cliente
                ' CLng on the text form throws for an empty or non-numeric CODIGO, which sends the
                ' whole call to the catch block.
                Cli.Codigo = CLng(Dr.Tables(0).Rows(vCont).Item("CODIGO").ToString)
                Cli.Nome = Dr.Tables(0).Rows(vCont).Item("RAZAOSOC").ToString
                Cli.CNPJ = Dr.Tables(0).Rows(vCont).Item("CGC").ToString
                Cli.CPF = Dr.Tables(0).Rows(vCont).Item("cpf").ToString
                Cli.Bairro = Dr.Tables(0).Rows(vCont).Item("Bairro").ToString
                Cli.CEP = Dr.Tables(0).Rows(vCont).Item("CEP").ToString
                Cli.Estado = Dr.Tables(0).Rows(vCont).Item("ESTADO").ToString
                Cli.Numero = Dr.Tables(0).Rows(vCont).Item("numero").ToString
                Cli.Complemento = Dr.Tables(0).Rows(vCont).Item("Complemento").ToString
                Cli.Endereco = Dr.Tables(0).Rows(vCont).Item("END").ToString
                Cli.InscricaoEstaduas = Dr.Tables(0).Rows(vCont).Item("INSCEST").ToString
                Cli.CodUsuario = ""
                ' The country name and code are fixed strings, not values read from the row, so
                ' every entry gets the same two values.
                Cli.Pais = "BRASIL"
                Cli.CodigoIBGEPais = "1058"
                ' Both limits start as the text "0". Its length is 1 and IsNumeric("0") is true,
                ' so CSng sets each limit to 0.
                Dim LimiteCredito As String = CStr(0)
                Dim LimiteUSado As String = CStr(0)

                If LimiteCredito.Length = 0 Then
                    Cli.LimiteCredito = 0
                ElseIf IsNumeric(LimiteCredito) Then
                    Cli.LimiteCredito = CSng(LimiteCredito)
                Else
                    Cli.LimiteCredito = 0
                End If

                If LimiteUSado.Length = 0 Then
                    Cli.LimiteUtilizado = 0
                ElseIf IsNumeric(LimiteUSado) Then
                    Cli.LimiteUtilizado = CSng(LimiteUSado)
                Else
                    Cli.LimiteUtilizado = 0
                End If

                Cli.Telefone = Dr.Tables(0).Rows(vCont).Item("FONE1").ToString
                Cli.Email = Dr.Tables(0).Rows(vCont).Item("Email").ToString
                Cli.Cidade = Dr.Tables(0).Rows(vCont).Item("cidade").ToString
                Lista.Add(Cli)
            Next

            ' The city list is loaded once, with zero and empty arguments, and reused for every
            ' client.
            Dim listaCidade As List(Of BeltaRex.Percistencia.Cidade)
            listaCidade = New List(Of BeltaRex.Percistencia.Cidade)
            Dim ConCliente As BeltaRex.DAOCliente
            ConCliente = New BeltaRex.DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            listaCidade = ConCliente.Busca_Cidade(0, "", "", "")

            With Lista
                For i = 0 To .Count - 1
                    ' i is copied to xI so that the lambda captures a local for each pass rather
                    ' than the For variable.
                    Dim xI = i
                    ' Names are compared exactly under the project's Option Compare setting. When
                    ' several cities share a name, only the first one's code is used.
                    Dim dadoscidade As List(Of BeltaRex.Percistencia.Cidade) = listaCidade.FindAll(Function(p) p.Nome = Lista(xI).Cidade)
                    ' A client whose city is not found keeps its Cidade text, and CodCidade keeps
                    ' the value the new Cliente started with.
                    If dadoscidade.Count > 0 Then
                        .Item(i).Cidade = dadoscidade(0).Nome
                        .Item(i).CodCidade = dadoscidade(0).Codigo
                    End If
                Next
            End With

        Catch ex As Exception
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "ClienteFenravan.PCrialista" & vbCr
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Fornecedores:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Builds an optional filter from Codigo and Nome, reads a dataset instead of a reader, and
    ''' maps it with CriaListaCliente, so there is no reader to close here. With both arguments left
    ''' at their defaults, every supplier is returned, sorted by name.
    ''' </summary>
    Public Function PesquisaFornecedor_Para_Emissao_Nota(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of Cliente) Implements IFornecedor.PesquisaFornecedor_Para_Emissao_Nota
        Dim Lista As List(Of Cliente) = New List(Of Cliente)
        Try
            Dim Where = ""
            InciciaAcessoBase()
            Dim SQL = "Select * from fornecedor "
            ' A zero or negative code adds no condition.
            If Codigo > 0 Then
                Where = "CODIGO=" & Codigo
            End If
            ' Passing Nothing for Nome makes Length throw, so the call ends in the catch and
            ' returns Nothing.
            If Nome.Length > 0 Then
                If Where.Length > 0 Then
                    Where = Where & " And "
                End If
                ' Quotes are removed rather than doubled, and the name can appear anywhere in
                ' RAZAOSOC. For example, Codigo 5 with "O'Neil" yields CODIGO=5 And RAZAOSOC like
                ' '%ONeil%', with the case left as given.
                Where = Where & "RAZAOSOC like '%" & Nome.Replace("'", "") & "%'"
            End If
            If Where.Length > 0 Then
                SQL = SQL & " Where " & Where
            End If
            ' The ordering is appended after the optional Where, so the clauses stay in a valid
            ' order whether or not filters were added.
            SQL = SQL & " order by RAZAOSOC"
            Dim DS As DataSet = Variaveis.ClAcesso.ObtemDataset(SQL, "")
            Lista = CriaListaCliente(DS)

        Catch ex As Exception
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.PesquisaFornecedor_nome" & vbCr
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor para emissao de NFe:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Reads only rows whose ETransportadora column is non-zero, optionally narrowed by code and by
    ''' name, and maps them with CriaLista like the other supplier searches.
    ''' </summary>
    Public Function PesquisaFornecedor_Transportadora(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of Fornecedor) Implements IFornecedor.PesquisaFornecedor_Transportadora
        Dim Lista As List(Of Fornecedor) = New List(Of Fornecedor)
        Dim Dr As IDataReader
        Try
            InciciaAcessoBase()
            Dim SQL = "Select * from Fornecedor where ETransportadora<>0"
            If Codigo > 0 Then
                SQL = SQL & " and codigo=" & Codigo
            End If
            If Nome.Length > 0 Then
                ' Quotes are doubled here, and the Nome column must equal the argument exactly,
                ' unlike the RAZAOSOC prefix or substring matches used elsewhere.
                SQL = SQL & " and Nome='" & Nome.Replace("'", "''") & "'"
            End If
            Dr = Variaveis.ClAcesso.ObtemDataRead(SQL, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim tr = TratamentoErro.IniciaControleErro
            Dim PartesErro As String() = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.PesquisaFornecedor_Transportadora" & vbCr
            If PartesErro.Length > 1 Then tr.LinhaErro = CInt(Val(PartesErro(1)))
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & vbCr & ex.Message, vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function

End Class
