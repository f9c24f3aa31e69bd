''' <summary>
''' Looks up sellers in the FUNCIONARIO table for the IVendedor contract: by numeric CODIGO, by
''' uppercased name prefix with single quotes doubled, or all rows ordered by Nome. Each search
''' first calls InciciaAcessoBase, or IniciaBase(Nothing) directly for the name search, then fills a
''' DataSet through ClAcesso and passes it to CriaLista. CriaLista builds one Vendedor per row from
''' CODIGO, Nome and COMISSAO, treating a blank COMISSAO as 0. Failures are logged through
''' TratamentoErro, shown in a MsgBox, and returned as Nothing instead of a list.
''' </summary>
Public Class VendedorIndustrial
    Implements IVendedor

    Sub New()

    End Sub


    Public Sub InciciaAcessoBase()
        Try
            IniciaBase(Nothing)
        Catch ex As Exception
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VendedorFabrica.InciciaAcessoBase" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
        End Try
    End Sub
    Private Function CriaLista(DrVendedor As DataSet) As List(Of Vendedor)
        Dim LsRetorno As New List(Of Vendedor)
        Try
            For i As Integer = 0 To DrVendedor.Tables(0).Rows.Count - 1
                Dim ItemVendedor As New Vendedor
                ItemVendedor.Codigo = CLng(DrVendedor.Tables(0).Rows(i)("CODIGO").ToString())
                ItemVendedor.Nome = DrVendedor.Tables(0).Rows(i)("Nome").ToString
                Dim Saldo As String = DrVendedor.Tables(0).Rows(i)("COMISSAO").ToString
                If Saldo.Length = 0 Then
                    Saldo = 0
                End If
                ItemVendedor.Comissao = CSng(Saldo)
                LsRetorno.Add(ItemVendedor)
            Next

        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VendedorFabrica.PCrialista" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Vendedores:" & vbCr & ex.Message, vbCritical, "Erro Buscando Lista de Vendedores")
        End Try

        Return LsRetorno
    End Function

    Public Function GeraComissaoVendedor(Codigo As Long, ValorVenda As Single, CodigoVenda As Long, CodigoCliente As Long, DataVenda As Date) As Boolean Implements IVendedor.GeraComissaoVendedor

    End Function

    Public Function PesquisaVendedor_Codigo(Codigo As Long) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Codigo
        Dim LsRetorno As New List(Of Vendedor)
        Try
            InciciaAcessoBase()
            Dim SqlBusca As String
            Dim DrVendedor As DataSet
            SqlBusca = "Select * from FUNCIONARIO where CODIGO=" & Codigo
            DrVendedor = ClAcesso.ObtemDataset(SqlBusca, "")
            LsRetorno = CriaLista(DrVendedor)
        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorFabrica.PesquisaVendedor_Codigo" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor por Codigo:" & vbCr & ex.Message _
           , vbCritical, "Erro Pesquisando Vendedor por Codigo")
        End Try
        Return LsRetorno
    End Function

    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Nome
        Dim LsRetorno As New List(Of Vendedor)
        Try
            IniciaBase(Nothing)
            Dim SqlBusca As String
            Dim DrVendedor As DataSet
            SqlBusca = "Select * from FUNCIONARIO where nome like'" & Nome.ToUpper.Replace("'", "''") & "%'"
            DrVendedor = ClAcesso.ObtemDataset(SqlBusca, "")
            LsRetorno = CriaLista(DrVendedor)
        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorFabrica.PesquisaVendedor_Nome" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor por Nome:" & vbCr & ex.Message _
           , vbCritical, "Erro Pesquisando Vendedor por Nome")
        End Try
        Return LsRetorno
    End Function

    Public Function PesquisaVendedor_Todos() As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Todos
        Dim LsRetorno As New List(Of Vendedor)
        Try
            InciciaAcessoBase()
            Dim SqlBusca As String
            Dim DrVendedor As DataSet
            SqlBusca = "Select * from FUNCIONARIO order by Nome"
            DrVendedor = ClAcesso.ObtemDataset(SqlBusca, "")
            LsRetorno = CriaLista(DrVendedor)
        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorFabrica.PesquisaVendedor_Todos" + vbCr
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor Todos:" & vbCr & ex.Message _
          , vbCritical, "Erro Pesquisando Vendedor Todos")
        End Try
        Return LsRetorno
    End Function

    Public Function IncluirVendedor(Nome As String) As Integer Implements IVendedor.IncluirVendedor

    End Function
End Class
