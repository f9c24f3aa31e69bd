Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports Xunit
Imports BeltaRex

''' <summary>
''' The note classes of the FABRICA (NotaIndustrial) and SELVINIX (NotaSelvinixDapper) editions on
''' the MariaDB base named in the ini beside the test host. Each case works in a transaction that is
''' rolled back, so the counter row and the tables keep what they held.
''' </summary>
Public Class NotasTests

    ''' <summary>Every text property left Nothing becomes "", as the invoice window fills them.</summary>
    Friend Shared Function Preenche(Of T)(Objeto As T) As T
        For Each P In GetType(T).GetProperties().Where(Function(X) X.PropertyType Is GetType(String) AndAlso X.CanWrite AndAlso Not X.Name.StartsWith("Vencimento"))
            If P.GetValue(Objeto) Is Nothing Then P.SetValue(Objeto, "")
        Next
        Return Objeto
    End Function

    Private Shared Function Executa(Cn As MySqlConnection, Tx As MySqlTransaction, Sql As String, ParamArray Valores() As Object) As Object
        Using Cmd As New MySqlCommand(Sql, Cn, Tx)
            For i = 0 To Valores.Length - 1
                Cmd.Parameters.AddWithValue("@p" & i, Valores(i))
            Next
            Return Cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function Item() As NotaFiscalDados
        Return Preenche(New NotaFiscalDados With {.Item = 1, .CodProduto = 1, .Quantidade = 2, .ValorUnitario = 10, .NomeProduto = "Produto novo", .Unidade = "UN"})
    End Function

    ''' <summary>FABRICA: a new note of the normal emission form ("1 - Normal") with no number takes the
    ''' next number of the normal NF-e counter, not of the contingency one; its item is written and the
    ''' save reports success.</summary>
    <Fact>
    Public Sub Nota_FABRICA_normal_nova_toma_o_numero_do_contador_normal_e_retorna_verdadeiro()
        BancoLocal.Prepara("FABRICA")
        Dim Serie = Variaveis.ConfigSoma.SerieNfe
        Variaveis.ConfigSoma.SerieNfe = "1"
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Using Tx = Cn.BeginTransaction()
                Try
                    Executa(Cn, Tx, "update numeronota set NumeroNFE=4100, NumeroNFEScan=7300")
                    Dim Nota = Preenche(New Percistencia.NotaFiscal With {.Emissao = Date.Today, .Cliente = 1, .FomaEmissao = "1 - Normal"})

                    Assert.True(New NotaIndustrial(Cn, Tx).Grava_Nota(Nota, New List(Of NotaFiscalDados) From {Item()}))
                    Assert.Equal("4101", Nota.NumeroNota)
                    Assert.Equal(1L, CLng(Executa(Cn, Tx, "select count(*) from dadosNfSaida where codnota=@p0", Nota.Codigo)))
                Finally
                    Variaveis.ConfigSoma.SerieNfe = Serie
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>SELVINIX: saving the items of a note leaves the items of another note with the same
    ''' number in another series. (The items are saved by the private Grava_Dados_Nota: the header
    ''' update of Grava_Nota names columns that the shipped Alid050 lacks.)</summary>
    <Fact>
    Public Sub Nota_SELVINIX_gravar_itens_mantem_os_da_nota_de_outra_serie()
        BancoLocal.Prepara("SELVINIX")
        Dim Numero = 900000000L + Now.Ticks Mod 99999999L
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Using Tx = Cn.BeginTransaction()
                Dim Id = CLng(Executa(Cn, Tx, "insert into Alid050 (NUMNF, Serie) values (@p0, '1'); select LAST_INSERT_ID()", Numero))
                Dim Outra = CLng(Executa(Cn, Tx, "insert into Alid050 (NUMNF, Serie) values (@p0, '2'); select LAST_INSERT_ID()", Numero))
                Executa(Cn, Tx, "insert into alid052 (CodigoNota, NUMNF, descricao) values (@p0, @p2, 'antigo'), (@p1, @p2, 'da outra serie')", Id, Outra, Numero)
                Dim Nota As New Percistencia.NotaFiscal With {.Codigo = Id, .NumeroNota = Numero.ToString, .Emissao = Date.Today}
                Dim Dao As New NotaSelvinixDapper(Cn, Tx)

                Assert.True(CBool(GetType(NotaSelvinixDapper).GetMethod("Grava_Dados_Nota", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dao, {New List(Of NotaFiscalDados) From {Item()}, Nota})))
                Assert.Equal("da outra serie", Executa(Cn, Tx, "select group_concat(descricao) from alid052 where CodigoNota=@p0", Outra).ToString)
                Assert.Equal("Produto novo", Executa(Cn, Tx, "select group_concat(descricao) from alid052 where CodigoNota=@p0", Id).ToString)
            End Using
        End Using
    End Sub

End Class
