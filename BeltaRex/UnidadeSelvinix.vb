' Reads units from the Alid004 table of an Access database whose location comes from
' Variaveis.RecuperaLocalBaseAccess. Each search builds its SQL, opens a named AcessoDadosST
' instance through InciciaAcessoBase, fetches a DataSet and passes it to CriaLista. CriaLista maps
' the Cod, Nome, QUANTIDADE and SIMBOLO columns into Unidade objects. Using blocks dispose the
' DataSet and the connection, and the named instance is closed with FechaInstancia under the same
' NomeInstancia. Errors are logged through TratamentoErro, shown in a message box, and make the
' search return Nothing.
Imports AcessoDados
Imports DecisaoControleErros

Public Class UnidadeSelvinix
    Implements IUnidade

    ''' <summary>
    ''' The instance is created under this name in InciciaAcessoBase and closed under it after each
    ''' search, so both calls must use the same value.
    ''' </summary>
    Const NomeInstancia As String = "Access"

    ''' <summary>
    ''' Creates the Access instance, records its database type in Utilitarios.tipoBanco, then opens
    ''' it. On failure the error is logged and the function ends without a Return, so it yields
    ''' Nothing. The caller's conn.ObtemDataset then throws, and that search returns Nothing.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDadosST
        Try
            Dim LocalBase As String = Variaveis.RecuperaLocalBaseAccess
            Dim conn = AcessoDadosST.CriaInstancia(NomeInstancia, AcessoDadosST.TipodoBanco.ACCESS, "", LocalBase, "", "", "")


            Utilitarios.tipoBanco = conn.TipoBanco

            conn.AbreConexao()
            Return conn
        Catch ex As Exception
            Dim objTrata As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE")
            objTrata.DescricaoErro = ex.ToString & vbCr & vbCr
            objTrata.Metodo = "UnidadeSelvinix.InciciaAcessoBase" & vbCr
            If linhas.Length > 1 Then objTrata.LinhaErro = CInt(Val(linhas(1)))
            objTrata.ProcessaErro()
        End Try
    End Function
    Private Function CriaLista(Dr As DataSet) As List(Of Unidade)


        Dim ListaUnidade As New List(Of Unidade)
        Try
            ' A Nothing DataSet gives an empty list rather than Nothing. A DataSet with no tables
            ' still throws at Tables(0), and the catch turns that into Nothing.
            If Dr IsNot Nothing AndAlso Dr.Tables IsNot Nothing Then
                For n As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                    Dim row = Dr.Tables(0).Rows(n)
                    Dim unidade As New Unidade
                    Dim QtdEstoque As String
                    ' Cod must hold numeric text: "15" gives 15. Text such as "A" makes CLng
                    ' throw, and the whole list becomes Nothing.
                    unidade.Codigo = CLng(row.Item("Cod").ToString)
                    unidade.Nome = row.Item("Nome").ToString
                    QtdEstoque = row.Item("QUANTIDADE").ToString
                    ' An empty quantity is stored as "0" so that CSng gets a number and Com
                    ' becomes 0.
                    If QtdEstoque.Length = 0 Then
                        QtdEstoque = 0
                    End If

                    unidade.Com = CSng(QtdEstoque)
                    unidade.Simbolo = row.Item("SIMBOLO").ToString

                    ListaUnidade.Add(unidade)
                    row = Nothing
                Next
            End If

        Catch ex As Exception
            ListaUnidade = Nothing
            Dim objTrata As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE")
            objTrata.DescricaoErro = ex.ToString & vbCr & vbCr
            objTrata.Metodo = "UnidadeSelvinix.ListaUnidade" & vbCr
            If linhas.Length > 1 Then objTrata.LinhaErro = CInt(Val(linhas(1)))
            objTrata.ProcessaErro()
            ' The error is shown to the user as well as logged, and the caller receives Nothing.
            MsgBox("Ocorreu o seguinte erro criando a Lista de Unidades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        End Try

        Return ListaUnidade
    End Function

    ''' <summary>
    ''' retona todas as Unidades do Sistema
    ''' </summary>
    ''' <returns>List(Of Unidade)</returns>
    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos
        Dim ListaUnidade As New List(Of Unidade)
        Try

            Dim LinhaSQL As String
            LinhaSQL = "SELECT * FROM Alid004 ORDER BY Simbolo"

            Using conn As AcessoDadosST = InciciaAcessoBase()

                Using Dr As DataSet = conn.ObtemDataset(LinhaSQL, "")

                    ListaUnidade = CriaLista(Dr)

                End Using
                ' Closes the named instance while still inside the Using, before conn is disposed
                ' at End Using.
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch ex As Exception
            ListaUnidade = Nothing
            Dim objTrata As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE")
            objTrata.DescricaoErro = ex.ToString & vbCr & vbCr
            objTrata.Metodo = "UnidadeSelvinix.ListaUnidade" & vbCr
            objTrata.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Unindades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        End Try

        Return ListaUnidade
    End Function
    ''' <summary>
    ''' Pesquisa a unidade com base em seu código
    ''' </summary>
    ''' <param name="Codigo"></param>
    ''' <returns>List(Of Unidade)</returns>
    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Dim ListaUnidade As New List(Of Unidade)
        Try


            Dim LinhaSQL As String
            ' Cod is compared as text, and single quotes in the code are doubled so the literal
            ' stays closed: O'X becomes 'O''X'.
            LinhaSQL = "Select * from Alid004 where cod='" & Replace(Codigo, "'", "''") & "' order by Simbolo"

            Using conn As AcessoDadosST = InciciaAcessoBase()

                Using Dr As DataSet = conn.ObtemDataset(LinhaSQL, "")

                    ListaUnidade = CriaLista(Dr)

                End Using
                ' Closes the same named instance as PesquisaUnidade_Todos, so each search opens
                ' and releases its own instance.
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch ex As Exception
            ' The full exception is shown first, then logged, then summarized in a second message
            ' box.
            MsgBox(ex.ToString)
            ListaUnidade = Nothing
            Dim objTrata As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE")
            objTrata.DescricaoErro = ex.ToString & vbCr & vbCr
            objTrata.Metodo = "UnidadeSelvinix.ListaUnidade" & vbCr
            If linhas.Length > 1 Then objTrata.LinhaErro = CInt(Val(linhas(1)))
            objTrata.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Unindades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        Finally

        End Try

        Return ListaUnidade
    End Function
End Class
