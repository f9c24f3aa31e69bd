''' <summary>
''' Looks up and adds salespeople in the tblFuncionario table and turns the result rows into
''' Vendedor objects for the IVendedor interface. Each search calls InciciaAcessoBase first, builds
''' SQL text, gets a DataSet from ClAcesso.ObtemDataset and passes it to CriaLista for conversion.
''' Failures are logged through TratamentoErro, shown in a message box, and reported to the caller
''' as a Nothing list. IncluirVendedor inserts a row and then reuses the name search to find the new
''' code.
''' </summary>
Public Class VendedorFenravan
    Implements IVendedor
    Public _Nomeprojeto As String

    Public Property NomeProjeto As String
        Get
            Return _Nomeprojeto
        End Get
        Set(value As String)
            _Nomeprojeto = value
        End Set
    End Property

    ''' <summary>
    ''' Calls IniciaBase with Nothing. Any failure is logged and swallowed, so callers go on to run
    ''' their query whatever the outcome.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            IniciaBase(Nothing)
        Catch ex As Exception
            Dim Tr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim A = Split(ex.ToString.ToUpper, "LINE")
            Tr.DescricaoErro = ex.ToString + vbCr + vbCr
            Tr.Metodo = "ClienteSelvinix.InciciaAcessoBase" + vbCr
            If A.Length > 1 Then Tr.LinhaErro = CInt(Val(A(1)))
            Tr.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the first table of the DataSet and makes one Vendedor per row, in row order. If
    ''' any row fails, it returns Nothing rather than a partial list.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of Vendedor)
        Dim Lstv As New List(Of Vendedor)
        Try
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Row As DataRow = Dr.Tables(0).Rows(i)
                Dim Vendedor As New Vendedor
                Vendedor.Codigo = Row("CodFuncionario").ToString
                Vendedor.Nome = Row("NomeFunc").ToString
                Dim VComicao As String = Row("ValorDaComicao").ToString
                ' A database null turns into an empty string through ToString. It is replaced by 0
                ' so that Comissao always gets a number, for example "" becomes "0".
                If VComicao.Length = 0 Then VComicao = 0
                Vendedor.Comissao = VComicao
                Lstv.Add(Vendedor)
                Row = Nothing
            Next
        Catch ex As Exception
            Lstv = Nothing
            Dim Tr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim A = Split(ex.ToString.ToUpper, "LINE")
            Tr.DescricaoErro = ex.ToString + vbCr + vbCr
            Tr.Metodo = "VendedorFenravan.PCrialista" + vbCr
            If A.Length > 1 Then Tr.LinhaErro = CInt(Val(A(1)))
            Tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Vendedores:" & vbCr & ex.Message, vbCritical, "Erro Buscando Lista de Vendedores")
        End Try
        Return Lstv
    End Function

    Public Function GeraComissaoVendedor(Codigo As Long, ValorVenda As Single, CodigoVenda As Long, CodigoCliente As Long, DataVenda As Date) As Boolean Implements IVendedor.GeraComissaoVendedor
    End Function

    Public Function PesquisaVendedor_Codigo(Codigo As Long) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Codigo
        Dim ds As DataSet
        Dim Lstv As New List(Of Vendedor)
        Try
            InciciaAcessoBase()
            ' Codigo is a Long, so only digits are joined into the SQL text.
            Dim Str = "Select * from tblFuncionario where CodFuncionario=" & Codigo
            ds = ClAcesso.ObtemDataset(Str, "")
            Lstv = CriaLista(ds)
            ds.Dispose()
        Catch ex As Exception
            Lstv = Nothing
            Dim Tr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim A = Split(ex.ToString.ToUpper, "LINE")
            Tr.DescricaoErro = ex.ToString + vbCr + vbCr
            Tr.Metodo = "VededorFenravan.PesquisaVendedor_Codigo" + vbCr
            If A.Length > 1 Then Tr.LinhaErro = CInt(Val(A(1)))
            Tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor por Codigo:" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Vendedor por Codigo")
        Finally
            ' If ObtemDataset threw, ds is still Nothing. This inner Try absorbs the error from
            ' disposing it, so the outer handler's result is still returned.
            Try
                ds.Dispose()
            Catch ex As Exception
            End Try
        End Try
        Return Lstv
    End Function

    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Nome
        Dim ds As DataSet
        Dim Lstv As New List(Of Vendedor)
        Try
            InciciaAcessoBase()
            ' The name is uppercased and each single quote is doubled so it stays inside the SQL
            ' literal. The trailing % makes this a prefix match, for example "ana" becomes
            ' like'ANA%'.
            Dim str = "Select * from tblFuncionario where NomeFunc like'" & Nome.ToUpper.Replace("'", "''") & "%'"
            ds = ClAcesso.ObtemDataset(str, "")
            Lstv = CriaLista(ds)
            ds.Dispose()
        Catch ex As Exception
            Lstv = Nothing
            Dim Tr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim A = Split(ex.ToString.ToUpper, "LINE")
            Tr.DescricaoErro = ex.ToString + vbCr + vbCr
            Tr.Metodo = "VededorFenravan.PesquisaVendedor_Nome" + vbCr
            If A.Length > 1 Then Tr.LinhaErro = CInt(Val(A(1)))
            Tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor por Nome:" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Vendedor por Nome")
        Finally
            Try
                ds.Dispose()
            Catch ex As Exception
            End Try
        End Try
        Return Lstv
    End Function

    Public Function PesquisaVendedor_Todos() As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Todos
        Dim ds As DataSet
        Dim Lstv As New List(Of Vendedor)
        Try
            InciciaAcessoBase()
            ' Sorting by NomeFunc gives callers an alphabetical list.
            Dim str = "Select * from tblFuncionario order by NomeFunc"
            ds = ClAcesso.ObtemDataset(str, "")
            Lstv = CriaLista(ds)
            ds.Dispose()
        Catch ex As Exception
            Lstv = Nothing
            Dim Tr As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim A = Split(ex.ToString.ToUpper, "LINE")
            Tr.DescricaoErro = ex.ToString + vbCr + vbCr
            Tr.Metodo = "VededorFenravan.PesquisaVendedor_Todos" + vbCr
            Tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vendedor Todos:" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Vendedor Todos")
        Finally
            Try
                ds.Dispose()
            Catch ex As Exception
            End Try
        End Try
        Return Lstv
    End Function

    ''' <summary>
    ''' Returns 0 when the insert reports no result. Otherwise it returns the code found by the name
    ''' search, which is also 0 if the search fails or finds nothing.
    ''' </summary>
    Public Function IncluirVendedor(Nome As String) As Integer Implements IVendedor.IncluirVendedor
        'criação de um usuario Generico
        Dim N As Integer = 0
        Dim Str As String = "Insert into TblFuncionario (NomeFunc,Ativo) values("
        ' Ativo is set to -1, which is how VB represents True, so the new salesperson starts
        ' active.
        Str = Str & "'" & Nome.Replace("'", "''") & "',-1)"
        InciciaAcessoBase()
        ' The insert counts as successful when ExecutaSql gives a result that converts to a
        ' non-zero number.
        If CShort(ClAcesso.ExecutaSql(Str, False, 0, False)) <> 0 Then
            ' The code is found by a name-prefix search, so when several names match, the highest
            ' code among the matching rows is returned.
            Dim Lst As List(Of Vendedor) = PesquisaVendedor_Nome(Nome)
            If Lst IsNot Nothing AndAlso Lst.Count > 0 Then
                For Each Item As Vendedor In Lst
                    ' Codigo is held as text, so it is converted to a number for the comparison
                    ' with N and the assignment to it.
                    If Item.Codigo > N Then N = Item.Codigo
                Next
            End If
        Else
            N = 0
        End If
        Return N
    End Function
End Class
