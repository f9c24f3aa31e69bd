Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' The SINTEGRA register 50 of an outgoing note as ProcessaSintegra builds it
''' (GeraSaidaRegistro50) and writes it (Escreve50), under the pt-BR culture the program runs on; the
''' amounts of a note, its items and CFOP groups above 100,000 with cents; and the type 60 lines of the
''' fiscal printer as EscreveSintegra writes and counts them.
''' </summary>
Public Class SintegraTests

    Private Shared Function Chama(alvo As ProcessaSintegra, metodo As String, ParamArray args() As Object) As Object
        Return GetType(ProcessaSintegra).GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(alvo, args)
    End Function

    ''' <summary>
    ''' Group of CFOP 5102 worth 1000.50 at ICMS 12.5%, note discount share 25%: total
    ''' 1000.50 - 250.125 = 750.375, written with two implied decimals and the rest cut
    ''' ("0000000075037"); ICMS base 1000.50; ICMS 125.0625 ("0000000012506"); rate "1250".
    ''' Fields: 50, CNPJ(14), IE(14), date(8), UF(2), model(2), series(3), number(6), CFOP(4),
    ''' issuer(1), five values(13 each), rate(4), situation(1) = 126 characters.
    ''' </summary>
    <Fact>
    Public Sub Registro50_da_nota_de_saida()
        Dim Cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Try
            Dim Sintegra As New ProcessaSintegra
            Dim Nota As New notaFiscalParaSintegra With {
                .Cnpj = "12.345.678/0001-90", .Inscricao = "123.456.789", .Data = New Date(2024, 3, 5),
                .Estado = "SP", .Modelo = "55", .Serie = "1", .NumeroNF = "123"}
            Dim Grupo As New NotaFiscalDadosParaSintegraCFOP With {.CFOP = "5102", .Valor = 1000.5F, .Icms = 12.5F}

            Assert.True(CBool(Chama(Sintegra, "GeraSaidaRegistro50", Nota, Grupo, 0.25F)))

            Dim Memoria As New MemoryStream()
            Dim Escritor As New StreamWriter(Memoria)
            GetType(ProcessaSintegra).GetField("FileSintegra", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Sintegra, Escritor)
            Chama(Sintegra, "Escreve50")
            Escritor.Flush()
            Dim Linha As String = Encoding.UTF8.GetString(Memoria.ToArray()).TrimEnd(ChrW(13), ChrW(10))

            Assert.Equal("50" & "12345678000190" & "123456789     " & "20240305" & "SP" & "55" & "001" & "000123" &
                         "5102" & "P" & "0000000075037" & "0000000100050" & "0000000012506" & "0000000000000" &
                         "0000000000000" & "1250" & "N", Linha)
            Assert.Equal(126, Linha.Length)
        Finally
            Thread.CurrentThread.CurrentCulture = Cultura
        End Try
    End Sub

    ''' <summary>
    ''' A note of 123456.78 with freight of 123456.78, PIS/COFINS of 123456.78 and a CFOP group of
    ''' 123456.78 at ICMS 18%: the record 50 carries the group total and ICMS base "0000012345678" and
    ''' the ICMS 22222.2204 cut to "0000002222222"; the freight and PIS/COFINS items (record 54, items
    ''' 991 and 993) carry "000012345678" in their expense field; and the record 50 keeps the invoice
    ''' total "123456,78" that the window sums as the Valor Contabil. Kept in Single, all came out as
    ''' 123456.8.
    ''' </summary>
    <Fact>
    Public Sub Valores_da_nota_acima_de_cem_mil_mantem_os_centavos()
        Dim Cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Try
            Dim Sintegra As New ProcessaSintegra
            Dim Nota As New notaFiscalParaSintegra With {
                .Cnpj = "12.345.678/0001-90", .Inscricao = "123.456.789", .Data = New Date(2024, 3, 5),
                .Estado = "SP", .Modelo = "55", .Serie = "1", .NumeroNF = "123", .Total = 123456.78D, .Frete = 123456.78D}

            Sintegra.GeraRegistroFrete("5102", Nota)
            Sintegra.GeraRegistroPisConfis("5102", Nota, 123456.78D)
            Assert.True(CBool(Chama(Sintegra, "GeraSaidaRegistro50", Nota, New NotaFiscalDadosParaSintegraCFOP With {.CFOP = "5102", .Valor = 123456.78D, .Icms = 18}, 0F)))

            Dim Memoria As New MemoryStream()
            Dim Escritor As New StreamWriter(Memoria)
            GetType(ProcessaSintegra).GetField("FileSintegra", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Sintegra, Escritor)
            Chama(Sintegra, "Escreve50")
            Chama(Sintegra, "Escreve54")
            Escritor.Flush()
            Dim Linhas As String() = Encoding.UTF8.GetString(Memoria.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

            Dim Item54 = Function(Numero As String) "54" & "12345678000190" & "55" & "001" & "000123" & "5102" & "   " & Numero & Space(14) &
                "00000000000" & "000000000000" & "000012345678" & "000000000000" & "000000000000" & "000000000000" & "0000"
            Assert.Equal({"50" & "12345678000190" & "123456789     " & "20240305" & "SP" & "55" & "001" & "000123" & "5102" & "P" &
                          "0000012345678" & "0000012345678" & "0000002222222" & "0000000000000" & "0000000000000" & "1800" & "N",
                          Item54("991"), Item54("993")}, Linhas)
            Dim Lista50 = CType(GetType(ProcessaSintegra).GetField("Lista50", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Sintegra), List(Of Registro50))
            Assert.Equal("123456,78", Lista50.Single().ValorNFTotal)
        Finally
            Thread.CurrentThread.CurrentCulture = Cultura
        End Try
    End Sub

    ''' <summary>
    ''' One item of 123456.78 at ICMS 18% and IPI 10% in an outgoing note (dadosNfSaida) and in an
    ''' entry note (tblNFEProduto, MariaDB), read by the FENRAVAN readers. Outgoing, with a discount of
    ''' 1234.56 and PIS/COFINS of 100000.50 + 23456.28: record 50 total 122222.22, ICMS base 123456.78
    ''' and ICMS 22222.2204 cut to 22222.22; record 54 value 123456.78, discount 1234.56, IPI 12345.678
    ''' cut to 12345.67, and the PIS/COFINS item 123456.78. The entry note's records 50 and 54 carry the
    ''' same value, ICMS base, ICMS and IPI. Kept in Single, they came out as 123456.8. A note whose
    ''' total is 0 still gives its records, with no discount share.
    ''' </summary>
    <Fact>
    Public Sub Itens_e_CFOP_acima_de_cem_mil_mantem_os_centavos()
        BancoLocal.Prepara("FENRAVAN")
        Dim Cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        ' An error shows a message box; it is answered so that the test fails instead of waiting.
        Dim Guarda As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler Guarda.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList().ForEach(Sub(F) F.DialogResult = DialogResult.OK)
        Guarda.Start()
        Dim Sintegra As New ProcessaSintegra
        Dim Nota = Function(Codigo As Long, Total As Decimal, Desconto As Decimal) New notaFiscalParaSintegra With {
            .CodNF = Codigo, .Cnpj = "12.345.678/0001-90", .Inscricao = "123.456.789", .Data = New Date(2024, 3, 5),
            .Estado = "SP", .Modelo = "55", .Serie = "1", .NumeroNF = "123", .Total = Total, .Desconto = Desconto}
        Using Cn As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso),
              Cmd As New MySqlCommand("insert into dadosNfSaida (codnota, codproduto, quantidade, valorunitario, pis, confins, icms, AliquotaIPI, cst, CFOP) values " &
                                      "(43025, 43025, 1, 123456.78, 100000.50, 23456.28, 18, 10, '000', '5102'), (43026, 43025, 1, 0, 0, 0, 0, 0, '000', '5949');" &
                                      "insert into tblNFEProduto (CodNFE, CodMercadoria, Quantidade, ValorTotal, Icms, Ipi, Cst, CFOP) values (43025, 43025, 1, 123456.78, 18, 10, '000', '1102')", Cn)
            Cn.Open()
            Cmd.ExecuteNonQuery()
            Try
                Assert.True(CBool(Chama(Sintegra, "GeraSaidaRegistro54", Nota(43025, 123456.78D, 1234.56D))))
                Assert.True(CBool(Chama(Sintegra, "GeraEntradaRegistro54", Nota(43025, 123456.78D, 0), False)))
                Assert.True(CBool(Chama(New ProcessaSintegra, "GeraSaidaRegistro54", Nota(43026, 0, 0))))
            Finally
                Guarda.Stop()
                Cmd.CommandText = "delete from dadosNfSaida where codnota in (43025, 43026); delete from tblNFEProduto where CodNFE = 43025"
                Cmd.ExecuteNonQuery()
                Thread.CurrentThread.CurrentCulture = Cultura
            End Try
        End Using

        Dim Memoria As New MemoryStream()
        Dim Escritor As New StreamWriter(Memoria)
        GetType(ProcessaSintegra).GetField("FileSintegra", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Sintegra, Escritor)
        Chama(Sintegra, "Escreve50")
        Chama(Sintegra, "Escreve54")
        Escritor.Flush()
        Dim Linhas As String() = Encoding.UTF8.GetString(Memoria.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        Dim Inicio50 = "50" & "12345678000190" & "123456789     " & "20240305" & "SP" & "55" & "001" & "000123"
        Dim Inicio54 = "54" & "12345678000190" & "55" & "001" & "000123"
        Assert.Equal({Inicio50 & "5102" & "P" & "0000012222222" & "0000012345678" & "0000002222222" & "0000000000000" & "0000000000000" & "1800" & "N",
                      Inicio50 & "1102" & "T" & "0000012345678" & "0000012345678" & "0000002222222" & "0000000000000" & "0000000000000" & "1800" & "N",
                      Inicio54 & "5102" & "000" & "001" & "43025         " & "00000001000" & "000012345678" & "000000123456" & "000012345678" & "000000000000" & "000001234567" & "1800",
                      Inicio54 & "5102" & "   " & "993" & Space(14) & "00000000000" & "000000000000" & "000012345678" & "000000000000" & "000000000000" & "000000000000" & "0000"},
                     Linhas.Take(4))
        ' The entry item: item number 001, quantity, value, expense, ICMS base, ST base, IPI and rate.
        Assert.Equal(Inicio54 & "1102" & "000" & "001" & "43025         " & "00000001000" & "000012345678" & "000000000000" & "000012345678" & "000000000000" & "000001234567" & "1800", Linhas(4))
    End Sub

    ''' <summary>
    ''' The 60D, 60I and 60R lines of the cupons (filled as FenravanSintegra.CupomFiscal fills them: two
    ''' daily sums, one coupon item, one monthly sum) are written to the file, 126 characters each, and
    ''' the type 90 line of type 60 counts the four of them. The emitter is a row of Empresa (MariaDB).
    ''' </summary>
    <Fact>
    Public Sub Registros60_escritos_e_contados_no_90()
        BancoLocal.Prepara("FENRAVAN")
        ' An error shows a message box; it is answered so that the test fails instead of waiting.
        Dim Guarda As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler Guarda.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList().ForEach(Sub(F) F.DialogResult = DialogResult.OK)
        Guarda.Start()
        Dim Serie = "ECF0001             ", Produto = "17            "
        Dim Sintegra As New ProcessaSintegra
        Dim Campo = Function(Nome As String) GetType(ProcessaSintegra).GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance)
        Campo("lista60RD").SetValue(Sintegra, New List(Of Registro60RD) From {
            New Registro60RD With {.Emissao = "20050110", .NSerieEquipamento = Serie, .Codigo_Produto_Servico = Produto, .Quantidade = "0000000002000",
                .ValorLiquido = "0000000000001000", .BaseCalculoIcms = "0000000000001000", .SituacaoTributaria_Aliquota = "1800", .ValorIcms = "0000000000180", .Brancos = Space(19)},
            New Registro60RD With {.Emissao = "20050111", .NSerieEquipamento = Serie, .Codigo_Produto_Servico = Produto, .Quantidade = "0000000001000",
                .ValorLiquido = "0000000000000500", .BaseCalculoIcms = "0000000000000500", .SituacaoTributaria_Aliquota = "1800", .ValorIcms = "0000000000090", .Brancos = Space(19)}})
        Campo("lista60I").SetValue(Sintegra, New List(Of Registro60I) From {
            New Registro60I With {.Emissao = "20050110", .NSerieEquipamento = Serie, .Modelo = "2D", .NumeroOrdemOperacao_NumeroCupom = "000123", .NumeroItem = "001",
                .Codigo_Produto_Servico = Produto, .Quantidade = "0000000002000", .Valor_Liquido = "0000000001000", .BaseCalculoICMS = "000000001000",
                .SituacaoTributaria_Aliquota = "1800", .ValorIcms = "000000000180", .Brancos = Space(16)}})
        Campo("lista60RM").SetValue(Sintegra, New List(Of Registro60RM) From {
            New Registro60RM With {.Mes_Ano = "012005", .Codigo_Produto_Servico = Produto, .Quantidade_Total_Mes = "0000000003000",
                .Valor_Liquido_Total_Mes = "0000000000001500", .BaseCalculoIcms_Total_Mes = "0000000000001500", .SituacaoTributaria_Aliquota = "1800", .Brancos = Space(54)}})
        Campo("DataI").SetValue(Sintegra, #1/10/2005#)
        Dim Pasta = BeltaRex.Variaveis.GlLocalSintegra
        BeltaRex.Variaveis.GlLocalSintegra = Path.Combine(Path.GetTempPath(), "SintegraTestes" & Now.Ticks)
        Using Cn As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso),
              Cmd As New MySqlCommand("insert into Empresa (Razao, CGC, InscricaoEstadual) values ('EMITENTE SINTEGRA', '11222333000181', '123456789')", Cn)
            Cn.Open()
            Cmd.ExecuteNonQuery()
            Try
                Assert.True(CBool(Chama(Sintegra, "EscreveSintegra")))
            Finally
                Guarda.Stop()
                Cmd.CommandText = "delete from Empresa where codigo = " & Cmd.LastInsertedId
                Cmd.ExecuteNonQuery()
                BeltaRex.Variaveis.GlLocalSintegra = Pasta
            End Try
        End Using
        Dim Linhas = File.ReadAllLines(CStr(Campo("NomeArquivo").GetValue(Sintegra)))

        Dim Linhas60 = Linhas.Where(Function(L) L.StartsWith("60")).ToArray()
        Assert.Equal({"60D20050110" & Serie & Produto & "0000000002000" & "0000000000001000" & "0000000000001000" & "1800" & "0000000000180" & Space(19),
                      "60D20050111" & Serie & Produto & "0000000001000" & "0000000000000500" & "0000000000000500" & "1800" & "0000000000090" & Space(19),
                      "60I20050110" & Serie & "2D" & "000123" & "001" & Produto & "0000000002000" & "0000000001000" & "000000001000" & "1800" & "000000000180" & Space(16),
                      "60R012005" & Produto & "0000000003000" & "0000000000001500" & "0000000000001500" & "1800" & Space(54)}, Linhas60)
        Assert.All(Linhas60, Sub(L) Assert.Equal(126, L.Length))
        ' The type 90 line of type 60: 90, CNPJ, IE (14), 60 and the count in 8 digits, up to column 125.
        Assert.Contains(Linhas, Function(L) L.StartsWith("90") AndAlso L.Substring(0, 125).TrimEnd().EndsWith("60" & "00000004"))
    End Sub

End Class
