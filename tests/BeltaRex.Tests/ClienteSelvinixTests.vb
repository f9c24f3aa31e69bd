Imports MySql.Data.MySqlClient
Imports Xunit
Imports BeltaRex

''' <summary>
''' Customers of the SELVINIX edition (ClienteSelvinixDapper, table Alid001) as DAOClienteDapper saves them. Its
''' Access base keeps the code as five-digit text; a temporary Alid001 of the test's connection stands for it.
''' </summary>
Public Class ClienteSelvinixTests

    ''' <summary>A customer found by name and saved again through Gravar or Alterar changes its own row and adds none.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ClienteEncontradoESalvoAlteraSuaLinha(PorAlterar As Boolean)
        BancoLocal.Prepara("SELVINIX")
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Dim Executa = Function(Sql As String) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            Executa("create temporary table Alid001 select * from nfe.Alid001 limit 0")
            Try
                Executa("alter table Alid001 modify Codigo varchar(5)")
                Executa("insert into Alid001 (Codigo, RAZAOSOC) values ('00042', 'Nome antigo')")
                Dim Dao As New DAOClienteDapper(Cn, Nothing)
                Dim Cliente = Dao.PesquisaCliente_Nome("Nome antigo").Single()
                Cliente.Nome = "Nome novo"
                Assert.True(If(PorAlterar, Dao.Alterar(Cliente), Dao.Gravar(Cliente)))
                Assert.Equal("00042 Nome novo", Executa("select group_concat(Codigo, ' ', RAZAOSOC) from Alid001"))
            Finally
                Executa("drop temporary table Alid001")
            End Try
        End Using
    End Sub
End Class
