' Implements INaturezaOperacao over the naturezaoperacao table with Dapper, on the connection and
' transaction received at construction. Every read passes its rows through CriaLista, which copies
' each one into a new object: non-positive codes become 0, LancaReceita is inverted and null CFOP
' or NomeNfe text becomes "". Writes store booleans as -1/0 with LancaReceita inverted again (True
' is stored as 0), so a read-then-save round trip keeps the stored value. Errors are swallowed:
' list methods return Nothing and Boolean methods return False.
#Region "__IMPORTS__"
Imports BeltaRex
Imports System.Data.SqlClient
Imports Dapper

#End Region

Public Class NaturezaFenravanDapper : Implements INaturezaOperacao

#Region "__CAMPOS__"
    ''' <summary>
    ''' Local copy of the project name. It is refreshed from UtilNFe.Gl_NomeProjeto on every set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Private _conn As SqlConnection
    Private _trans As SqlTransaction

#End Region

#Region "__PROPRIEDADES__"
    Public Property NomeProjeto As String Implements INaturezaOperacao.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the global untouched. A non-blank value overwrites the shared
            ' global that other code reads.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            ' The field always takes the global's value, so setting "" still picks up whatever
            ' project name is already stored globally.
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

#End Region

#Region "__CONSTRUTOR__"
    ''' <summary>
    ''' Every query passes both objects to Dapper. The transaction arrives as Nothing when the
    ''' factory is called without one.
    ''' </summary>
    Sub New(conn As SqlConnection, trans As SqlTransaction)
        _conn = conn
        _trans = trans
    End Sub

#End Region

#Region "__PRIVATES__"
    ''' <summary>
    ''' Quando vier com o objeto criado do comercial é necessáiro que seja feita uma transformação para o objeto do fiscal
    ''' isso é uma gabiarra ate que seja unificado o sistema e os objetos
    ''' </summary>
    ''' <param name="dados"></param>
    ''' <returns></returns>
    Private Function CriaLista(dados As IEnumerable(Of NaturezaOperacao)) As List(Of NaturezaOperacao)
        Try
            Dim Lista As New List(Of NaturezaOperacao)
            For Each item As NaturezaOperacao In dados
                Dim Item2 As New NaturezaOperacao
                ' Codes of 0 or below are normalised to 0. SalvaNatureza treats 0 as a new record,
                ' so saving such a copy inserts instead of updating.
                If IsNumeric(item.Codigo) AndAlso item.Codigo > 0 Then
                    Item2.Codigo = item.Codigo
                Else
                    Item2.Codigo = 0
                End If
                ' Nome, Origem and CFOPPadrao are dereferenced without a null check. A single row
                ' with a null in any of them throws, and the catch discards the whole list.
                Item2.Nome = item.Nome.ToString()
                Item2.Origem = item.Origem.ToString()
                Item2.CFOPPadrao = item.CFOPPadrao.ToString()
                ' Round trip example: a stored 0 maps to False, becomes True here, and
                ' SalvaNatureza writes True back as 0.
                Item2.LancaReceita = Not (item.LancaReceita)
                ' Yields the same Boolean as the source value; the -1/0 intermediate does not
                ' change it.
                Item2.UsarFornecedor = (If(item.UsarFornecedor, -1, 0) <> 0)
                Item2.NaoCalcularDifal = (If(item.NaoCalcularDifal, -1, 0) <> 0)
                ' The optional text fields become "" instead of Nothing, so callers can use them
                ' without null checks.
                Item2.CfopDentro = If(item.CfopDentro IsNot Nothing, item.CfopDentro.ToString(), "")
                Item2.CfopFora = If(item.CfopFora IsNot Nothing, item.CfopFora.ToString(), "")
                Item2.CfopExterior = If(item.CfopExterior IsNot Nothing, item.CfopExterior.ToString(), "")
                Item2.NomeNfe = If(item.NomeNfe IsNot Nothing, item.NomeNfe.ToString(), "")
                Lista.Add(Item2)
            Next
            Return Lista
        Catch ex As Exception
            ' A failure on any row returns Nothing rather than the rows copied so far.
            Return Nothing
        End Try
    End Function

#End Region

