Imports BeltaRex

''' <summary>
''' CFOPs de venda de produto que a empresa usa, segundo o que os Impostos
''' Gerais configuram. O filtro de "ser de venda" é a própria regra do pacote:
''' o CFOP está configurado nos gerais com uma abrangência que cabe ao destino
''' da nota (dentro ou fora do estado).
'''
''' Critério: linhas ATIVAS; linha PADRÃO de PIS/COFINS não conta como CFOP; o
''' CFOP é normalizado e deduplicado como texto; só CFOPs de venda com o
''' primeiro dígito pedido — 5 ou 6 — entram na lista, em ordem.
'''
''' Noção de destino: DENTRO ou TODAS vale para o próprio estado do emitente;
''' FORA ou TODAS vale para qualquer outro estado; uma linha com a abrangência
''' de um estado configura apenas aquele estado.
''' </summary>
Public NotInheritable Class CfopVendaProduto
    ''' <summary>
    ''' Only shared functions, so the class is not meant to be instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' CFOPs de venda que o emitente usa dentro do próprio estado (primeiro
    ''' dígito 5), com a descrição da tabela. Abrangência: linha "DENTRO" ou
    ''' "TODAS", ou a UF do próprio emitente. Vazio é tratado por quem consome.
    ''' </summary>
    Public Shared Function Dentro(
            linhas As IList(Of ImpostoGeral), ufEmitente As String) As List(Of ItemCfop)
        Dim uf As String = If(ufEmitente, "").Trim().ToUpperInvariant()
        ' The uf <> "" guard stops a line with a blank scope from matching when the emitter's UF
        ' is empty.
        Return Filtra(linhas, "5"c, Function(abr) abr = "DENTRO" OrElse abr = "TODAS" OrElse (uf <> "" AndAlso abr = uf))
    End Function

    ''' <summary>
    ''' CFOPs de venda que a empresa usa para vender para OUTROS ESTADOS — fora do
    ''' estado emitente (primeiro dígito 6). Abrangência: linha "FORA" ou "TODAS"
    ''' vale qualquer; UF específica de outro estado; linha do próprio estado NÃO
    ''' vale (aí é 5).
    ''' </summary>
    Public Shared Function Fora(
            linhas As IList(Of ImpostoGeral), ufEmitente As String) As List(Of ItemCfop)
        Dim uf As String = If(ufEmitente, "").Trim().ToUpperInvariant()
        ' Any two-letter scope other than the emitter's UF counts as another state. With an empty
        ' emitter UF, every two-letter scope qualifies.
        Return Filtra(linhas, "6"c, Function(abr) abr = "FORA" OrElse abr = "TODAS" OrElse (abr.Length = 2 AndAlso abr <> uf))
    End Function

    ' O núcleo: o primeiro dígito do CFOP separa as duas naturezas, e a
    ' abrangência de cada linha precisa servir ao destino pedido. Sem linhas,
    ' devolve a lista vazia.
    Private Shared Function Filtra(
            linhas As IList(Of ImpostoGeral), primeiroDigito As Char,
            abrangenciaServe As Func(Of String, Boolean)) As List(Of ItemCfop)
        ' In the query, the empty check runs before Normalizado(0) in the AndAlso chain, so a
        ' blank CFOP is dropped instead of being indexed.
        Dim lista As New List(Of ItemCfop)()
        ' Callers always get a list, never Nothing.
        If linhas Is Nothing Then Return lista

        ' O CFOP de cada linha é normalizado antes de deduplicar, de modo que
        ' grafias diferentes do mesmo código entram uma vez só.
        For Each cfop As String In (From g In linhas
                                    Where g IsNot Nothing AndAlso g.Ativo AndAlso Not g.EhPadraoPisCofins
                                    Select Normalizado = CompatibilidadeNatureza.Normaliza(g.CFOP),
                                           Abr = If(g.Abrangencia, "").Trim().ToUpperInvariant()
                                    Where Normalizado <> "" AndAlso Normalizado(0) = primeiroDigito AndAlso
                                          TabelaCfop.EhVenda(Normalizado) AndAlso abrangenciaServe(Abr)
                                    Select Normalizado).Distinct().OrderBy(Function(c) c)
            ' Only sale codes reach this loop, which is why Entrada and Devolucao are always
            ' False.
            lista.Add(New ItemCfop() With {.Codigo = cfop, .Descricao = TabelaCfop.Descricao(cfop),
                                           .Entrada = False, .Devolucao = False})
        Next

        Return lista
    End Function
End Class
