Imports System.IO
Imports System.Xml
Imports BeltaRex
Imports ComunicaoSefaz
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' Cadastro > Empresa stores the CNPJ as typed, mask included (FrmEmpresa); the access key that
''' Gera_Arquivo_NFe_XML.GerarNFe builds for a note takes its digits, as the XML's emit/CNPJ does.
''' </summary>
<Collection("Servidores")>
Public Class ChaveEmpresaTests

    Private ReadOnly Servidor As ServidorLocal

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    <Fact>
    Public Sub ChaveComOCnpjMascaradoDaEmpresa()
        Dim Nota As New Percistencia.NotaFiscal With {
            .NumeroNota = "9019", .Modelo = "55", .Natureza = "VENDA NO ESTADO", .Emissao = Date.Now, .Cliente = Servidor.CodigoCliente(),
            .TipoOperacao = "1 - Saida", .FomaEmissao = "1- Normal", .FinalidadeEmissao = "1- NF-e normal", .ConsumidorFinal = "0",
            .DestinoOperacao = "1 - Operação Interna", .TipoAtendimento = "1", .ValorProduto = 100D, .ValorNota = 100D}
        Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {
            .CodProduto = 1, .NomeProduto = "TECLADO", .ClassificacaoFiscal = "84713012", .CFOP = "5102", .CST = "00", .Unidade = "UN",
            .Quantidade = 1D, .ValorUnitario = 100D, .ValorTotal = 100D, .Com = 1, .CstPis = "07", .CstCofins = "07"}}

        Dim Cnpj As String
        Dim Gerador As Gera_Arquivo_NFe_XML
        Dim Gerou As Boolean
        Using Banco = ServidorLocal.Banco()
            Cnpj = CStr(New MySqlCommand("SELECT CGC FROM Empresa ORDER BY codigo LIMIT 1", Banco).ExecuteScalar())
            Dim Comando As New MySqlCommand("UPDATE Empresa SET CGC = @Valor WHERE CGC = @Cnpj", Banco)
            Comando.Parameters.AddWithValue("@Valor", CLng(Cnpj).ToString("00\.000\.000\/0000\-00"))
            Comando.Parameters.AddWithValue("@Cnpj", Cnpj)
            Comando.ExecuteNonQuery()
            Try
                Dim Conexoes = Cytanex.NFE.Variaveis.GetConexao()
                Gerador = New Gera_Arquivo_NFe_XML(Conexoes.Item1, Conexoes.Item2)
                Gerou = Gerador.GerarNFe(Nota, Itens)
                Conexoes.Item2.Rollback()
                Conexoes.Item1.Close()
            Finally
                Comando.Parameters("@Cnpj").Value = Comando.Parameters("@Valor").Value
                Comando.Parameters("@Valor").Value = Cnpj
                Comando.ExecuteNonQuery()
            End Try
        End Using
        Assert.True(Gerou, Servidor.Log)
        Dim Arquivo = Path.Combine(Application.StartupPath, Gerador.NomeArquivoXML)
        Dim Documento As New XmlDocument
        Documento.Load(Arquivo)
        File.Delete(Arquivo)
        Dim Ns As New XmlNamespaceManager(Documento.NameTable)
        Ns.AddNamespace("n", "http://www.portalfiscal.inf.br/nfe")
        ' NFe + cUF(2) + AAMM(4) + CNPJ(14) + ...
        Assert.Equal(Cnpj, Documento.SelectSingleNode("//n:infNFe/@Id", Ns).Value.Substring(9, 14))
        Assert.Equal(Cnpj, Documento.SelectSingleNode("//n:infNFe/n:emit/n:CNPJ", Ns).InnerText)
    End Sub

End Class
