' Serves the IVendedor searches from an Access database through a named AcessoDadosST instance,
' reading the Alid200 table. Each search opens a connection with InciciaAcessoBase inside Using
' and runs its SELECT. It then converts the first table to Vendedor objects in CriaLista and
' releases the instance under the same name with FechaInstancia. Search and mapping failures are
' logged through TratamentoErro, shown to the user in a message box, and returned as Nothing.
' Callers must therefore tell Nothing (error) from an empty list (no match).
Imports AcessoDados

Public Class VendedorSelvinix
    Implements IVendedor

    ''' <summary>
    ''' Key passed to both CriaInstancia and FechaInstancia. Each search closes exactly the instance
    ''' it opened, so the two calls must keep using this one value.
    ''' </summary>
    Private Const NomeInstancia As String = "Access"
    ''' <summary>
    ''' Builds an Access AcessoDadosST from the path returned by RecuperaLocalBaseAccess. It
    ''' publishes the database type to Utilitarios.tipoBanco and returns the instance. On an
    ''' exception it logs and returns Nothing, so the caller's ObtemDataset throws
    ''' NullReferenceException into the caller's own Catch.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDadosST
        Try
            Dim Base As String = RecuperaLocalBaseAccess()
            Dim ClAcesso As AcessoDadosST = AcessoDadosST.CriaInstancia(NomeInstancia, AcessoDadosST.TipodoBanco.Access, "", Base, "", "", "")
            'Conectando com o Banco de dados
            Utilitarios.tipoBanco = ClAcesso.TipoBanco()
            ' The connection is opened before returning, so callers can query immediately. If
            ' opening fails, the instance is never returned.
            ClAcesso.AbreConexao()
            Return ClAcesso
        Catch ex As Exception
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VendedorSelvinix.InciciaAcessoBase" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
        End Try
    End Function

    ''' <summary>
    ''' Converts the rows of the first table in order; an empty table yields an empty list. Any
    ''' failure, such as a DBNull Codigo whose "" text makes CLng throw, drops the partial list and
    ''' returns Nothing.
    ''' </summary>
    Private Function CriaLista(DrVendedor As DataSet) As List(Of Vendedor)
        Dim LsRetorno As New List(Of Vendedor)
        Try
            For i As Integer = 0 To DrVendedor.Tables(0).Rows.Count - 1
                Dim tabela As DataRow = DrVendedor.Tables(0).Rows(i)
                Dim ItemVendedor As New Vendedor
                ItemVendedor.Codigo = CLng(tabela("Codigo").ToString())
                ItemVendedor.Nome = tabela("Nome").ToString
                ' A DBNull or empty COMISSAO reads as "" and is replaced by 0, so CSng yields 0
                ' instead of throwing.
                Dim Saldo As String = tabela("COMISSAO").ToString
                If Saldo.Length = 0 Then
                    Saldo = 0
                End If
                ItemVendedor.Comissao = CSng(Saldo)
                LsRetorno.Add(ItemVendedor)
                tabela = Nothing
            Next

        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VendedorSelvinix.PCrialista" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
            ' Besides logging, the error appears in a modal message box, so this path waits until
            ' the user closes it.
            MsgBox("Ocorreu o seguinte erro criando a Lista de Vendedores:" & vbCr & ex.Message, vbCritical, "Erro Buscando Lista de Vendedores")
        End Try

        Return LsRetorno
    End Function


    Public Function GeraComissaoVendedor(Codigo As Long, ValorVenda As Single, CodigoVenda As Long, CodigoCliente As Long, DataVenda As Date) As Boolean Implements IVendedor.GeraComissaoVendedor

    End Function

    Public Function PesquisaVendedor_Codigo(Codigo As Long) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Codigo
        Dim LsRetorno As New List(Of Vendedor)
        Try
            Using ClAcesso As AcessoDadosST = InciciaAcessoBase()
                ' Codigo is matched as five-character text padded with zeros. 42 becomes '00042',
                ' and a longer code keeps only its last five digits: 123456 becomes '23456'.
                Dim SqlBusca As String = "Select * from Alid200 where Codigo='" & Right("00000" & Codigo, 5) & "'"
                Using DrVendedor As DataSet = ClAcesso.ObtemDataset(SqlBusca, "")
                    LsRetorno = CriaLista(DrVendedor)
                End Using
                ' Runs only after the rows are copied into the list. If ObtemDataset throws, this
                ' is skipped and only the Using disposal of ClAcesso runs.
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using
        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorSelvinix.PesquisaVendedor_Codigo" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor por Codigo:" & vbCr & ex.Message _
           , vbCritical, "Erro Pesquisando Vendedor por Codigo")
        Finally

        End Try
        Return LsRetorno
    End Function

    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Nome
        Dim LsRetorno As New List(Of Vendedor)
        Try
            Using ClAcesso As AcessoDadosST = InciciaAcessoBase()
                ' This is a prefix match on the uppercased name, with single quotes doubled:
                ' "d'avila" becomes like'D''AVILA%'. A Nothing Nome throws at ToUpper, so the
                ' method returns Nothing.
                Dim SqlBusca As String = "Select * from Alid200 where nome like'" & Nome.ToUpper.Replace("'", "''") & "%'"
                Using DrVendedor As DataSet = ClAcesso.ObtemDataset(SqlBusca, "")
                    LsRetorno = CriaLista(DrVendedor)
                End Using
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using
        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorSelvinix.PesquisaVendedor_Nome" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor por Nome:" & vbCr & ex.Message _
           , vbCritical, "Erro Pesquisando Vendedor por Nome")
        Finally

        End Try
        Return LsRetorno
    End Function

    Public Function PesquisaVendedor_Todos() As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Todos
        Dim LsRetorno As New List(Of Vendedor)
        Try
            Using ClAcesso As AcessoDadosST = InciciaAcessoBase()
                ' Returns every row, sorted by Nome. As with the other searches, the instance is
                ' closed by name after the list is built.
                Dim SqlBusca As String = "Select * from Alid200 order by Nome"
                Using DrVendedor As DataSet = ClAcesso.ObtemDataset(SqlBusca, "")
                    LsRetorno = CriaLista(DrVendedor)
                End Using
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using
        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorSelvinix.PesquisaVendedor_Todos" + vbCr
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor Todos:" & vbCr & ex.Message _
          , vbCritical, "Erro Pesquisando Vendedor Todos")
        End Try
        Return LsRetorno
    End Function

    Public Function IncluirVendedor(Nome As String) As Integer Implements IVendedor.IncluirVendedor

    End Function
End Class
