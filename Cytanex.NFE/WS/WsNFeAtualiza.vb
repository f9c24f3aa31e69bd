Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel

Namespace WS
    '''<summary>
    ''' Client proxy of the WsNFeAtualiza.asmx update service (PAtualizacao beside it). Written from its
    ''' caller, ModAtualizacaoAutomatica, which sets Url before each use.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WsNFeAtualizaSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class WsNFeAtualiza
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            ' Only the base SoapHttpClientProtocol constructor runs, so this constructor picks no
            ' endpoint or timeout, and the inherited defaults apply until a caller changes them.
            MyBase.New
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Retorna_Dados_WService_Atualizacao", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Retorna_Dados_WService_Atualizacao(ByVal CNPJ As String) As PAtualizacao
            ' Invoke finds this method's SOAP action and namespaces through the name string, so
            ' the string must stay identical to the function name. The single CNPJ value becomes
            ' the wrapped request element. The call blocks until the reply arrives, and a server
            ' fault is raised as an exception.
            Dim results() As Object = Me.Invoke("Retorna_Dados_WService_Atualizacao", New Object() {CNPJ})
            ' Element 0 holds the deserialized return value, and casting a Nothing value gives
            ' Nothing rather than an error.
            Return CType(results(0),PAtualizacao)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Atualuza_Dados_WService_UltimaAtualizacao", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Atualuza_Dados_WService_UltimaAtualizacao(ByVal CNPJ As String, ByVal Versao As String)
            ' The array order, CNPJ then Versao, must match the parameter order. Nothing is
            ' returned, so success is known only by the absence of an exception.
            Me.Invoke("Atualuza_Dados_WService_UltimaAtualizacao", New Object() {CNPJ, Versao})
        End Sub
    End Class
End Namespace
