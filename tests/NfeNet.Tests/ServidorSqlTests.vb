Imports BeltaRex
Imports MySql.Data.MySqlClient
Imports BeltaRex.Percistencia
Imports Xunit

''' <summary>
''' The FENRAVAN edition's SQL Server classes on the local SQL Server stand-in (stubs/SqlServerLocal,
''' [ConfigBanco] TipoBanco=SQLSERVER in Nfe_Net.ini), as NFe.exe joins them.
''' </summary>
Public Class ServidorSqlTests

    Private Shared Sub Inicia()
        Ambiente.Prepara()
        ' As FrmPrincipal_Load leaves them: Nfe_Net's connection has read the ini, the edition is set and
        ' ConfiguracaoSoma.txt (the NF-e series) is read.
        Call New Nfe_Net.Util().IniciaBase()
        UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        UtilNFe.LeConfiguracaoSomaNFE()
    End Sub

    ''' <summary>A note for two products, its text fields filled as FRMDadosTransp's PreencheNota leaves them (a cash sale: no instalment dates).</summary>
    Private Shared Function Nota(Itens As List(Of NotaFiscalDados)) As NotaFiscal
        Dim N As New NotaFiscal With {.Codigo = 0, .NumeroNota = "", .Emissao = Date.Today, .Natureza = "VENDA", .Cliente = 1,
            .NomeCliente = "CLIENTE SERVIDOR SQL", .FomaEmissao = "1- Normal", .FinalidadeEmissao = "1", .Modelo = "55",
            .Status = "Digitacao", .ValorProduto = 150.5D, .ValorNota = 150.5D}
        For Each Objeto In {N}.Cast(Of Object)().Concat(Itens)
            For Each P In Objeto.GetType().GetProperties().Where(Function(X) X.PropertyType Is GetType(String) AndAlso X.CanWrite AndAlso Not X.Name.StartsWith("Vencimento"))
                If P.GetValue(Objeto) Is Nothing Then P.SetValue(Objeto, "")
            Next
        Next
        Return N
    End Function

    Private Shared Function Itens() As List(Of NotaFiscalDados)
        Return New List(Of NotaFiscalDados) From {
            New NotaFiscalDados With {.CodProduto = 1, .NomeProduto = "TECLADO", .Quantidade = 2, .ValorUnitario = 50.25D, .ValorTotal = 100.5D, .CST = "00", .CFOP = "5102"},
            New NotaFiscalDados With {.CodProduto = 2, .NomeProduto = "MOUSE", .Quantidade = 1, .ValorUnitario = 50D, .ValorTotal = 50D, .CST = "00", .CFOP = "5102"}}
    End Function

    <Fact>
    Public Sub NotaGravadaTemNumeroDaSerieEVoltaComOsItens()
        Inicia()
        ' FRMDadosTransp.Conexao and GravaNota.
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Cytanex.NFE.Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
        End If
        Dim Dao As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        Dim Anterior = CLng(Val(Dao.Busca_Numero_Atual_Nfe(False)))
        Dim Produtos = Itens()
        Dim N = Nota(Produtos)

        Assert.True(Dao.Grava_Nota(N, Produtos), Dao.Erro)
        Assert.Equal(Anterior + 1, CLng(N.NumeroNota))

        Assert.Equal(N.NumeroNota, Dao.Pesquisa_Codigo(N.Codigo).Single().NumeroNota)
        Assert.Equal({"MOUSE", "TECLADO"}, Dao.Busca_Dados_Nota(N.Codigo).Select(Function(I) I.NomeProduto.Trim()).OrderBy(Function(X) X))
    End Sub

    <Fact>
    Public Sub TransacaoDesfeitaNaoDeixaANota()
        Inicia()
        ' The program's transactional connection (Variaveis.GetConexao, as FrmPrincipal.AcertaLocalSchema uses it).
        Dim Conexao = Cytanex.NFE.Variaveis.GetConexao()
        Dim Produtos = Itens()
        Dim N = Nota(Produtos)
        Assert.True(New DAONotaFiscal(Conexao.Item1, Conexao.Item2).Grava_Nota(N, Produtos))
        Assert.True(N.Codigo > 0)
        Conexao.Item2.Rollback()
        Conexao.Item1.Close()

        Dim Dao As New DAONotaFiscal(Nothing, Nothing)
        Assert.Empty(Dao.Pesquisa_Codigo(N.Codigo))
        Assert.Empty(Dao.Busca_Dados_Nota(N.Codigo))
    End Sub

    <Fact>
    Public Sub VencimentoDoCertificadoLidoComoData()
        Inicia()
        ' Stored as scripts/cert-setup.sh stores the company's certificate, under a CNPJ of its own.
        Dim Cnpj = (Now.Ticks \ 10000 Mod 100000000).ToString("00000000") & "000100"
        Using Cn As New MySqlConnection("server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe")
            Cn.Open()
            Using Cmd As New MySqlCommand("INSERT INTO Certificado (CNPJ, Nome, Serie, Vencimento) VALUES (@Cnpj, 'CERTIFICADO SERVIDOR SQL', '1', @Vencimento)", Cn)
                Cmd.Parameters.AddWithValue("@Cnpj", Cnpj)
                Cmd.Parameters.AddWithValue("@Vencimento", #3/31/2030 11:59:59 PM#)
                Cmd.ExecuteNonQuery()
            End Using
        End Using

        Assert.Equal(#3/31/2030 11:59:59 PM#, New ADO.AdoCertificado("FENRAVAN", "FENRAVAN").Lista(Cnpj).Single().Vencimento)
    End Sub

    ''' <summary>
    ''' Fiscal > Imposto geral (Cytanex.NFE FrmImpostoGeral.AbreDao) on a database without its table: the SQL Server
    ''' repository creates it (Id INT IDENTITY(1,1)), then a rule is saved, listed under the Id the insert
    ''' gave it, and edited. A table already there is set aside meanwhile and put back.
    ''' </summary>
    <Fact>
    Public Sub ImpostoGeralCriaATabelaEGuardaEEditaUmaRegra()
        Inicia()
        Dim Banco = Sub(Sql As String)
                        Using Cn As New MySqlConnection("server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe"), Cmd As New MySqlCommand(Sql, Cn)
                            Cn.Open()
                            Cmd.ExecuteNonQuery()
                        End Using
                    End Sub
        Dim Existia = Linhas("SHOW TABLES LIKE 'impostogeral'", Nothing).Count > 0
        If Existia Then Banco("RENAME TABLE ImpostoGeral TO ImpostoGeralGuardado")
        Try
            Using Repositorio As New ADOImpostoGeralRepository
                Repositorio.CriarTabelaSeNaoExistir()
                Dim Regra As New ImpostoGeral With {.CFOP = "5102", .CST = "00", .AliquotaIcms = 18D, .CstPisCofins = "01"}
                Dim Id = Repositorio.Salvar(Regra)
                Assert.Equal(Id, Repositorio.ListarTodos().Single(Function(R) R.CFOP = "5102").Id)
                Regra.AliquotaIcms = 12D
                Assert.Equal(Id, Repositorio.Salvar(Regra))
                Assert.Equal(12D, Repositorio.ObterPorId(Id).AliquotaIcms)
            End Using
        Finally
            Banco("DROP TABLE IF EXISTS ImpostoGeral")
            If Existia Then Banco("RENAME TABLE ImpostoGeralGuardado TO ImpostoGeral")
        End Try
    End Sub
End Class
