Imports System.Globalization

''' <summary>
''' Lista canônica das situações tributárias de PIS e de COFINS da saída (CST).
''' O campo admite valor <b>personalizado</b>; esta lista é só uma sugestão de
''' preenchimento.
''' 
''' Diferente do CST de ICMS, o PIS/COFINS não tem tabela SPED com descrição:
''' os códigos não carregam descrição própria. Por isso a lista traz uma
''' descrição curta e autoexplicativa de cada código usual da saída.
'''
''' Códigos sugeridos: tributável — 01 alíquota básica · 02 alíquota
''' diferenciada; 04 monofásica (alíquota zero) · 05 substituição tributária;
''' não tributada — 06 alíquota zero · 07 isenta · 08 sem incidência;
''' suspensão — 09; outras operações — 49.
''' </summary>
Public NotInheritable Class ListaCstPisCofins
    ''' <summary>
    ''' Itens da lista, na ordem em que são sugeridos. Cada item traz o código
    ''' e, separado por hífen, uma descrição curta e autoexplicativa.
    ''' </summary>
    Public Shared ReadOnly Itens As String() = New String() {
        "01 - alíquota básica",
        "02 - alíquota diferenciada",
        "04 - monofásica, alíq. zero",
        "05 - substituição tributária",
        "06 - alíquota zero",
        "07 - isenta",
        "08 - sem incidência",
        "09 - com suspensão",
        "49 - outras saídas"}

    ''' <summary>
    ''' Alíquotas de PIS normalmente encontradas no comércio (0,00 — não
    ''' destacado; 0,65 — cumulativo; 1,65 — não-cumulativo).
    ''' Apenas sugestão de preenchimento: nunca vira pré-padrão automático.
    ''' </summary>
    Public Shared ReadOnly AliquotasUsuaisPis As Decimal() = {
        0D, 0.65D, 1.65D}

    ''' <summary>
    ''' Alíquotas de COFINS normalmente encontradas no comércio (0,00 — não
    ''' destacado; 3,00 — cumulativo; 7,60 — não-cumulativo). Apenas sugestão.
    ''' </summary>
    Public Shared ReadOnly AliquotasUsuaisCofins As Decimal() = {
        0D, 3.0D, 7.6D}

    ''' <summary>
    ''' Only shared members; the private constructor keeps the class from being instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Devolve só o código de um texto "CST – descrição" (o que vem antes do
    ''' hífen), aparando espaços. Aceita também o código puro, como fica ao
    ''' importar de outro sistema, e o CST digitado pelo usuário.
    ''' </summary>
    Public Shared Function Codigo(texto As String) As String
        ' Null reads as empty, and text without a hyphen comes back whole but trimmed: "07 -
        ' isenta" gives "07", " 49 " gives "49".
        Return If(texto, "").Split("-"c)(0).Trim()
    End Function

    ''' <summary>
    ''' Indica se o CST exige alíquota de PIS e de COFINS zerada: os códigos 04
    ''' a 09 e 49 (monofásica, substituição tributária, alíquota zero, isentas,
    ''' sem incidência, suspensão e outras saídas). Para eles, a alíquota
    ''' permitida é só 0.
    ''' </summary>
    Public Shared Function ExigeAliquotaZero(cst As String) As Boolean
        Select Case Codigo(cst)
            Case "04", "05", "06", "07", "08", "09", "49" : Return True
            ' Every other code falls here, including 01, 02 and empty or unrecognised text, and so
            ' allows a nonzero rate.
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' Interpreta a alíquota digitada no campo de PIS ou de COFINS. Aceita um
    ''' número puro ("1,65") ou um texto que termina com o número entre
    ''' parênteses ("Não cumulativo (1,65)" — só o que está entre os parênteses
    ''' é lido). Devolve Falso quando não há número, ou o número é negativo ou
    ''' passa de 100. Reconhece vírgula ou ponto, sem depender da cultura do
    ''' sistema.
    ''' </summary>
    Public Shared Function AliquotaValida(texto As String, ByRef valor As Decimal) As Boolean
        ' Reset first so that every False return leaves valor at 0.
        valor = 0D
        Dim trecho As String = If(texto, "").Trim()

        Dim abre As Integer = trecho.IndexOf("("c)
        If abre >= 0 AndAlso trecho.EndsWith(")") Then
            ' Only the text after the first opening parenthesis is kept. For "Não cumulativo
            ' (1,65)", "(" is at index 15 and the length is 21, so Substring(16, 4) yields "1,65".
            trecho = trecho.Substring(abre + 1, trecho.Length - abre - 2).Trim()
        End If

        If trecho = "" Then Return False

        Dim numero As Decimal
        ' The comma becomes a point and the invariant culture is used, so "1,65" and "1.65" both
        ' give 1.65 whatever the machine's culture.
        If Not Decimal.TryParse(trecho.Replace(","c, "."c),
                                NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowDecimalPoint,
                                CultureInfo.InvariantCulture, numero) Then
            Return False
        End If

        ' Both bounds are inclusive, so 0 and 100 are accepted.
        If numero < 0D OrElse numero > 100D Then Return False

        valor = numero
        Return True
    End Function

    ''' <summary>
    ''' Sugere o PIS/COFINS padrão da saída conforme o CRT do emitente — sempre
    ''' com alíquota salva, nunca em branco:
    ''' CRT 1 ou 2 (Simples Nacional, geralmente não destaca o PIS/COFINS):
    ''' CST 49 — demais operações de saída — com alíquota zero em PIS e em
    ''' COFINS (não destacado na nota).
    ''' Demais CRTs (regime normal):
    ''' CST 01 — tributável à alíquota básica — com 0,65% de PIS e 3,00% de
    ''' COFINS.
    ''' Toda sugestão devolve uma instância NOVA: o chamador pode atribuir o
    ''' resultado a uma linha sem se preocupar em compartilhar valor.
    ''' </summary>
    Public Shared Function SugestaoPorCrt(crt As Integer) As PisCofinsPadrao
        ' Only CRT 1 and 2 get CST 49 at zero rates. Every other value, including 0 or an unknown
        ' CRT, gets the normal-regime suggestion.
        If crt = 1 OrElse crt = 2 Then
            Return New PisCofinsPadrao() With {.Cst = "49", .AliquotaPis = 0D, .AliquotaCofins = 0D}
        End If

        Return New PisCofinsPadrao() With {.Cst = "01", .AliquotaPis = 0.65D, .AliquotaCofins = 3D}
    End Function
End Class
