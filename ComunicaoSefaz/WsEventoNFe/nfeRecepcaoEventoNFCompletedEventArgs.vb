Option Strict On
Option Explicit On


Namespace WsEventoNFe
    
    ''' <summary>
    ''' Carries the outcome of an asynchronous event-reception service call to completion handlers:
    ''' the base class keeps the error, cancellation flag and caller's state, while the raw results
    ''' array is stored here and its first element is exposed as an XML node.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class nfeRecepcaoEventoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the call's return values as passed in; only element 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' An error or cancellation throws here instead of returning a node, so test Error
                ' and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' A Nothing element yields Nothing, while an empty array makes this index throw.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
End Namespace
