Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports BeltaRex
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The schema check of the voiding request (ControlaArquivoXML.ValidaArquivoXMLInutilizacao):
''' inutNFe_v4.00.xsd and the signature schema are read from the configured schema folder and
''' every schema error is reported; a valid request gives an empty answer.
''' </summary>
Public Class ValidacaoXsdTests

    ''' <summary>
    ''' Minimal schema: inutNFe needs versao and holds only infInut. infInut needs an xs:ID Id and
    ''' holds a single xJust of at least 15 characters. No Signature element is expected.
    ''' </summary>
    Private Const Esquema As String =
        "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""http://www.portalfiscal.inf.br/nfe"" " &
        "xmlns=""http://www.portalfiscal.inf.br/nfe"" elementFormDefault=""qualified"">" &
        "<xs:element name=""inutNFe""><xs:complexType><xs:sequence><xs:element name=""infInut""><xs:complexType><xs:sequence>" &
        "<xs:element name=""xJust""><xs:simpleType><xs:restriction base=""xs:string""><xs:minLength value=""15""/></xs:restriction></xs:simpleType></xs:element>" &
        "</xs:sequence><xs:attribute name=""Id"" type=""xs:ID"" use=""required""/></xs:complexType></xs:element>" &
        "</xs:sequence><xs:attribute name=""versao"" type=""xs:string"" use=""required""/></xs:complexType></xs:element></xs:schema>"

    Private Const EsquemaAssinatura As String =
        "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""http://www.w3.org/2000/09/xmldsig#"">" &
        "<xs:element name=""Signature"" type=""xs:anyType""/></xs:schema>"

    ''' <summary>
    ''' Unsigned request: "Numeracao pulada por erro" has 25 characters and passes minLength 15,
    ''' while "Curta" has 5 and fails.
    ''' </summary>
    Private Shared Function Pedido(justificativa As String) As XmlDocument
        Dim doc As New XmlDocument()
        doc.LoadXml("<inutNFe versao=""4.00"" xmlns=""http://www.portalfiscal.inf.br/nfe""><infInut Id=""ID35250001"">" &
                    "<xJust>" & justificativa & "</xJust></infInut></inutNFe>")
        Return doc
    End Function

    <Fact>
    Public Sub PedidoForaDoEsquemaTemErroEValidoNao()
        BancoLocal.Prepara()
        ' A GUID-named temp folder keeps runs from sharing or overwriting each other's schema
        ' files.
        Dim pasta = Path.Combine(Path.GetTempPath(), "esquemas-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(pasta)
        File.WriteAllText(Path.Combine(pasta, "inutNFe_v4.00.xsd"), Esquema)
        File.WriteAllText(Path.Combine(pasta, "xmldsig-core-schema_v1.01.xsd"), EsquemaAssinatura)
        ' The private Configuracao list is replaced through reflection with one entry whose
        ' EnderecoSchema is the temp folder. The check then reads these two schemas, not the
        ' configured ones.
        Dim controle As New ControlaArquivoXML()
        ' The schema folder as the configuration (ConfiguracaoTransmissao.EnderecoSchema) gives it.
        GetType(ControlaArquivoXML).GetField("Configuracao", BindingFlags.NonPublic Or BindingFlags.Instance).
            SetValue(controle, New List(Of Percistencia.Configuracao) From {New Percistencia.Configuracao With {.EnderecoSchema = pasta}})

        ' A valid request gives an empty string, even unsigned, because this schema's infInut
        ' sequence requires no Signature.
        Assert.Equal("", controle.ValidaArquivoXMLInutilizacao(Pedido("Numeracao pulada por erro")))
        ' A schema error gives the fixed prefix followed by the messages, which name the failing
        ' xJust element.
        Dim erros = controle.ValidaArquivoXMLInutilizacao(Pedido("Curta"))
        Assert.StartsWith("Erros encontrados na validação do NF-e:", erros)
        Assert.Contains("xJust", erros)
    End Sub

End Class
