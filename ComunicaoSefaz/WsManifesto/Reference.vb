Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

'
'Client proxy of the SEFAZ web service NFeRecepcaoEvento4 (SOAP 1.2), written from its callers: the
'constructor, the operation they call and what SoapHttpClientProtocol gives (Url, Timeout,
'ClientCertificates, Dispose).
'
Namespace WsManifesto

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="NFeRecepcaoEvento4Soap12", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")>  _
    Partial Public Class NFeRecepcaoEvento4
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            ' Without this the request goes out as SOAP 1.1 rather than the Soap12 binding the
            ' class declares.
            Me.SoapVersion = System.Web.Services.Protocols.SoapProtocolVersion.Soap12
            ' The endpoint comes from project settings at construction, and changing Url
            ' afterwards affects only this instance.
            Me.Url = Global.ComunicaoSefaz.My.MySettings.Default.ComunicaoSefaz_WsManifesto_NFeRecepcaoEvento4
        End Sub

        ''' <summary>
        ''' Bare style sends the passed node directly as body content in the NFeRecepcaoEvento4
        ''' namespace, with no operation-named wrapper. The reply's nfeResultMsg element is read
        ''' back the same way.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4/nfeRecepcaoEventoNF", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function nfeRecepcaoEventoNF(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")> ByVal nfeDadosMsg As System.Xml.XmlNode) As <System.Xml.Serialization.XmlElementAttribute("nfeResultMsg", [Namespace]:="http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")> System.Xml.XmlNode
            ' The name string must match this method, because Invoke uses it to find the
            ' operation's attribute metadata. A SOAP fault is thrown from this call.
            Dim results() As Object = Me.Invoke("nfeRecepcaoEventoNF", New Object() {nfeDadosMsg})
            ' The array carries the one return value at index 0.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
    End Class
End Namespace