#Region "__PUBLICS__"
    Public Function NaoCalcularDifal(Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal
        Try
            Dim retorno As Boolean = False
            ' WHERE 1=1 lets each filter be appended with AND. With Codigo ≤ 0 and Nome "", no
            ' filter is added and the first row the server returns decides the result.
            Dim sql As String = "SELECT NaoCalcularDifal FROM naturezaoperacao WHERE 1=1"
            Dim parameters = New DynamicParameters()
            ' IsNumeric is always true for a Long, so only Codigo > 0 decides whether the code
            ' filter is used.
            If IsNumeric(Codigo) AndAlso Codigo > 0 Then
                sql &= " AND codigo = @codigo"
                parameters.Add("codigo", Codigo)
            End If
            ' A Nothing Nome throws here, and the method returns False through the catch.
            If Nome.Length > 0 Then
                sql &= " AND nome = @nome"
                parameters.Add("nome", Nome)
            End If
            ' Boolean? distinguishes "no row" or a NULL column, both of which leave retorno False,
            ' from a stored False.
            Dim Teste = SqlMapper.QueryFirstOrDefault(Of Boolean?)(_conn, sql, transaction:=_trans, param:=parameters)
            If Teste.HasValue Then
                retorno = Teste.Value
            End If
            Return retorno
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ListaTodasNatureza() As List(Of NaturezaOperacao) Implements INaturezaOperacao.ListaTodasNatureza
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            Dim sql = "SELECT * FROM naturezaoperacao ORDER BY nome"
            ' buffered:=True loads every row before CriaLista runs.
            Dim dados = SqlMapper.Query(Of NaturezaOperacao)(_conn, sql, transaction:=_trans, buffered:=True)
            Dim natureza = dados.ToList()
            Lista = CriaLista(natureza)
        Catch ex As Exception
            ' Nothing signals an error, while an empty list means the query found no rows; callers
            ' can tell the two apart.
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function PesquisaNatureza_Codigo(Codigo As Long) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Codigo
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            Dim sql As String = "SELECT * FROM naturezaoperacao WHERE codigo = @codigo"
            Dim dados = SqlMapper.Query(Of NaturezaOperacao)(_conn, sql, param:=New With {.Codigo = Codigo}, transaction:=_trans, buffered:=True)
            Dim natureza = dados.ToList()
            Lista = CriaLista(natureza)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function PesquisaNatureza_Nome(Nome As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Nome
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            Dim sql As String = "SELECT * FROM naturezaoperacao WHERE nome LIKE @nome"
            ' This is a prefix search: "Ven" becomes "Ven%". Any % or _ typed by the user also
            ' acts as a LIKE wildcard.
            Dim dados = SqlMapper.Query(Of NaturezaOperacao)(_conn, sql, param:=New With {.nome = Nome & "%"}, transaction:=_trans, buffered:=True)
            Dim natureza = dados.ToList()
            Lista = CriaLista(natureza)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function PesquisaNatureza_Origem(Origem As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Origem
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            Dim sql As String = "SELECT * FROM naturezaoperacao WHERE 1=1"
            ' An empty Origem returns every row ordered by nome; the origem parameter is still
            ' sent but not referenced. A Nothing Origem throws and the method returns Nothing.
            If Origem.Length > 0 Then
                sql &= " AND origem = @origem ORDER BY nome"
            Else
                sql &= " ORDER BY nome"
            End If
            Dim dados = SqlMapper.Query(Of NaturezaOperacao)(_conn, sql, param:=New With {.origem = Origem}, transaction:=_trans, buffered:=True)
            Dim natureza = dados.ToList()
            Lista = CriaLista(natureza)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function Exclui(Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
        Try
            Dim sql As String = "DELETE FROM naturezaoperacao WHERE Codigo = @codigo"
            ' Execute returns the affected row count, which converts implicitly to Boolean.
            ' Deleting 0 rows gives False and 1 or more gives True.
            If SqlMapper.Execute(_conn, sql, param:=New With {.Codigo = Codigo}, transaction:=_trans) Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    Public Function SalvaNatureza(Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza
        Dim SalvouNaturezas As Boolean = False
        Try
            If Natureza Is Nothing Then
                Return False
            End If
            If IsDBNull(Natureza.NaoCalcularDifal) Then
                Natureza.NaoCalcularDifal = True
            End If
            ' A code of 0 means INSERT; any other code updates the row with that code. An UPDATE
            ' that matches no row counts 0 and returns False.
            If Natureza.Codigo = 0 Then
                Dim sql = "INSERT INTO naturezaoperacao (Nome, CFOPPadrao, LancaReceita, UsarFornecedor, origem, NaoCalcularDifal, CfopDentro, CfopFora, CfopExterior, NomeNfe) VALUES (@nome, @cfop, @lancareceita, @usarfornecedor, @origem, @naocalculardifall, @CfopDentro, @CfopFora, @CfopExterior, @NomeNfe)"
                ' LancaReceita is stored inverted (True → 0, False → -1), while UsarFornecedor and
                ' NaoCalcularDifal store True → -1. Null text fields are written as "".
                If SqlMapper.Execute(_conn, sql, param:=New With {.nome = Natureza.Nome, .cfop = Natureza.CFOPPadrao, .lancareceita = If(Natureza.LancaReceita, 0, -1), .usarfornecedor = If(Natureza.UsarFornecedor, -1, 0), .origem = Natureza.Origem, .naocalculardifall = If(Natureza.NaoCalcularDifal, -1, 0), .CfopDentro = If(Natureza.CfopDentro, ""), .CfopFora = If(Natureza.CfopFora, ""), .CfopExterior = If(Natureza.CfopExterior, ""), .NomeNfe = If(Natureza.NomeNfe, "")}, transaction:=_trans) Then
                    SalvouNaturezas = True
                End If
            Else
                Dim sql = "UPDATE naturezaoperacao SET Nome = @nome, LancaReceita = @lancareceita, UsarFornecedor = @usarfornecedor, Origem = @origem, CFOPPadrao = @cfop, NaoCalcularDifal = @naocalculardifall, CfopDentro = @CfopDentro, CfopFora = @CfopFora, CfopExterior = @CfopExterior, NomeNfe = @NomeNfe WHERE codigo = @codigo"
                If SqlMapper.Execute(_conn, sql, param:=New With {.nome = Natureza.Nome, .cfop = Natureza.CFOPPadrao, .lancareceita = If(Natureza.LancaReceita, 0, -1), .usarfornecedor = If(Natureza.UsarFornecedor, -1, 0), .origem = Natureza.Origem, .naocalculardifall = If(Natureza.NaoCalcularDifal, -1, 0), .CfopDentro = If(Natureza.CfopDentro, ""), .CfopFora = If(Natureza.CfopFora, ""), .CfopExterior = If(Natureza.CfopExterior, ""), .NomeNfe = If(Natureza.NomeNfe, ""), .codigo = Natureza.Codigo}, transaction:=_trans) Then
                    SalvouNaturezas = True
                End If
            End If
        Catch : End Try
        ' Stays False if the parameter is Nothing, no row was affected, or any exception occurred.
        Return SalvouNaturezas
    End Function
#End Region

    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            ' Failures are not rethrown. The full exception text and this method's name are handed
            ' to BeltaRex.TratamentoErro for processing.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NaturezaFenravanDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
