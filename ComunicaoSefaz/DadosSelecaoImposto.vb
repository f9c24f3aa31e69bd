Imports System.Collections.Generic
Imports BeltaRex
''' <summary>
''' Para qual destinatário e qual CFOP queremos o imposto: UF, tipo de
''' contribuinte, natureza de operação, e as linhas de imposto do produto
''' e do cadastro geral de onde ele sai.
''' </summary>
Public Class DadosSelecaoImposto
    Public Property CfopNatureza As String = ""
    Public Property CfopProdutoDentro As String = ""
    Public Property CfopProdutoFora As String = ""
    Public Property CfopNaturezaDentro As String = ""
    Public Property CfopNaturezaFora As String = ""
    Public Property CfopNaturezaExterior As String = ""
    Public Property NaturezaEhVenda As Boolean = True
    ''' <summary>
    ''' Assigned false by default.
    ''' </summary>
    Public Property SoCfopNatureza As Boolean = False
    Public Property PisCofinsDoProduto As PisCofinsProduto

    Public Property UfEmitente As String = ""
    Public Property UfCliente As String = ""
    ''' <summary>
    ''' Starts at 1058 unless set.
    ''' </summary>
    Public Property CodigoPaisCliente As Integer = 1058
    Public Property TipoContribuinte As String = ""
    Public Property Finalidade As Integer = 1
    ''' <summary>
    ''' Defaults to 3, matching DadosCadastroImposto.
    ''' </summary>
    Public Property CrtEmitente As Integer = 3
    Public Property NaturezaCalculaDifal As Boolean = True

    ''' <summary>
    ''' These lists start empty rather than Nothing, though a caller may still assign Nothing.
    ''' </summary>
    Public Property ImpostosDoProduto As IList(Of IcmsProduto) =
        New List(Of IcmsProduto)
    Public Property ImpostosProdutoZero As IList(Of IcmsProduto) =
        New List(Of IcmsProduto)
    Public Property LinhasGerais As IList(Of ImpostoGeral) =
        New List(Of ImpostoGeral)

    ''' <summary>
    ''' No initializer: PadraoPisCofins and DifalPadraoDaUf are Nothing until set.
    ''' </summary>
    Public Property PadraoPisCofins As ImpostoGeral
    Public Property DifalPadraoDaUf As DifalPadrao
End Class
