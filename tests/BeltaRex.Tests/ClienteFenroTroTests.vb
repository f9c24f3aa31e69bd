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

    ''' <summary>Saving a customer that has a code changes that customer's row.</summary>
    <Fact>
    Public Sub GravarClienteExistenteAlteraARazaoSocial()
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
                Assert.True(New DAOCliente(BancoLocal.NomeProjeto, "FENROTRO").Gravar(Cliente(Codigo.ToString, "Nome novo", "1")))
                Assert.Equal("Nome novo", Executa("select RAZAOSOC from Alid001 where Codigo=@cod"))
            Finally
                Executa("delete from Alid001 where Codigo=@cod")
            End Try
        End Using
    End Sub

    ''' <summary>A new customer keeps the city code it was saved with.</summary>
    <Fact>
    Public Sub GravarClienteNovoGuardaOCodigoDaCidade()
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
                Assert.True(New DAOCliente(BancoLocal.NomeProjeto, "FENROTRO").Gravar(Cliente("0", Nome, "123")))
                Assert.Equal(123L, CLng(Executa("select CodCidade from Alid001 where RAZAOSOC=@nome")))
            Finally
                Executa("delete from Alid001 where RAZAOSOC=@nome")
            End Try
        End Using
    End Sub

End Class
