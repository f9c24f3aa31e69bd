Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The public look-ups the register windows make (FrmEmpresa's CNPJ field through
''' ConferenciaCadastroSefaz, FrmNFSe's CEP) against the local replacement on https, the hosts the
''' code names pointed here: the company of the stand-in's register and the address of its CEP table.
''' </summary>
<Collection("Servidores")>
Public Class ConsultaCnpjTests
    Private ReadOnly Servidor As ServidorLocal

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    <Fact>
    Public Sub CnpjDoCadastroPreencheOCliente()
        Dim Achados = New ConsultarCNPJ().Sefaz_Dados_Pessoa_Juridica("11.444.777/0001-61")
        Assert.Equal(1, Achados.Count)
        Assert.Equal("CLIENTE PAULISTA COMERCIO LTDA", Achados(0).Nome)
        Assert.Equal("AVENIDA PAULISTA", Achados(0).Endereco)
        Assert.Equal("900", Achados(0).Numero)
        Assert.Equal("SAO PAULO", Achados(0).Cidade)
        Assert.Equal("SP", Achados(0).Estado)
        Assert.Equal("01.310-100", Achados(0).CEP)
        Assert.Empty(New ConsultarCNPJ().Sefaz_Dados_Pessoa_Juridica("11444777000100"))
    End Sub

    <Fact>
    Public Sub CepDaTabelaDaOEndereco()
        Dim Enderecos = ConsultarCEP.Buscar_Cep("01310-100")
        Assert.Equal(1, Enderecos.Count)
        Assert.Equal("Avenida Paulista", Enderecos(0).Rua)
        Assert.Equal("São Paulo", Enderecos(0).Cidade)
        Assert.Equal("SP", Enderecos(0).Estado)
        Assert.Empty(ConsultarCEP.Buscar_Cep("01310-999"))
    End Sub

End Class
