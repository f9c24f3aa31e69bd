' Holds one item of a devolution note as a plain data object: product identity, quantities and
' values, plus fields for ICMS, ICMS ST, IPI and PIS/COFINS. It has no behaviour beyond a
' constructor that gives most properties a starting value. Callers fill it and read it back.
Namespace Percistencia

Public Class DevolucaoItemNFe

    ''' <summary>
    ''' Sets every string to empty and every number to zero, with two exceptions. Estado and
    ''' Lista_CFOP are not assigned, so they stay Nothing and readers must check for that.
    ''' CodMercadoria is not assigned either, but as an Integer it starts at zero anyway.
    ''' </summary>
    Public Sub New()

        IdImposto = 0
        IdImposto_Cadastrado = 0
        NumeroItem = 0

        CodigoProduto = ""
        Descricao = ""
        DescricaoMercadoria = ""

        Me.NCM = ""
        Me.CEST = ""
        Me.CFOP = ""
        Me.Unidade = ""

        QuantidadeNF = 0
        Quantidade = 0
        ValorUnitario = 0
        ValorTotal = 0

        ValorOutros = 0
        Origem = ""

        CST_ICMS = ""
        ModBC = ""
        BaseICMS = 0
        AliquotaICMS = 0
        ValorICMS = 0
        pRedBC = 0

        ModBCST = ""
        pMVAST = 0
        pRedBCST = 0
        BaseICMSST = 0
        AliquotaICMSST = 0
        ValorICMSST = 0

        CST_IPI = ""
        cEnq = ""
        vBC_IPI = 0
        pIPI = 0
        ValorIPI = 0
        ValorIPINF = 0

        CST_PisCofins = ""
        Pis = 0
        Cofins = 0



    End Sub

    Public Property IdImposto As Integer
    Public Property IdImposto_Cadastrado As Integer
    Public Property Estado As String
    Public Property NumeroItem As Integer
    Public Property CodigoProduto As String
    Public Property Descricao As String
    Public Property CodMercadoria As Integer
    Public Property DescricaoMercadoria As String
    Public Property NCM As String
    Public Property CEST As String
    Public Property CFOP As String
    Public Property Unidade As String
    ''' <summary>
    ''' QuantidadeNF and Quantidade are kept as separate values, and nothing in this class keeps
    ''' them in step.
    ''' </summary>
    Public Property QuantidadeNF As Decimal
    Public Property Quantidade As Decimal
    Public Property ValorUnitario As Decimal
    Public Property ValorTotal As Decimal
    Public Property ValorOutros As Decimal
    Public Property Origem As String

    Public Property CST_ICMS As String
    Public Property ModBC As String
    Public Property BaseICMS As Decimal
    Public Property AliquotaICMS As Decimal
    Public Property ValorICMS As Decimal
    Public Property pRedBC As Decimal

    Public Property ModBCST As String
    Public Property pMVAST As Decimal
    Public Property pRedBCST As Decimal
    Public Property BaseICMSST As Decimal
    Public Property AliquotaICMSST As Decimal
    Public Property ValorICMSST As Decimal

    Public Property CST_IPI As String
    Public Property cEnq As String
    Public Property vBC_IPI As Decimal
    Public Property pIPI As Decimal
    Public Property ValorIPI As Decimal
    ''' <summary>
    ''' ValorIPI and ValorIPINF are likewise independent, and both start at zero.
    ''' </summary>
    Public Property ValorIPINF As Decimal

    ''' <summary>
    ''' Starts as Nothing, so a list must be assigned before entries are added.
    ''' </summary>
    Public Property Lista_CFOP As List(Of PProduto_Imposto)

    Public Property CST_PisCofins As String
    Public Property Pis As Decimal
    Public Property Cofins As Decimal


End Class

End Namespace
