Imports MySql.Data.MySqlClient
Imports Xunit
Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' The SEFAZ address table (WebServiceSefaz) as AdoWebService lists it, on the MariaDB base named
''' in the ini beside the test host.
''' </summary>
Public Class WebServiceTests

    ''' <summary>
    ''' A company of another state asks for its status address: nothing matches, so the default MG
    ''' pair is written once, not again on the second look.
    ''' </summary>
    <Fact>
    Public Sub ListaSemEnderecoDoEstadoGravaOsPadroesUmaVez()
        BancoLocal.Prepara("FENROTRO")
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Dim Executa = Function(Sql As String, Id As Long) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@id", Id)
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            Dim Ultimo = CLng(Executa("select coalesce(max(Id), 0) from WebServiceSefaz", 0))
            Try
                Dim Lista = New ADO.AdoWebService(BancoLocal.NomeProjeto, "FENROTRO").Lista("SP", False, True, False, TipoServico.StatusNFe)
                Assert.Empty(Lista)
                Assert.Equal(2L, CLng(Executa("select count(*) from WebServiceSefaz where Id > @id and Servico = 9 and Estado = 'MG'", Ultimo)))
            Finally
                Executa("delete from WebServiceSefaz where Id > @id and Servico = 9 and Estado = 'MG'", Ultimo)
            End Try
        End Using
    End Sub

End Class
