Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

'
'Client proxy of the SEFAZ web service NFeDistribuicaoDFe (SOAP 1.2), written from its callers: the
'constructor, the operation they call and what SoapHttpClientProtocol gives (Url, Timeout,
'ClientCertificates, Dispose).
'
Namespace WsDistribuicao

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="NFeDistribuicaoDFeSoap12", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeDistribuicaoDFe")>  _
    Partial Public Class NFeDistribuicaoDFe
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            ' The base class would otherwise send a SOAP 1.1 envelope, not the Soap12 binding
            ' declared on the class.
            Me.SoapVersion = System.Web.Services.Protocols.SoapProtocolVersion.Soap12
            ' The address comes from project settings each time an instance is built, and a later
            ' Url change affects only that instance.
            Me.Url = Global.ComunicaoSefaz.My.MySettings.Default.ComunicaoSefaz_WsDistribuicao_NFeDistribuicaoDFe
        End Sub

        ''' <summary>
        ''' Wrapped style nests the parameter inside an nfeDistDFeInteresse element in the service
        ''' namespace, and the reply is read from the matching response wrapper. The other three
        ''' proxies use bare style instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeDistribuicaoDFe/nfeDistDFeInteresse", RequestNamespace:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeDistribuicaoDFe", ResponseNamespace:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeDistribuicaoDFe", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function nfeDistDFeInteresse(ByVal nfeDadosMsg As System.Xml.XmlNode) As System.Xml.XmlNode
            ' The base class looks up this operation by the name string, so renaming the method
            ' requires changing it too. SOAP faults surface here as exceptions.
            Dim results() As Object = Me.Invoke("nfeDistDFeInteresse", New Object() {nfeDadosMsg})
            ' Index 0 holds the deserialized return node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
    End Class
End Namespace
