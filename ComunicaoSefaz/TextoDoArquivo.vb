Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Limpeza e leitura de texto vindo de fora (CSV do IBPT, planilhas do Sped).
''' Arquivos desses órgãos chegam cheios de aspas, BOM e número escrito de qualquer jeito,
''' então tudo passa por aqui antes de virar coluna de banco.
''' </summary>
Public NotInheritable Class TextoDoArquivo

    ''' <summary>
    ''' Only shared helpers, so the class is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Lê o arquivo texto e separa as linhas. Tenta primeiro UTF-8 (sem o BOM); se o arquivo
    ''' não for UTF-8 válido, cai para Windows-1252.
    ''' </summary>
    Public Shared Function Linhas(caminho As String) As List(Of String)
        ' The whole file is read into memory, so a big file costs its full size at once.
        Dim bytes = File.ReadAllBytes(caminho)
        Dim texto As String
        Try
            ' The second True makes the decoder throw on invalid bytes, which is what sends
            ' Windows-1252 files to the fallback.
            texto = New UTF8Encoding(False, True).GetString(TirarBom(bytes))
        Catch
            ' The fallback decodes the original bytes, not the BOM-stripped ones.
            texto = Encoding.GetEncoding(1252).GetString(bytes)
        End Try
        ' CRLF is replaced before lone CR, or each CRLF would become two breaks. A file ending
        ' in a newline yields one last empty string.
        Return texto.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(vbLf.ToCharArray()).ToList()
    End Function

    ''' <summary>
    ''' Tira o BOM do UTF-8 (EF BB BF) do começo do arquivo. Trabalha com o array de bytes,
    ''' antes de decodificar.
    ''' </summary>
    Private Shared Function TirarBom(bytes As Byte()) As Byte()
        ' Without this, decoding keeps U+FEFF at the start of the first field and breaks the
        ' first column name.
        If bytes.Length >= 3 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso
           bytes(2) = &HBF Then
            Return bytes.Skip(3).ToArray()
        End If
        Return bytes
    End Function

    ''' <summary>
    ''' Quebra uma linha em campos, escolhendo o separador mais frequente entre ponto e
    ''' vírgula, tabulação e vírgula. Tira espaços e aspas de cada campo.
    ''' </summary>
    Public Shared Function Separar(linha As String) As String()
        ' Ties go to semicolon. Tab wins only with strictly more than semicolon, and comma
        ' only with strictly more than both. Example: "a;b,c,d" has 1 semicolon and 2 commas,
        ' so it splits on comma.
        Dim pontoVirgula = linha.Count(Function(c) c = ";"c)
        Dim tabulacao = linha.Count(Function(c) c = vbTab(0))
        Dim virgula = linha.Count(Function(c) c = ","c)
        Dim separador As Char = ";"c
        If tabulacao > pontoVirgula Then separador = vbTab(0)
        If virgula > pontoVirgula AndAlso virgula > tabulacao Then separador = ","c
        Return linha.Split(separador).
            Select(Function(c) c.Trim().Trim(""""c)).ToArray()
    End Function

    ''' <summary>
    ''' Normaliza texto: caixa baixa, sem acento, só letras e dígitos.
    ''' Não tenta adivinhar erro de digitação.
    ''' </summary>
    Public Shared Function Normalizar(texto As String) As String
        If texto Is Nothing Then Return ""
        ' FormD splits an accented letter into base letter plus combining mark, and the mark
        ' is dropped. Example: " \"Ação\" " becomes "acao".
        Return New String(texto.Trim().Trim(""""c).Normalize(
            System.Text.NormalizationForm.FormD).
            Where(Function(c) Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <>
                  Globalization.UnicodeCategory.NonSpacingMark AndAlso
                  Char.IsLetterOrDigit(c)).Select(Function(c) Char.ToLowerInvariant(c)).
            ToArray())
    End Function

    ''' <summary>
    ''' Deixa só os dígitos: normaliza CNPJ e NCM sem se importar com a máscara.
    ''' </summary>
    Public Shared Function SoDigitos(texto As String) As String
        ' Nothing yields "". Example: "8471.30.12" becomes "84713012".
        Dim txt = If(texto, "")
        Return New String(txt.Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

    ''' <summary>
    ''' Lê número escrito com ponto ou vírgula decimal, sem o sinal de porcentagem.
    ''' Devolve zero no que não der para ler.
    ''' </summary>
    Public Shared Function ParaDecimal(texto As String) As Decimal
        Dim txt = (If(texto, "")).Trim().Replace("%", "")
        If txt.Length = 0 Then Return 0D
        ' With a comma present, or dots grouping thousands ("1.500"), dots are thousands
        ' separators and are dropped. Otherwise dot is turned into comma so pt-BR reads it as
        ' decimal. Example: "1.5%" becomes "1,5" and gives 1.5.
        If txt.Contains(",") OrElse Regex.IsMatch(txt, "^[-+]?[1-9]\d{0,2}(\.\d{3})+$") Then
            txt = txt.Replace(".", "")
        Else
            txt = txt.Replace(".", ",")
        End If
        Dim valor As Decimal
        If Decimal.TryParse(txt, Globalization.NumberStyles.Any,
            New Globalization.CultureInfo("pt-BR"), valor) Then Return valor
        If Decimal.TryParse(txt.Replace(",", "."), Globalization.NumberStyles.Any,
            Globalization.CultureInfo.InvariantCulture, valor) Then Return valor
        Return 0D
    End Function

    ''' <summary>
    ''' Lê data no formato do Brasil (dia na frente) ou ISO. Devolve Nothing no que não
    ''' der para ler.
    ''' </summary>
    Public Shared Function ParaData(texto As String) As Date?
        Dim txt = (If(texto, "")).Trim()
        If txt.Length = 0 Then Return Nothing
        Dim resultado As Date
        ' Exact formats go first so slashed dates are always read day first, whatever the
        ' machine's culture.
        If Date.TryParseExact(txt, {"dd/MM/yyyy", "d/M/yyyy", "yyyy-MM-dd", "dd-MM-yyyy"},
            New Globalization.CultureInfo("pt-BR"), Globalization.DateTimeStyles.None,
            resultado) Then Return resultado
        ' The fallback also uses pt-BR, so it keeps day-first order.
        If Date.TryParse(txt, New Globalization.CultureInfo("pt-BR"),
            Globalization.DateTimeStyles.None, resultado) Then Return resultado
        Return Nothing
    End Function

End Class
