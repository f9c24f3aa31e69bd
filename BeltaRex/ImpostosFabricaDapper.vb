' Reads and writes rows of the Impostos table through the Query and Execute helpers inherited from
' AdoBase, with the connection and optional transaction handed to the base constructor.
' ListaImposto and ObtemImposto read rows, SalvarImposto inserts or updates one, and the table
' check and creation methods let a caller create the table when it is absent. No method lets an
' exception escape; each returns its default value instead. Listing, saving and reading failures
' are logged through LordeRio.ControleErro and announced by the ErroOcorrido event, the table
' check only logs, and table creation shows a message box.
Imports System.Data.Common
Imports Dapper

Public Class ImpostosFabricaDapper
    Inherits AdoBase
    Implements IImpostos

    ''' <summary>
    ''' Raised with a message plus the exception text when listing, saving or reading fails; the
    ''' table check and creation methods never raise it.
    ''' </summary>
    Public Event ErroOcorrido(ByVal Descricao As String)
    Public Sub New(Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As DbTransaction = Nothing)
        MyBase.New(conn, trans)
    End Sub
    ''' <summary>
    ''' A null or empty Estado returns every row; otherwise only rows whose UF equals Estado. If the
    ''' query fails, the empty list created first is returned, so only the event tells a failure
    ''' apart from no matching rows.
    ''' </summary>
    Public Function ListaImposto(Estado As String) As System.Collections.Generic.List(Of Imposto) Implements IImpostos.ListaImposto
        Dim Lista As New List(Of Imposto)
        Try
            Dim Sql As String = "Select ID, IBS, CBS, IS_, UF from Impostos"
            ' Stays Nothing when there is no filter, so the unfiltered query is sent without
            ' parameters.
            Dim Parametros As Object = Nothing

            If Not String.IsNullOrEmpty(Estado) Then
                Sql &= " WHERE UF = @UF"
                Parametros = New With {
                    .UF = Estado
                }
            End If

            Lista = Query(Of Imposto)(Sql, Parametros).ToList
        Catch ex As Exception
            Dim ControleErro As New LordeRio.ControleErro
            ControleErro.ErroOcorrido("BeltaRex", "ImpostosFabricaDapper", ex.Message, "", "ListaImposto")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Impostos:" & ex.Message)
        End Try
        Return Lista
    End Function
    Public Function VerificaSeTemTabelaCadastrada() As Boolean Implements IImpostos.VerificaSeTemTabelaCadastrada
        Dim Result As Boolean = False
        Try
            ' Matches only a table named Impostos in the connection's current schema, as given by
            ' DATABASE(). A row comes back only when the table exists, and Any turns that into
            ' True. A failing query is logged and leaves Result False.
            Dim Sql As String = "SELECT 1 FROM information_schema.tables WHERE table_schema = DATABASE() AND table_name = 'Impostos' LIMIT 1"
            Result = Query(Of Integer)(Sql, Nothing).Any
        Catch ex As Exception
            Dim ControleErro As New LordeRio.ControleErro
            ControleErro.ErroOcorrido("BeltaRex", "ImpostosFabricaDapper", ex.Message, "", "VerificaSeTemTabelaCadastrada")
        End Try
        Return Result
    End Function
    Public Function CriarTabelaImpostos() As Boolean Implements IImpostos.CriarTabelaImpostos
        Dim Result As Boolean = False
        Try
            Dim SQL As String
            SQL = "CREATE TABLE Impostos (ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY," & _
                    "IBS DECIMAL(5,2) NOT NULL," & _
                    "CBS DECIMAL(5,2) NOT NULL," & _
                    "IS_ DECIMAL(5,2) NOT NULL," & _
                    "UF VARCHAR(2) NOT NULL);"

            Execute(SQL, Nothing)
            ' Reached only if Execute did not throw; on failure the message box is shown and False
            ' is returned.
            Result = True
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao criar a tabela de Impostos: " & ex.Message)
        End Try
        Return Result
    End Function
    Public Function SalvarImposto(Imposto As Imposto) As Boolean Implements IImpostos.SalvarImposto
        Dim Ret As Boolean = False
        Try
            Dim Sql As String
            ' An ID of 0 marks a new row and selects the INSERT; any other ID updates the row with
            ' that ID.
            If Imposto.ID = 0 Then
                Sql = "INSERT INTO Impostos (IBS, CBS, IS_, UF) VALUES (@IBS, @CBS, @IS, @UF);"
            Else
                Sql = "UPDATE Impostos SET IBS = @IBS, CBS = @CBS, IS_ = @IS, UF = @UF WHERE ID = @ID;"
            End If

            ' One parameter object serves both statements. The IS_ column is bound through the
            ' property named IS to match @IS in the SQL, and ID is used only by the UPDATE.
            Dim parametros As Object = New With {
                .IBS = Imposto.IBS,
                .CBS = Imposto.CBS,
                .[IS] = Imposto.IS_,
                .UF = Imposto.UF,
                .ID = Imposto.ID
            }

            ' Success means at least one affected row, so an UPDATE whose ID matches no row
            ' returns False: ID 7 with no row 7 gives 0 > 0, which is False.
            Ret = Execute(Sql, parametros) > 0

        Catch ex As Exception
            Dim ControleErro As New LordeRio.ControleErro
            ControleErro.ErroOcorrido("BeltaRex", "ImpostosFabricaDapper", ex.Message, "", "SalvarImposto")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro ao salvar Imposto:" & ex.Message)
        End Try
        Return Ret
    End Function
    Public Function ObtemImposto() As Imposto Implements IImpostos.ObtemImposto
        Dim Ret As New Imposto
        Try
            Dim Sql As String
            Sql = "Select ID, IBS, CBS, IS_, UF from Impostos"
            Dim lst = Query(Of Imposto)(Sql, Nothing).ToList
            ' The query has no filter or ORDER BY, so the first row is whichever the database
            ' yields first. With no rows, the new Imposto created above is returned, which is also
            ' what a failure returns.
            If lst.Count > 0 Then
                Ret = lst(0)
            End If

        Catch ex As Exception
            Dim ControleErro As New LordeRio.ControleErro
            ControleErro.ErroOcorrido("BeltaRex", "ImpostosFabricaDapper", ex.Message, "", "ObtemImposto")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro obtendo Imposto:" & ex.Message)
        End Try
        Return Ret
    End Function
End Class
