Imports System.Security.Cryptography.X509Certificates
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The answer of CadConsultaCadastro4 read into ResultadoConsultaUF, and the conference that
''' stops at the reference UF when it answers.
''' </summary>
Public Class ConsultaCadastroSefazTests

    ''' <summary>
    ''' A cStat 111 reply with one infCad, wrapped in the SOAP 1.2 envelope and nfeResultMsg; it has
    ''' IEUnica but no IEAtual, which the first test relies on.
    ''' </summary>
    Private Const Resposta111 As String =
        "<?xml version=""1.0"" encoding=""utf-8""?>" &
        "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope""><soap:Body>" &
        "<nfeResultMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro4"">" &
        "<retConsCad versao=""2.00"" xmlns=""http://www.portalfiscal.inf.br/nfe""><infCons>" &
        "<verAplic>SP_1</verAplic><cStat>111</cStat><xMotivo>Consulta cadastro com uma ocorrencia</xMotivo>" &
        "<UF>SP</UF><CNPJ>11222333000181</CNPJ>" &
        "<infCad><IE>110042490114</IE><CNPJ>11222333000181</CNPJ><UF>SP</UF><cSit>1</cSit><indCredNFe>1</indCredNFe>" &
        "<xNome>EMPRESA TESTE LTDA</xNome><IEUnica>110042490114</IEUnica>" &
        "<ender><xLgr>RUA A</xLgr><nro>10</nro><xBairro>CENTRO</xBairro><cMun>3550308</cMun><xMun>SAO PAULO</xMun><CEP>01001000</CEP></ender>" &
        "</infCad></infCons></retConsCad></nfeResultMsg></soap:Body></soap:Envelope>"

    <Fact>
    Public Sub RespostaComInscricaoViraEncontradoComEndereco()
        ' InterpretarResposta is handed the queried UF and the raw reply text, with no transport
        ' involved.
        Dim r = ConsultaCadastroSefaz.InterpretarResposta("SP", Resposta111)

        Assert.Equal(StatusConsultaUF.Encontrado, r.Status)
        Assert.Equal("111", r.cStat)
        ' Assert.Single checks that exactly one inscrição was read and returns it for the field
        ' checks.
        Dim inscricao = Assert.Single(r.Inscricoes)
        Assert.Equal("110042490114", inscricao.IE)
        Assert.Equal("1", inscricao.cSit)
        ' Without IEAtual the IEUnica is taken.
        Assert.Equal("110042490114", inscricao.IEAtual)
        Assert.Equal("SAO PAULO", inscricao.Endereco.xMun)
        Assert.Equal("01001000", inscricao.Endereco.CEP)
    End Sub

    <Fact>
    Public Sub SoapFaultViraErroComOTextoDoFault()
        Dim fault = "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope""><soap:Body><soap:Fault>" &
                    "<soap:Code><soap:Value>soap:Receiver</soap:Value></soap:Code>" &
                    "<soap:Reason><soap:Text xml:lang=""pt"">Certificado invalido</soap:Text></soap:Reason>" &
                    "</soap:Fault></soap:Body></soap:Envelope>"

        ' The fault body carries no retConsCad at all, only a code and a reason text.
        Dim r = ConsultaCadastroSefaz.InterpretarResposta("MG", fault)

        Assert.Equal(StatusConsultaUF.Erro, r.Status)
        ' The fault's reason text reaches xMotivo prefixed with "SOAP Fault: ", and no inscrições
        ' are returned.
        Assert.Equal("SOAP Fault: Certificado invalido", r.xMotivo)
        Assert.Empty(r.Inscricoes)
    End Sub

    ''' <summary>
    ''' TransporteGravado records every URL and envelope it is given and always answers with
    ''' Resposta111, so any UF asked finds the company at once.
    ''' </summary>
    Private Class TransporteGravado
        Implements ITransporteSefaz
        Public ReadOnly Urls As New List(Of String)
        Public ReadOnly Envelopes As New List(Of String)
        Public Function Enviar(url As String, envelope As String, cert As X509Certificate2) As String Implements ITransporteSefaz.Enviar
            ' A single lock on Urls guards both lists, keeping each URL paired with its envelope
            ' if sends arrive from several threads.
            SyncLock Urls
                Urls.Add(url)
                Envelopes.Add(envelope)
            End SyncLock
            Return Resposta111
        End Function
    End Class

    <Fact>
    Public Sub ConferenciaConsultaSoAUfDeReferenciaQuandoElaAcha()
        Dim transporte As New TransporteGravado
        ' The certificate factory returns an empty certificate, the query factory wraps the
        ' recording transport, and the third delegate returns Nothing for any CNPJ.
        Dim conferencia As New ConferenciaCadastroSefaz(
            Function(cnpjEmpresa) New X509Certificate2(),
            Function(cert) New ConsultaCadastroSefaz(transporte, cert),
            Function(cnpj) Nothing)

        ' The company's CNPJ is given formatted, and the envelope check below shows that only its
        ' 14 digits are sent.
        Dim dados = conferencia.Conferir("11.222.333/0001-81", "99888777000100", "SP")

        Assert.NotNull(dados)
        ' Exactly one request may go out, and it must go to the SP entry of the UF table, because
        ' the reference UF answered with a match.
        Dim url = Assert.Single(transporte.Urls)
        Assert.Equal(ConsultaCadastroSefaz.UFs.First(Function(u) u.Sigla = "SP").Url, url)
        Assert.Contains("<UF>SP</UF><CNPJ>11222333000181</CNPJ>", transporte.Envelopes(0))
    End Sub

End Class
