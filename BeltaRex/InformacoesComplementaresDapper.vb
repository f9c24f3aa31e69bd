' Reads and writes rows of the InformacoesComplementares table through Dapper query methods
' inherited from AdoBase, using the connection and transaction passed to the constructor. Removal
' is a soft delete that sets Ativo to 0 instead of deleting the row, and the list read returns
' only active rows. Each write method calls the inherited Commit when at least one row was
' affected, and Rollback when none was or an exception occurred. Failures are reported to
' ControleErro and swallowed, so the caller gets an empty list, Nothing or False.
Imports AcessoDados
Imports DecisaoControleErros
Imports BeltaRex.Percistencia
Imports System.Data
Imports Dapper

Public Class InformacoesComplementaresDapper
    Inherits AdoBase


    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    Public Function RecuperaTodas() As List(Of InformacoesComplementares)
        ' Set up front so that a failed query returns an empty list rather than Nothing.
        Dim info As List(Of InformacoesComplementares) = New List(Of InformacoesComplementares)
        Try
            Dim sqlComando As String

            sqlComando = "SELECT ID, Descricao, Ativo, DataCriacao, DataAlteracao " +
                "FROM InformacoesComplementares " +
                "WHERE Ativo = 1 " +
                "ORDER BY id"

            ' The Ativo = 1 filter hides soft-deleted rows. The query has no parameters, so
            ' Nothing is passed.
            info = Query(Of InformacoesComplementares)(sqlComando, Nothing).ToList()

        Catch ex As Exception
            Dim controle As ControleErro = New ControleErro()
            controle.ErroOcorrido("BeltaRex", "InformacoesComplementaresDapper", ex.Message, "", "RecuperaTodas")
        End Try

        Return info
    End Function

    ''' <summary>
    ''' There is no Ativo filter here, unlike RecuperaTodas, so a soft-deleted ID is still returned.
    ''' An unknown ID or an error gives Nothing.
    ''' </summary>
    Public Function RecuperaPorID(id As Integer) As InformacoesComplementares
        Dim info As InformacoesComplementares = Nothing
        Try
            Dim sqlComando As String

            sqlComando = "SELECT ID, Descricao, Ativo, DataCriacao, DataAlteracao " +
                "FROM InformacoesComplementares " +
                "WHERE ID = @ID"


            ' QuerySingleOrDefault yields Nothing for zero rows and throws if more than one row
            ' matches. That exception lands in the Catch.
            info = QuerySingleOrDefault(Of InformacoesComplementares)(sqlComando, New With {.ID = id})

        Catch ex As Exception
            Dim controle As ControleErro = New ControleErro()
            controle.ErroOcorrido("BeltaRex", "InformacoesComplementaresDapper", ex.Message, "", "RecuperaPorID")
        End Try

        Return info
    End Function

    Public Function Insere(info As InformacoesComplementares) As Boolean
        Dim resultado As Boolean = False
        Try

            Dim sqlComando As String = "INSERT INTO InformacoesComplementares " +
                "(Descricao, Ativo, DataCriacao) " +
                "VALUES (@Descricao, 1, @DataCriacao)"

            ' Ativo is fixed to 1 and DataCriacao is taken from the clock, so info.Ativo and any
            ' date already on info are ignored. The generated ID is not read back into info.
            If Execute(sqlComando, New With {.Descricao = info.Descricao, .DataCriacao = Date.Now}) > 0 Then
                Commit()
                resultado = True
            Else
                Rollback()
            End If


        Catch ex As Exception
            Rollback()
            Dim controle As ControleErro = New ControleErro()
            controle.ErroOcorrido("BeltaRex", "InformacoesComplementaresDapper", ex.Message, "", "Insere")
        End Try

        Return resultado
    End Function

    Public Function Atualiza(info As InformacoesComplementares) As Boolean
        Dim resultado As Boolean = False
        Try

            Dim sqlComando As String = "UPDATE InformacoesComplementares " +
                "SET Descricao = @Descricao, Ativo = @Ativo, DataAlteracao = @DataAlteracao " +
                "WHERE ID = @ID"

            ' The Boolean Ativo is mapped to 1 or 0 for the column, and DataCriacao is left
            ' untouched. An ID that matches no row affects 0 rows, which leads to Rollback and a
            ' False result.
            If Execute(sqlComando, New With {.Descricao = info.Descricao, .Ativo = If(info.Ativo, 1, 0), .DataAlteracao = Date.Now, .ID = info.ID}) > 0 Then
                Commit()
                resultado = True
            Else
                Rollback()
            End If


        Catch ex As Exception
            Rollback()
            Dim controle As ControleErro = New ControleErro()
            controle.ErroOcorrido("BeltaRex", "InformacoesComplementaresDapper", ex.Message, "", "Atualiza")
        End Try

        Return resultado
    End Function

    Public Function Deleta(id As Integer) As Boolean
        Dim resultado As Boolean = False
        Try

            ' The row is kept, only flagged inactive and stamped, so RecuperaPorID can still find
            ' it. Deleting an already inactive row still affects it and returns True.
            Dim sqlComando As String = "UPDATE InformacoesComplementares " +
                "SET Ativo = 0, DataAlteracao = @DataAlteracao " +
                "WHERE ID = @ID"

            If Execute(sqlComando, New With {.DataAlteracao = Date.Now, .ID = id}) > 0 Then
                Commit()
                resultado = True
            Else
                Rollback()
            End If


        Catch ex As Exception
            Rollback()
            Dim controle As ControleErro = New ControleErro()
            controle.ErroOcorrido("BeltaRex", "InformacoesComplementaresDapper", ex.Message, "", "Deleta")
        End Try

        Return resultado
    End Function

End Class
