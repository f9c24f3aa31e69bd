' Loads Unidade records from the Unidade table through Dapper, either all of them or those
' matching one Codigo, each ordered by Simbolo. Every query uses the connection and transaction
' passed to the constructor, which this class only stores and never opens, commits or disposes.
' Database NULLs are replaced with empty strings or zero. Exceptions are handed to TratamentoErro,
' and an empty list is returned.
Imports BeltaRex
Imports Dapper

Public Class UnidadeFenravanDapper
    Implements IUnidade
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos
        Try
            Dim Sql_strings As String
            Sql_strings = "SELECT Codigo, Nome, Simbolo, Com FROM Unidade ORDER BY Simbolo"
            ' Rows come back as dynamic Dapper objects, so the member names used below must match
            ' the selected column names exactly, and they are resolved only at run time.
            Dim procedures = _conn.Query(Of Object)(Sql_strings, transaction:=_trans).ToList()
            Dim resultPro = New List(Of Unidade)()
            For Each p In procedures
                ' Nothing checks guard every conversion. For example, Simbolo NULL gives "", and
                ' Com 3 gives 3.0 as Single. A non-numeric Com throws, which sends control to the
                ' Catch and drops the whole result.
                Dim PessoaNova = New Unidade With {
                    .Codigo = If(IsNothing(p.Codigo), "", p.Codigo.ToString()),
                    .Nome = If(IsNothing(p.Nome), "", p.Nome.ToString()),
                    .Simbolo = If(IsNothing(p.Simbolo), "", p.Simbolo.ToString()),
                    .Com = If(IsNothing(p.Com), 0, CSng(p.Com))
                }
                resultPro.Add(PessoaNova)
            Next
            Return resultPro
        Catch ex As Exception
            ' Failure is swallowed after logging. Callers cannot tell an error from an empty
            ' table, because both yield an empty list.
            Dim tratar As TratamentoErro
            tratar = TratamentoErro.IniciaControleErro()
            tratar.DescricaoErro = ex.ToString & ControlChars.Cr & ControlChars.Cr
            tratar.Metodo = "UnidadeFenravanDapper.PesquisaUnidade_Todos"
            tratar.ProcessaErro()
            Return New List(Of Unidade)
        End Try
    End Function

    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Try
            Dim Sql_strings As String
            Sql_strings = "SELECT Codigo, Nome, Simbolo, Com FROM Unidade WHERE Codigo = @Codigo ORDER BY Simbolo"
            Dim paramCodigo = New DynamicParameters
            ' The parameter name must match @Codigo in the SQL above. Several rows sharing one
            ' Codigo are all returned.
            paramCodigo.Add("@Codigo", Codigo)
            Dim procedures = _conn.Query(Of Object)(Sql_strings, paramCodigo, transaction:=_trans).ToList()
            Dim resultPro = New List(Of Unidade)()
            For Each p In procedures
                Dim PessoaNova = New Unidade With {
                    .Codigo = If(IsNothing(p.Codigo), "", p.Codigo.ToString()),
                    .Nome = If(IsNothing(p.Nome), "", p.Nome.ToString()),
                    .Simbolo = If(IsNothing(p.Simbolo), "", p.Simbolo.ToString()),
                    .Com = If(IsNothing(p.Com), 0, CSng(p.Com))
                }
                resultPro.Add(PessoaNova)
            Next
            Return resultPro
        Catch ex As Exception
            Dim tratar As TratamentoErro
            tratar = TratamentoErro.IniciaControleErro()
            tratar.DescricaoErro = ex.ToString & ControlChars.Cr & ControlChars.Cr
            ' This label is what appears in the error log, so it must name this exact class and
            ' method.
            tratar.Metodo = "UnidadeFenravanDapper.PesquisaUnidade_Codigo"
            tratar.ProcessaErro()
            Return New List(Of Unidade)
        End Try
    End Function
End Class
