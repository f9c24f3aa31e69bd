Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WsNFe

    '''<summary>
    ''' Client proxy of the WsNFe.asmx licence service (BloqueioNFe and BoletoEmitidoNfe beside it in
    ''' WsNf-e.Designer.vb). Written from its callers, ControleBloqueioNFe and ControleBloqueioNFeDapper,
    ''' which set Url before each use.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WsNFeSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class WsNFe
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            ' Only the base constructor runs, so timeout, credentials and proxy keep the values
            ' inherited from SoapHttpClientProtocol.
            MyBase.New
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BloqueioNfe", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BloqueioNfe(ByVal CNPJ As String) As BloqueioNFe
            ' The string must equal the method name because Invoke reads the SOAP action and
            ' namespaces through it. The call is synchronous, and a server fault surfaces as a
            ' SoapException.
            Dim results() As Object = Me.Invoke("BloqueioNfe", New Object() {CNPJ})
            ' With Option Strict Off, this cast of element 0 is checked only at run time. A
            ' Nothing value stays Nothing instead of failing.
            Return CType(results(0),BloqueioNFe)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IncluirBloqueioNfe", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IncluirBloqueioNfe(ByVal Bloqueio As BloqueioNFe) As String
            ' XmlSerializer turns the whole BloqueioNFe object into the request body, so its
            ' public serializable members decide what the server receives.
            Dim results() As Object = Me.Invoke("IncluirBloqueioNfe", New Object() {Bloqueio})
            ' The reply is read as text, and a Nothing element casts to Nothing rather than
            ' raising an error.
            Return CType(results(0),String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AlterarQuantidadeNota", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AlterarQuantidadeNota(ByVal Quantidade As Integer, ByVal CNPJ As String) As Boolean
            ' Quantidade comes before CNPJ here, unlike the other CNPJ methods. The array must
            ' follow the signature order exactly, or the values land in the wrong request
            ' elements.
            Dim results() As Object = Me.Invoke("AlterarQuantidadeNota", New Object() {Quantidade, CNPJ})
            ' Casting Nothing to Boolean yields False, so if element 0 were Nothing it would read
            ' the same as an explicit False from the server.
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AlteraUltimaEmissaoNFe", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AlteraUltimaEmissaoNFe(ByVal CNPJ As String, ByVal NFe As String, ByVal Total As Integer) As Boolean
            ' Three values go out in signature order: CNPJ, then the NFe string, then the Integer
            ' Total.
            Dim results() As Object = Me.Invoke("AlteraUltimaEmissaoNFe", New Object() {CNPJ, NFe, Total})
            ' False here is the same ambiguous answer as in AlterarQuantidadeNota. Transport
            ' errors and faults come as exceptions, not as False.
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IncluiNossoNumeroReceita", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IncluiNossoNumeroReceita(ByVal IDEmpresa As String, ByVal Boleto As BoletoEmitidoNfe) As Boolean
            ' IDEmpresa travels as a plain string beside the serialized BoletoEmitidoNfe, and both
            ' are wrapped in one IncluiNossoNumeroReceita element in the tempuri namespace.
            Dim results() As Object = Me.Invoke("IncluiNossoNumeroReceita", New Object() {IDEmpresa, Boleto})
            ' The Boolean reply is the only success signal this method gives its callers.
            Return CType(results(0),Boolean)
        End Function
    End Class
End Namespace
