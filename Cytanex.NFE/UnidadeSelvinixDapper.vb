' Fetches unit records from the Alid004 table through Dapper and maps them onto Unidade objects,
' either the whole table or the rows matching one code. The SELECT aliases Cod to Codigo and
' QUANTIDADE to Com, so the shared row-mapping code can read the same member names as the
' Unidade-table variant. Both queries use the stored connection and transaction, leaving their
' lifetime to the caller. Errors are logged via TratamentoErro and yield an empty list.
Imports BeltaRex
Imports Dapper

Public Class UnidadeSelvinixDapper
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
            ' The aliases matter because the dynamic rows expose column names as members. Without
            ' them, p.Codigo and p.Com below would not match any selected column.
            Sql_strings = "SELECT Cod AS Codigo, Nome, Simbolo, QUANTIDADE AS Com FROM Alid004 ORDER BY Simbolo"
            Dim procedures = _conn.Query(Of Object)(Sql_strings, transaction:=_trans).ToList()
            Dim resultPro = New List(Of Unidade)()
            For Each p In procedures
                ' Each field is checked for Nothing before conversion. A QUANTIDADE of NULL maps
                ' to Com 0, and 1.5 maps to 1.5 as Single. An unconvertible value throws and
                ' empties the whole result through the Catch.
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
            ' The error is logged and swallowed, and an empty list is returned, which is
            ' indistinguishable from no matching rows.
            Dim tratar As TratamentoErro
            tratar = TratamentoErro.IniciaControleErro()
            tratar.DescricaoErro = ex.ToString & ControlChars.Cr & ControlChars.Cr
            tratar.Metodo = "UnidadeSelvinixDapper.PesquisaUnidade_Todos"
            tratar.ProcessaErro()
            Return New List(Of Unidade)
        End Try
    End Function

    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Try
            Dim Sql_strings As String
            ' WHERE filters on Cod rather than the alias Codigo, because a SELECT alias cannot be
            ' referenced in WHERE.
            Sql_strings = "SELECT Cod AS Codigo, Nome, Simbolo, QUANTIDADE AS Com FROM Alid004 WHERE Cod = @Codigo ORDER BY Simbolo"
            Dim paramCodigo = New DynamicParameters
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
            ' Metodo tags the logged error with this class and method name, so it must change with
            ' any copy of this block.
            tratar.Metodo = "UnidadeSelvinixDapper.PesquisaUnidade_Codigo"
            tratar.ProcessaErro()
            Return New List(Of Unidade)
        End Try
    End Function
End Class
