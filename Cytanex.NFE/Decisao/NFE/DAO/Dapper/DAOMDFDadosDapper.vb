' Reads and writes MDFDados rows, each tied to an MDF through CodigoMDF, using AdoBase's Query,
' Execute and ExecuteScalar helpers with anonymous-object parameters. Write methods return True
' when at least one row changed. The class either joins a caller's connection and transaction or
' is built from a project name and edition name handed to AdoBase.
Imports BeltaRex
Imports Dapper

Namespace Decisao.NFE.DAO.Dapper
Public Class DAOMDFDadosDapper
    Inherits AdoBase

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub
    Public Sub New(nomeProjeto As String, sistemaImplementado As String)
        MyBase.New(nomeProjeto, sistemaImplementado)
    End Sub
    ''' <summary>
    ''' The filter needs both the key and the MDF code, so the same access key stored under another
    ''' MDF is not returned. NOLOCK lets the read see uncommitted rows from other transactions.
    ''' </summary>
    Public Function BuscaPorChaveAcessoECodigoMDF(ByVal chaveAcesso As String, ByVal codigoMDF As Integer) As MDFDados
        Dim parametros = New With {.ChaveAcesso = chaveAcesso, .CodigoMDF = codigoMDF}
        Return Me.QuerySingleOrDefault(Of MDFDados)("SELECT Codigo, CodigoMDF, NumeroNfe, ChaveAcesso, Cliente, Valor FROM MDFDados (NOLOCK) WHERE ChaveAcesso = @ChaveAcesso AND CodigoMDF = @CodigoMDF", parametros)
    End Function

    Public Function ListaPorCodigoMDF(ByVal codigoMDF As Integer) As List(Of MDFDados)
        Dim parametros = New With {.CodigoMDF = codigoMDF}
        Return Me.Query(Of MDFDados)("SELECT Codigo, CodigoMDF, NumeroNfe, ChaveAcesso, Cliente, Valor FROM MDFDados (NOLOCK) WHERE CodigoMDF = @CodigoMDF ORDER BY Codigo", parametros).ToList
    End Function

    Public Function Insere(ByVal codigoMDF As Integer, ByVal numeroNfe As String, ByVal chaveAcesso As String, ByVal cliente As String, ByVal valor As Decimal) As Boolean
        Dim parametros = New With {.CodigoMDF = codigoMDF, .NumeroNfe = numeroNfe, .ChaveAcesso = chaveAcesso, .Cliente = cliente, .Valor = valor}
        Dim result = Me.Execute("INSERT INTO MDFDados (CodigoMDF, NumeroNfe, ChaveAcesso, Cliente, Valor) VALUES (@CodigoMDF, @NumeroNfe, @ChaveAcesso, @Cliente, @Valor)", parametros)
        Return result > 0
    End Function

    ''' <summary>
    ''' Codigo and CodigoMDF together select the row, so a Codigo belonging to another MDF changes
    ''' nothing and returns False. CodigoMDF itself is never rewritten.
    ''' </summary>
    Public Function Atualiza(ByVal codigo As Long, ByVal CodigoMDF As Integer, ByVal numeroNfe As String, ByVal chaveAcesso As String, ByVal cliente As String, ByVal valor As Decimal) As Boolean
        Dim parametros = New With {.Codigo = codigo, .CodigoMDF = CodigoMDF, .NumeroNfe = numeroNfe, .ChaveAcesso = chaveAcesso, .Cliente = cliente, .Valor = valor}
        Dim result = Me.Execute("UPDATE MDFDados SET NumeroNfe = @NumeroNfe, ChaveAcesso = @ChaveAcesso, Cliente = @Cliente, Valor = @Valor WHERE Codigo = @Codigo AND CodigoMDF = @CodigoMDF", parametros)
        Return result > 0
    End Function

    ''' <summary>
    ''' Deletes by Codigo alone, without checking which MDF owns the row.
    ''' </summary>
    Public Function Exclui(ByVal codigo As Long) As Boolean
        Dim parametros = New With {.Codigo = codigo}
        Dim result = Me.Execute("DELETE FROM MDFDados WHERE Codigo = @Codigo", parametros)
        Return result > 0
    End Function
    ''' <summary>
    ''' An MDF with no rows yields 0.
    ''' </summary>
    Public Function ContaPorCodigoMDF(ByVal codigoMDF As Integer) As Integer
        Dim parametros = New With {.CodigoMDF = codigoMDF}
        Return Me.ExecuteScalar(Of Integer)("SELECT COUNT(*) FROM MDFDados WHERE CodigoMDF = @CodigoMDF", parametros)
    End Function
    ''' <summary>
    ''' Unlike the other reads in this class, this one has no NOLOCK hint.
    ''' </summary>
    Public Function BuscaPorCodigo(ByVal codigo As Long) As MDFDados
        Dim parametros = New With {.Codigo = codigo}
        Return Me.QuerySingleOrDefault(Of MDFDados)("SELECT Codigo, CodigoMDF, NumeroNfe, ChaveAcesso, Cliente, Valor FROM MDFDados WHERE Codigo = @Codigo", parametros)
    End Function
    ''' <summary>
    ''' Returns False when the MDF had no rows, so False here does not necessarily mean the
    ''' statement failed.
    ''' </summary>
    Public Function ExcluiTodosPorCodigoMDF(ByVal codigoMDF As Integer) As Boolean
        Dim parametros = New With {.CodigoMDF = codigoMDF}
        Dim result = Me.Execute("DELETE FROM MDFDados WHERE CodigoMDF = @CodigoMDF", parametros)
        Return result > 0
    End Function
End Class
End Namespace
