' Reads supplier rows from tblFornecedor through the inherited Query call and turns each row, a
' dictionary keyed by column name, into a fornecedor, or into a Cliente for invoice emission. Each
' search builds its SQL text with named parameters, runs Query, and passes the rows to CriaLista
' or CriaListaCliente. Those two read columns through the inherited GetValorInteiro and
' GetValorString helpers. The search and mapping methods catch their own exceptions, report them
' to ControleErro with the method name, and return Nothing instead of throwing, so callers must
' test for Nothing as well as for an empty list.
Imports CytanexControleErros
Imports BeltaRex.Percistencia
Public Class FornecedorFenravanDapper
    Inherits AdoBase
    Implements IFornecedor
    ''' <summary>
    ''' The connection and transaction go straight to AdoBase; this class declares no fields of its
    ''' own.
    ''' </summary>
    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub
    ''' <summary>
    ''' Builds one fornecedor per row by reading columns by name. A Nothing input gives an empty
    ''' list, while any failure during mapping is logged and gives Nothing.
    ''' </summary>
    Private Function CriaLista(ByVal dados As IEnumerable(Of IDictionary(Of String, Object))) As List(Of fornecedor)
        Dim List = New List(Of fornecedor)
        Try
            If dados Is Nothing Then
                Return List
            Else
                For Each row In dados
                    Dim Fornec = New fornecedor
                    Fornec.Codigo = GetValorInteiro(row, "CodFornecedor")
                    Fornec.Nome = GetValorString(row, "RazaoSocial")
                    Fornec.CNPJ = GetValorString(row, "CGC")
                    Fornec.CPF = GetValorString(row, "CPF")
                    Fornec.Bairro = GetValorString(row, "Bairro")
                    Fornec.CEP = GetValorString(row, "CEP")
                    Fornec.Cidade = GetValorString(row, "cidade")
                    Fornec.Estado = GetValorString(row, "UF")
                    Fornec.Numero = GetValorString(row, "Numero")
                    Fornec.Endereco = GetValorString(row, "Rua")
                    Fornec.InscricaoEstaduas = GetValorString(row, "InscEst")
                    List.Add(Fornec)
                Next
            End If
        Catch ex As Exception
            ' Drops the rows already mapped, so a caller gets either the whole list or Nothing,
            ' never part of it.
            List = Nothing
            'Chama Objeto de Controle de Erro
            Dim ObjErro As New ControleErro
            'Envia o Erro Capturado
            ObjErro.ErroOcorrido("BeltaRex", "FornecedorFenravanDapper", ex.Message, "", "CriaLista")
        End Try
        Return List
    End Function

    Public Function PesquisaFornecedor_CNPJ(CNPJ As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CNPJ
        Dim Result As List(Of fornecedor)
        Try
            ' Exact match on the cgc column, with the value supplied as an anonymous object whose
            ' property name matches @CNPJ.
            Result = Me.CriaLista(Me.Query(Of IDictionary(Of String, Object))("Select * from tblFornecedor where cgc=@CNPJ", New With {.CNPJ = CNPJ}))
        Catch ex As Exception
            'Chama Objeto de Controle de Erro
            Dim ObjErro As New ControleErro
            'Envia o Erro Capturado
            ObjErro.ErroOcorrido("BeltaRex", "FornecedorFenravanDapper", ex.Message, "", "PesquisaFornecedor_CNPJ")
            Result = Nothing
        End Try
        Return Result
    End Function

    Public Function PesquisaFornecedor_Codigo(Codigo As Long) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Codigo
            Dim Result As List(Of fornecedor)
            Try
                ' Still returns a list, which is empty when no row has this code.
                Result = Me.CriaLista(Me.Query(Of IDictionary(Of String, Object))("Select * from tblFornecedor where CodFornecedor=@Codigo", New With {.Codigo = Codigo}))
            Catch ex As Exception
                'Chama Objeto de Controle de Erro
                Dim ObjErro As New ControleErro
                'Envia o Erro Capturado
                ObjErro.ErroOcorrido("BeltaRex", "FornecedorFenravanDapper", ex.Message, "", "PesquisaFornecedor_Codigo")
                Result = Nothing
            End Try
            Return Result
        End Function

    Public Function PesquisaFornecedor_CPF(CPF As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CPF
            Dim Result As List(Of fornecedor)
            Try
                Result = Me.CriaLista(Me.Query(Of IDictionary(Of String, Object))("Select * from tblFornecedor where cgc=@CPF", New With {.CPF = CPF}))
            Catch ex As Exception
                'Chama Objeto de Controle de Erro
                Dim ObjErro As New ControleErro
                'Envia o Erro Capturado
                ObjErro.ErroOcorrido("BeltaRex", "FornecedorFenravanDapper", ex.Message, "", "PesquisaFornecedor_CPF")
                Result = Nothing
            End Try
            Return Result
        End Function

    Public Function PesquisaFornecedor_Nome(Nome As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Nome
            Dim Result As List(Of fornecedor)
            Try
                ' Prefix search. The name is upper-cased and suffixed with %, so "abc" becomes
                ' "ABC%" and matches names that start with ABC. A Nothing Nome throws at ToUpper,
                ' which is caught here and gives Nothing.
                Result = Me.CriaLista(Me.Query(Of IDictionary(Of String, Object))("Select * from tblFornecedor where RazaoSocial like @Nome", New With {.Nome = Nome.ToUpper & "%"}))
            Catch ex As Exception
                'Chama Objeto de Controle de Erro
                Dim ObjErro As New ControleErro
                'Envia o Erro Capturado
                ObjErro.ErroOcorrido("BeltaRex", "FornecedorFenravanDapper", ex.Message, "", "PesquisaFornecedor_Nome")
                Result = Nothing
            End Try
            Return Result
        End Function

    Public Function PesquisaFornecedor_Todos() As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Todos
            Dim Result As List(Of fornecedor)
            Try
                ' There is no filter, so Nothing is passed as the parameter object, and rows come
                ' back sorted by RazaoSocial.
                Result = Me.CriaLista(Me.Query(Of IDictionary(Of String, Object))("Select * from tblFornecedor order by RazaoSocial", Nothing))
            Catch ex As Exception
                'Chama Objeto de Controle de Erro
                Dim ObjErro As New ControleErro
                'Envia o Erro Capturado
                ObjErro.ErroOcorrido("BeltaRex", "FornecedorFenravanDapper", ex.Message, "", "PesquisaFornecedor_Todos")
                Result = Nothing
            End Try
            Return Result
        End Function
    ''' <summary>
    ''' Tranforma o DataReader em Coleção
    ''' </summary>
    ''' <param name="dados"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CriaListaCliente(ByVal dados As IEnumerable(Of IDictionary(Of String, Object))) As List(Of Cliente)
        ' Maps supplier rows into Cliente so they can be addressed on an invoice. A second pass
        ' then resolves each city against the list from DAOCliente.Busca_Cidade, setting both the
        ' city name and CodCidade.
        Dim List = New List(Of Cliente)
        Try
            If dados Is Nothing Then
                Return List
            Else
                For Each row In dados
                    Dim item As New Cliente
                    item.Codigo = GetValorInteiro(row, "CodFornecedor")
                    item.Nome = GetValorString(row, "RazaoSocial")
                    item.CNPJ = GetValorString(row, "CGC")
                    ' CPF is set blank here, unlike in CriaLista, which reads the CPF column.
                    item.CPF = ""
                    item.Bairro = GetValorString(row, "Bairro")
                    item.CEP = GetValorString(row, "CEP")
                    item.Estado = GetValorString(row, "UF")
                    item.Numero = GetValorString(row, "Numero")
                    item.Complemento = GetValorString(row, "Complemento")
                    item.Endereco = GetValorString(row, "Rua")
                    item.InscricaoEstaduas = GetValorString(row, "InscEst")
                    'Verifica o Tipo de Contribuinte Baseado Na Inscrição Estadual
                    If item.InscricaoEstaduas.Length > 0 Then
                        item.TipoContribuinte = "1 - Contribuinte de ICMS"
                    Else
                        item.TipoContribuinte = "9 - Não Contribuinte"
                    End If
                    ' Fields with no column in the supplier table get fixed values: no user,
                    ' country BRASIL, and zero credit limit and usage.
                    item.CodUsuario = ""
                    item.Pais = "BRASIL"
                    item.CodigoIBGEPais = "1058"
                    item.LimiteCredito = 0
                    item.LimiteUtilizado = 0
                    item.Telefone = GetValorString(row, "Fone1")
                    item.Email = GetValorString(row, "Email")
                    ' codcidade is preferred so the later pass can match by code. When it is
                    ' empty, the cidade name is used instead and matched by name and state.
                    item.Cidade = GetValorString(row, "codcidade")
                    If item.Cidade.Length = 0 Then
                        item.Cidade = GetValorString(row, "cidade")
                    End If
                    List.Add(item)
                Next
            End If
            'Obter a Cidade Baseado Apenas no Codigo e no Nome para Alimentar o Codigo da Nota Fiscal
            Dim ObjDAO As New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
            ' The city list is fetched once, with zero and empty arguments, and is then scanned
            ' linearly for every mapped item, so the work grows with rows times cities.
            Dim ListCidades = ObjDAO.Busca_Cidade(0, "", "", "")
            'Tratamento Para Obter o Codigo da Cidade para a Emissão da NFe
            For i As Integer = 0 To List.Count - 1
                'Verifica se a Cidade é Numerica e Converte Para o Nome
                Dim CidadeCod As String = List.Item(i).Cidade
                ' A numeric Cidade, such as "42", is compared through CLng with each city Codigo.
                ' On a hit the name replaces the code and CodCidade is set. With no hit the
                ' numeric text stays in Cidade and CodCidade is left unset.
                If IsNumeric(CidadeCod) Then
                    For j As Integer = 0 To ListCidades.Count - 1
                        If ListCidades.Item(j).Codigo = CLng(CidadeCod) Then
                            List.Item(i).Cidade = ListCidades.Item(j).Nome
                            List.Item(i).CodCidade = ListCidades.Item(j).Codigo
                            Exit For
                        End If
                    Next
                Else
                    For j As Integer = 0 To ListCidades.Count - 1
                        ' The name must match case-insensitively and the UF must match as well,
                        ' because the same city name can occur in different states. The first
                        ' match wins.
                        If ListCidades.Item(j).Nome.ToUpper = CidadeCod.ToUpper And List.Item(i).Estado.ToUpper = ListCidades.Item(j).Estado.ToUpper Then
                            List.Item(i).Cidade = ListCidades.Item(j).Nome
                            List.Item(i).CodCidade = ListCidades.Item(j).Codigo
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' Any failure, including one in the city lookup, discards the whole list and returns
            ' Nothing after logging.
            List = Nothing
            'Chama Objeto de Controle de Erro
            Dim ObjErro As New ControleErro
            'Envia o Erro Capturado
            ObjErro.ErroOcorrido("BeltaRex", "FornecedorFenravanDapper", ex.Message, "", "CriaListaCliente")
        End Try
        Return List
    End Function

    ''' <summary>
    ''' Retorna Todos os Fornecedores Para Emitir Nota Fiscal Eletroncia
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function PesquisaFornecedor_Para_Emissao_Nota(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of Cliente) Implements IFornecedor.PesquisaFornecedor_Para_Emissao_Nota
        ' The WHERE clause is built only from the filters that are set, and Codigo 0 or an empty
        ' Nome means no filter. For example, Codigo=5 with Nome="ac" gives "Select * from
        ' tblFornecedor Where CodFornecedor=@Codigo And RazaoSocial like @Nome order by
        ' RazaoSocial", with @Nome bound to "%ac%".
        Dim Result As List(Of Cliente)
        Try
            Dim Sql As String = "Select * from tblFornecedor"
            Dim Wheres As New List(Of String)
            Dim objParam As New Dapper.DynamicParameters
            If Codigo > 0 Then
                Wheres.Add("CodFornecedor=@Codigo")
                objParam.Add("@Codigo", Codigo)
            End If
            If Nome.Length > 0 Then
                Wheres.Add("RazaoSocial like @Nome")
                ' Unlike PesquisaFornecedor_Nome, this is a contains search, and the text is not
                ' upper-cased.
                objParam.Add("@Nome", "%" & Nome & "%")
            End If
            If Wheres.Count > 0 Then
                Sql &= " Where " & String.Join(" And ", Wheres)
            End If
            Sql &= " order by RazaoSocial"
            Result = Me.CriaListaCliente(Me.Query(Of IDictionary(Of String, Object))(Sql, objParam))
        Catch ex As Exception
            'Chama Objeto de Controle de Erro
            Dim ObjErro As New ControleErro
            'Envia o Erro Capturado
            ObjErro.ErroOcorrido("BeltaRex", "FornecedorFenravanDapper", ex.Message, "", "PesquisaFornecedor_Para_Emissao_Nota")
            Result = Nothing
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Retorna Todos os Fornecedores Para Emitir Nota Transportadora
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function PesquisaFornecedor_Transportadora(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Transportadora
        Return Nothing
    End Function

End Class
