' Looks up supplier rows in the Fornecedor table with Dapper, running every query on the
' connection and transaction given to the constructor. Each public search builds SQL with named
' parameters and runs Query(Of Object), so rows come back as late-bound objects read by column
' name. Rows are then mapped by CriaLista into fornecedor objects, or by CriaListaCliente into
' Cliente objects with a city code lookup. No search throws: on any exception the result is
' Nothing and ErroOcorrido is raised, while a query that matches no rows returns an empty list.
Imports BeltaRex.Percistencia
Imports Dapper
Imports System.Data.SqlClient

Public Class FornecedorAutoPecasDapper
    Inherits AdoBase
    Implements IFornecedor

    ''' <summary>
    ''' Raised in place of throwing. The text is a fixed Portuguese prefix followed by the exception
    ''' message, so callers must handle this event and also check for a Nothing result.
    ''' </summary>
    Public Event ErroOcorrido(ByVal Descricao As String)
    ''' <summary>
    ''' Shared by every query below. This class never opens, closes or commits it, so the caller
    ''' owns its lifetime.
    ''' </summary>
    Dim _conn As SqlConnection
    Dim _trans As SqlTransaction
    Public Sub New(ByVal conn As SqlConnection, ByVal trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans

    End Sub

    ''' <summary>
    ''' Reads each column by name through late binding. A missing column, or a NULL in any column
    ''' that is read with ToString, makes the whole call fail, returning Nothing instead of a
    ''' partial list.
    ''' </summary>
    Private Function CriaLista(ByVal dados As IEnumerable(Of Object)) As List(Of fornecedor)
        Dim Lista As New List(Of fornecedor)
        Try
            For Each Item In dados
                Dim forn As New fornecedor
                ' Codigo is assigned without ToString, so it relies on implicit conversion of the
                ' column value to the property type.
                forn.Codigo = Item.CODIGO
                forn.Nome = Item.RAZAOSOC.ToString
                forn.CNPJ = Item.CGC.ToString
                forn.CPF = Item.cpf.ToString
                forn.Bairro = Item.Bairro.ToString
                forn.CEP = Item.CEP.ToString
                forn.Cidade = Item.cidade.ToString
                forn.Estado = Item.ESTADO.ToString
                forn.Numero = Item.numero.ToString
                forn.Endereco = Item.END.ToString
                forn.InscricaoEstaduas = Item.INSCEST.ToString

                Lista.Add(forn)
            Next
        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de fornecedores:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_CNPJ(ByVal CNPJ As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CNPJ
        Dim Lista As New List(Of fornecedor)
        Try
            ' Exact match on the cgc column, so the CNPJ must be formatted as it is stored.
            Dim SQL As String = "Select * from Fornecedor where cgc = @cgc"
            Dim ListaLoc = _conn.Query(Of Object)(SQL, New With {.cgc = CNPJ}, _trans).ToList

            Lista = CriaLista(ListaLoc)

        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando fornecedor por CNPJ:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Codigo(ByVal Codigo As Long) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Codigo
        Dim Lista As New List(Of fornecedor)
        Try
            Dim SQL As String = "Select * from Fornecedor where Codigo = @codigo"
            Dim ListaLoc = _conn.Query(Of Object)(SQL, New With {.Codigo = Codigo}, _trans).ToList

            Lista = CriaLista(ListaLoc)

        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando fornecedor por Codigo:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_CPF(ByVal CPF As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_CPF
        Dim Lista As New List(Of fornecedor)
        Try
            Dim SQL As String = "Select * from Fornecedor where CPF = @cpf"
            ' Exact match on CPF, so the CPF must be formatted as it is stored.
            Dim ListaLoc = _conn.Query(Of Object)(SQL, New With {.cpf = CPF}, _trans).ToList

            Lista = CriaLista(ListaLoc)

        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando fornecedor por CPF:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Nome(ByVal Nome As String) As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Nome
        Dim Lista As New List(Of fornecedor)
        Try
            Dim SQL As String = "Select * from Fornecedor where RAZAOSOC like @nome"
            ' Prefix search on the upper-cased text: "ab" becomes "AB%" and matches company names
            ' starting with AB. A Nothing name throws here and yields Nothing.
            Dim ListaLoc = _conn.Query(Of Object)(SQL, New With {.nome = Nome.ToUpper & "%"}, _trans).ToList

            Lista = CriaLista(ListaLoc)

        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando fornecedor por Nome:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Todos() As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Todos
        Dim Lista As New List(Of fornecedor)
        Try
            Dim SQL As String = "Select * from Fornecedor order by RAZAOSOC"
            ' No filter, so every supplier is mapped, sorted by company name.
            Dim ListaLoc = _conn.Query(Of Object)(SQL, Nothing, _trans).ToList

            Lista = CriaLista(ListaLoc)

        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando fornecedor Todos:" & ex.Message)
        End Try
        Return Lista
    End Function


    ''' <summary>
    ''' Builds Cliente objects for invoice issuing. Country, IBGE country code, user and credit
    ''' limits get fixed values instead of column values. Afterwards each row's city text is matched
    ''' against the list returned by DAOCliente.Busca_Cidade to fill CodCidade.
    ''' </summary>
    Private Function CriaListaCliente(ByVal dados As IEnumerable(Of Object)) As List(Of Cliente)
        Dim Lista As New List(Of Cliente)
        Try
            For Each Item In dados
                Dim forn As New Cliente
                ' Converts through the string form, so a non-numeric code throws and the method
                ' returns Nothing.
                forn.Codigo = CLng(Item.CODIGO.ToString)
                forn.Nome = Item.RAZAOSOC.ToString
                forn.CNPJ = Item.CGC.ToString
                forn.CPF = Item.cpf.ToString
                forn.Bairro = Item.Bairro.ToString
                forn.CEP = Item.CEP.ToString
                forn.Estado = Item.ESTADO.ToString
                forn.Numero = Item.numero.ToString
                forn.Complemento = Item.Complemento.ToString
                forn.Endereco = Item.END.ToString
                forn.InscricaoEstaduas = Item.INSCEST.ToString
                forn.CodUsuario = ""
                forn.Pais = "BRASIL"
                forn.CodigoIBGEPais = "1058"
                forn.LimiteCredito = 0
                forn.LimiteUtilizado = 0
                forn.Telefone = Item.FONE1.ToString
                forn.Email = Item.Email.ToString
                forn.Cidade = Item.cidade.ToString
                Lista.Add(forn)
            Next
            Dim ListaCidadeLoc As New List(Of Cidade)
            Dim Cli As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            ' Called with zero and empty filters. Its result is the list that every supplier's
            ' city name is compared against.
            ListaCidadeLoc = Cli.Busca_Cidade(0, "", "", "")

            For i = 0 To Lista.Count - 1
                ' Case-sensitive exact name comparison. With duplicates the first city wins, and
                ' with no match CodCidade keeps whatever Cliente starts with.
                Dim ListaConsultar = ListaCidadeLoc.FindAll(Function(p As Cidade) p.Nome = Lista(i).Cidade)
                If ListaConsultar.Count > 0 Then
                    Lista(i).Cidade = ListaConsultar(0).Nome
                    Lista(i).CodCidade = ListaConsultar(0).Codigo
                End If
            Next


        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro criando a Lista de Fornecedores:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Para_Emissao_Nota(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of Cliente) Implements IFornecedor.PesquisaFornecedor_Para_Emissao_Nota
        Dim Lista As New List(Of Cliente)
        Try
            Dim SQL As String = "Select * from fornecedor"

            Dim Where As String = ""
            Dim param As New DynamicParameters()

            ' A code of zero or less and an empty name both mean no filter, so the defaults return
            ' all suppliers.
            If Codigo > 0 Then
                Where = "CODIGO = @codigo"
                param.Add("codigo", Codigo)
            End If

            If Nome.Length > 0 Then
                If Where.Length > 0 Then
                    Where &= " And "
                End If
                Where &= "RAZAOSOC like @nome"
                ' Contains-match, without upper-casing. Codigo=5 with Nome="AUTO" gives "Select *
                ' from fornecedor Where CODIGO = @codigo And RAZAOSOC like @nome order by
                ' RAZAOSOC" with @nome="%AUTO%".
                param.Add("nome", "%" & Nome & "%")
            End If

            If Where.Length > 0 Then
                SQL &= " Where " & Where
            End If
            SQL &= " order by RAZAOSOC"
            Dim ListaLoc = _conn.Query(Of Object)(SQL, param, _trans).ToList

            Lista = CriaListaCliente(ListaLoc)

        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando fornecedor para emissao de NFe:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaFornecedor_Transportadora(Optional Codigo As Integer = 0, Optional Nome As String = "") As List(Of fornecedor) Implements IFornecedor.PesquisaFornecedor_Transportadora
        Dim Lista As New List(Of fornecedor)
        Try
            ' Only rows whose ETransportadora is non-zero. Each optional filter is appended with
            ' "and" to this base condition.
            Dim SQL As String = "Select * from Fornecedor where ETransportadora <> 0"

            Dim param As New DynamicParameters()

            If Codigo > 0 Then
                SQL &= " and codigo = @codigo"
                param.Add("codigo", Codigo)
            End If

            If Nome.Length > 0 Then
                ' Exact equality on the Nome column, unlike the other name searches, which use
                ' LIKE on RAZAOSOC.
                SQL &= " and Nome = @nome"
                param.Add("nome", Nome)
            End If

            Dim ListaLoc = _conn.Query(Of Object)(SQL, param, _trans).ToList

            ' Mapped as fornecedor, so the row must carry every column CriaLista reads.
            Lista = CriaLista(ListaLoc)

        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando fornecedor Transportadora:" & ex.Message)
        End Try
        Return Lista
    End Function

End Class
