Imports System.IO
Imports System.Xml
Imports BeltaRex
Imports ComunicaoSefaz
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The text typed as the note's complementary information and, with "Informar o Responsável
''' Técnico" on (ConfigSoma.ResponsavelTecnico), the registered responsible party reach the NF-e
''' XML of Gera_Arquivo_NFe_XML.GerarNFe (infAdic/infCpl, infRespTec), which still passes the SEFAZ
''' schemas once signed (as XmlNotaSchemaTests checks it). Cadastro > Empresa stores the CNPJ as typed,
''' mask included (FrmEmpresa): the access key takes its digits, as emit/CNPJ does.
''' </summary>
<Collection("Servidores")>
Public Class ComplementoNotaTests

    ''' <summary>
    ''' Fixture shared by the "Servidores" collection; its Log is appended to failed assertions and
    ''' its CodigoCliente gives the client both notes use.
    ''' </summary>
    Private ReadOnly Servidor As ServidorLocal

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Prepara runs before every test of the class,
    ''' always on the one fixture the collection shares.
    ''' </summary>
    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    <Fact>
    Public Sub InformacaoComplementarEResponsavelTecnicoVaoAoXmlValido()
        ' The XSD folder is resolved from the test's base directory, four levels up, into the
        ' program's Debug folder; when nfe_v4.00.xsd is absent, the assertion message names the
        ' setup script and the path it looked in.
        Dim Schemas = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../Nfe_Net/bin/Debug/C:/Schemas"))
        Assert.True(File.Exists(Path.Combine(Schemas, "nfe_v4.00.xsd")), "sh scripts/schemas-setup.sh: " & Schemas)
        ' The note is never saved: it only feeds GerarNFe, and its InformacoesComplementares is
        ' the exact text expected later in infAdic/infCpl.
        Dim Nota As New Percistencia.NotaFiscal With {
            .NumeroNota = "9018", .Modelo = "55", .Natureza = "VENDA NO ESTADO", .Emissao = Date.Now, .Cliente = Servidor.CodigoCliente(),
            .TipoOperacao = "1 - Saida", .FomaEmissao = "1- Normal", .FinalidadeEmissao = "1- NF-e normal", .ConsumidorFinal = "0",
            .DestinoOperacao = "1 - Operação Interna", .TipoAtendimento = "1", .ValorProduto = 100D, .ValorNota = 100D,
            .BaseCalculoIcms = 100D, .ValorIcms = 18D, .InformacoesComplementares = "PEDIDO 4471 - ENTREGAR NO DEPOSITO"}
        Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {
            .CodProduto = 1, .NomeProduto = "TECLADO", .ClassificacaoFiscal = "84713012", .CFOP = "5102", .CST = "00", .Unidade = "UN",
            .Quantidade = 1D, .ValorUnitario = 100D, .ValorTotal = 100D, .Com = 1, .BaseIcms = 100D, .Icms = 18D, .ValorIcms = 18D,
            .CstPis = "07", .CstCofins = "07"}}

        Dim Inserido As Object = Nothing
        Dim Cnpj As String
        Dim CnpjEmpresa As String
        Using Banco = ServidorLocal.Banco()
            ' A responsible party is inserted only when the table is empty; otherwise the existing
            ' first row is kept, and its CNPJ becomes the one expected in infRespTec.
            If CLng(New MySqlCommand("SELECT COUNT(*) FROM ResponsavelTecnico", Banco).ExecuteScalar()) = 0 Then
                Call New MySqlCommand("INSERT INTO ResponsavelTecnico (Empresa,Cnpj,Telefone,Responsavel,Email,CSRT,hash_CSRT) " &
                                 "VALUES ('SOFTWARE HOUSE LTDA','11.444.777/0001-61','(31) 3222-0000','FULANO DE TAL','suporte@localhost','','')", Banco).ExecuteNonQuery()
                ' LAST_INSERT_ID is kept per connection, so it must run on the same Banco as the
                ' insert; the key lets the Finally delete only the row added here and nothing
                ' else.
                Inserido = New MySqlCommand("SELECT LAST_INSERT_ID()", Banco).ExecuteScalar()
            End If
            Cnpj = CStr(New MySqlCommand("SELECT Cnpj FROM ResponsavelTecnico ORDER BY codigo LIMIT 1", Banco).ExecuteScalar())
            ' The company's CGC is expected to be plain digits, since CLng below throws on
            ' anything else.
            CnpjEmpresa = CStr(New MySqlCommand("SELECT CGC FROM Empresa ORDER BY codigo LIMIT 1", Banco).ExecuteScalar())
        End Using
        ' Applies the CNPJ mask and keeps leading zeros, e.g. 12345678000195 becomes
        ' 12.345.678/0001-95.
        Dim Mascarado = CLng(CnpjEmpresa).ToString("00\.000\.000\/0000\-00")
        ' The masked value is committed on a connection of its own, outside the generator's
        ' transaction, so the Finally must put the digits back; the swap matches on the current
        ' value, hence the reversed arguments there.
        TrocaCnpjEmpresa(CnpjEmpresa, Mascarado)
        Dim Gerador As Gera_Arquivo_NFe_XML
        Dim Gerou As Boolean
        Try
            ' GetConexao gives a connection (Item1) and its transaction (Item2); the generator
            ' works inside them, and Rollback undoes whatever it wrote.
            Dim Conexoes = Cytanex.NFE.Variaveis.GetConexao()
            Gerador = New Gera_Arquivo_NFe_XML(Conexoes.Item1, Conexoes.Item2)
            ' "Informar o Responsável Técnico" on, as the generator holds it once ConfiguracaoSoma.txt is read.
            Variaveis.ConfigSoma.ResponsavelTecnico = True
            ' Gerou is asserted only after the Finally, so a failed generation still restores the
            ' CNPJ, the flag and the inserted row.
            Gerou = Gerador.GerarNFe(Nota, Itens)
            Conexoes.Item2.Rollback()
            Conexoes.Item1.Close()
        Finally
            TrocaCnpjEmpresa(Mascarado, CnpjEmpresa)
            ' The flag is shared static state of ConfigSoma; leaving it on would add infRespTec to
            ' the notes other tests generate.
            Variaveis.ConfigSoma.ResponsavelTecnico = False
            If Inserido IsNot Nothing Then
                Using Banco = ServidorLocal.Banco()
                    Dim Apaga As New MySqlCommand("DELETE FROM ResponsavelTecnico WHERE codigo = @Codigo", Banco)
                    Apaga.Parameters.AddWithValue("@Codigo", Inserido)
                    Apaga.ExecuteNonQuery()
                End Using
            End If
        End Try
        Assert.True(Gerou, Servidor.Log)
        ' GerarNFe leaves the XML beside the host under NomeArquivoXML; it is loaded and then
        ' deleted straight away.
        Dim Arquivo = Path.Combine(Application.StartupPath, Gerador.NomeArquivoXML)
        Dim Documento As New XmlDocument
        Documento.Load(Arquivo)
        File.Delete(Arquivo)
        ' Signs infNFe with the certificate found by the emitter's CNPJ, so the validation below
        ' runs on a signed document, as it would before transmission.
        Dim Certificado As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim Emitente = New ADO.DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).RecuperaDadosEmitente("", "")(0)
        Dim Assinado = Certificado.Assinar(Certificado.RecuperaCertificado(Emitente.CNPJ, ""), Documento, "infNFe")

        Dim Erros As String
        Using Banco = ServidorLocal.Banco()
            ' ValidaArquivoXML takes its schema folder from
            ' ConfiguracaoTransmissao.EnderecoSchema, so the column points at Schemas for the
            ' call; the same command, given the old value back, restores it even when validation
            ' throws.
            Dim Antigo = New MySqlCommand("SELECT EnderecoSchema FROM ConfiguracaoTransmissao", Banco).ExecuteScalar()
            Dim Comando As New MySqlCommand("UPDATE ConfiguracaoTransmissao SET EnderecoSchema = @Valor", Banco)
            Comando.Parameters.AddWithValue("@Valor", Schemas)
            Comando.ExecuteNonQuery()
            Try
                Erros = New ControlaArquivoXML().ValidaArquivoXML(Assinado)
            Finally
                Comando.Parameters("@Valor").Value = Antigo
                Comando.ExecuteNonQuery()
            End Try
        End Using

        ' ValidaArquivoXML returns "" when the document passes; otherwise its messages and the
        ' signed XML make up the failure text.
        Assert.True(Erros = "", Erros & Assinado.OuterXml)
        Dim Ns As New XmlNamespaceManager(Assinado.NameTable)
        Ns.AddNamespace("n", "http://www.portalfiscal.inf.br/nfe")
        Assert.Equal("PEDIDO 4471 - ENTREGAR NO DEPOSITO", Assinado.SelectSingleNode("//n:infAdic/n:infCpl", Ns)?.InnerText)
        ' The responsible party's CNPJ may be stored masked, but the XML carries only its digits:
        ' 11.444.777/0001-61 gives 11444777000161.
        Assert.Equal(New String(Cnpj.Where(AddressOf Char.IsDigit).ToArray()), Assinado.SelectSingleNode("//n:infRespTec/n:CNPJ", Ns)?.InnerText)
        ' NFe + cUF(2) + AAMM(4) + CNPJ(14) + ...
        Assert.Equal(CnpjEmpresa, Assinado.SelectSingleNode("//n:infNFe/@Id", Ns).Value.Substring(9, 14))
        ' emit/CNPJ must also be the plain digits, even while Empresa holds the masked form.
        Assert.Equal(CnpjEmpresa, Assinado.SelectSingleNode("//n:infNFe/n:emit/n:CNPJ", Ns).InnerText)
    End Sub

    ''' <summary>
    ''' A responsible party registered without the optional CSRT and its hash (NULL in the table)
    ''' is still the one GerarNFe writes as infRespTec. The row is added and read on the generator's
    ''' connection and transaction, which are rolled back.
    ''' </summary>
    <Fact>
    Public Sub ResponsavelTecnicoSemCsrtVaiAoXml()
        ' No complementary information here; only infRespTec is checked.
        Dim Nota As New Percistencia.NotaFiscal With {
            .NumeroNota = "9019", .Modelo = "55", .Natureza = "VENDA NO ESTADO", .Emissao = Date.Now, .Cliente = Servidor.CodigoCliente(),
            .TipoOperacao = "1 - Saida", .FomaEmissao = "1- Normal", .FinalidadeEmissao = "1- NF-e normal", .ConsumidorFinal = "0",
            .DestinoOperacao = "1 - Operação Interna", .TipoAtendimento = "1", .ValorProduto = 100D, .ValorNota = 100D,
            .BaseCalculoIcms = 100D, .ValorIcms = 18D}
        Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {
            .CodProduto = 1, .NomeProduto = "TECLADO", .ClassificacaoFiscal = "84713012", .CFOP = "5102", .CST = "00", .Unidade = "UN",
            .Quantidade = 1D, .ValorUnitario = 100D, .ValorTotal = 100D, .Com = 1, .BaseIcms = 100D, .Icms = 18D, .ValorIcms = 18D,
            .CstPis = "07", .CstCofins = "07"}}

        ' Taken outside the Try so the Finally can always roll back and close the connection.
        Dim Conexoes = Cytanex.NFE.Variaveis.GetConexao()
        Dim Gerador As Gera_Arquivo_NFe_XML
        Dim Gerou As Boolean
        Try
            ' Clears every responsible party inside the transaction, so the one added below is the
            ' only row; the rollback brings the old rows back afterwards.
            Using Limpa = Conexoes.Item1.CreateCommand()
                Limpa.Transaction = Conexoes.Item2
                Limpa.CommandText = "DELETE FROM ResponsavelTecnico"
                Limpa.ExecuteNonQuery()
            End Using
            ' Incluir is given no CSRT or hash, which leaves the NULL columns this test is about.
            Dim Responsaveis As New ResponsavelTecnicoDapper(Conexoes.Item1, Conexoes.Item2)
            Assert.True(Responsaveis.Incluir(New ResponsavelTecnico With {
                .Empresa = "SOFTWARE HOUSE LTDA", .Cnpj = "11.444.777/0001-61", .Telefone = "(31) 3222-0000",
                .Responsavel = "FULANO DE TAL", .Email = "suporte@localhost"}), Responsaveis.Erro)
            ' The generator shares the connection and transaction, so it reads the uncommitted
            ' row.
            Gerador = New Gera_Arquivo_NFe_XML(Conexoes.Item1, Conexoes.Item2)
            Variaveis.ConfigSoma.ResponsavelTecnico = True
            Gerou = Gerador.GerarNFe(Nota, Itens)
        Finally
            Variaveis.ConfigSoma.ResponsavelTecnico = False
            ' Rollback in the Finally undoes the delete, the insert and whatever GerarNFe wrote,
            ' even when something fails.
            Conexoes.Item2.Rollback()
            Conexoes.Item1.Close()
        End Try
        Assert.True(Gerou, Servidor.Log)
        Dim Arquivo = Path.Combine(Application.StartupPath, Gerador.NomeArquivoXML)
        Dim Documento As New XmlDocument
        Documento.Load(Arquivo)
        File.Delete(Arquivo)

        Dim Ns As New XmlNamespaceManager(Documento.NameTable)
        Ns.AddNamespace("n", "http://www.portalfiscal.inf.br/nfe")
        ' The row's masked CNPJ is written as its 14 digits.
        Assert.Equal("11444777000161", Documento.SelectSingleNode("//n:infRespTec/n:CNPJ", Ns)?.InnerText)
        Assert.Equal("FULANO DE TAL", Documento.SelectSingleNode("//n:infRespTec/n:xContato", Ns)?.InnerText)
    End Sub

    ''' <summary>
    ''' Updates every Empresa row whose CGC equals Atual, on its own connection and outside any
    ''' transaction, so the change is committed at once; when no row matches, nothing changes.
    ''' </summary>
    Private Shared Sub TrocaCnpjEmpresa(Atual As String, Novo As String)
        Using Banco = ServidorLocal.Banco(), Comando As New MySqlCommand("UPDATE Empresa SET CGC = @Novo WHERE CGC = @Atual", Banco)
            Comando.Parameters.AddWithValue("@Novo", Novo)
            Comando.Parameters.AddWithValue("@Atual", Atual)
            Comando.ExecuteNonQuery()
        End Using
    End Sub

End Class
