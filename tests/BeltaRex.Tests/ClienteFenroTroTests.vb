Imports MySql.Data.MySqlClient
Imports Xunit
Imports BeltaRex

''' <summary>
''' Customers of the FENROTRO edition (ClienteFenroTro, table alid001) as DAOCliente saves them,
''' on the MariaDB base named in the ini beside the test host.
''' </summary>
Public Class ClienteFenroTroTests

    Private Shared Function Cliente(Codigo As String, Nome As String, CodCidade As String) As Percistencia.Cliente
        Return New Percistencia.Cliente With {.Codigo = Codigo, .Nome = Nome, .CodCidade = CodCidade, .Bairro = "Centro",
            .Endereco = "Rua do teste", .Complemento = "", .contato = "", .Fantasia = "", .Pai = "", .mae = ""}
    End Function

    ''' <summary>Saving a customer that has a code changes that customer's row, through the ADO class and the Dapper one;
    ''' a name with an apostrophe is kept as given.</summary>
    <Theory>
    <InlineData(False, "Nome novo")>
    <InlineData(True, "Nome novo")>
    <InlineData(True, "Copo D'Água")>
    Public Sub GravarClienteExistenteAlteraARazaoSocial(Dapper As Boolean, Nome As String)
        BancoLocal.Prepara("FENROTRO")
        Dim Codigo = 800000000L + Now.Ticks Mod 99999999L
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Dim Executa = Function(Sql As String) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@cod", Codigo)
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            Executa("insert into Alid001 (Codigo, CodCliente, RAZAOSOC) values (@cod, 0, 'Nome antigo')")
            Try
                Assert.True(If(Dapper, New DAOClienteDapper(Cn, Nothing).Gravar(Cliente(Codigo.ToString, Nome, "1")), New DAOCliente(BancoLocal.NomeProjeto, "FENROTRO").Gravar(Cliente(Codigo.ToString, Nome, "1"))))
                Assert.Equal(Nome, Executa("select RAZAOSOC from Alid001 where Codigo=@cod"))
            Finally
                Executa("delete from Alid001 where Codigo=@cod")
            End Try
        End Using
    End Sub

    ''' <summary>A new customer keeps the city code it was saved with, through the ADO class and the Dapper one.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub GravarClienteNovoGuardaOCodigoDaCidade(Dapper As Boolean)
        BancoLocal.Prepara("FENROTRO")
        Dim Nome = "Cliente novo " & (Now.Ticks Mod 100000000L)
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Dim Executa = Function(Sql As String) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@nome", Nome)
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            Try
                Assert.True(If(Dapper, New DAOClienteDapper(Cn, Nothing).Gravar(Cliente("0", Nome, "123")), New DAOCliente(BancoLocal.NomeProjeto, "FENROTRO").Gravar(Cliente("0", Nome, "123"))))
                Assert.Equal(123L, CLng(Executa("select CodCidade from Alid001 where RAZAOSOC=@nome")))
            Finally
                Executa("delete from Alid001 where RAZAOSOC=@nome")
            End Try
        End Using
    End Sub

    ''' <summary>Two municipalities missing from alid005 get two new city codes, each above every code there,
    ''' and a city added after them the next one, each with its name as given (the run's message box answered by a timer; all of it rolled back).</summary>
    <Fact>
    Public Sub AcertarCidadesDaCodigosNovosDistintos()
        BancoLocal.Prepara("FENROTRO")
        Using Cn As New MySqlConnection(BancoLocal.Conexao), Guarda As New Timer With {.Interval = 200}
            Cn.Open()
            Dim Tr = Cn.BeginTransaction()
            Dim Executa = Function(Sql As String) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn, Tr)
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            AddHandler Guarda.Tick, Sub()
                                        For Each Caixa In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name.Contains("MessageBox")).ToList()
                                            Caixa.DialogResult = DialogResult.OK
                                        Next
                                    End Sub
            Try
                Executa("insert into Municipios (Municipio, `Unidade Federativa`, `Codigo do Municipio`) values ('CIDADE TESTE D''OESTE','MG','3100001'), ('CIDADE TESTE DOIS','MG','3100002')")
                Dim Maior = CLng(Executa("select max(cod) from alid005"))
                Guarda.Start()
                Call New ClienteFenroTroDapper(Cn, Tr).AcertaTbCidade_Selvinix()
                Guarda.Stop()
                Assert.Equal(CStr(Maior + 3), New ClienteFenroTroDapper(Cn, Tr).IncluirCidade(New Percistencia.Cidade With {.Nome = "CIDADE TESTE D'AGUA", .Estado = "MG", .IBGECidade = "3100003", .IBGEEstado = "31"}))
                Assert.Equal($"{Maior + 1} CIDADE TESTE D'OESTE,{Maior + 2} CIDADE TESTE DOIS,{Maior + 3} CIDADE TESTE D'AGUA",
                             CStr(Executa("select group_concat(cod, ' ', nome order by cod) from alid005 where nome like 'CIDADE TESTE %'")))
            Finally
                Tr.Rollback()
            End Try
        End Using
    End Sub

End Class
