''' <summary>Apresentação e validação dos campos de imposto nos grids da tela de Venda.</summary>
Public NotInheritable Class ImpostoVendaTela

    ''' <summary>Rótulo do prefixo CFOP em branco (nota 1-A) no grid de itens da venda.</summary>
    Public Const ITEM_CFOP_EM_BRANCO As String = "(natureza / imposto geral)"

    ''' <summary>
    ''' Private constructor, so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds the default CST label; its "Padrão" prefix is what EhItemPadrao detects later. A null
    ''' padrao or null Cst gives an empty code.
    ''' </summary>
    Public Shared Function ItemPadraoCst(padrao As ComunicaoSefaz.PisCofinsPadrao, sugerido As Boolean) As String
        Dim cst As String = If(padrao Is Nothing, "", If(padrao.Cst, "").Trim())
        Dim itemLista = ComunicaoSefaz.ListaCstPisCofins.Itens.FirstOrDefault(Function(i) ComunicaoSefaz.ListaCstPisCofins.Codigo(i) = cst)
        ' Shows the matching list entry when one is found, else the bare code, e.g. "Padrão da
        ' empresa (01)".
        Dim codigoExibido = If(itemLista, cst)
        Return $"{If(sugerido, "Padrão sugerido (", "Padrão da empresa (")}{codigoExibido})"
    End Function

    Public Shared Function ItemPadraoAliquota(valor As Decimal) As String
        ' Uses pt-BR formatting, so 1.65 becomes "Padrão (1,65)".
        Return "Padrão (" & valor.ToString("N2", System.Globalization.CultureInfo.GetCultureInfo("pt-BR")) & ")"
    End Function

    Public Shared Function EhItemPadrao(texto As String) As Boolean
        ' The check ignores case and leading spaces, and null counts as not default.
        Return If(texto, "").TrimStart().StartsWith("Padrão", StringComparison.OrdinalIgnoreCase)
    End Function

    Public Shared Function TextoCfop(cfop As String) As String
        Dim codigo = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(cfop)
        If codigo = "" Then Return ITEM_CFOP_EM_BRANCO
        Return codigo & " - " & ComunicaoSefaz.TabelaCfop.Descricao(codigo)
    End Function

    Public Shared Function CfopDoItem(texto As String) As String
        ' Takes the text before the first hyphen, reversing TextoCfop's "code - description" form.
        Return ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(If(texto, "").Split("-"c)(0))
    End Function

    ''' <summary>
    ''' On a default or blank CST it returns True with cst empty and both rates 0. On False, erro
    ''' holds the message for the first failed check.
    ''' </summary>
    Public Shared Function ValorParaGravar(cstTexto As String, pisTexto As String, cofinsTexto As String, ByRef cst As String, ByRef pis As Decimal, ByRef cofins As Decimal, ByRef erro As String) As Boolean
        erro = ""
        cst = ""
        pis = 0
        cofins = 0
        If EhItemPadrao(cstTexto) OrElse String.IsNullOrWhiteSpace(cstTexto) Then
            Return True
        End If
        cst = ComunicaoSefaz.ListaCstPisCofins.Codigo(cstTexto)
        If Not ComunicaoSefaz.ListaCstPisCofins.AliquotaValida(pisTexto, pis) Then
            erro = "PIS %: informe um número entre 0 e 100."
            Return False
        End If
        If Not ComunicaoSefaz.ListaCstPisCofins.AliquotaValida(cofinsTexto, cofins) Then
            erro = "COFINS %: informe um número entre 0 e 100."
            Return False
        End If
        ' Rates are parsed before the CST rules, so a malformed rate is reported first.
        If ComunicaoSefaz.ListaCstPisCofins.ExigeAliquotaZero(cst) AndAlso (pis > 0D OrElse cofins > 0D) Then
            erro = $"CST {cst} exige PIS e COFINS com alíquota 0."
            Return False
        ElseIf cst = "01" OrElse cst = "02" Then
            If pis <= 0D OrElse cofins <= 0D Then
                erro = $"CST {cst} exige alíquotas de PIS e COFINS maiores que 0."
                Return False
            End If
        End If
        Return True
    End Function

End Class
