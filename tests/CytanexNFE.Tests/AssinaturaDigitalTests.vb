Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' AssinaturaDigitalClass signs a note's XML file with the certificate it is given: the test
''' certificate of scripts/cert-setup.sh, loaded from its PFX (table Certificado) and kept in no
''' certificate store.
''' </summary>
Public Class AssinaturaDigitalTests

    <Fact>
    Public Sub AssinaComOCertificadoDoArquivo()
        Dim Certificado As X509Certificate2 = Nothing
        Using Conexao As New MySql.Data.MySqlClient.MySqlConnection("server=127.0.0.1;user id=nfe;password=nfe;database=nfe;Port=3306")
            Conexao.Open()
            Using Comando As New MySql.Data.MySqlClient.MySqlCommand("SELECT Base64, Senha FROM Certificado WHERE CNPJ = '11222333000181' AND Base64 <> '' ORDER BY Vencimento DESC LIMIT 1", Conexao)
                Using Leitor = Comando.ExecuteReader()
                    Assert.True(Leitor.Read(), "no certificate stored: run scripts/cert-setup.sh")
                    Certificado = New X509Certificate2(Convert.FromBase64String(CStr(Leitor("Base64"))), CStr(Leitor("Senha")), X509KeyStorageFlags.Exportable)
                End Using
            End Using
        End Using
        ' The user's store exists on Windows; here it is made, empty of this certificate.
        Using Loja As New X509Store("MY", StoreLocation.CurrentUser)
            Loja.Open(OpenFlags.ReadWrite)
        End Using
        Dim Arquivo = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "-nfe.xml")
        File.WriteAllText(Arquivo, "<NFe xmlns=""http://www.portalfiscal.inf.br/nfe""><infNFe Id=""NFe31261211222333000181550010000070041123456789"" versao=""4.00""><ide><nNF>7004</nNF></ide></infNFe></NFe>")
        Try
            Dim Assinatura As New AssinaturaDigitalClass
            Assinatura.Assinar(Arquivo, "infNFe", Certificado)
            Assert.True(Assinatura.vResultado = 0, Assinatura.vResultadoString)
            Assert.Contains("<X509Certificate>" & Convert.ToBase64String(Certificado.RawData) & "</X509Certificate>", File.ReadAllText(Arquivo))
        Finally
            File.Delete(Arquivo)
        End Try
    End Sub

End Class
