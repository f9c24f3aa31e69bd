''' <summary>
''' Handles the same Impostos table for a MySQL-style server, with no Access branch. Each method
''' refreshes ClAcesso through InciciaAcessoBase before touching the database, and builds literal
''' SQL text. The table check is scoped to the current database name, and the create statement uses
''' AUTO_INCREMENT. Listing and reading report errors through ErroOcorrido, creation shows a message
''' box, and saving lets exceptions reach the caller.
''' </summary>
Public Class ImpostosSelvinix
    Implements IImpostos
    Private ClAcesso As AcessoDados.AcessoDadosST
    Public Event ErroOcorrido(Descricao As String)
    ''' <summary>
    ''' Called before every query to fetch the connection class again. On failure it logs, raises
    ''' ErroOcorrido and rethrows, so the caller does not carry on.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = Gl_NomeProjeto
        Catch ex As Exception
            Dim CL As New DecisaoControleErros.ControleErro
            CL.ErroOcorrido("BeltaRex", "emitenteFenravan", ex.Message, "", "InciciaAcessoBase")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro iniciando o banco de dados: " & ex.Message)
            Throw
        End Try
    End Sub
    Public Function ListaImposto(Estado As String) As List(Of Imposto) Implements IImpostos.ListaImposto
        Dim Impostos As New List(Of Imposto)
        Try
            Dim Sql As String = "Select * from Impostos"
            ' Nothing and an empty string both skip the filter, because VB's <> treats a Nothing
            ' string as empty. A value like S'P is sent as 'S''P'.
            If Estado IsNot Nothing And Estado <> String.Empty Then
                Sql &= " WHERE UF='" & Estado.Replace("'", "''") & "'"
            End If

            InciciaAcessoBase()
            Dim Ds As DataSet = ClAcesso.ObtemDataset(Sql, "")

            ' A row whose ID, IBS, CBS or IS_ is DBNull makes CInt or CDec throw. That ends the
            ' loop, and the rows read so far are returned.
            For Each item As DataRow In Ds.Tables(0).Rows
                Dim Imp As New Imposto
                Imp.ID = CInt(item("ID"))
                Imp.IBS = CDec(item("IBS"))
                Imp.CBS = CDec(item("CBS"))
                Imp.IS_ = CDec(item("IS_"))
                Imp.UF = item("UF").ToString
                Impostos.Add(Imp)
            Next
        Catch ex As Exception
            Dim CL As New DecisaoControleErros.ControleErro
            CL.ErroOcorrido("BeltaRex", "EmitenteSelvinix", ex.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try
        Return Impostos
    End Function


    Public Function VerificaSeTemTabelaCadastrada() As Boolean Implements IImpostos.VerificaSeTemTabelaCadastrada
        InciciaAcessoBase()
        ' In information_schema the table_schema column holds the database name, so the check is
        ' limited to the database ClAcesso points at. Apostrophes in that name are doubled.
        Dim dbName As String = ClAcesso.BancoDados
        Dim sql As String = "SELECT 1 " &
                   "FROM information_schema.tables " &
                   "WHERE table_schema = '" & Replace(dbName, "'", "''") & "' " &
                     "AND table_name = 'Impostos' " &
                   "LIMIT 1"

        ' Any returned row means the table exists. With no Try here, a failure in
        ' InciciaAcessoBase or in the query reaches the caller.
        Dim ds As DataSet = ClAcesso.ObtemDataset(sql, "")
        Return ds.Tables(0).Rows.Count > 0
    End Function

    Public Function CriarTabelaImpostos() As Boolean Implements IImpostos.CriarTabelaImpostos
        Dim Retorno As Boolean = False

        Try
            ' DECIMAL(5,2) stores rates up to 999.99 with two decimals, and UF is limited to two
            ' characters.
            Dim sql As String = "CREATE TABLE Impostos (
                                        ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
                                        IBS DECIMAL(5,2) NOT NULL,
                                        CBS DECIMAL(5,2) NOT NULL,
                                        IS_ DECIMAL(5,2) NOT NULL,
                                        UF VARCHAR(2) NOT NULL
                                    );"

            InciciaAcessoBase()
            Retorno = ClAcesso.ExecutaSql(sql, False, 0, False)
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao criar a tabela de Impostos: " & ex.Message)
        End Try

        Return Retorno
    End Function

    Public Function SalvarImposto(Imposto As Imposto) As Boolean Implements IImpostos.SalvarImposto
        Dim Sql As String = ""
        ' ID 0 inserts a new row with a database-assigned ID, and any other ID updates the
        ' matching row.
        If Imposto.ID = 0 Then
            ' Under a comma-decimal culture, 7,25 becomes 7.25 before going into the SQL text, and
            ' UF apostrophes are doubled.
            Sql = "INSERT INTO Impostos (IBS, CBS, IS_,UF) VALUES (" &
                  Imposto.IBS.ToString.Replace(",", ".") & ", " &
                  Imposto.CBS.ToString.Replace(",", ".") & ", " &
                  Imposto.IS_.ToString.Replace(",", ".") & ",'" & Replace(Imposto.UF, "'", "''") & "');"
        Else
            Sql = "UPDATE Impostos SET IBS = " &
                  Imposto.IBS.ToString.Replace(",", ".") & ", CBS = " &
                  Imposto.CBS.ToString.Replace(",", ".") & ", IS_ = " &
                  Imposto.IS_.ToString.Replace(",", ".") & ", UF='" &
                  Replace(Imposto.UF, "'", "''") & "' WHERE ID = " & Imposto.ID & ";"
        End If

        ' With no Try in this method, errors from InciciaAcessoBase or ExecutaSql propagate to the
        ' caller.
        InciciaAcessoBase()
        Return ClAcesso.ExecutaSql(Sql, False, 0, False)
    End Function

    Public Function ObtemImposto() As Imposto Implements IImpostos.ObtemImposto
        Dim Retorno As New Imposto
        Try
            Dim Sql As String = "Select * from Impostos"
            InciciaAcessoBase()
            Dim Ds As DataSet = ClAcesso.ObtemDataset(Sql, "")
            ' Only the first row, in whatever order the server returns, is used. An empty table
            ' yields a fresh Imposto with default values.
            If Ds.Tables(0).Rows.Count > 0 Then
                Retorno.ID = CInt(Ds.Tables(0).Rows(0)("ID"))
                Retorno.IBS = CDec(Ds.Tables(0).Rows(0)("IBS"))
                Retorno.CBS = CDec(Ds.Tables(0).Rows(0)("CBS"))
                Retorno.IS_ = CDec(Ds.Tables(0).Rows(0)("IS_"))
                Retorno.UF = Ds.Tables(0).Rows(0)("UF").ToString
            End If
        Catch ex As Exception
            Dim CL As New DecisaoControleErros.ControleErro
            CL.ErroOcorrido("BeltaRex", "EmitenteSelvinix", ex.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try
        Return Retorno
    End Function
End Class
