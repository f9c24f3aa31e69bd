Imports MySql.Data.MySqlClient
Imports Nfe_Net
Imports Xunit

''' <summary>
''' The schema of Tabelas.sql holds what the program's DAOs write and read back: the
''' employee's salary, the subgroup's key, the NCM's ex.
''' </summary>
Public Class EsquemaTests

    ''' <summary>
    ''' The Ticks suffix makes the name unique on each run, so Single() finds exactly this row even
    ''' when rows from earlier runs remain.
    ''' </summary>
    <Fact>
    Public Sub SalarioDoFuncionarioVoltaComoGravado()
        Ambiente.Prepara()
        Dim Nome = "Funcionario esquema " & Now.Ticks
        Dim Dao As New AdoFuncionario
        Assert.True(Dao.Incluir(New Funcionario With {.NomeFunc = Nome, .Ativo = True, .Salario = 2500.5, .Inss = 275.05}), Dao.Erro)

        Dim Lido = Dao.Lista(Nome:=Nome).Single()
        ' Both values have fractional parts, 2500.5 and 275.05, so a column that rounded or
        ' truncated them would fail here.
        Assert.Equal(2500.5, Lido.Salario)
        Assert.Equal(275.05, Lido.Inss)
    End Sub

    <Fact>
    Public Sub SubGrupoIncluidoEListado()
        Ambiente.Prepara()
        Dim Nome = "Subgrupo esquema " & Now.Ticks
        Dim Dao As New AdoSubGrupo
        Assert.True(Dao.Incluir(New SubGrupo With {.Descricao = Nome, .Grupo = 1}), Dao.Erro)

        Dim Lido = Dao.Lista(Nome:=Nome).Single()
        ' The subgroup's key is not set before Incluir, so a value above zero shows that one was
        ' assigned on insert.
        Assert.True(Lido.Contagem > 0)
        Assert.Equal(1L, Lido.Grupo)
    End Sub

    <Fact>
    Public Sub AtualizacaoIbptGravaExDosNcms()
        Ambiente.Prepara()
        ' As the start (FrmPrincipal_Load) leaves them for BeltaRex's classes: the ini read through Nfe_Net's
        ' connection, and the edition.
        Call New Util().IniciaBase()
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        ' Each code is a four-character prefix plus the last four digits of Ticks; with Ticks
        ' ending in 0042 the codes are "01010042" and "01020042". The two prefixes keep them
        ' distinct.
        Dim Codigos = {"0101" & (Now.Ticks Mod 10000).ToString("0000"), "0102" & (Now.Ticks Mod 10000).ToString("0000")}
        Dim Erro = ""
        ' The index sets each line's values: I = 0 gives Ex "1", NacionalFederal 13.45 and AliqNac
        ' 31.45, and I = 1 gives Ex "2", 14.45 and 32.45.
        Dim Linhas = Codigos.Select(Function(C, I) New BeltaRex.LinhaNcm With {.NCM = C, .Ex = CStr(I + 1), .Descricao = "NCM " & C,
                                        .NacionalFederal = 13.45D + I, .Estadual = 18D, .AliqNac = 31.45D + I, .VigenciaInicio = #1/1/2026#, .Fonte = "IBPT"}).ToList()

        ' AtualizarNcms returns the number of NCMs it wrote and reports its errors through Erro,
        ' which must stay empty.
        Assert.Equal(2, New BeltaRex.AdoNcmCest().AtualizarNcms(Linhas, Erro))
        Assert.Equal("", Erro)

        ' The rows are read with a direct MySQL connection rather than through the DAO, so the
        ' check looks at the ncm table itself.
        Using Cn As New MySqlConnection("server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe")
            Cn.Open()
            For I = 0 To 1
                Using Cmd As New MySqlCommand("SELECT ex, aliqNac FROM ncm WHERE NCM = @Ncm", Cn)
                    Cmd.Parameters.AddWithValue("@Ncm", Codigos(I))
                    Using Dr = Cmd.ExecuteReader()
                        Assert.True(Dr.Read())
                        Assert.Equal(CStr(I + 1), Dr("ex").ToString())
                        ' The precision of 2 compares aliqNac to two decimal places, 31.45 and
                        ' 32.45.
                        Assert.Equal(31.45 + I, Convert.ToDouble(Dr("aliqNac")), 2)
                    End Using
                End Using
            Next
        End Using
    End Sub
End Class
