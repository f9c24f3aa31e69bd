Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports Xunit
Imports BeltaRex

''' <summary>
''' The Fabrica* classes hand out the classes of the edition in UtilNFe.Gl_SistemaImplementado
''' (matched without regard to case). Gl_SistemaImplementado keeps its first value, so each case
''' clears it first.
''' </summary>
Public Class FabricasTests

    ''' <summary>
    ''' Clears the private static field behind Gl_SistemaImplementado by reflection, then sets the
    ''' new edition. Without the reset, every case after the first would keep the edition set
    ''' earlier, and the factories would hand out that edition's classes. These are the same two
    ''' steps BancoLocal.Prepara takes, without writing the ini or setting the culture.
    ''' </summary>
    Private Shared Sub Edicao(nome As String)
        GetType(UtilNFe).GetField("varSistemaImplementado", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        UtilNFe.Gl_SistemaImplementado = nome
    End Sub

    ''' <summary>
    ''' One row per edition, so a failure names the edition. The FABRICA row passes Nothing as the
    ''' operator type because its factory returns no object. SELVINIX and AUTOPECAS expect
    ''' OperadoraFenravan, the same class as fenravan.
    ''' </summary>
    <Theory>
    <InlineData("fenravan", GetType(produtoFenravan), GetType(UnidadeFenravan), GetType(VendedorFenravan), GetType(ImpostosFenravan), GetType(OperadoraFenravan))>
    <InlineData("SELVINIX", GetType(ProdutoSelvinix), GetType(UnidadeSelvinix), GetType(VendedorSelvinix), GetType(ImpostosSelvinix), GetType(OperadoraFenravan))>
    <InlineData("FABRICA", GetType(ProdutoINdustrial), GetType(UnidadeIndustrial), GetType(VendedorIndustrial), GetType(ImpostosFabrica), Nothing)>
    <InlineData("AUTOPECAS", GetType(ProdutoAutoPecas), GetType(UnidadeAutoPecas), GetType(VendedorAutoPecas), GetType(ImpostosAutoPecas), GetType(OperadoraFenravan))>
    Public Sub Edicao_escolhe_as_classes(nome As String, produto As Type, unidade As Type, vendedor As Type, impostos As Type, operadora As Type)
        ' The factories read the edition when they are called, so it has to be set before any of
        ' the calls below.
        Edicao(nome)

        ' Assert.IsType in xUnit wants the exact runtime type, so a subclass of the expected class
        ' would also fail the case.
        Assert.IsType(produto, FabricaProdutos.CriaProdutos())
        Assert.IsType(unidade, FabricaUnidade.CriaUnidade())
        Assert.IsType(vendedor, FabricaVendendedor.CriaVendedor())
        Assert.IsType(impostos, FabricaImpostos.CriaFabricaImpostos())
        ' The Nothing from the FABRICA row cannot go through Assert.IsType, which fails on a null
        ' object, so that row asserts the null directly.
        If operadora Is Nothing Then
            Assert.Null(FabricaOperadora.CriaOperadora())
        Else
            Assert.IsType(operadora, FabricaOperadora.CriaOperadora())
        End If
    End Sub

    ''' <summary>The AUTOPECAS note class saves an existing note whose carrier address, carrier town and
    ''' justification hold an apostrophe, and the row keeps the text as typed.</summary>
    <Fact>
    Public Sub Nota_AUTOPECAS_grava_texto_com_apostrofo()
        ' Points the program at the local MariaDB through the ini and picks the AUTOPECAS edition,
        ' so FabricaNota below yields NotaAutoPecas.
        BancoLocal.Prepara("AUTOPECAS")
        ' ConfigSoma is shared by every test, so the series is saved here and put back in Finally,
        ' even when an assertion fails.
        Dim Serie = Variaveis.ConfigSoma.SerieNfe
        Variaveis.ConfigSoma.SerieNfe = "1"
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            ' Every query binds @cod. The insert below has no @cod, so the 0 it is given goes
            ' unused.
            Dim Executa = Function(Sql As String, Codigo As Long) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@cod", Codigo)
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            ' The insert and LAST_INSERT_ID run as one batch on one connection, so Id is the
            ' auto-increment code of the row just added. The note below carries that code, so
            ' Grava_Nota works on an existing row.
            Dim Id = CLng(Executa("insert into NotaFiscalSaida (codnota) values (0); select LAST_INSERT_ID()", 0))
            Try
                ' The three fields with an apostrophe are the ones read back after the save.
                Dim Nota As New Percistencia.NotaFiscal With {.Codigo = Id, .NumeroNota = "1", .Emissao = Date.Today, .Natureza = "VENDA",
                    .Cliente = 1, .FomaEmissao = "1- Normal", .EndTrans = "Rua Joana D'Arc, 10", .MunicipioTrans = "Santa Barbara d'Oeste",
                    .Justificativa = "Falta de energia na filial d'Oeste"}
                ' Does the same as NotasTests.Preenche. Every writable text property still Nothing
                ' becomes "", except those whose names start with Vencimento.
                For Each P In GetType(Percistencia.NotaFiscal).GetProperties().Where(Function(X) X.PropertyType Is GetType(String) AndAlso X.CanWrite AndAlso Not X.Name.StartsWith("Vencimento"))
                    If P.GetValue(Nota) Is Nothing Then P.SetValue(Nota, "")
                Next
                Dim Dao = FabricaNota.CriaNotaFiscal()
                Assert.IsType(Of NotaAutoPecas)(Dao)

                ' On failure the assertion message is the DAO's Erro text.
                Assert.True(Dao.Grava_Nota(Nota, New List(Of NotaFiscalDados)), Dao.Erro)
                Assert.Equal(Nota.EndTrans, Executa("select ENDTRANS from NotaFiscalSaida where codigo=@cod", Id))
                Assert.Equal(Nota.MunicipioTrans, Executa("select MUNICTRANS from NotaFiscalSaida where codigo=@cod", Id))
                Assert.Equal(Nota.Justificativa, Executa("select justificativa from NotaFiscalSaida where codigo=@cod", Id))
            Finally
                ' Deleting by Id in Finally removes the placeholder row even when the save or an
                ' assertion fails.
                Executa("delete from NotaFiscalSaida where codigo=@cod", Id)
                Variaveis.ConfigSoma.SerieNfe = Serie
            End Try
        End Using
    End Sub

    ''' <summary>The AUTOPECAS note class, on SQL Server (the local stand-in on 127.0.0.1:1433), saves a new note
    ''' and a new history line, past rows already there, and each takes the code of the row it inserted.</summary>
    <Fact>
    Public Sub Nota_AUTOPECAS_nova_toma_o_codigo_da_linha_inserida()
        BancoLocal.Prepara("AUTOPECAS")
        Dim Serie = Variaveis.ConfigSoma.SerieNfe
        Variaveis.ConfigSoma.SerieNfe = "1"
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            ' Valor is Object so that one lambda can bind both Long codes and the note number as
            ' text.
            Dim Executa = Function(Sql As String, Valor As Object) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@valor", Valor)
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            ' Both inserts fix a code already in the tables. Codes taken by the later saves must
            ' lie above them, which is what the asserts on Nota.Codigo and Historico check.
            Dim Id = CLng(Executa("insert into NotaFiscalSaida (codnota) values (@valor); select LAST_INSERT_ID()", "0"))
            Dim IdHistorico = CLng(Executa("insert into HistoricoNFE (nf) values (@valor); select LAST_INSERT_ID()", 0))
            ' Codigo is left at 0, so Grava_Nota treats this as a new note. NumeroNota is typed,
            ' so no counter is read.
            Dim Nota As New Percistencia.NotaFiscal With {.NumeroNota = "998877", .Emissao = Date.Today, .Natureza = "VENDA",
                .Cliente = 1, .FomaEmissao = "1- Normal", .Modelo = "55"}
            For Each P In GetType(Percistencia.NotaFiscal).GetProperties().Where(Function(X) X.PropertyType Is GetType(String) AndAlso X.CanWrite AndAlso Not X.Name.StartsWith("Vencimento"))
                If P.GetValue(Nota) Is Nothing Then P.SetValue(Nota, "")
            Next
            ' Replaces the global data access with a SQL Server one. The ADO note class uses it
            ' from here on, until Finally sets ClAcesso back to Nothing.
            Variaveis.IniciaBase(AcessoDados.AcessoDadosST.CriaInstancia("SqlServer", AcessoDados.AcessoDadosST.TipodoBanco.SqlServer, "127.0.0.1", "nfe", "nfe", "nfe"))
            Try
                Dim Dao = FabricaNota.CriaNotaFiscal()
                Assert.IsType(Of NotaAutoPecas)(Dao)

                Assert.True(Dao.Grava_Nota(Nota, New List(Of NotaFiscalDados)), Dao.Erro)
                ' Grava_Nota writes the new row's code back into Nota.Codigo. A value above Id
                ' shows it took the inserted row, not a row already there.
                Assert.True(Nota.Codigo > Id)
                Assert.Equal(Nota.NumeroNota, Executa("select codnota from NotaFiscalSaida where codigo=@valor", Nota.Codigo))

                ' GravaHistorico returns the code of the history line it inserted, and that code
                ' is used to read the line back.
                Dim Historico = Dao.GravaHistorico(0, Nota.NumeroNota, "", "Nota gravada", True, "1")
                Assert.True(Historico > IdHistorico)
                Assert.Equal("Nota gravada", Executa("select Retorno from HistoricoNFE where codigo=@valor", Historico))
            Finally
                ' The next cases read the ini's MYSQL engine again.
                Variaveis.ClAcesso = Nothing
                ' The first and third deletes remove the baseline rows. The second and fourth
                ' remove the rows the saves wrote, found by the number 998877.
                Executa("delete from HistoricoNFE where codigo=@valor", IdHistorico)
                Executa("delete from HistoricoNFE where nf=@valor", Nota.NumeroNota)
                Executa("delete from NotaFiscalSaida where codigo=@valor", Id)
                Executa("delete from NotaFiscalSaida where codnota=@valor", Nota.NumeroNota)
                Variaveis.ConfigSoma.SerieNfe = Serie
            End Try
        End Using
    End Sub

End Class
