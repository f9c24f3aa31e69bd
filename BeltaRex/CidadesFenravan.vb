' Looks up city rows in table Alid005 by optional code, state and name, building the SQL text by
' hand and reading it through a data reader from AcessoDadosST. The constructor stores the project
' and system names in the shared globals. Each search copies those globals onto a fresh connection
' class before it queries. Failures never reach the caller as exceptions: the list comes back
' empty and AdoCliente_Erro carries the message.
Imports AcessoDados
Public Class CidadesFenravan
    Implements ICidades
    Private ClAcesso As AcessoDados.AcessoDadosST
    Public Event AdoCliente_Erro(Descricao As String)
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String


    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        ' Non-blank arguments overwrite the shared globals, while blank ones leave the current
        ' globals in place. The readonly fields then copy whatever the globals hold, and
        ' Pesquisa_Cidades reads the globals, not these fields.
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = Gl_NomeProjeto
        SistemaImplementado = Gl_SistemaImplementado
    End Sub

    Public Function Pesquisa_Cidades(Id As Integer, Optional Estado As String = "", Optional Cidade As String = "") As List(Of Percistencia.Cidade) Implements ICidades.Pesquisa_Cidades
        Dim Leitor As IDataReader
        Dim Itens As New List(Of Percistencia.Cidade)
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' IIf evaluates both branches, and the AcessoDados.Utilitarios value is used only when
            ' the global is Nothing.
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            Dim sqlstr As String = "Select * FROM Alid005"
            Dim sqlWhere As String = ""
            If (Id > 0) Then
                ' Filters chain in the order code, state, name, so Id 5 with Estado "SP" gives "
                ' where Cod='5' and Estado='SP'". An Id of 0 or less adds no code filter.
                sqlWhere = " where Cod='" & Id & "'"
            End If
            If (Estado.Length > 0) Then
                If sqlWhere.Length > 0 Then
                    sqlWhere = sqlWhere & " and "
                Else
                    sqlWhere = " Where "
                End If
                ' Doubling each quote keeps a value such as D'Oeste inside the literal as
                ' 'D''Oeste'.
                sqlWhere = sqlWhere & "Estado='" & Estado.Replace("'", "''") & "'"
            End If
            If (Cidade.Length > 0) Then
                If sqlWhere.Length > 0 Then
                    sqlWhere = sqlWhere & " and "
                Else
                    sqlWhere = " Where "
                End If

                sqlWhere = sqlWhere & "Nome='" & Cidade.Replace("'", "''") & "'"
            End If

            sqlstr = sqlstr & sqlWhere

            Leitor = ClAcesso.ObtemDataRead(sqlstr, False)
            Dim itemP As New Percistencia.Cidade
            Do While (Leitor.Read())
                itemP = New Percistencia.Cidade
                itemP.Codigo = CLng(Leitor("Cod").ToString)
                itemP.Nome = If(Leitor("Nome").ToString, "")
                itemP.Estado = If(Leitor("Estado").ToString, "")
                itemP.IBGEEstado = If(Leitor("CodigoIBGEEstado").ToString, "")
                itemP.IBGECidade = If(Leitor("CodigoIBGEMunicipio").ToString, "")
                Itens.Add(itemP)
            Loop

        Catch ex As Exception
            ' Any failure, including non-numeric Cod text at CLng or a Nothing Estado or Cidade at
            ' .Length, drops rows already read, so callers never get a partial list.
            Itens.Clear()
            RaiseEvent AdoCliente_Erro(ex.Message)


        Finally
            Try
                ' If the failure came before Leitor was assigned, Close throws on Nothing and the
                ' empty Catch absorbs it.
                Leitor.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Itens


    End Function

End Class
