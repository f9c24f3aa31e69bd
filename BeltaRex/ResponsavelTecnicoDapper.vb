' Lists, inserts, updates and deletes ResponsavelTecnico rows through the caller's connection and
' transaction. No method throws. Each catches any exception, stores its message in Erro and
' returns what it has so far: an empty or partial list, or False. These methods never reset Erro,
' so after a later success it still holds the message from the last failure.
Imports Dapper
Imports System.Data
Public Class ResponsavelTecnicoDapper

    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Private _Erro As String
    Public Property Erro() As String
        Get
            Return Me._Erro
        End Get
        Set(ByVal value As String)
            Me._Erro = value
        End Set
    End Property
    Public Sub New(conn As IDbConnection, transaction As Data.IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Public Function Lista() As List(Of ResponsavelTecnico)
        Dim result_1 As New List(Of ResponsavelTecnico)
        Dim sql As String
        Try
            sql = "Select * FROM ResponsavelTecnico"
            Dim result As IEnumerable(Of Object) = Me._conn.Query(sql, Nothing, Me._trans)
            For Each res_e In result
                Dim empresa As New ResponsavelTecnico
                ' Codigo is assigned without conversion. Alterar and Excluir later use it to find
                ' the row.
                empresa.Codigo = res_e.Codigo
                ' Convert.ToString on an object gives an empty string for Nothing, so null text
                ' columns become empty strings instead of throwing.
                empresa.Empresa = Convert.ToString(CObj(res_e.empresa))
                empresa.Cnpj = Convert.ToString(CObj(res_e.Cnpj))
                empresa.Email = Convert.ToString(CObj(res_e.Email))
                empresa.Responsavel = Convert.ToString(CObj(res_e.Responsavel))
                empresa.Telefone = Convert.ToString(CObj(res_e.Telefone))
                empresa.CSRT = Convert.ToString(CObj(res_e.CSRT))
                empresa.hash_CSRT = Convert.ToString(CObj(res_e.hash_CSRT))

                result_1.Add(empresa)
            Next
        Catch ex As Exception
            ' Rows mapped before the error stay in the list, so a failure can return a partial
            ' result.
            Me._Erro = ex.Message
        End Try
        Return result_1
    End Function
    Public Function Incluir(Empresa As ResponsavelTecnico) As Boolean
        Dim result As Boolean = False
        Try
            Dim sql As String
            ' Codigo is not in the column list, so its value comes from the database.
            sql = "Insert into ResponsavelTecnico (Empresa, Cnpj,Telefone, Responsavel, Email,CSRT,hash_CSRT) values(@Empresa,@Cnpj,@Telefone,@Responsavel,@Email,@CSRT,@hash_CSRT)"
            Dim exec As Integer = Me._conn.Execute(sql, New With {.Empresa = Empresa.Empresa, .Cnpj = Empresa.Cnpj, .Telefone = Empresa.Telefone, .Responsavel = Empresa.Responsavel, .Email = Empresa.Email, .CSRT = Empresa.CSRT, .hash_CSRT = Empresa.hash_CSRT}, Me._trans)
            ' True only when at least one row was inserted. Otherwise result stays False.
            If exec > 0 Then
                result = True
            End If
        Catch ex As Exception
            Me._Erro = ex.Message
        End Try
        Return result
    End Function
    Public Function Alterar(Empresa As ResponsavelTecnico) As Boolean
        Dim result As Boolean = False
        ' A zero Codigo returns False without touching the database.
        If Empresa.Codigo = 0 Then Return result
        Try
            Dim sql As String
            sql = "Update ResponsavelTecnico set Empresa=@Empresa,Cnpj=@Cnpj,Telefone=@Telefone,Responsavel=@Responsavel,Email=@Email,CSRT=@CSRT,hash_CSRT=@hash_CSRT Where codigo=@Codigo"
            Dim exec As Integer = Me._conn.Execute(sql, New With {.Empresa = Empresa.Empresa, .Cnpj = Empresa.Cnpj, .Telefone = Empresa.Telefone, .Responsavel = Empresa.Responsavel, .Email = Empresa.Email, .CSRT = Empresa.CSRT, .hash_CSRT = Empresa.hash_CSRT, .Codigo = Empresa.Codigo}, Me._trans)
            ' Zero rows affected, such as a Codigo not in the table, leaves result False.
            If exec > 0 Then
                result = True
            End If
        Catch ex As Exception
            Me._Erro = ex.Message
        End Try
        Return result
    End Function
    Public Function Excluir(Codigo As Long) As Boolean
        Dim result As Boolean = False
        ' Uses the same guard as Alterar: Codigo 0 returns False and no Delete is sent.
        If Codigo = 0 Then Return result
        Try
            Dim sql As String
            sql = "Delete from ResponsavelTecnico Where codigo=@Codigo"
            Dim exec As Integer = Me._conn.Execute(sql, New With {.Codigo = Codigo}, Me._trans)
            If exec > 0 Then
                result = True
            End If
        Catch ex As Exception
            Me._Erro = ex.Message
        End Try
        Return result
    End Function
End Class
