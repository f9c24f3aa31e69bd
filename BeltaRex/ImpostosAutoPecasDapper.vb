' Stores and reads tax rates (IBS, CBS, IS_) per state in an Impostos table. It uses Dapper-style
' calls inherited from AdoBase, on the connection and transaction passed to the constructor.
' CriarTabelaImpostos creates the table and VerificaSeTemTabelaCadastrada checks for it, so
' callers can make sure the table exists before calling the read and save methods. Read errors are
' logged through ControleErro and raised as ErroOcorrido, and the method then returns its default
' value.
Imports AcessoDados
Imports Dapper
Imports System.Data
Imports System.Data.Common

Public Class ImpostosAutoPecasDapper
    Inherits AdoBase
    Implements IImpostos

#Region "Eventos"
    Public Event ErroOcorrido(Descricao As String)
#End Region

    Sub New(Optional conn As IDbConnection = Nothing, Optional trans As DbTransaction = Nothing)
        MyBase.New(conn, trans)
    End Sub

    Public Function ListaImposto(Estado As String) As List(Of Imposto) Implements IImpostos.ListaImposto
        Dim Lista As New List(Of Imposto)
        Try
            Dim sql As String = "SELECT ID, IBS, CBS, IS_, UF FROM Impostos"
            Dim parameters As Object = Nothing

            ' An empty or Nothing Estado returns every row. Otherwise UF is passed as the @UF
            ' parameter rather than concatenated into the SQL.
            If Not String.IsNullOrEmpty(Estado) Then
                sql &= " WHERE UF = @UF"
                parameters = New With {.UF = Estado}
            End If

            Lista = Me.Query(Of Imposto)(sql, parameters).ToList()
        Catch ex As Exception
            Dim Ctrl As New DecisaoControleErros.ControleErro

            Ctrl.ErroOcorrido("BeltaRex", "ImpostosAutoPecasDapper", ex.Message, "", "ListaImposto")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Impostos:" & ex.Message)
        End Try
        ' On failure Lista keeps the empty list it started with, so an error looks like no rows
        ' unless ErroOcorrido is handled.
        Return Lista
    End Function

    Public Function VerificaSeTemTabelaCadastrada() As Boolean Implements IImpostos.VerificaSeTemTabelaCadastrada
        Dim sql As String = "SELECT COUNT(1) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Impostos' AND TABLE_SCHEMA = 'dbo'"
        Dim result = Me.ExecuteScalar(Of Integer)(sql, Nothing)
        Return result > 0
    End Function

    Public Function SalvarImposto(Imposto As Imposto) As Boolean Implements IImpostos.SalvarImposto
        Dim sql As String
        ' ID 0 marks a new record, which is inserted. Any other ID updates that row; an ID with no
        ' matching row affects 0 rows and returns False.
        If Imposto.ID = 0 Then
            sql = "INSERT INTO Impostos (IBS, CBS, IS_, UF) VALUES (@IBS, @CBS, @IS_, @UF)"
        Else
            sql = "UPDATE Impostos SET IBS = @IBS, CBS = @CBS, IS_ = @IS_, UF = @UF WHERE ID = @ID"
        End If
        Return Execute(sql, New With {.IBS = Imposto.IBS, .CBS = Imposto.CBS, .IS_ = Imposto.IS_, .UF = Imposto.UF, .ID = Imposto.ID}) > 0
    End Function

    Public Function ObtemImposto() As Imposto Implements IImpostos.ObtemImposto
        Dim Impostos As New Imposto
        Try
            ' Without ORDER BY, TOP 1 returns whichever row the server reads first. With no rows,
            ' the new empty Imposto is returned.
            Dim sql As String = "SELECT TOP 1 ID, IBS, CBS, IS_, UF FROM Impostos"

            Dim Imposto As Imposto = Me.QuerySingleOrDefault(Of Imposto)(sql, Nothing)
            If Imposto IsNot Nothing Then
                Impostos = Imposto
            End If
        Catch ex As Exception
            Dim Ctrl As New DecisaoControleErros.ControleErro

            Ctrl.ErroOcorrido("BeltaRex", "ImpostosAutoPecasDapper", ex.Message, "", "ObtemImposto")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro obtendo Imposto:" & ex.Message)
        End Try
        Return Impostos
    End Function

    Public Function CriarTabelaImpostos() As Boolean Implements IImpostos.CriarTabelaImpostos
        Dim Retorno As Boolean = False

        Try
            ' DECIMAL(5, 2) keeps two decimals and at most three integer digits, so rates can go
            ' up to 999.99.
            Dim createTableSQL As String = "CREATE TABLE Impostos (ID INT IDENTITY(1,1) PRIMARY KEY, IBS DECIMAL(5, 2) NOT NULL, CBS DECIMAL(5, 2) NOT NULL, IS_ DECIMAL(5, 2) NOT NULL, UF CHAR(2) NOT NULL);"
            Execute(createTableSQL, Nothing)
            Retorno = True
        Catch ex As Exception
            ' Any failure, such as the table already existing, shows a message and returns False.
            MsgBox("Ocorreu o seguinte erro ao criar a tabela de Impostos: " & ex.Message)
        End Try

        Return Retorno
    End Function

End Class
