' Decides the tax for one item and produces its ICMS rows. Resolver gathers the context, the
' product's CFOPs and own PIS/COFINS, candidate ICMS rows, general rows and the PIS/COFINS and
' DIFAL defaults from an IFonteImposto into DadosSelecaoImposto, and leaves the choice to
' SelecaoImposto.Resolver. ListaIcms calls Resolver, then fetches concrete rows by the origin
' chosen or builds one row from the result. ImpostoDoCfop goes through ListaIcms and locates the
' row for the CFOP. Caching lives in the source, so LimpaCache acts only on FonteImpostoBanco.
Imports ComunicaoSefaz
Imports BeltaRex

''' <summary>
''' Decide qual é o imposto que vai ser utilizado para o calculo de uma nota/item
''' É aqui que a regra é aplicada.
''' </summary>
Public Class ResolvedorImposto

    Private ReadOnly Fonte As IFonteImposto

    Public Sub New(ByVal fonteDoImposto As IFonteImposto)
        ' Every lookup goes through Fonte, so a missing source is rejected here instead of failing
        ' later.
        If fonteDoImposto Is Nothing Then Throw New ArgumentNullException("fonteDoImposto")
        Me.Fonte = fonteDoImposto
    End Sub

    Public Shared Function ComBanco() As ResolvedorImposto
        Return New ResolvedorImposto(New FonteImpostoBanco())
    End Function

    ''' <summary>
    ''' A null context means all ContextoImposto defaults; the CFOP keeps only the part before the
    ''' first "-".
    ''' </summary>
    Public Function Resolver(ByVal codigoProduto As Long, ByVal cfopNatureza As String, ByVal ctx As ContextoImposto) As ImpostoResolvido
        Dim c As ContextoImposto = If(ctx, New ContextoImposto())

        Dim d As New DadosSelecaoImposto()

        d.CfopNatureza = CodigoDoCfop(cfopNatureza)
        d.UfEmitente = c.UfEmitente
        d.UfCliente = c.UfCliente
        d.CodigoPaisCliente = c.CodigoPaisCliente
        d.TipoContribuinte = c.TipoContribuinte
        d.Finalidade = c.Finalidade
        d.CrtEmitente = c.CrtEmitente
        d.NaturezaCalculaDifal = c.NaturezaCalculaDifal
        d.CfopNaturezaDentro = c.CfopNaturezaDentro
        d.CfopNaturezaFora = c.CfopNaturezaFora
        d.CfopNaturezaExterior = c.CfopNaturezaExterior
        d.NaturezaEhVenda = c.NaturezaEhVenda
        d.SoCfopNatureza = c.SoCfopInformado

        ' When the product is not found, its CFOPs and own PIS/COFINS stay unset in the selection
        ' data.
        Dim prod As BeltaRex.Produto = Fonte.ProdutoDaNota(codigoProduto)
        If prod IsNot Nothing Then
            d.CfopProdutoDentro = If(prod.CfopDentro, "")
            d.CfopProdutoFora = If(prod.CfopFora, "")
            If prod.TemPisCofinsProprio Then
                d.PisCofinsDoProduto = New PisCofinsProduto() With {
                    .Cst = prod.CstPisCofins.Trim(),
                    .AliquotaPis = prod.AliquotaPis,
                    .AliquotaCofins = prod.AliquotaCofins
                }
            End If
        End If

        ' Each list is coalesced to an empty one so selection never receives Nothing, and all ICMS
        ' lookups are keyed by the client's state.
        d.ImpostosDoProduto = If(Fonte.ImpostosDoProduto(codigoProduto, c.UfCliente), New List(Of IcmsProduto)())
        d.ImpostosProdutoZero = If(Fonte.ImpostosProdutoZero(c.UfCliente), New List(Of IcmsProduto)())
        d.LinhasGerais = If(Fonte.LinhasGerais(), New List(Of ImpostoGeral)())

        ' Both defaults may be Nothing, which the selection receives as is.
        d.PadraoPisCofins = Fonte.PadraoPisCofins()
        d.DifalPadraoDaUf = Fonte.DifalPadrao(c.UfCliente)

        Return SelecaoImposto.Resolver(d)
    End Function

    Public Function ListaIcms(ByVal codigoProduto As Long, ByVal codigoImposto As Long, ByVal cfop As String, ByVal ctx As ContextoImposto, Optional ByRef resolvido As ImpostoResolvido = Nothing) As List(Of IcmsProduto)
        ' resolvido is written even when nothing is found, so the caller can inspect why the list
        ' is empty.
        resolvido = Nothing
        Dim c As ContextoImposto = If(ctx, New ContextoImposto())
        Dim ri As ImpostoResolvido = Resolver(codigoProduto, cfop, c)
        resolvido = ri

        ' An unresolved item gets an empty list, not the fallback row built below.
        If ri Is Nothing OrElse Not ri.Encontrado Then Return New List(Of IcmsProduto)()

        Dim icms As List(Of IcmsProduto) = Nothing
        Select Case ri.Origem
            ' The legacy list is filtered by the given tax code first, and if that yields nothing
            ' it is retried with 0; for example, code 5 with no rows is retried unfiltered.
            Case OrigemImposto.ListaLegadaDoProduto
                icms = Fonte.ListaLegada(codigoProduto, c.UfCliente, codigoImposto, c.Origem, ri.CfopUsado)
                If icms Is Nothing OrElse icms.Count = 0 Then
                    If codigoImposto <> 0 Then icms = Fonte.ListaLegada(codigoProduto, c.UfCliente, 0, c.Origem, ri.CfopUsado)
                End If
            ' Any other origin leaves icms Nothing, which leads to the single converted row below.
            Case OrigemImposto.ProdutoZeroPorCfop
                icms = Fonte.ProdutoZeroPorCfop(c.UfCliente, c.Origem, ri.CfopUsado)
        End Select

        If icms Is Nothing OrElse icms.Count = 0 Then
            ' The fallback row is built from the resolved result for the client's state, with 0 as
            ' the last argument.
            icms = New List(Of IcmsProduto)() From {ConversaoImposto.IcmsProdutoDe(ri, c.UfCliente, 0)}
        End If

        ' The resolved PIS/COFINS is applied to every row, including the fallback row.
        For Each icm In icms
            ConversaoImposto.AplicaPisCofinsResolvido(icm, ri)
        Next
        Return icms
    End Function

    Public Function ImpostoDoCfop(ByVal codigoProduto As Long, ByVal codigoImposto As Long, ByVal cfop As String, ByVal ctx As ContextoImposto, ByRef lista As List(Of IcmsProduto), ByRef indice As Integer) As Boolean
        ' Both outputs are reset first, so a False result leaves an empty list and index -1.
        lista = New List(Of IcmsProduto)()
        indice = -1

        Dim ri As ImpostoResolvido = Nothing
        Dim l As List(Of IcmsProduto) = ListaIcms(codigoProduto, codigoImposto, cfop, ctx, ri)
        If l Is Nothing OrElse l.Count = 0 Then Return False

        indice = PosicaoDoCfop(l, cfop)
        ' ListaIcms returns rows only for a found result, so ri is set here, and when no row
        ' matches the CFOP the first row is used.
        If indice < 0 AndAlso ri IsNot Nothing Then indice = 0
        If indice < 0 Then Return False

        lista = l
        Return True
    End Function

    ''' <summary>
    ''' Both sides go through CodigoDoCfop, so "5102 - texto" matches a row whose CFOP is "5102";
    ''' the first match wins.
    ''' </summary>
    Private Shared Function PosicaoDoCfop(ByVal lista As List(Of IcmsProduto), ByVal cfop As String) As Integer
        If lista Is Nothing Then Return -1
        Dim alvo As String = CodigoDoCfop(cfop)
        For i As Integer = 0 To lista.Count - 1
            If lista(i) IsNot Nothing AndAlso CodigoDoCfop(lista(i).CFOP) = alvo Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Other IFonteImposto implementations are left untouched.
    ''' </summary>
    Public Sub LimpaCache()
        Dim b = TryCast(Fonte, FonteImpostoBanco)
        If b IsNot Nothing Then b.LimpaCache()
    End Sub

    ''' <summary>
    ''' Keeps product rows whose normalized CFOP equals the target and whose state equals the
    ''' client's state, ignoring case and surrounding spaces.
    ''' </summary>
    Private Function LinhasDoProduto(ByVal codigoProduto As Long, ByVal c As ContextoImposto, ByVal cfop As String) As List(Of IcmsProduto)
        Dim todas As List(Of IcmsProduto) = Fonte.ImpostosDoProduto(codigoProduto, c.UfCliente)
        Dim r As New List(Of IcmsProduto)()
        If todas Is Nothing Then Return r
        Dim alvo As String = CodigoDoCfop(cfop)
        For Each l In todas
            If l Is Nothing Then Continue For
            If ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(l.CFOP) = alvo Then
                If String.Equals((If(l.Estado, "")).Trim(), c.UfCliente, StringComparison.OrdinalIgnoreCase) Then r.Add(l)
            End If
        Next
        Return r
    End Function

    ''' <summary>
    ''' Null entries are dropped along with rows that belong to a real product.
    ''' </summary>
    Public Shared Function SoProdutoZero(ByVal lista As List(Of IcmsProduto)) As List(Of IcmsProduto)
        If lista Is Nothing Then Return New List(Of IcmsProduto)()
        Return lista.Where(Function(i) i IsNot Nothing AndAlso i.CodigoProduto = 0).ToList()
    End Function

    ''' <summary>
    ''' Split always returns at least one element, so s(0) exists even for empty or null input, and
    ''' only the text before the first "-" is normalized.
    ''' </summary>
    Private Shared Function CodigoDoCfop(ByVal texto As String) As String
        Dim s As String() = (If(texto, "")).Split(New Char() {"-"c})
        Return ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(s(0))
    End Function

End Class
