' Reads units from the Unidade table through the shared Variaveis.ClAcesso, after each search
' first calls InciciaAcessoBase to start the base. Both searches build a SQL string, fetch a
' DataSet and hand it to CriaLista, which turns each row into a Unidade. A failure in a search or
' in CriaLista is logged through TratamentoErro, shown in a message box, and turns the result into
' Nothing. Callers must therefore test for Nothing as well as for an empty list.
Imports DecisaoControleErros
Imports AcessoDados
Public Class UnidadeIndustrial
    Implements IUnidade

    ''' <summary>
    ''' Starts the shared base with Variaveis.IniciaBase(Nothing). An error here is logged and
    ''' swallowed, so the calling search still goes on to run its query.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase(Nothing)

        Catch ex As Exception
            Dim objTrata As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhas() As String
            ' Splits the upper-cased exception text at "LINE", so the piece after the first match
            ' starts with the line number. Val reads its leading digits: for example, " 42 ..."
            ' gives 42. With no match, LinhaErro is left unset.
            linhas = Split(ex.ToString.ToUpper, "LINE")
            objTrata.DescricaoErro = ex.ToString & vbCr & vbCr
            objTrata.Metodo = "UnidadeFabrica.InciciaAcessoBase" & vbCr
            If linhas.Length > 1 Then objTrata.LinhaErro = CInt(Val(linhas(1)))
            objTrata.ProcessaErro()

        End Try
    End Sub

    ''' <summary>
    ''' Maps each row of the first table to a Unidade, so the CODIGO, Nome, QUANTIDADE and SIMBOLO
    ''' columns must exist. A failure on any row discards the rows already read, and the result is
    ''' Nothing.
    ''' </summary>
    Private Function CriaLista(DrUnidade As DataSet) As List(Of Unidade)


        Dim ListaUnidade As New List(Of Unidade)
        Try
            For n As Integer = 0 To DrUnidade.Tables(0).Rows.Count - 1
                Dim unidade As New Unidade
                Dim QtdEstoque As String
                unidade.Codigo = CLng(DrUnidade.Tables(0).Rows(n).Item("CODIGO").ToString)
                unidade.Nome = DrUnidade.Tables(0).Rows(n).Item("Nome").ToString
                QtdEstoque = DrUnidade.Tables(0).Rows(n).Item("QUANTIDADE").ToString
                ' An empty QUANTIDADE, such as a DBNull whose ToString is empty, becomes 0 so that
                ' CSng does not fail. Because QtdEstoque is a String, the 0 is stored as "0".
                If QtdEstoque.Length = 0 Then
                    QtdEstoque = 0
                End If

                ' CSng parses the quantity text with the current culture before it is stored in
                ' Com.
                unidade.Com = CSng(QtdEstoque)
                unidade.Simbolo = DrUnidade.Tables(0).Rows(n).Item("SIMBOLO").ToString

                ListaUnidade.Add(unidade)
            Next

        Catch ex As Exception
            ListaUnidade = Nothing
            Dim objTrata As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE")
            objTrata.DescricaoErro = ex.ToString & vbCr & vbCr
            objTrata.Metodo = "UnidadeFabbrica.ListaUnidade" & vbCr
            If linhas.Length > 1 Then objTrata.LinhaErro = CInt(Val(linhas(1)))
            objTrata.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Unidades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        End Try

        Return ListaUnidade
    End Function
    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos


        Dim ListaUnidade As New List(Of Unidade)
        Try
            InciciaAcessoBase()
            Dim Dr As DataSet
            Dim LinhaSQL As String

            LinhaSQL = "Select * from Unidade order by Simbolo"
            Dr = Variaveis.ClAcesso.ObtemDataset(LinhaSQL, "")
            ListaUnidade = CriaLista(Dr)
        Catch ex As Exception
            ListaUnidade = Nothing
            Dim objTrata As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE")
            objTrata.DescricaoErro = ex.ToString & vbCr & vbCr
            objTrata.Metodo = "UnidadeFabrica.ListaUnidade" & vbCr
            objTrata.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Unindades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        End Try

        Return ListaUnidade
    End Function

    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Dim ListaUnidade As New List(Of Unidade)
        Try
            InciciaAcessoBase()
            Dim Dr As DataSet
            Dim LinhaSQL As String

            ' CLng makes the code numeric before it is put into the SQL: "7" gives "where
            ' CODIGO=7". Text such as "A1" throws here, lands in the catch, and the search returns
            ' Nothing.
            LinhaSQL = "Select * from Unidade where CODIGO=" & CLng(Codigo) & " order by Simbolo"
            Dr = Variaveis.ClAcesso.ObtemDataset(LinhaSQL, "")
            ListaUnidade = CriaLista(Dr)

        Catch ex As Exception
            ' The full exception is shown first, then logged, then summarized in a second message
            ' box with just the message.
            MsgBox(ex.ToString)
            ListaUnidade = Nothing
            Dim objTrata As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE")
            objTrata.DescricaoErro = ex.ToString & vbCr & vbCr
            objTrata.Metodo = "UnidadeFabrica.ListaUnidade" & vbCr
            If linhas.Length > 1 Then objTrata.LinhaErro = CInt(Val(linhas(1)))
            objTrata.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Unindades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        End Try

        Return ListaUnidade
    End Function
End Class
