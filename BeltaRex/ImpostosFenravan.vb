' Stores and reads the Impostos table of IBS, CBS and IS_ rates per UF. It asks the connection
' class for its database type and uses SQL Server syntax or a separate Access path. Every public
' method first calls InciciaAcessoBase to refresh ClAcesso, then either hands the work to a
' private Access twin or builds its own statement. Values are written into the SQL text rather
' than passed as parameters, so decimals are normalised to a dot and UF apostrophes are doubled.
' Failures either show a message box and return False, or are logged and reported through
' ErroOcorrido while a default result is returned.
Imports System.Data.OleDb

Public Class ImpostosFenravan
    Implements IImpostos

    ''' <summary>
    ''' Replaced on every InciciaAcessoBase call, and each method here reads it only after making
    ''' that call.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoDadosST
    Public Event ErroOcorrido(Descricao As String)

    ''' <summary>
    ''' Fetches the connection class and stamps it with the project name. On failure it logs, raises
    ''' ErroOcorrido and rethrows. A caller without its own Try stops there, while callers inside a
    ''' Try handle the error in their own Catch.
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

    Public Function VerificaSeTemTabelaCadastrada() As Boolean Implements IImpostos.VerificaSeTemTabelaCadastrada
        InciciaAcessoBase()
        ' Access databases are checked through the OLE DB schema instead of INFORMATION_SCHEMA.
        If ClAcesso.TipoBanco = AcessoDados.AcessoDadosST.TipodoBanco.Access Then
            Return VerificaSeTemTabelaCadastradaAccess()
        End If

        ' Looks only in the dbo schema, so an Impostos table under another schema counts as
        ' absent. The result is True when ExecutaSql's result differs from zero, and with no Try
        ' here, connection errors reach the caller.
        Dim sql As String = "SELECT 1 FROM INFORMATION_SCHEMA.TABLES " &
                        "WHERE TABLE_NAME = 'Impostos' " &
                        "AND TABLE_SCHEMA = 'dbo'"

        Return ClAcesso.ExecutaSql(sql, False, 0, False) <> 0
    End Function

    Private Function VerificaSeTemTabelaCadastradaAccess() As Boolean
        Dim TemTabela As Boolean = False
        InciciaAcessoBase()
        ' Opens its own OleDbConnection from the access string instead of going through ClAcesso,
        ' and the Using block closes it even if the scan throws.
        Dim StrConnection As String = ClAcesso.StringAcesso
        Dim NomeTabela As String = "Impostos"
        Using conn As New OleDbConnection(StrConnection)
            conn.Open()
            ' Use the GetSchema method to get the schema information for the table.
            Dim Tabelas As DataTable = conn.GetSchema("Tables")

            ' A row counts only when its name matches in any letter case and its TABLE_TYPE is
            ' TABLE, which leaves out rows of other types such as views. The first match ends the
            ' loop.
            For Each row As DataRow In Tabelas.Rows
                Dim tableName As String = row("TABLE_NAME").ToString
                Dim tableType As String = row("TABLE_TYPE").ToString

                ' Check if the table name matches (case-insensitive) and is a user table.
                If tableName.Equals(NomeTabela, StringComparison.OrdinalIgnoreCase) AndAlso tableType.Equals("TABLE", StringComparison.OrdinalIgnoreCase) Then
                    TemTabela = True
                    Exit For
                End If
            Next
        End Using
        Return TemTabela
    End Function

    Public Function CriarTabelaImpostos() As Boolean Implements IImpostos.CriarTabelaImpostos
        Dim Retorno As Boolean = False
        Try
            InciciaAcessoBase()
            If ClAcesso.TipoBanco = AcessoDados.AcessoDadosST.TipodoBanco.Access Then
                Retorno = CriarTabelaImpostosAccess()
                Return Retorno
            End If

            ' SQL Server form. IDENTITY numbers the rows, and DECIMAL(5,2) holds rates up to
            ' 999.99, so 26.50 fits but 1000 is rejected on insert.
            Dim sql As String = "CREATE TABLE Impostos (
                ID INT IDENTITY(1,1) PRIMARY KEY,
                IBS DECIMAL(5, 2) NOT NULL,
                CBS DECIMAL(5, 2) NOT NULL,
                IS_ DECIMAL(5, 2) NOT NULL,
                UF VARCHAR(2) NOT NULL
            );"

            InciciaAcessoBase()
            Retorno = ClAcesso.ExecutaSql(sql, False, 0, False)

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao criar a tabela de Impostos: " & ex.Message)
        End Try

        Return Retorno
    End Function

    Private Function CriarTabelaImpostosAccess() As Boolean
        Dim Retorno As Boolean = False
        Try
            ' Access form of the same table. AUTOINCREMENT replaces IDENTITY, and UF is
            ' fixed-length CHAR(2).
            Dim sql As String = "CREATE TABLE Impostos (
                                        ID AUTOINCREMENT PRIMARY KEY,
                                        IBS DECIMAL(5,2) NOT NULL,
                                        CBS DECIMAL(5,2) NOT NULL,
                                        IS_ DECIMAL(5,2) NOT NULL,
                                        UF CHAR(2) NOT NULL
                                    );"

            InciciaAcessoBase()
            Retorno = ClAcesso.ExecutaSql(sql, False, 0, False)
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao criar a tabela de Impostos: " & ex.Message)
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Unlike ImpostosSelvinix, errors here are caught: a message box shows and False is returned.
    ''' </summary>
    Public Function SalvarImposto(Imposto As Imposto) As Boolean Implements IImpostos.SalvarImposto
        Dim Retorno As Boolean = False
        Try

            InciciaAcessoBase()
            If ClAcesso.TipoBanco = AcessoDados.AcessoDadosST.TipodoBanco.Access Then
                Retorno = SalvarImpostoAccess(Imposto)
                Return Retorno
            End If

            Dim Sql As String = ""
            ' ID 0 marks a record never saved, so it is inserted and the database assigns the ID.
            ' Any other value updates that row, and an ID matching no row changes nothing.
            If Imposto.ID = 0 Then
                ' Decimal.ToString follows the current culture, so under a comma culture 12,5 is
                ' written as 12.5. UF is quoted with inner apostrophes doubled, so S'P becomes
                ' 'S''P'.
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

            Retorno = ClAcesso.ExecutaSql(Sql, False, 0, False)
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao salvar o imposto: " & ex.Message)
        End Try
        Return Retorno
    End Function

    Private Function SalvarImpostoAccess(Imposto As Imposto) As Boolean
        Dim Retorno As Boolean = False
        Try
            InciciaAcessoBase()
            Dim Sql As String = ""
            ' Builds the same literal INSERT or UPDATE text as SalvarImposto, since these plain
            ' statements need no Access-specific syntax.
            If Imposto.ID = 0 Then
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

            Retorno = ClAcesso.ExecutaSql(Sql, False, 0, False)
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao salvar o imposto: " & ex.Message)
        End Try
        Return Retorno
    End Function

    Public Function ObtemImposto() As Imposto Implements IImpostos.ObtemImposto
        Dim Retorno As New Imposto
        Try
            ' Reads every row but keeps only the first returned. With no ORDER BY, which UF comes
            ' back when several exist is left to the database.
            Dim Sql As String = "Select * from Impostos"
            InciciaAcessoBase()
            Dim Ds As DataSet = ClAcesso.ObtemDataset(Sql, "")
            ' With no rows, or after any error including one rethrown by InciciaAcessoBase, the
            ' caller gets a new Imposto with default values rather than Nothing.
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

    Public Function ListaImposto(Estado As String) As List(Of Imposto) Implements IImpostos.ListaImposto
        Dim Impostos As New List(Of Imposto)
        Try
            Dim Sql As String = "Select * from Impostos"
            ' VB compares a Nothing string as equal to String.Empty, so both Nothing and an empty
            ' string skip the WHERE and list every row.
            If Estado IsNot Nothing And Estado <> String.Empty Then
                Sql &= " WHERE UF='" & Estado.Replace("'", "''") & "'"
            End If

            InciciaAcessoBase()
            Dim Ds As DataSet = ClAcesso.ObtemDataset(Sql, "")

            ' Each row becomes a new Imposto. A failure on a later row, such as a DBNull rate
            ' making CDec throw, leaves the rows already added in the returned list.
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
End Class
