''' <summary>
''' Dados de contexto para a decisão de impostos: natureza da operação e dados do cliente.
''' </summary>
Public Class ContextoImposto

    ''' <summary>
    ''' Two-letter state codes are stored trimmed and upper-cased by Monta, and ResolvedorImposto
    ''' passes UfCliente to every ICMS and DIFAL lookup, so a mismatch in spelling leaves those
    ''' lookups empty.
    ''' </summary>
    Public Property UfEmitente As String = ""
    Public Property UfCliente As String = ""
    ''' <summary>
    ''' The 1058 default is also the fallback that Monta uses when the country text is not a plain
    ''' integer.
    ''' </summary>
    Public Property CodigoPaisCliente As Integer = 1058
    Public Property TipoContribuinte As String = ""
    ''' <summary>
    ''' Finalidade and CrtEmitente use the same defaults (1 and 3) that Monta applies when the text
    ''' does not start with a digit.
    ''' </summary>
    Public Property Finalidade As Integer = 1
    Public Property CrtEmitente As Integer = 3

    Public Property NaturezaCalculaDifal As Boolean = True
    ''' <summary>
    ''' Only "Saida" or "Entrada" are set here, and the value is passed as the operation type filter
    ''' in the ICMS list queries.
    ''' </summary>
    Public Property Origem As String = "Saida"
    Public Property CfopNaturezaDentro As String = ""
    Public Property CfopNaturezaFora As String = ""
    Public Property CfopNaturezaExterior As String = ""
    Public Property NaturezaEhVenda As Boolean = True
    ''' <summary>
    ''' Neither AplicaNatureza nor Monta sets this flag; Resolver forwards it as SoCfopNatureza.
    ''' </summary>
    Public Property SoCfopInformado As Boolean = False

    ''' <summary>
    ''' A null context is ignored, and a null natureza clears the three CFOPs and counts the
    ''' operation as a sale.
    ''' </summary>
    Public Shared Sub AplicaNatureza(ByVal c As ContextoImposto, ByVal n As NaturezaOperacao)
        If c Is Nothing Then Return
        If n Is Nothing Then
            c.CfopNaturezaDentro = "" : c.CfopNaturezaFora = "" : c.CfopNaturezaExterior = ""
            c.NaturezaEhVenda = True
            Return
        End If
        c.CfopNaturezaDentro = (If(n.CfopDentro, "")).Trim()
        c.CfopNaturezaFora = (If(n.CfopFora, "")).Trim()
        c.CfopNaturezaExterior = (If(n.CfopExterior, "")).Trim()
        ' Picks the first non-empty CFOP in the order inside the state, outside the state, abroad,
        ' then CFOPPadrao; for example, with CfopDentro "" and CfopFora "6102", "6102" decides.
        Dim cfop As String = If(c.CfopNaturezaDentro <> "", c.CfopNaturezaDentro, If(c.CfopNaturezaFora <> "", c.CfopNaturezaFora, If(c.CfopNaturezaExterior <> "", c.CfopNaturezaExterior, (If(n.CFOPPadrao, "")).Trim())))
        ' With no CFOP anywhere, the operation still counts as a sale.
        c.NaturezaEhVenda = cfop = "" OrElse ComunicaoSefaz.TabelaCfop.EhVenda(cfop)
    End Sub

    ''' <summary>
    ''' The country must parse whole, while finalidade and CRT read only a leading digit; for
    ''' example, "4 - texto" gives Finalidade 4, and CRT "x" gives 3.
    ''' </summary>
    Public Shared Function Monta(ByVal ufEmitente As String, ByVal ufCliente As String, ByVal paisCliente As String, ByVal tipoContribuinte As String, ByVal finalidadeTexto As String, ByVal tipoOperacaoTexto As String, ByVal crtTexto As String, ByVal naturezaCalculaDifal As Boolean) As ContextoImposto
        Dim c As New ContextoImposto()
        c.UfEmitente = (If(ufEmitente, "")).Trim().ToUpperInvariant()
        c.UfCliente = (If(ufCliente, "")).Trim().ToUpperInvariant()
        c.CodigoPaisCliente = PrimeiroNumero(paisCliente, 1058)
        c.TipoContribuinte = If(tipoContribuinte, "")
        c.Finalidade = PrimeiroDigito(finalidadeTexto, 1)
        c.CrtEmitente = PrimeiroDigito(crtTexto, 3)
        c.NaturezaCalculaDifal = naturezaCalculaDifal
        Dim t As String = (If(tipoOperacaoTexto, "")).Trim()
        ' "0 - ..." or any text containing "entrada" in any case gives Entrada; empty or anything
        ' else gives Saida.
        If t.StartsWith("0") OrElse t.IndexOf("Entrada", StringComparison.OrdinalIgnoreCase) >= 0 Then
            c.Origem = "Entrada"
        Else
            c.Origem = "Saida"
        End If
        Return c
    End Function

    ''' <summary>
    ''' Any of the three flags blocks DIFAL; otherwise the result is true only when the destination
    ''' text starts with 2, so "2 - texto" gives true and "" gives false.
    ''' </summary>
    Public Shared Function CalculaDifal(ByVal naturezaCalculaDifal As Boolean, ByVal naoCalculaDifal As Boolean, ByVal naoUsarCfopDifalPadrao As Boolean, ByVal destinoOperacaoTexto As String) As Boolean
        If naoCalculaDifal OrElse naoUsarCfopDifalPadrao OrElse Not naturezaCalculaDifal Then Return False
        Return PrimeiroDigito(destinoOperacaoTexto, 0) = 2
    End Function

    ''' <summary>
    ''' Only the first character after trimming counts, so "12" yields 1.
    ''' </summary>
    Private Shared Function PrimeiroDigito(ByVal texto As String, ByVal padrao As Integer) As Integer
        Dim t As String = (If(texto, "")).Trim()
        If t.Length > 0 AndAlso Char.IsDigit(t(0)) Then Return CInt(t.Substring(0, 1))
        Return padrao
    End Function

    ''' <summary>
    ''' The whole trimmed text must be an integer, so " 1058 " gives 1058, while text followed by
    ''' words falls back to the default.
    ''' </summary>
    Private Shared Function PrimeiroNumero(ByVal texto As String, ByVal padrao As Integer) As Integer
        Dim t As String = (If(texto, "")).Trim()
        Dim v As Integer
        If t.Length > 0 AndAlso Integer.TryParse(t, v) Then Return v
        Return padrao
    End Function

End Class
