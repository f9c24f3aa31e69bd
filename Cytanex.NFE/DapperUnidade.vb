' Reads measurement units into Unidade objects from two different schemas behind the same IUnidade
' contract. One class queries table Alid004 and aliases its Cod and QUANTIDADE columns to Codigo
' and Com. The other queries table Unidade, whose columns already carry those names. Each class
' keeps the connection and transaction supplied by the caller and passes both to every Dapper
' query, so it never opens, commits or disposes them. Both classes map rows the same way and, on
' any exception, log through TratamentoErro and return an empty list.
Imports BeltaRex
Imports Dapper
Imports System.Data

''' <summary>
''' Alid004 edition of IUnidade. Its SQL aliases give each row the same member names as the Unidade
''' table edition, so the mapping loop is identical in both classes.
''' </summary>
Public Class UnidadeAccessDapper
    Implements IUnidade

    Private ReadOnly _conn As IDbConnection
    ''' <summary>
    ''' May be Nothing; it is handed to each query as is, so reads run inside the caller's
    ''' transaction only when one was given.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction
    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        Me._conn = conn
        Me._trans = transaction
    End Sub
    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos
        Try
            Dim _Sql As String = "SELECT Cod AS Codigo, Nome, Simbolo, QUANTIDADE AS Com FROM Alid004 ORDER BY Simbolo"
            ' Query(Of Object) yields dynamic rows whose members are read by column alias below;
            ' buffered True plus ToList loads every row before mapping starts.
            Dim result As List(Of Object) = Dapper.SqlMapper.Query(Of Object)(Me._conn, _Sql, Nothing, Me._trans, True, Nothing, Nothing).ToList
            Dim Lista As New List(Of Unidade)
            For Each reader As Object In result
                Dim item As New Unidade()
                ' A database NULL arrives as Nothing and becomes an empty string; any other value
                ' is turned to text, so a numeric Cod of 7 gives Codigo "7".
                item.Codigo = If(IsNothing(reader.Codigo), "", reader.Codigo.ToString)
                item.Nome = If(IsNothing(reader.Nome), "", reader.Nome.ToString)
                item.Simbolo = If(IsNothing(reader.Simbolo), "", reader.Simbolo.ToString)
                ' Com falls back to 0 on NULL; otherwise CSng converts, so a QUANTIDADE of 12
                ' gives 12.0, and a value CSng cannot convert throws into the Catch.
                item.Com = If(IsNothing(reader.Com), 0, CSng(reader.Com))
                Lista.Add(item)
            Next

            Return Lista

        Catch ex As Exception
            Dim _tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            _tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            _tratamento.Metodo = "UnidadeAccessDapper.PesquisaUnidade_Todos"
            _tratamento.ProcessaErro()

            ' A failure returns the same empty list as a query with no rows, so callers cannot
            ' tell the two apart; the details only reach TratamentoErro.
            Return New List(Of Unidade)
        End Try
    End Function
    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Try
            ' The placeholder here is positional (?), not named as in the other class; the single
            ' parameter added below is the only value supplied for it. No match yields an empty
            ' list.
            Dim _Sql As String = "SELECT Cod AS Codigo, Nome, Simbolo, QUANTIDADE AS Com FROM Alid004 WHERE Cod = ?"
            Dim param As DynamicParameters = New DynamicParameters
            param.Add("@Codigo", Codigo)
            Dim result As List(Of Object) = Dapper.SqlMapper.Query(Of Object)(Me._conn, _Sql, param, Me._trans, True, Nothing, Nothing).ToList
            Dim Lista As New List(Of Unidade)
            For Each reader As Object In result
                Dim item As New Unidade()
                item.Codigo = If(IsNothing(reader.Codigo), "", reader.Codigo.ToString)
                item.Nome = If(IsNothing(reader.Nome), "", reader.Nome.ToString)
                item.Simbolo = If(IsNothing(reader.Simbolo), "", reader.Simbolo.ToString)
                item.Com = If(IsNothing(reader.Com), 0, CSng(reader.Com))
                Lista.Add(item)
            Next

            Return Lista

        Catch ex As Exception
            Dim _tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            _tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            _tratamento.Metodo = "UnidadeAccessDapper.PesquisaUnidade_Codigo"
            _tratamento.ProcessaErro()

            Return New List(Of Unidade)
        End Try
    End Function
End Class
''' <summary>
''' Same contract over the Unidade table, whose column names already match Unidade's properties, so
''' its SQL needs no aliases.
''' </summary>
Public Class UnidadeIndustrialDapper
    Implements IUnidade

    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    ''' <summary>
    ''' Takes the same connection and optional transaction pair as the Alid004 edition and never
    ''' opens, commits or disposes them.
    ''' </summary>
    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        Me._conn = conn
        Me._trans = transaction
    End Sub
    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos
        Try
            Dim _Sql As String = "SELECT Codigo, Nome, Simbolo, Com FROM Unidade ORDER BY Simbolo"
            Dim result As List(Of Object) = Dapper.SqlMapper.Query(Of Object)(Me._conn, _Sql, Nothing, Me._trans, True, Nothing, Nothing).ToList
            Dim Lista As New List(Of Unidade)
            For Each reader As Object In result
                Dim item As New Unidade()
                item.Codigo = If(IsNothing(reader.Codigo), "", reader.Codigo.ToString)
                item.Nome = If(IsNothing(reader.Nome), "", reader.Nome.ToString)
                item.Simbolo = If(IsNothing(reader.Simbolo), "", reader.Simbolo.ToString)
                item.Com = If(IsNothing(reader.Com), 0, CSng(reader.Com))
                Lista.Add(item)
            Next

            Return Lista

        Catch ex As Exception
            Dim _tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            _tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            _tratamento.Metodo = "UnidadeIndustrialDapper.PesquisaUnidade_Todos"
            _tratamento.ProcessaErro()

            Return New List(Of Unidade)
        End Try
    End Function
    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Try
            ' The named @Codigo binds to the parameter added below; ORDER BY Simbolo only changes
            ' anything when more than one row shares the code.
            Dim _Sql As String = "SELECT Codigo, Nome, Simbolo, Com FROM Unidade WHERE Codigo = @Codigo ORDER BY Simbolo"
            Dim param As DynamicParameters = New DynamicParameters
            param.Add("@Codigo", Codigo)
            Dim result As List(Of Object) = Dapper.SqlMapper.Query(Of Object)(Me._conn, _Sql, param, Me._trans, True, Nothing, Nothing).ToList
            Dim Lista As New List(Of Unidade)
            For Each reader As Object In result
                Dim item As New Unidade()
                item.Codigo = If(IsNothing(reader.Codigo), "", reader.Codigo.ToString)
                item.Nome = If(IsNothing(reader.Nome), "", reader.Nome.ToString)
                item.Simbolo = If(IsNothing(reader.Simbolo), "", reader.Simbolo.ToString)
                item.Com = If(IsNothing(reader.Com), 0, CSng(reader.Com))
                Lista.Add(item)
            Next

            Return Lista

        Catch ex As Exception
            Dim _tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            _tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            _tratamento.Metodo = "UnidadeIndustrialDapper.PesquisaUnidade_Codigo"
            _tratamento.ProcessaErro()

            Return New List(Of Unidade)
        End Try
    End Function
End Class
