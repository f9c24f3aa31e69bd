' Stores XML files as byte blobs in the ArquivoXml table and writes them back to disk.
' Salva_Registro reads a file from a path and inserts it with its NF, type, date and event.
' Grava_Em_Disco fetches a stored blob by NF and writes it to a path, Exclui deletes rows by NF
' and type, and Lista returns row metadata. Every statement runs on the connection and transaction
' given to the constructor, and no method here commits or rolls back. Failures are reported
' through TratamentoErro: three methods then return an empty or False result, while Lista
' rethrows.
Option Explicit On
Option Strict On

Imports Dapper
Imports BeltaRex
Imports System.Data
Imports System.IO

Public Class GravaArquivoDapper
    Implements IGravaArquivo, IDisposable

#Region "Atributos"
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Private disposedValue As Boolean
    Private Const TableName As String = "ArquivoXml"
#End Region

    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Function Grava_Em_Disco(NF As String, Tipo As Integer, Data As String, LocalArquivo As String) As String Implements IGravaArquivo.Grava_Em_Disco
        Try
            Const sql As String = "SELECT Arquivo FROM ArquivoXml WHERE NF = @NF"

            Dim p As New DynamicParameters()
            p.Add("@NF", NF)
            ' The lookup filters on NF alone, so Tipo and Data play no part. When several rows
            ' share an NF, the first row the database returns is the one written.
            Dim bs() As Byte = _conn.QueryFirstOrDefault(Of Byte())(sql, p, _trans)
            If Not bs Is Nothing Then
                ' WriteAllBytes creates or overwrites the file at LocalArquivo. An empty-string
                ' result means either no row was found or an error occurred.
                File.WriteAllBytes(LocalArquivo, bs)
                Return LocalArquivo
            End If
            Return String.Empty
        Catch ex As Exception
            Dim t As TratamentoErro = TratamentoErro.IniciaControleErro()
            t.DescricaoErro = ex.ToString & vbCr & vbCr
            t.Metodo = "GravaArquivoDapper.Grava_Em_Disco" & vbCr
            t.ProcessaErro()
            Return String.Empty
        End Try

    End Function

    Function Salva_Registro(NF As String, Tipo As Integer, Data As String, LocalArquivo As String, evento As Integer) As Boolean Implements IGravaArquivo.Salva_Registro
        Try

            ' The whole file is loaded into memory before the insert. A missing or unreadable path
            ' throws here, so the method returns False and no row is added.
            Dim arquivo() As Byte = File.ReadAllBytes(LocalArquivo)
            Const sql As String = "INSERT INTO ArquivoXml (data, NF, Tipo, Arquivo, evento) VALUES (@Data, @NF, @Tipo, @Arquivo, @Evento)"

            Dim p As New DynamicParameters()
            ' CDate parses Data using the current culture. Text it cannot convert also lands in
            ' the catch and gives False.
            p.Add("@Data", CDate(Data))
            p.Add("@NF", NF)
            p.Add("@Tipo", Tipo)
            p.Add("@Arquivo", arquivo)
            p.Add("@Evento", evento)

            Dim linhasAfetadas As Integer =
                _conn.Execute(sql, p, _trans)

            Return linhasAfetadas > 0
        Catch ex As Exception
            Dim t As TratamentoErro = TratamentoErro.IniciaControleErro()
            t.DescricaoErro = ex.ToString & vbCr & vbCr
            t.Metodo = "GravaArquivoDapper.Salva_Registro" & vbCr
            t.ProcessaErro()
            Return False
        End Try

    End Function

    Function Exclui(NF As String, Tipo As Integer) As Boolean Implements IGravaArquivo.Exclui
        Try
            Const sql As String = "DELETE FROM ArquivoXml WHERE NF = @NF AND Tipo = @Tipo"

            Dim p As New DynamicParameters()
            p.Add("@NF", NF)
            p.Add("@Tipo", Tipo)

            Dim linhasAfetadas As Integer =
                _conn.Execute(sql, p, _trans)

            ' Every row matching both NF and Tipo is removed. False covers both the no-match case
            ' and an error.
            Return linhasAfetadas > 0
        Catch ex As Exception
            Dim t As TratamentoErro = TratamentoErro.IniciaControleErro()
            t.DescricaoErro = ex.ToString & vbCr & vbCr
            t.Metodo = "GravaArquivoDapper.Exclui" & vbCr
            t.ProcessaErro()
            Return False
        End Try

    End Function

    Function Lista(NF As String, Tipo As Integer, evento As Integer, DataI As String, DataF As String) As List(Of Grava_Arquivo) Implements IGravaArquivo.Lista
        Dim listaArquivos As New List(Of Grava_Arquivo)
        Try
            Dim sql As String = "SELECT Codigo, NF, Tipo, Arquivo, Evento, Data FROM ArquivoXml WHERE NF = @NF AND Tipo = @Tipo"

            Dim p As New DynamicParameters()
            p.Add("@NF", NF)
            p.Add("@Tipo", Tipo)

            ' An event of zero or less skips this filter, so rows for all events are listed.
            If evento > 0 Then
                sql += " AND Evento = @Evento"
                p.Add("@Evento", evento)
            End If

            If IsDate(DataI) Then
                Dim dI As Date = CDate(DataI)
                sql += " AND Data >= @DataI"
                p.Add("@DataI", dI)
                ' The upper bound is nested inside the lower one, so DataF is ignored unless DataI
                ' is also a valid date.
                If IsDate(DataF) Then
                    Dim dF As Date = CDate(DataF)
                    sql += " AND Data <= @DataF"
                    p.Add("@DataF", dF)
                End If
            End If
            sql += " ORDER BY Codigo"

            Dim arquivos = _conn.Query(Of Grava_Arquivo)(sql, p, _trans, buffered:=True).ToList
            If Not arquivos Is Nothing Then
                ' Rows are copied field by field without the Arquivo bytes, so the returned items
                ' carry only metadata. Data becomes day/month/two-digit-year text.
                For Each g In arquivos
                    Dim ga As New Grava_Arquivo
                    ga.Codigo = g.Codigo
                    ga.NF = g.NF
                    ga.tipo = g.tipo
                    ga.Data = Format(g.Data, "dd/MM/yy")
                    ga.Evento = g.Evento
                    listaArquivos.Add(ga)
                Next
            End If
        Catch ex As Exception
            Dim t As TratamentoErro = TratamentoErro.IniciaControleErro()
            t.DescricaoErro = ex.ToString & vbCr & vbCr
            t.Metodo = "GravaArquivoDapper.Lista" & vbCr
            t.ProcessaErro()
            Throw
        End Try

        ' On error, the exception is passed on after TratamentoErro records it, so no partial list is returned.
        Return listaArquivos
    End Function

    ''' <summary>
    ''' Only a flag is set here. The connection and transaction stay with whoever passed them in and
    ''' must be closed there.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            disposedValue = True
        End If
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
