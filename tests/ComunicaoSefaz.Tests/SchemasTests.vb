Imports System.IO
Imports System.Xml
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The SEFAZ schemas that scripts/schemas-setup.sh puts in the schema folder of the configuration
''' (C:\Schemas, read under the working folder): a voiding request signed as the transmission signs
''' it (TransmissaoNFe.Inutilizar) passes ControlaArquivoXML's check, and one the schema refuses
''' does not. Needs the test certificate of scripts/cert-setup.sh.
''' </summary>
Public Class SchemasTests

    Private Shared Function Pedido(justificativa As String) As XmlDocument
        Dim doc As New XmlDocument()
        doc.LoadXml("<inutNFe versao=""4.00"" xmlns=""http://www.portalfiscal.inf.br/nfe""><infInut Id=""ID35241122233300018155001000000007000000009"">" &
                    "<tpAmb>2</tpAmb><xServ>INUTILIZAR</xServ><cUF>35</cUF><ano>24</ano><CNPJ>11222333000181</CNPJ><mod>55</mod>" &
                    "<serie>1</serie><nNFIni>7</nNFIni><nNFFin>9</nNFFin><xJust>" & justificativa & "</xJust></infInut></inutNFe>")
        Return doc
    End Function

    ''' <summary>Runs scripts/schemas-setup.sh for the folder when its schemas are not there yet.</summary>
    Private Shared Sub Esquemas(pasta As String)
        If File.Exists(Path.Combine(pasta, "inutNFe_v4.00.xsd")) Then Return
        Dim acima = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not File.Exists(Path.Combine(acima.FullName, "scripts", "schemas-setup.sh"))
            acima = acima.Parent
        End While
        Using script = Process.Start(New ProcessStartInfo("sh", $"""{Path.Combine(acima.FullName, "scripts", "schemas-setup.sh")}"" ""{pasta}""") With {.UseShellExecute = False})
            script.WaitForExit()
            Assert.Equal(0, script.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub InutilizacaoAssinadaValidaEErradaNao()
        BancoLocal.Prepara()
        Esquemas(Path.GetFullPath("C:/Schemas"))
        ' The transmission's certificate (TransmissaoNFe.Inutilizar): the row scripts/cert-setup.sh stores.
        Assert.True(New BeltaRex.ADO.AdoCertificado("FENRAVAN", "FENRAVAN", "").Lista("11222333000181", "", "", False).Count > 0,
                    "no certificate stored: run scripts/cert-setup.sh")
        Dim assinatura As New CertificadoDigital(BancoLocal.NomeProjeto, "FENRAVAN")
        Dim certificado = assinatura.RecuperaCertificado("11222333000181")
        Dim controle As New ControlaArquivoXML()

        Assert.Equal("", controle.ValidaArquivoXMLInutilizacao(assinatura.Assinar(certificado, Pedido("Numeracao pulada por erro de sistema"), "infInut")))
        Dim erros = controle.ValidaArquivoXMLInutilizacao(assinatura.Assinar(certificado, Pedido("Curta"), "infInut"))
        Assert.StartsWith("Erros encontrados na validação do NF-e:", erros)
        Assert.Contains("xJust", erros)
        Assert.StartsWith("Erros encontrados", controle.ValidaArquivoXMLInutilizacao(Pedido("Numeracao pulada por erro de sistema")))
    End Sub

End Class
