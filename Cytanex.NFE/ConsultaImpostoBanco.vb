' Finds the tax setup to use for a product on an invoice, returning Nothing when none applies.
' When built with a resolver, Buscar hands the whole lookup to PelaRegraGeral. Otherwise it reads
' the product's own ICMS records through DAOProduto, and if none are found it uses the destination
' state's default. Converter maps a product record to ImpostoCadastrado for both product-record
' paths. CadastradosDoProduto lists the state/CFOP pairs already registered for a product.
Option Strict On
Option Explicit On

Imports ComunicaoSefaz
Imports BeltaRex

''' <summary>
''' Implementação do <see cref="IConsultaImposto"/> para o desktop:
''' lê do mesmo banco do sistema. Pela regra geral quando recebe um
''' resolvedor; senão, pelo cadastro direto do produto e, na falta
''' dele, pelo padrão do estado.
''' </summary>
Public Class ConsultaImpostoBanco
    Implements IConsultaImposto

    Private ReadOnly _produtos As New DAOProduto
    Private ReadOnly _resolvedor As ResolvedorImposto
    Private ReadOnly _contexto As Func(Of ContextoImposto)

    ''' <summary>
    ''' Leaves the resolver unset, so Buscar always takes the direct product-record path.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <param name="contexto">
    ''' Fornece a UF de destino, o contribuinte e o regime do momento
    ''' da emissão. Se vier vazio ou devolver Nothing, usa um contexto
    ''' novo.
    ''' </param>
    Public Sub New(resolvedor As ResolvedorImposto, contexto As Func(Of ContextoImposto))
        _resolvedor = resolvedor
        _contexto = contexto
    End Sub

    Public Function Buscar(codigoImposto As Long, produtoId As Long, uf As String, cfop As String) As ImpostoCadastrado _
        Implements IConsultaImposto.Buscar
        ' With a resolver present, its answer is final, even when it is Nothing; the
        ' product-record and state-default lookups below are not tried.
        If _resolvedor IsNot Nothing Then Return PelaRegraGeral(codigoImposto, produtoId, uf, cfop)

        Dim lista As List(Of IcmsProduto) = Nothing
        If codigoImposto > 0 Then
            lista = _produtos.Lista_IcmsProduto(produtoId, uf, codigoImposto, "", cfop, "")
        End If
        If lista Is Nothing OrElse lista.Count = 0 Then
            ' Retries with the tax code replaced by zero when the specific code gives nothing or
            ' was not positive.
            lista = _produtos.Lista_IcmsProduto(produtoId, uf, 0, "", cfop, "")
        End If

        If lista IsNot Nothing AndAlso lista.Count > 0 Then
            ' Only the first record is used when the query returns several.
            Dim resultado = Converter(lista(0), uf, doPadrao:=False)
            resultado.Origem = "cadastro do produto"
            Return resultado
        End If

        ' Sem nada cadastrado para o produto, usa o padrão do estado de
        ' destino.
        Dim padrao As DifalPadrao = Nothing
        Try
            ' A repository failure is treated the same as having no default for the state.
            padrao = New ADODifalPadraoRepository().ObterPorEstado(uf)
        Catch ex As Exception
            padrao = Nothing
        End Try
        ' A default is accepted only when its CFOP has exactly four characters; otherwise the
        ' method returns Nothing.
        If padrao IsNot Nothing AndAlso padrao.CFOP IsNot Nothing AndAlso padrao.CFOP.Length = 4 Then
            Return New ImpostoCadastrado With {
                .Uf = padrao.Estado,
                .Cfop = padrao.CFOP,
                .Cst = padrao.CST,
                .AliquotaIcms = padrao.PerInterEstadual,
                .VeioDoDifalPadrao = True,
                .Origem = ConversaoImposto.TextoDaOrigem(New ImpostoResolvido With {.Origem = OrigemImposto.Padrao}, uf)
            }
        End If
        Return Nothing
    End Function

    Private Function PelaRegraGeral(codigoImposto As Long, produtoId As Long, uf As String, cfop As String) As ImpostoCadastrado
        Try
            ' Covers both a missing delegate and a delegate that returns Nothing (next line), so
            ' the resolver always gets a context.
            Dim contexto = If(_contexto Is Nothing, New ContextoImposto, _contexto())
            If contexto Is Nothing Then contexto = New ContextoImposto
            Dim resolvido As ImpostoResolvido = Nothing
            ' The uf argument is not passed to the resolver; it is used only to fill a missing
            ' state and to build the origin text.
            Dim icms = _resolvedor.ListaIcms(produtoId, codigoImposto, cfop,
                                             contexto, resolvido)
            If icms Is Nothing OrElse icms.Count = 0 Then Return Nothing

            ' Marks the result as coming from the default when the resolver reports
            ' OrigemImposto.Padrao.
            Dim pelaEmpresa = resolvido IsNot Nothing AndAlso resolvido.Origem = OrigemImposto.Padrao
            Dim resultado = Converter(icms(0), uf, pelaEmpresa)
            resultado.Origem = ConversaoImposto.TextoDaOrigem(resolvido, uf)
            Return resultado
        Catch
            Return Nothing
        End Try
    End Function

    Public Function CadastradosDoProduto(produtoId As Long) As List(Of String) Implements IConsultaImposto.CadastradosDoProduto
        Dim resultado As New List(Of String)
        Dim lista = _produtos.Lista_IcmsProduto(produtoId, "", 0, "", "", "")
        If lista Is Nothing Then Return resultado

        For Each i In lista
            ' The separator alone is three characters, so Length > 3 drops entries where both
            ' state and CFOP are blank; "SP / " (length 5) is kept.
            Dim texto = If(i.Estado, "").Trim() & " / " & If(i.CFOP, "").Trim()
            If texto.Length > 3 AndAlso Not resultado.Contains(texto) Then resultado.Add(texto)
        Next

        resultado.Sort(StringComparer.Ordinal)
        Return resultado
    End Function

    ''' <summary>
    ''' Missing strings become empty text, and a missing state falls back to the requested uf.
    ''' </summary>
    Private Shared Function Converter(i As IcmsProduto, uf As String, doPadrao As Boolean) As ImpostoCadastrado
        Return New ImpostoCadastrado With {
            .Uf = If(i.Estado, uf),
            .Cfop = If(i.CFOP, ""),
            .Cst = If(i.CST, ""),
            .AliquotaIcms = i.AliquotaICMS,
            .ReducaoBase = i.PercentualReducaoBaseCalculo,
            .SituacaoPis = If(i.SituacaoTributariaPIS, ""),
            .SituacaoCofins = If(i.SituacaoTributariaConfins, ""),
            .AliquotaPis = i.AliquotaPis,
            .AliquotaCofins = i.AliquotaConfins,
            .VeioDoDifalPadrao = doPadrao
        }
    End Function

End Class
