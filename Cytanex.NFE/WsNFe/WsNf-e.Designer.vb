Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WsNFe
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class BloqueioNFe
        
        Private nomeField As String
        
        Private cNPJField As String
        
        Private bloqueadoField As Boolean
        
        Private dataLimiteField As String
        
        Private numeroNotasEmitirField As Integer
        
        Private eQualatorField As Integer
        
        Private telefoneField As String
        
        Private emailField As String
        
        Private ultimaEmitidaField As String
        
        Private dataUltimaField As String
        
        Private horaField As String
        
        '''<remarks/>
        Public Property Nome() As String
            Get
                Return Me.nomeField
            End Get
            Set
                Me.nomeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CNPJ() As String
            Get
                Return Me.cNPJField
            End Get
            Set
                Me.cNPJField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Bloqueado() As Boolean
            Get
                Return Me.bloqueadoField
            End Get
            Set
                Me.bloqueadoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DataLimite() As String
            Get
                Return Me.dataLimiteField
            End Get
            Set
                Me.dataLimiteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NumeroNotasEmitir() As Integer
            Get
                Return Me.numeroNotasEmitirField
            End Get
            Set
                Me.numeroNotasEmitirField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EQualator() As Integer
            Get
                Return Me.eQualatorField
            End Get
            Set
                Me.eQualatorField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Telefone() As String
            Get
                Return Me.telefoneField
            End Get
            Set
                Me.telefoneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Email() As String
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UltimaEmitida() As String
            Get
                Return Me.ultimaEmitidaField
            End Get
            Set
                Me.ultimaEmitidaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DataUltima() As String
            Get
                Return Me.dataUltimaField
            End Get
            Set
                Me.dataUltimaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Hora() As String
            Get
                Return Me.horaField
            End Get
            Set
                Me.horaField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class BoletoEmitidoNfe
        
        Private documentoField As String
        
        Private valorField As Decimal
        
        Private nFeField As String
        
        Private codigoVendaField As String
        
        Private vencimentoField As String
        
        Private nossoNumeroField As String
        
        Private bancoField As String
        
        Private contaField As String
        
        Private agenciaField As String
        
        Private carteiraField As String
        
        Private tipoMonetarioField As String
        
        Private cnpjClienteField As String
        
        Private sequenciaField As Integer
        
        '''<remarks/>
        Public Property Documento() As String
            Get
                Return Me.documentoField
            End Get
            Set
                Me.documentoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Valor() As Decimal
            Get
                Return Me.valorField
            End Get
            Set
                Me.valorField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NFe() As String
            Get
                Return Me.nFeField
            End Get
            Set
                Me.nFeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CodigoVenda() As String
            Get
                Return Me.codigoVendaField
            End Get
            Set
                Me.codigoVendaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Vencimento() As String
            Get
                Return Me.vencimentoField
            End Get
            Set
                Me.vencimentoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NossoNumero() As String
            Get
                Return Me.nossoNumeroField
            End Get
            Set
                Me.nossoNumeroField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Banco() As String
            Get
                Return Me.bancoField
            End Get
            Set
                Me.bancoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Conta() As String
            Get
                Return Me.contaField
            End Get
            Set
                Me.contaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Agencia() As String
            Get
                Return Me.agenciaField
            End Get
            Set
                Me.agenciaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Carteira() As String
            Get
                Return Me.carteiraField
            End Get
            Set
                Me.carteiraField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TipoMonetario() As String
            Get
                Return Me.tipoMonetarioField
            End Get
            Set
                Me.tipoMonetarioField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CnpjCliente() As String
            Get
                Return Me.cnpjClienteField
            End Get
            Set
                Me.cnpjClienteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Sequencia() As Integer
            Get
                Return Me.sequenciaField
            End Get
            Set
                Me.sequenciaField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BloqueioNfeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As BloqueioNFe
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BloqueioNFe)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IncluirBloqueioNfeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AlterarQuantidadeNotaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AlteraUltimaEmissaoNFeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IncluiNossoNumeroReceitaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
End Namespace
