' Keeps tax rates (IBS, CBS, IS_ per UF) in an Impostos table through AcessoDados.AcessoDadosST,
' using MySQL-style SQL (AUTO_INCREMENT, LIMIT, and the database name as table_schema). Each
' operation first calls InciciaAcessoBase, which overwrites the ClAcesso field with a new
' connection object, then sends one text statement. Listing and reading catch errors, log them via
' ControleErro, raise ErroOcorrido and return a default value. Table creation reports through a
' message box, while the existence check and save propagate exceptions.
Imports CytanexControleErros
Public Class ImpostosFabrica
    Implements IImpostos
    ''' <summary>
    ''' Each InciciaAcessoBase call overwrites this field, and the code reads it just after, so it
    ''' holds the object opened for the current operation.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoDadosST

    Public Event ErroOcorrido(ByVal Descricao As String)

    ''' <summary>
    ''' Gets a new ClAcesso on every call. On failure it logs, raises ErroOcorrido and rethrows,
    ''' so the caller does not carry on.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = Gl_NomeProjeto
        Catch ex As Exception
            Dim CtrlErro As New ControleErro
            CtrlErro.ErroOcorrido("BeltaRex", "emitenteFenravan", ex.Message, "", "InciciaAcessoBase")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro iniciando o banco de dados: " + ex.Message)
            Throw
        End Try
    End Sub
    Public Function ListaImposto(Estado As String) As List(Of Imposto) Implements IImpostos.ListaImposto
        Dim Lista As New List(Of Imposto)
        Try
            Dim sql = "Select * from Impostos"
            ' Both operands of And are evaluated, but Nothing compares equal to an empty string in
            ' VB, so this does not throw; a null or empty Estado returns all states.
            If Not Estado Is Nothing And Estado <> String.Empty Then
                ' Doubling single quotes keeps the state inside its literal; for example, RJ
                ' yields WHERE UF='RJ'.
                sql = sql + " WHERE UF='" & Replace(Estado, "'", "''") & "'"
            End If
            InciciaAcessoBase()
            Dim ds As DataSet = ClAcesso.ObtemDataset(sql, "")

            For Each dw As DataRow In ds.Tables(0).Rows
                Dim Imp As New Imposto
                ' Object values are assigned without explicit casts. A failed conversion jumps to
                ' the catch, which keeps the rows already added to Lista.
                Imp.ID = dw.Item("ID")
                Imp.IBS = dw.Item("IBS")
                Imp.CBS = dw.Item("CBS")
                Imp.IS_ = dw.Item("IS_")
                Imp.UF = dw.Item("UF").ToString()

                Lista.Add(Imp)
            Next

        Catch ex As Exception
            Dim CtrlErro As New ControleErro
            CtrlErro.ErroOcorrido("BeltaRex", "EmitenteSelvinix", ex.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" + ex.Message)
        End Try
        ' After an error this list can be empty or partial, and only the ErroOcorrido event
        ' signals the difference.
        Return Lista
    End Function

    Public Function VerificaSeTemTabelaCadastrada() As Boolean Implements IImpostos.VerificaSeTemTabelaCadastrada
        InciciaAcessoBase()
        ' BancoDados supplies the current database name, which this catalog query matches against
        ' table_schema. The name is escaped before it is placed in the literal.
        Dim db = ClAcesso.BancoDados

        Dim sql As String = "SELECT 1 " _
                        & "FROM information_schema.tables " _
                        & "WHERE table_schema = '" & Replace(db, "'", "''") & "' " _
                        & "AND table_name = 'Impostos' " _
                        & "LIMIT 1"

        ' LIMIT 1 returns at most one row, so a count above zero means the table exists. There is
        ' no Try, so errors reach the caller.
        Dim ds As DataSet = ClAcesso.ObtemDataset(sql, "")
        Return ds.Tables(0).Rows.Count > 0

    End Function
    Public Function CriarTabelaImpostos() As Boolean Implements IImpostos.CriarTabelaImpostos
        Dim ok As Boolean = False
        Try
            ' AUTO_INCREMENT assigns IDs from 1, which fits SalvarImposto using ID 0 for new
            ' records. DECIMAL(5,2) holds up to 999.99.
            Dim sql As String = "CREATE TABLE Impostos (
                                        ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
                                        IBS DECIMAL(5,2) NOT NULL,
                                        CBS DECIMAL(5,2) NOT NULL,
                                        IS_ DECIMAL(5,2) NOT NULL,
                                        UF VARCHAR(2) NOT NULL
                                    );"
            InciciaAcessoBase()
            ok = ClAcesso.ExecutaSql(sql, False, 0L, False)
        Catch ex As Exception
            ' The failure appears only in a message box, and the method returns False.
            MsgBox("Ocorreu o seguinte erro ao criar a tabela de Impostos: " + ex.Message)
        End Try
        Return ok
    End Function
    Public Function SalvarImposto(Imposto As Imposto) As Boolean Implements IImpostos.SalvarImposto
        Dim sql As String = ""
        ' ID 0 produces an INSERT and leaves key generation to the database; a nonzero ID produces
        ' an UPDATE of that row.
        If Imposto.ID = 0 Then
            ' Culture-dependent ToString may use a comma decimal separator, which is replaced with
            ' a dot; for example, 12,5 becomes 12.5.
            sql = "INSERT INTO Impostos (IBS, CBS, IS_,UF) VALUES (" & Imposto.IBS.ToString.Replace(",", ".") & ", " & Imposto.CBS.ToString.Replace(",", ".") & ", " & Imposto.IS_.ToString.Replace(",", ".") & ",'" & Replace(Imposto.UF, "'", "''") & "');"
        Else
            sql = "UPDATE Impostos SET IBS = " & Imposto.IBS.ToString.Replace(",", ".") & ", CBS = " & Imposto.CBS.ToString.Replace(",", ".") & ", IS_ = " & Imposto.IS_.ToString.Replace(",", ".") & ", UF='" & Replace(Imposto.UF, "'", "''") & "' WHERE ID = " & Imposto.ID & ";"
        End If
        InciciaAcessoBase()
        ' The result of ExecutaSql is returned as is. With no Try, exceptions from opening or
        ' executing propagate.
        Return ClAcesso.ExecutaSql(sql, False, 0L, False)
    End Function

    Public Function ObtemImposto() As Imposto Implements IImpostos.ObtemImposto
        Dim Retorno As New Imposto
        Try
            Dim sql = "Select * from Impostos"
            InciciaAcessoBase()
            Dim ds As DataSet = ClAcesso.ObtemDataset(sql, "")
            ' No filter or ordering is applied, so the first row returned is used. An empty table
            ' gives back a new Imposto holding default values.
            If ds.Tables(0).Rows.Count > 0 Then
                Retorno.ID = ds.Tables(0).Rows(0).Item("ID")
                Retorno.IBS = ds.Tables(0).Rows(0).Item("IBS")
                Retorno.CBS = ds.Tables(0).Rows(0).Item("CBS")
                Retorno.IS_ = ds.Tables(0).Rows(0).Item("IS_")
                Retorno.UF = ds.Tables(0).Rows(0).Item("UF").ToString()
            End If
        Catch ex As Exception
            Dim CtrlErro As New ControleErro
            CtrlErro.ErroOcorrido("BeltaRex", "EmitenteSelvinix", ex.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" + ex.Message)
        End Try
        Return Retorno
    End Function
End Class
