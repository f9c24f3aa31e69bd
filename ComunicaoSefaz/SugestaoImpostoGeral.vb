''' <summary>
''' Lógica de sugestão do Quadro E: dadas as naturezas ATIVAS do
''' emitente e o que já foi cadastrado, devolve as combinações
''' CFOP×grupo (e o CST sugerido) que ainda faltam criar.
''' </summary>
Public NotInheritable Class SugestaoImpostoGeral

    ''' <summary>
    ''' Shared helpers only; the class cannot be instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The arrays hold the last three digits of a CFOP (Substring(1)) and are compared as plain
    ''' strings. Sale endings get CST "102" under Simples and "00" under the normal regime.
    ''' </summary>
    Private Shared ReadOnly FinaisDeVenda() As String = {"101", "102", "107", "108"}
    ''' <summary>
    ''' CFOPs with these endings are dropped from the suggestions entirely by the filter in Gerar,
    ''' so no line is ever suggested for them.
    ''' </summary>
    Private Shared ReadOnly FinaisDeStComMva() As String = {"401", "402", "403", "406", "407", "408", "409", "410", "411", "412", "413", "414", "415"}
    ''' <summary>
    ''' Retained-ST endings get CST "500" under Simples and "60" under the normal regime.
    ''' </summary>
    Private Shared ReadOnly FinaisDeStRetido() As String = {"404", "405"}

    ''' <param name="cfopsDasNaturezas">CFOPs das naturezas ativas</param>
    ''' <param name="linhasExistentes">Linhas já salvas no Quadro E</param>
    ''' <param name="crtEmitente">1/2 = Simples Nacional, 3 = regime normal</param>
    Public Shared Function Gerar(ByVal cfopsDasNaturezas As IEnumerable(Of String),
                                 ByVal linhasExistentes As IEnumerable(Of BeltaRex.ImpostoGeral),
                                 ByVal crtEmitente As Integer) As List(Of BeltaRex.ImpostoGeral)

        Dim novas As New List(Of BeltaRex.ImpostoGeral)()

        ' With no CFOPs the result is an empty list, never Nothing.
        If cfopsDasNaturezas Is Nothing Then Return novas

        ' Inactive or Nothing rows do not count as existing. A deactivated line is therefore
        ' suggested again.
        Dim existentes As List(Of BeltaRex.ImpostoGeral) =
            If(linhasExistentes IsNot Nothing,
               linhasExistentes.Where(Function(x As BeltaRex.ImpostoGeral) x IsNot Nothing AndAlso x.Ativo).ToList(),
               New List(Of BeltaRex.ImpostoGeral)())

        ' Any CRT other than 3, including 0 or an unexpected value, is treated as Simples
        ' Nacional.
        Dim simples = (crtEmitente <> 3)

        ' Dedupl por CFOP (cada CFOP sugere uma linha por grupo), distinta
        Dim cfops = cfopsDasNaturezas.
            Select(Function(c As String) CompatibilidadeNatureza.Normaliza(c)).
            Where(Function(c As String) c <> "" AndAlso TabelaCfop.Existe(c) AndAlso GrupoDoCfop(c) <> "" AndAlso
                                      Not FinaisDeStComMva.Contains(c.Substring(1))).
            Distinct().
            OrderBy(Function(c As String) c).
            ToList()

        For Each cfop As String In cfops
            Dim grupo = GrupoDoCfop(cfop)
            If Not JaExiste(existentes, cfop, grupo) Then
                ' defaults seguros: o CST a gente sugere, o resto deixa pra quem cadastrar preencher
                novas.Add(New BeltaRex.ImpostoGeral() With {.Id = 0, .CFOP = cfop, .Abrangencia = grupo, .TipoCliente = "TODOS", .CfopNaoContribuinte = "", .CST = CstSugerido(cfop, simples), .OrigemProduto = "0", .AliquotaIcms = 0D, .ReducaoBase = 0D, .ModalidadeBc = "", .ModalidadeBcSt = "", .Mva = 0D, .AliquotaIcmsSt = 0D, .ReducaoBaseSt = 0D, .CstIpi = "", .AliquotaIpi = 0D, .CstPisCofins = "", .AliquotaPis = 0D, .AliquotaCofins = 0D, .InformacaoComplementar = "", .Ativo = True})
            End If
        Next

        Return novas
    End Function

    ''' <summary>Classifica o CFOP pelo primeiro dígito.</summary>
    Private Shared Function GrupoDoCfop(ByVal cfop As String) As String
        ' Needs a non-empty cfop. Gerar only calls this after the c <> "" check has
        ' short-circuited.
        Select Case cfop.Substring(0, 1)
            Case "5" : Return "DENTRO"
            Case "6" : Return "FORA"
            Case "7" : Return "EXTERIOR"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>CST default do Quadro E pelo final do CFOP, respeitando o regime.</summary>
    Private Shared Function CstSugerido(ByVal cfop As String, ByVal simples As Boolean) As String
        ' Example: "5405" gives "405", which is retained ST, so the result is "500" or "60". An
        ' ending outside both lists falls to "400" or "41".
        Dim finalCfop As String = cfop.Substring(1)
        If FinaisDeStRetido.Contains(finalCfop) Then Return If(simples, "500", "60")
        If FinaisDeVenda.Contains(finalCfop) Then Return If(simples, "102", "00")
        Return If(simples, "400", "41")
    End Function

    Private Shared Function JaExiste(ByVal existentes As List(Of BeltaRex.ImpostoGeral),
                                     ByVal cfop As String, ByVal grupo As String) As Boolean
        Return existentes.Any(Function(x As BeltaRex.ImpostoGeral)
                                  ' Stored values are trimmed and compared ignoring case. The cfop
                                  ' argument is compared exactly as normalized in Gerar.
                                  Return String.Equals(If(x.CFOP, "").Trim(), cfop, StringComparison.OrdinalIgnoreCase) AndAlso
                                         String.Equals(If(x.Abrangencia, "").Trim(), grupo, StringComparison.OrdinalIgnoreCase) AndAlso
                                         String.Equals(If(x.TipoCliente, "").Trim(), "TODOS", StringComparison.OrdinalIgnoreCase)
                              End Function)
    End Function

End Class
