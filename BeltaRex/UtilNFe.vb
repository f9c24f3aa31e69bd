' Shared helpers for Brazilian electronic invoices (NF-e and NFC-e). They sanitize text, truncate
' and validate recipient fields, build and parse access keys, check CNPJ digits, adapt SQL between
' database dialects and locate authorized XML files. Configuration flows one way:
' LeXMLConfiguracao and LeConfiguracaoSomaNFE read files beside the executable into the shared
' Variaveis.ConfiguracaoNFE and Variaveis.ConfigSoma, and GeraChave and Get_Caminho_NFe_Completo
' read them back after reloading them on every call. Gl_NomeProjeto and Gl_SistemaImplementado are
' write-once shared settings that the database-backed helpers pass to their data objects, so they
' must be set before those helpers run. Recovering an XML tries computed disk paths first, then
' the database, and a database hit writes the missing disk copies back.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' Every member except the InformacaoClasse event is Shared, so the project name, system name and
''' loaded configuration these methods use are process-wide rather than per instance.
''' </summary>
Public Class UtilNFe
    Public Shared Property Versão_da_Aplicação As String = "6.01.10"
    Public Shared Property Ativa_Depuracao As Boolean = Ativa_Depuracao


    Public Event InformacaoClasse(Descricao As String)

    '=============== Parâmetros Projetos 
    Friend Shared varNomeProjeto As String
    Public Shared Property Gl_NomeProjeto As String
        Get
            Return varNomeProjeto
        End Get
        Set(value As String)
            ' Write-once: the first value that is non-blank after Trim sticks, and later
            ' assignments are silently ignored. Assigning only spaces leaves the field empty, so a
            ' later assignment still takes effect.
            If String.IsNullOrEmpty(varNomeProjeto) Then
                varNomeProjeto = value.Trim()
            End If
        End Set
    End Property

    Friend Shared varSistemaImplementado As String
    Public Shared Property Gl_SistemaImplementado As String
        Get
            Return varSistemaImplementado
        End Get
        Set(value As String)
            ' Same write-once rule as Gl_NomeProjeto. Recupera_NFe_Base_Dados,
            ' Recupera_Caminho_NFCe and RecuperaCodigoIBGEMunicipio hand this value to their data
            ' objects.
            If String.IsNullOrEmpty(varSistemaImplementado) Then
                varSistemaImplementado = value.Trim()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Math.Round on a Decimal uses midpoint-to-even rounding by default, so with two places 2.345
    ''' becomes 2.34 while 2.355 becomes 2.36.
    ''' </summary>
    Public Shared Function ArredondaValor(Valor As Decimal, Optional CasasDecimais As Integer = 2) As Decimal

        Return Math.Round(Valor, CasasDecimais)

    End Function
    ''' <summary>
    ''' Tests each character separately with IsNumeric and keeps those that pass, so '12.345-6'
    ''' becomes '123456'. Nothing passed in throws on Length.
    ''' </summary>
    Public Shared Function AcertaCamposNumero(LcValor As String) As String

        Dim lvValor As String = ""
        Dim Caractere As String = ""

        For index = 0 To LcValor.Length - 1
            Caractere = LcValor.Substring(index, 1)

            If IsNumeric(Caractere) Then
                lvValor = lvValor + Caractere
            End If
        Next

        Return lvValor

    End Function

    ''' <summary>
    ''' Scans the row linearly with a case-insensitive key comparison, so it works whatever casing
    ''' the data layer gives column names. It returns the first match in enumeration order, or
    ''' Nothing when the key is absent; the typed getters below all build on it.
    ''' </summary>
    Public Shared Function GetValor(Linha As IDictionary(Of String, Object), chave As String) As Object

        For Each item In Linha
            If item.Key.Equals(chave, StringComparison.OrdinalIgnoreCase) Then
                Return item.Value
            End If
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' An absent key, DBNull (whose ToString is empty) and non-numeric text all give 0, so a
    ''' missing column is indistinguishable from a real zero. CDec parses using the current
    ''' culture's decimal separator.
    ''' </summary>
    Public Shared Function GetValorDecimal(Linha As IDictionary(Of String, Object), chave As String) As Decimal
        Dim valor = GetValor(Linha, chave)
        If valor Is Nothing Then
            Return 0D
        End If

        Return If(IsNumeric(valor.ToString()), CDec(valor.ToString()), 0D)
    End Function

    ''' <summary>
    ''' Falls back to 0 the same way as GetValorDecimal. CInt rounds a fractional value to the
    ''' nearest integer with ties to even (2.5 gives 2, 3.5 gives 4), and a value outside Integer
    ''' range throws OverflowException.
    ''' </summary>
    Public Shared Function GetValorInteiro(Linha As IDictionary(Of String, Object), chave As String) As Integer
        Dim valor = GetValor(Linha, chave)
        If valor Is Nothing Then
            Return 0
        End If

        Return If(IsNumeric(valor.ToString()), CInt(valor.ToString()), 0)
    End Function

    ''' <summary>
    ''' Nothing and DBNull give False. Numeric text is True when non-zero, so '-1' and '2' are both
    ''' True. Any other value goes to CBool, which throws InvalidCastException for text other than
    ''' True/False.
    ''' </summary>
    Public Shared Function GetValorBool(Linha As IDictionary(Of String, Object), chave As String) As Boolean
        Dim valor = GetValor(Linha, chave)
        If valor Is Nothing OrElse IsDBNull(valor) Then
            Return False
        End If

        ' Bit and tinyint columns come back as numbers, Access' Yes/No as Boolean.
        Return If(IsNumeric(valor.ToString()), CDec(valor.ToString()) <> 0, CBool(valor))
    End Function

    ''' <summary>
    ''' Only a missing key gives '' directly. A DBNull value also ends as '' through its ToString,
    ''' and other objects use their own ToString, which formats dates and decimals in the current
    ''' culture.
    ''' </summary>
    Public Shared Function GetValorString(Linha As IDictionary(Of String, Object), chave As String) As String
        Dim valor = GetValor(Linha, chave)
        If valor Is Nothing Then
            Return ""
        End If

        Return valor.ToString()
    End Function

    ''' <summary>
    ''' Removes mask punctuation (. - / \ ,) and spaces, then uppercases, so '12.345.678/0001-00'
    ''' becomes '12345678000100' and any letters of an alphanumeric CNPJ come out uppercase. Other
    ''' characters pass through unchanged.
    ''' </summary>
    Public Shared Function RetiraCaracteresCNPJ(LcValor As String) As String
        Return LcValor.Trim().Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Replace(",", "").Replace(" ", "").ToUpper()
    End Function
    ''' <summary>
    ''' Swaps characters that would break XML for harmless look-alikes instead of escaping them. It
    ''' keeps printable ASCII and the 128–255 range, which holds the Portuguese accented letters,
    ''' and drops everything else. Trace: 'A &amp; B  &lt;x&gt;' becomes 'A e B  (x)', and the
    ''' collapse below turns the double space into one, giving 'A e B (x)'.
    ''' </summary>
    Public Shared Function SanitizaTextoNFe(valor As String) As String
        If String.IsNullOrEmpty(valor) Then
            Return ""
        End If

        ' Substituir caracteres ilegais para XML antes de enviar
        Dim limpo As New StringBuilder(valor.Length)
        For Each c As Char In valor
            Select Case AscW(c)
                Case &H26 ' '&'
                    limpo.Append("e")   ' '&' vira 'e' 
                Case 60 ' '<'
                    limpo.Append("(")   ' '<' vira '(' neste caso é importante 
                Case 62 ' '>'
                    limpo.Append(")")   ' '>' vira ')' neste caso é importante 
                Case 34 ' '"'
                    limpo.Append(" ")   ' '"' #Quando aspas aparecem dentro de atributos (ex: sobre="Aspas"), quebram o XML porque contam como delimitador. Por isso precisam ser substituídas (ou escapadas como &quot – que quase sempre dá erro na SEFAZ).
                Case 39 ' "'"
                    limpo.Append(" ")   ' "'" #Quando aspas aparecem dentro de atributos (ex: sobre="Aspas"), quebram o XML porque contam como delimitador. Por isso precisam ser substituídas
                Case 32 To 126, 128 To 255
                    limpo.Append(c)
                Case Else
                    ' caractere de controle (0–31, 127) ou acima de 255 → removido
            End Select
        Next

        ' Trim runs before the collapse, so runs of spaces at either end vanish entirely,
        ' including spaces that replaced quotes, while interior runs shrink to one space. Tabs and
        ' newlines were already dropped as control characters, so only spaces need collapsing.
        Dim resultado As String = limpo.ToString().Trim()
        resultado = Regex.Replace(resultado, " {2,}", " ")

        Return resultado
    End Function


    ''' <summary>
    ''' Reduces text to ASCII letters, digits and the punctuation listed in charsValidos. Accents
    ''' are removed by canonical decomposition, so 'São Paulo' becomes 'Sao Paulo' and 'ç' becomes
    ''' 'c', while characters with no ASCII base, such as '€' or a tab, are dropped. Unlike
    ''' SanitizaTextoNFe it neither trims nor collapses spaces, and it keeps '&amp;', '&lt;', '&gt;'
    ''' and the double quote.
    ''' </summary>
    Public Shared Function SanitizaTextoRemessa(valor As String) As String
        If String.IsNullOrEmpty(valor) Then
            Return ""
        End If

        ' Etapa 1: Normaliza e remove acentos (FormD → remove marcas de combinação)
        Dim normalizado As String = valor.Normalize(NormalizationForm.FormD)
        Dim semAcento As New StringBuilder(normalizado.Length)

        Dim c As Char
        For Each c In normalizado
            ' FormD splits a precomposed letter into its base letter plus combining marks of
            ' category NonSpacingMark; dropping only those marks keeps the base letter.
            Dim categoria As UnicodeCategory = CharUnicodeInfo.GetUnicodeCategory(c)
            ' Descarta todos os diacríticos (acentos isolados)
            If categoria <> UnicodeCategory.NonSpacingMark Then
                semAcento.Append(c)
            End If
        Next

        ' Etapa 2: Filtra conforme padrão do documento de remessa
        Dim filtrado As New StringBuilder(semAcento.Length)
        ' The doubled quote in the literal is a single double-quote character. This string is the
        ' whole set of allowed punctuation, so editing it directly changes what the output may
        ' contain.
        Dim charsValidos As String = " ,/()*&%""=-+!:?<>#@.$;_"

        Dim d As Char
        For Each d In semAcento.ToString()
            If (d >= "A"c AndAlso d <= "Z"c) OrElse
           (d >= "a"c AndAlso d <= "z"c) OrElse
           (d >= "0"c AndAlso d <= "9"c) OrElse
            charsValidos.IndexOf(d) >= 0 Then

                filtrado.Append(d)
                'Else: descarta
            End If
        Next

        Return filtrado.ToString()
    End Function

    ''' <summary>
    ''' Slices a 44-character access key at fixed positions: UF 0–1, AAMM 2–5, CNPJ 6–19, model
    ''' 20–21, series 22–24, number 25–33, emission type 34, numeric code 35–42, check digit 43.
    ''' Only presence and length are checked. A non-digit in a parsed slot makes Integer.Parse or
    ''' Long.Parse throw FormatException, and the check digit is read but not recomputed.
    ''' </summary>
    Public Shared Function Get_Dados_ChaveNFe(chaveAcesso As String) As Variaveis.DadosChaveNFe

        If String.IsNullOrWhiteSpace(chaveAcesso) Then
            Throw New ArgumentException("Chave inválida.")
        End If

        ' Trimming happens before the length check, so surrounding spaces are tolerated but inner
        ' spaces or formatting characters make the length wrong.
        Dim chave = chaveAcesso.Trim()

        If chave.Length <> 44 Then
            Throw New ArgumentException("Chave deve conter 44 dígitos.")
        End If

        Dim dados As New Variaveis.DadosChaveNFe With {
        .cUF = chave.Substring(0, 2),          ' Código IBGE do estado (2 dígitos)
        .AAMM = chave.Substring(2, 4)          ' Ano e Mês (AAMM)
    }

        ' The year is 2000 plus the two-digit AA, so keys map into 2000–2099. The month is stored
        ' as parsed, with no 1–12 range check; MesDaChaveAcesso does check the range.
        Dim anoCurto = Integer.Parse(chave.Substring(2, 2))
        Dim mes = Integer.Parse(chave.Substring(4, 2))

        dados.Ano = 2000 + anoCurto
        dados.Mes = mes

        dados.CNPJ = chave.Substring(6, 14)
        dados.Modelo = chave.Substring(20, 2)
        dados.Serie = Integer.Parse(chave.Substring(22, 3))
        ' Parsing to Long and back drops the zero padding, so '000001234' becomes '1234'; Serie
        ' loses its padding the same way ('001' gives 1). cUF, CNPJ, Modelo and cNF stay as text
        ' with their leading zeros.
        dados.NumeroNFe = CStr(Long.Parse(chave.Substring(25, 9)))
        dados.TpEmis = Integer.Parse(chave.Substring(34, 1))
        dados.cNF = chave.Substring(35, 8)          ' Código numérico (8 dígitos)
        dados.DV = Integer.Parse(chave.Substring(43, 1))

        Return dados
    End Function



    ''' <summary>
    ''' Changes the passed Cliente in place and returns the same instance, so the caller's object is
    ''' altered even if the return value is ignored. Text fields are trimmed, stripped of control
    ''' characters and cut to their limits, and numeric fields keep digits only. This is the
    ''' digit-only shape that the patterns in ValidaClienteNFe expect.
    ''' </summary>
    Public Shared Function TruncaCamposClienteNFe(cliente As Percistencia.Cliente) As Percistencia.Cliente


        ' Remove caracteres de controle (\x00-\x1F, \x7F) que o SEFAZ rejeita
        ' mesmo após o Left() truncar em posição válida.
        Dim sanitizeTrunca As Func(Of String, Integer, String) =
                Function(s As String, n As Integer) As String
                    If String.IsNullOrEmpty(s) Then Return ""
                    ' The order of steps matters: trim, then remove control characters, then cut,
                    ' so the limit counts only characters that survive. Left does not throw when n
                    ' exceeds the length, and Nothing or empty input comes back as ''.
                    Return Left(Regex.Replace(s.Trim(), "[\x00-\x1F\x7F]", ""), n)
                End Function

        ' Para campos exclusivamente numéricos (CNPJ, CPF, CEP, IE, fones, SUFRAMA)
        Dim sanitizaNumerico As Func(Of String, Integer, String) =
                Function(s As String, n As Integer) As String
                    If String.IsNullOrEmpty(s) Then Return ""
                    ' Keeps digits, then cuts from the right: '(11) 98765-4321' becomes
                    ' '11987654321', 11 digits under the 14 limit. A 15-digit CNPJ keeps only its
                    ' first 14 digits.
                    Return Left(Regex.Replace(s, "[^0-9]", ""), n)
                End Function

        cliente.Nome = sanitizeTrunca(cliente.Nome, 60)
        cliente.Endereco = sanitizeTrunca(cliente.Endereco, 60)
        cliente.Numero = sanitizeTrunca(cliente.Numero, 60)
        cliente.Bairro = sanitizeTrunca(cliente.Bairro, 60)
        cliente.Cidade = sanitizeTrunca(cliente.Cidade, 60)
        cliente.Complemento = sanitizeTrunca(cliente.Complemento, 60)
        cliente.Fantasia = sanitizeTrunca(cliente.Fantasia, 60)
        cliente.Pais = sanitizeTrunca(cliente.Pais, 60)
        cliente.TipoContribuinte = sanitizeTrunca(cliente.TipoContribuinte, 60)
        cliente.DocEstrangeiro = sanitizeTrunca(cliente.DocEstrangeiro, 20)

        cliente.CNPJ = sanitizaNumerico(cliente.CNPJ, 14)
        cliente.CPF = sanitizaNumerico(cliente.CPF, 11)
        cliente.CEP = sanitizaNumerico(cliente.CEP, 8)
        cliente.Telefone = sanitizaNumerico(cliente.Telefone, 14)
        cliente.Telefone2 = sanitizaNumerico(cliente.Telefone2, 14)
        cliente.InscricaoSuframa = sanitizaNumerico(cliente.InscricaoSuframa, 9)
        cliente.CodigoIBGEPais = sanitizaNumerico(cliente.CodigoIBGEPais, 4)

        ' UF is cut to two characters before uppercasing, so 'sp ' becomes 'SP', while a full
        ' state name would keep only its first two letters.
        cliente.Estado = sanitizeTrunca(cliente.Estado, 2).ToUpper()

        Dim ieLimpo = If(String.IsNullOrEmpty(cliente.InscricaoEstaduas), "", cliente.InscricaoEstaduas.Trim().ToUpper())

        If ieLimpo.Contains("ISENT") Then

            cliente.InscricaoEstaduas = "ISENTO"
        Else
            cliente.InscricaoEstaduas = sanitizaNumerico(ieLimpo, 14)
        End If

        cliente.InscricaoMunicipal = sanitizeTrunca(cliente.InscricaoMunicipal, 15)
        cliente.Email = sanitizeTrunca(cliente.Email, 60)
        ' The address is cut to 60 characters first and only then trimmed of trailing non-letters,
        ' so a cut that lands after a dot or digit still ends on a letter.
        cliente.Email = UtilNFe.RemoveultimoCaracterInValido(cliente.Email)

        Return cliente
    End Function
    Public Shared Function RemoveultimoCaracterInValido(Valor As String) As String
        If Valor.Trim.Length > 0 Then
            Dim ultimoCaractere As Char = Valor.Trim().Last
            Dim valorOK As Boolean = (ultimoCaractere >= "a"c AndAlso ultimoCaractere <= "z"c) OrElse (ultimoCaractere >= "A"c AndAlso ultimoCaractere <= "Z"c)
            While valorOK = False
                Valor = Left(Valor.Trim(), Valor.Trim().Length - 1).Trim
                If Valor.Length = 0 Then
                    Exit While
                End If
                ultimoCaractere = Valor.Trim().Last
                valorOK = (ultimoCaractere >= "a"c AndAlso ultimoCaractere <= "z"c) OrElse (ultimoCaractere >= "A"c AndAlso ultimoCaractere <= "Z"c)
            End While
        End If
        Return Valor
    End Function

    ''' <summary>
    ''' Collects a readable message for every failed rule instead of stopping at the first; an empty
    ''' list means the recipient passed. Fields are read as stored, so a formatted value such as
    ''' '123.456.789-00' fails the digit patterns, and running TruncaCamposClienteNFe first produces
    ''' the expected form. The Cliente is not modified.
    ''' </summary>
    Public Shared Function ValidaClienteNFe(cliente As Percistencia.Cliente) As List(Of String)
        Dim erros As New List(Of String)

        ' ── 1. NOME / RAZÃO SOCIAL (obrigatório, mín. 2 chars) ──────────────────
        If String.IsNullOrWhiteSpace(cliente.Nome) Then
            erros.Add("Nome/Razão Social é obrigatório.")
        ElseIf cliente.Nome.Trim().Length < 2 Then
            erros.Add("Nome/Razão Social deve ter ao menos 2 caracteres.")
        End If

        ' ── 2. CNPJ / CPF / ESTRANGEIRO (pelo menos um obrigatório) ─────────────
        Dim temCNPJ = Not String.IsNullOrWhiteSpace(cliente.CNPJ) AndAlso Regex.IsMatch(cliente.CNPJ, "^[0-9]{14}$")
        ' A CNPJ or CPF counts toward the at-least-one-document rule only when fully well-formed,
        ' while a foreign document counts when merely non-blank. Check digits are not verified
        ' here.
        Dim temCPF = Not String.IsNullOrWhiteSpace(cliente.CPF) AndAlso Regex.IsMatch(cliente.CPF, "^[0-9]{11}$")
        Dim temDocEstr = Not String.IsNullOrWhiteSpace(cliente.DocEstrangeiro)

        If Not temCNPJ AndAlso Not temCPF AndAlso Not temDocEstr Then
            erros.Add("Informe CNPJ (14 dígitos), CPF (11 dígitos) ou Documento de Estrangeiro.")
        Else
            ' Even when a valid CPF or foreign document satisfied the requirement, a filled but
            ' malformed CNPJ is still reported, so every document that is filled in must be
            ' well-formed.
            If Not String.IsNullOrWhiteSpace(cliente.CNPJ) AndAlso Not temCNPJ Then
                erros.Add("CNPJ inválido — deve conter exatamente 14 dígitos numéricos.")
            End If
            If Not String.IsNullOrWhiteSpace(cliente.CPF) AndAlso Not temCPF Then
                erros.Add("CPF inválido — deve conter exatamente 11 dígitos numéricos.")
            End If
        End If

        ' ── 3. ENDEREÇO / LOGRADOURO (obrigatório, mín. 2 chars) ────────────────
        If String.IsNullOrWhiteSpace(cliente.Endereco) Then
            erros.Add("Logradouro (Rua/Av.) é obrigatório.")
        ElseIf cliente.Endereco.Trim().Length < 2 Then
            erros.Add("Logradouro deve ter ao menos 2 caracteres.")
        End If

        ' ── 4. NÚMERO DO ENDEREÇO (obrigatório — "SN" se sem número) ────────────
        If String.IsNullOrWhiteSpace(cliente.Numero) Then
            erros.Add("Número do endereço é obrigatório (use 'SN' se sem número).")
        End If

        ' ── 5. BAIRRO (obrigatório, mín. 2 chars) ───────────────────────────────
        If String.IsNullOrWhiteSpace(cliente.Bairro) Then
            erros.Add("Bairro é obrigatório.")
        ElseIf cliente.Bairro.Trim().Length < 2 Then
            erros.Add("Bairro deve ter ao menos 2 caracteres.")
        End If

        ' ── 6. MUNICÍPIO (obrigatório, mín. 2 chars) ────────────────────────────
        If String.IsNullOrWhiteSpace(cliente.Cidade) Then
            erros.Add("Município é obrigatório.")
        ElseIf cliente.Cidade.Trim().Length < 2 Then
            erros.Add("Município deve ter ao menos 2 caracteres.")
        End If

        ' ── 7. UF (obrigatório, exatamente 2 chars) ─────────────────────────────
        If String.IsNullOrWhiteSpace(cliente.Estado) OrElse cliente.Estado.Trim().Length <> 2 Then
            ' Only the length is checked, so any two non-blank characters, digits included, pass
            ' as a UF.
            erros.Add("UF inválida — informe a sigla com 2 letras (ex: SP, RJ).")
        End If

        ' ── 8. CEP (opcional, mas se informado: exatamente 8 dígitos) ────────────
        If Not String.IsNullOrWhiteSpace(cliente.CEP) AndAlso Not Regex.IsMatch(cliente.CEP, "^[0-9]{8}$") Then
            erros.Add("CEP inválido — deve conter exatamente 8 dígitos numéricos.")
        End If

        ' ── 9. CÓDIGO IBGE DO PAÍS (opcional, mas se informado: exatamente 4 dígitos) ─
        If Not String.IsNullOrWhiteSpace(cliente.CodigoIBGEPais) AndAlso Not Regex.IsMatch(cliente.CodigoIBGEPais, "^[0-9]{4}$") Then
            erros.Add("Código IBGE do País inválido — deve conter 4 dígitos (Brasil = 1058).")
        End If

        ' ── 10. TELEFONE 1 (opcional, se informado: 6 a 14 dígitos numéricos) ────
        If Not String.IsNullOrWhiteSpace(cliente.Telefone) AndAlso Not Regex.IsMatch(cliente.Telefone, "^[0-9]{6,14}$") Then
            erros.Add("Telefone inválido — deve conter entre 6 e 14 dígitos numéricos.")
        End If

        ' ── 11. TELEFONE 2 (opcional, se informado: 6 a 14 dígitos numéricos) ────
        If Not String.IsNullOrWhiteSpace(cliente.Telefone2) AndAlso Not Regex.IsMatch(cliente.Telefone2, "^[0-9]{6,14}$") Then
            erros.Add("Telefone 2 inválido — deve conter entre 6 e 14 dígitos numéricos.")
        End If

        ' ── 12. INSCRIÇÃO ESTADUAL (opcional; se informado: ISENTO ou 2-14 dígitos)
        If Not String.IsNullOrWhiteSpace(cliente.InscricaoEstaduas) Then
            ' 'ISENTO' must match exactly after trim and uppercasing. A variant such as 'ISENTA'
            ' passes only after TruncaCamposClienteNFe has normalized it.
            Dim ieUpper = cliente.InscricaoEstaduas.Trim().ToUpper()
            If ieUpper <> "ISENTO" AndAlso Not Regex.IsMatch(ieUpper, "^[0-9]{2,14}$") Then
                erros.Add("Inscrição Estadual inválida — deve ser 'ISENTO' ou conter de 2 a 14 dígitos.")
            End If
        End If

        ' ── 13. INSCRIÇÃO SUFRAMA (opcional; se informado: exatamente 9 dígitos) ─
        If Not String.IsNullOrWhiteSpace(cliente.InscricaoSuframa) AndAlso Not Regex.IsMatch(cliente.InscricaoSuframa, "^[0-9]{9}$") Then
            erros.Add("Inscrição SUFRAMA inválida — deve conter exatamente 9 dígitos.")
        End If

        ' ── 14. EMAIL (opcional, mas se informado: formato válido) ───────────────
        If Not String.IsNullOrWhiteSpace(cliente.Email) Then
            ' A loose shape test: an '@' and a '.' anywhere, in any order, are enough, so 'a.b@c'
            ' passes. The 60-character limit is reported only when the shape test passed, so an
            ' over-long malformed address yields a single message.
            If Not cliente.Email.Contains("@") OrElse Not cliente.Email.Contains(".") Then
                erros.Add("E-mail inválido.")
            ElseIf cliente.Email.Length > 60 Then
                erros.Add("E-mail deve ter no máximo 60 caracteres.")
            End If
        End If




        Return erros
    End Function
    ''' <summary>
    ''' Reads the emission-type digit at index 34, the same slot Get_Dados_ChaveNFe parses as
    ''' TpEmis, and maps it to a label. Unlike that method it does not trim, so a key with
    ''' surrounding spaces fails the length test and gets 'Chave inválida'. Digit 3 and any other
    ''' character fall to the unknown label.
    ''' </summary>
    Public Shared Function TipoEmissao(chaveAcesso As String) As String
        If String.IsNullOrWhiteSpace(chaveAcesso) OrElse chaveAcesso.Length <> 44 Then
            Return "Chave inválida"
        End If

        Select Case chaveAcesso(34)
            Case "1"c
                Return "Normal"
            Case "2"c
                Return "Contingencia FS-IA"
            Case "4"c
                Return "Contingencia EPEC"
            Case "5"c
                Return "Contingencia FS-DA"
            Case "6"c
                Return "Contingencia SVC-AN"
            Case "7"c
                Return "Contingencia SVC-RS"
            Case Else
                Return "Tipo de emissão desconhecido"
        End Select
    End Function
    ''' <summary>
    ''' Looks a classification code up in a fixed table and returns whether an IBS/CBS rate
    ''' reduction applies and its percentage: '200026' gives (True, 80) and '200050' gives (True,
    ''' 40). Matching is exact string equality, so added spaces or padding miss the table. Unknown
    ''' codes give (False, 0), because Nothing assigned to a Decimal is 0.
    ''' </summary>
    Public Shared Function Gerar_Grupo_Reducao_Aliquota_IbsCBS(cClassificacao As String) As (Aplicar As Boolean, PercentualReducao As Decimal)
        ' Inicializa com sem redução por padrão
        Dim resultado As (Aplicar As Boolean, PercentualReducao As Decimal) = (False, 0D)

        Select Case cClassificacao

            Case "200003" 'Saúde/100
                resultado.Aplicar = True
                resultado.PercentualReducao = 100D

            Case "200007" 'Saúde/100
                resultado.Aplicar = True
                resultado.PercentualReducao = 100D

            Case "200008" 'Saúde/100
                resultado.Aplicar = True
                resultado.PercentualReducao = 100D

            Case "200026" 'AQ - aquaviário/80
                resultado.Aplicar = True
                resultado.PercentualReducao = 80D

            Case "200027" 'AQ - aquaviário/70
                resultado.Aplicar = True
                resultado.PercentualReducao = 70D

            Case "200028" 'AQ - aquaviário/50
                resultado.Aplicar = True
                resultado.PercentualReducao = 50D

            Case "200029" 'CO - escritório/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200030" 'CO - financeira/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200031" 'CO - intermediação/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200032" 'CO - correio/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200033" 'CO - tecnologia da informação/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200034" 'CO - pesquisa/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200035" 'CO - limpeza/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200036" 'CO - Outros/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200037" 'AG - Outros/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200038" 'AG - etc/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200039" 'CO - Construção/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200040" 'CO - info/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200041" 'CO - advocacia/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200042" 'Cultura/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200043" 'Desporto/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200044" 'Turistico/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200045" 'Turistico/60
                resultado.Aplicar = True
                resultado.PercentualReducao = 60D

            Case "200050" 'Reabilitado/40
                resultado.Aplicar = True
                resultado.PercentualReducao = 40D

            Case "200051" 'Infraestrutura/40
                resultado.Aplicar = True
                resultado.PercentualReducao = 40D

            Case "200052" 'Automativa/30
                resultado.Aplicar = True
                resultado.PercentualReducao = 30D

            Case Else
                resultado.Aplicar = False
                resultado.PercentualReducao = Nothing

        End Select

        Return resultado
    End Function

    ''' <summary>
    ''' Turns the AAMM digits of a key (indices 2–5) into the first day of that month as dd/MM/yyyy;
    ''' AA = yy and MM = mm give '01/mm/20yy'. Only six characters are needed, so a partial key
    ''' works. Blank, short or non-numeric input, or a month outside 1–12, returns '' rather than
    ''' throwing, and Recupera_NFe_Base_Dados uses that empty result to fall back to the stored
    ''' date.
    ''' </summary>
    Public Shared Function MesDaChaveAcesso(Chave As String) As String

        Dim LvChave As String = If(Chave, "").Trim()

        If LvChave.Length < 6 Then
            Return ""
        End If

        'Mes
        Dim anoStr As String = LvChave.Substring(2, 2)
        Dim mesStr As String = LvChave.Substring(4, 2)

        If Not IsNumeric(anoStr) OrElse Not IsNumeric(mesStr) Then
            Return ""
        End If

        ' Valida
        If CInt(mesStr) < 1 OrElse CInt(mesStr) > 12 Then
            Return ""
        End If

        ' Get_Caminho_NFe_Completo parses this string back with CDate under the current culture,
        ' so the day-first layout must match that culture for the note to land in the intended
        ' yyyyMM folder.
        Return Format(New Date(2000 + CInt(anoStr), CInt(mesStr), 1), "dd/MM/yyyy")

    End Function

    ''' <summary>
    ''' Builds the two paths of an authorized NF-e document, both under Autorizados\yyyyMM with the
    ''' month taken from DataEmissao. One sits under the sent folder and is named by access key; the
    ''' other sits under the history folder and is named by note number plus an optional client
    ''' name. Both configuration sources are reloaded on every call, and missing folders are created
    ''' as a side effect. Any exception inside the Try, such as an unparseable DataEmissao, is
    ''' swallowed, and the tuple returns whatever was assigned before it, usually ('', '').
    ''' </summary>
    Public Shared Function Get_Caminho_NFe_Completo(Servico As Percistencia.TipoServico,
                                             Chave As String,
                                             DataEmissao As String,
                                             NumeroNota As String,
                                             Optional NumeroSequencia As Integer = 0,
                                             Optional TransmissaoDireta As Boolean = False,
                                             Optional NomeCliente As String = "") As (CaminhoAutorizado As String, CaminhoAutorizadosHistorico As String)

        Dim Caminhos As (CaminhoAutorizado As String, CaminhoAutorizadosHistorico As String) = ("", "")
        ' Both loaders run first because the base folders come from the shared configuration they
        ' fill. These calls sit outside the Try, so an exception thrown by LeConfiguracaoSomaNFE
        ' reaches the caller instead of being swallowed.
        LeXMLConfiguracao()
        LeConfiguracaoSomaNFE()


        Try
            ' Caminhos base
            Dim CaminhoNFe As String = Variaveis.ConfiguracaoNFE.Caminhoenviados
            ' Only the sent folder gets a trailing backslash added; Path.Combine inserts the
            ' separator itself, so the history folder works without one.
            Dim CaminhoHistorico As String = Variaveis.ConfigSoma.LocalArmazenamento

            ' Garante barra final
            If Right(CaminhoNFe, 1) <> "\" Then CaminhoNFe &= "\"

            ' Garante que as pastas principais existam
            If Not Directory.Exists(CaminhoHistorico) Then Directory.CreateDirectory(CaminhoHistorico)
            If Not Directory.Exists(CaminhoNFe) Then Directory.CreateDirectory(CaminhoNFe)

            ' Acrescenta subpasta fixa "Autorizados"
            CaminhoNFe = Path.Combine(CaminhoNFe, "Autorizados")
            CaminhoHistorico = Path.Combine(CaminhoHistorico, "Autorizados")

            ' Cria subpasta "Autorizados" se não existir
            If Not Directory.Exists(CaminhoNFe) Then Directory.CreateDirectory(CaminhoNFe)
            If Not Directory.Exists(CaminhoHistorico) Then Directory.CreateDirectory(CaminhoHistorico)

            ' Garante subestrutura AAAAMM
            CaminhoNFe = Path.Combine(CaminhoNFe, Format(CDate(DataEmissao), "yyyyMM"))
            ' The yyyyMM folder name comes from CDate(DataEmissao), so the caller's date text must
            ' parse in the current culture; a parse failure jumps to the Catch with both paths
            ' still empty.
            CaminhoHistorico = Path.Combine(CaminhoHistorico, Format(CDate(DataEmissao), "yyyyMM"))

            ' Cria subpasta AAAAMM se não existir
            If Not Directory.Exists(CaminhoNFe) Then Directory.CreateDirectory(CaminhoNFe)
            If Not Directory.Exists(CaminhoHistorico) Then Directory.CreateDirectory(CaminhoHistorico)

            Dim NomeArquivoHistorico As String = NumeroNota

            ' Acrescenta o nome do cliente ao nome do arquivo do histórico
            If NomeCliente.Length > 0 Then
                ' Makes the client name filename-friendly: '*', '/', '\' and '-' are removed,
                ' spaces become underscores and a few uppercase accented letters are replaced.
                ' 'LOJA ÁGUA' becomes 'LOJA_AGUA', giving '<number>-LOJA_AGUA-procNFe.xml'.
                ' Lowercase accented letters are left as they are.
                NomeCliente = NomeCliente.Replace("*", "").Replace("/", "").Replace("\", "").Replace("-", "").Replace(" ", "_")
                NomeCliente = NomeCliente.Replace("Ç", "C").Replace("Ã", "A").Replace("Â", "A").Replace("Õ", "O").Replace("É", "E").Replace("Á", "A").Replace("Í", "I").Replace("Ó", "O").Replace("Ú", "U")
                NomeArquivoHistorico = NomeArquivoHistorico & "-" & NomeCliente
            End If

            'Gera  do nome do arquivo final
            Select Case Servico
                Case Percistencia.TipoServico.TransmitirNFe
                    Caminhos.CaminhoAutorizado = Path.Combine(CaminhoNFe, Chave & "-procNFe.xml")
                    Caminhos.CaminhoAutorizadosHistorico = Path.Combine(CaminhoHistorico, NomeArquivoHistorico & "-procNFe.xml")
                Case Percistencia.TipoServico.CancelarNFe
                    ' Event files carry a two-digit sequence built by Right('00' & n, 2): 1 gives
                    ' '01', 12 gives '12', and 123 gives '23'.
                    Caminhos.CaminhoAutorizado = Path.Combine(CaminhoNFe, Chave & "_Canc_110111_" & Right("00" & NumeroSequencia, 2) & "-procEventoNFe.xml")
                    Caminhos.CaminhoAutorizadosHistorico = Path.Combine(CaminhoHistorico, NomeArquivoHistorico & "_Canc_110111_" & Right("00" & NumeroSequencia, 2) & "-procEventoNFe.xml")
                Case Percistencia.TipoServico.CartaCorrecao
                    If TransmissaoDireta Then 'Essa opção não funcionao pois não se tem a autorização
                        Caminhos.CaminhoAutorizado = Path.Combine(CaminhoNFe, Chave & "_Carta_" & Right("00" & NumeroSequencia, 2) & "-procEventoNFe.xml")
                        Caminhos.CaminhoAutorizadosHistorico = Path.Combine(CaminhoHistorico, NomeArquivoHistorico & "_Carta_" & Right("00" & NumeroSequencia, 2) & "-procEventoNFe.xml")
                    Else
                        Caminhos.CaminhoAutorizado = Path.Combine(CaminhoNFe, Chave & "_Carta_" & Right("00" & NumeroSequencia, 2) & "-procEventoNFe.xml")
                        Caminhos.CaminhoAutorizadosHistorico = Path.Combine(CaminhoHistorico, NomeArquivoHistorico & "_Carta_" & Right("00" & NumeroSequencia, 2) & "-procEventoNFe.xml")
                    End If
                Case Percistencia.TipoServico.ManifestoNFe
                    Caminhos.CaminhoAutorizado = Path.Combine(CaminhoNFe, Chave & "_Manif_" & Right("00" & NumeroSequencia, 2) & "-procEventoNFe.xml")
                    Caminhos.CaminhoAutorizadosHistorico = Path.Combine(CaminhoHistorico, NomeArquivoHistorico & "_Manif_" & Right("00" & NumeroSequencia, 2) & "-procEventoNFe.xml")
                Case Percistencia.TipoServico.InutilizarNumeroNFe
                    ' Inutilização has no client-specific history name: both paths use the value
                    ' passed as Chave, and NomeCliente affects only the other services.
                    Caminhos.CaminhoAutorizado = Path.Combine(CaminhoNFe, Chave & "_Inut_-procInutNFe.xml")
                    Caminhos.CaminhoAutorizadosHistorico = Path.Combine(CaminhoHistorico, Chave & "_Inut_-procInutNFe.xml")

                ' The NFC-e services assign nothing here, so they return ('', ''); NFC-e locations
                ' come from Recupera_Caminho_NFCe.
                Case Percistencia.TipoServico.CancelarNFCe
                Case Percistencia.TipoServico.InutilizarNumeroNFCe
            End Select

        Catch ex As Exception

        End Try

        Return Caminhos
    End Function

    ''' <summary>
    ''' Returns the stored XML of an NF-e or NFC-e by trying disk locations in order and, if none
    ''' exists, the database, which also rewrites the missing files. Only TransmitirNFe and
    ''' TransmitirNFCe look on disk; any other Tipo goes straight to the database. Every exception
    ''' is swallowed, so a failure yields an empty XmlDocument whose DocumentElement is Nothing.
    ''' </summary>
    Public Shared Function Recupera_XML_Base_NF_E_Salva(ChavesAcesso As String, Emissao As String, NumeroNF As String, Tipo As Percistencia.TipoServico, Optional NomeCliente As String = "") As System.Xml.XmlDocument

        Dim XML As New System.Xml.XmlDocument
        Dim Cam As (CaminhoAutorizado As String, CaminhoAutorizadosHistorico As String)

        Try
            ' NFe ---
            Dim ArquivoOK As Boolean = False
            Dim CaminhoArquivo As String = ""

            If Tipo = Percistencia.TipoServico.TransmitirNFe Then

                ' The two empty arguments skip NumeroSequencia and TransmissaoDireta, which do not
                ' affect TransmitirNFe file names.
                Cam = Get_Caminho_NFe_Completo(Tipo, ChavesAcesso, Emissao, NumeroNF, , , NomeCliente)

                '  1) Caminho principal
                If System.IO.File.Exists(Cam.CaminhoAutorizado) Then
                    CaminhoArquivo = Cam.CaminhoAutorizado
                    ' Loaded from its bytes: given the path, XmlDocument reads "C:\..." as a URI, which Mono
                    ' turns into another path where "\" is no separator (Linux).
                    XML.Load(New MemoryStream(File.ReadAllBytes(Cam.CaminhoAutorizado)))
                    ArquivoOK = True
                Else
                    '  2) Fallback legado na pasta principal
                    Dim legado = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Cam.CaminhoAutorizado), ChavesAcesso & "-procNFe.xml")
                    If System.IO.File.Exists(legado) Then
                        CaminhoArquivo = legado
                        XML.Load(New MemoryStream(File.ReadAllBytes(CaminhoArquivo)))
                        ArquivoOK = True
                    End If
                End If

                ' --- 3️) Fallback: pasta de histórico ---
                If Not ArquivoOK AndAlso System.IO.File.Exists(Cam.CaminhoAutorizadosHistorico) Then
                    ' The history copy is tried only when no file was found in the sent folder.
                    CaminhoArquivo = Cam.CaminhoAutorizadosHistorico
                    XML.Load(New MemoryStream(File.ReadAllBytes(CaminhoArquivo)))
                    ArquivoOK = True
                End If

            End If

            '  NFC-e ---
            If Tipo = Percistencia.TipoServico.TransmitirNFCe Then
                ' Tuple elements are assigned by position, not by name: CaminhoAutorizado receives
                ' the by-key NFC-e path and CaminhoAutorizadosHistorico the by-number path, so
                ' only the by-number file is checked below.
                Cam = Recupera_Caminho_NFCe(Emissao, ChavesAcesso, NumeroNF)

                If System.IO.File.Exists(Cam.CaminhoAutorizadosHistorico) Then
                    CaminhoArquivo = Cam.CaminhoAutorizadosHistorico
                    XML.Load(New MemoryStream(File.ReadAllBytes(Cam.CaminhoAutorizadosHistorico)))
                    ArquivoOK = True
                End If
            End If

            '  Se nada foi encontrado, tenta do banco
            If Not ArquivoOK Then
                ' The database result replaces XML entirely. If that call throws, the outer Catch
                ' leaves XML as the empty document created above.
                XML = Recupera_NFe_Base_Dados(NumeroNF, Tipo, ChavesAcesso, NomeCliente)
            End If

        Catch ex As Exception

        End Try

        Return XML
    End Function

    ''' <summary>
    ''' Fetches the stored XML records for the note number and service type. For each record it
    ''' loads the XML and writes it to both computed disk paths when a file is missing, so a later
    ''' disk lookup finds it. All records load into the same XmlDocument, so with several matches
    ''' the last one loaded is returned, and with none the document stays empty. A failing query
    ''' rethrows, while errors on a single record are skipped.
    ''' </summary>
    Public Shared Function Recupera_NFe_Base_Dados(NumeroNF As String, Tipo As Percistencia.TipoServico, ChaveAcesso As String, Optional NomeCliente As String = "") As System.Xml.XmlDocument

        Dim ArquivoXML As New System.Xml.XmlDocument
        Dim bdArquivaXml As List(Of Percistencia.ArquivoXML)
        Dim Cam As (CaminhoAutorizado As String, CaminhoAutorizadosHistorico As String)

        Try
            Dim bdDAO As New BeltaRex.ADO.AdoArquivoXML(Gl_SistemaImplementado, Gl_SistemaImplementado, "")
            ' Only NumeroNF and Tipo carry values into the query; the ChaveAcesso argument is used
            ' later only for records that lack a key of their own.
            bdArquivaXml = bdDAO.Recuperar("", "", NumeroNF, Tipo, "", "")

            ' The record's own Operacao, not the requested Tipo, decides which path scheme is used
            ' for it.
            For Each item In bdArquivaXml
                If item.Operacao = Percistencia.TipoServico.TransmitirNFe Then

                    Dim Chave As String = If(String.IsNullOrWhiteSpace(item.ChaveAcesso), ChaveAcesso, item.ChaveAcesso)

                    ' The folder month comes from the key itself when possible ('01/MM/yyyy' from
                    ' MesDaChaveAcesso), so the rewritten file lands in the folder the key
                    ' implies. The record's Data is used only when the key yields no month.
                    Dim CaminhoArquivo As String = MesDaChaveAcesso(Chave)

                    ' fallback para item.Data se não conseguir extrair da chave
                    If CaminhoArquivo.Length = 0 Then
                        CaminhoArquivo = item.Data
                    End If

                    Cam = Get_Caminho_NFe_Completo(item.Operacao, Chave, CaminhoArquivo, item.NumeroNF, , , NomeCliente)

                Else
                    ' Every operation other than TransmitirNFe uses the NFC-e path scheme; by
                    ' position, CaminhoAutorizado gets the by-key path and
                    ' CaminhoAutorizadosHistorico the by-number path.
                    Cam = Recupera_Caminho_NFCe(item.Data, item.ChaveAcesso, item.NumeroNF)
                End If

                Try

                    ArquivoXML.LoadXml(item.Arquivo)

                    ' Existing files are never overwritten; the saves only restore missing copies.
                    ' When a path came back empty from a failed path build, Save fails and the
                    ' inner Catch absorbs it.
                    If Not System.IO.File.Exists(Cam.CaminhoAutorizadosHistorico) Then
                        ArquivoXML.Save(Cam.CaminhoAutorizadosHistorico)
                    End If

                    If Not System.IO.File.Exists(Cam.CaminhoAutorizado) Then
                        ArquivoXML.Save(Cam.CaminhoAutorizado)
                    End If
                Catch ex As Exception

                End Try
            Next

        Catch ex As Exception
            Throw
        End Try

        Return ArquivoXML

    End Function

    ''' <summary>
    ''' Infers the service from markers in the number text, tested case-insensitively in this order:
    ''' 'CANC', 'CC', 'MANIF', 'INUT', otherwise TransmitirNFe. The order settles overlaps, so
    ''' 'INUT-CC' counts as CartaCorrecao because 'CC' is tested first. Nothing passed in throws on
    ''' ToUpper.
    ''' </summary>
    Private Shared Function AcertaTipo(NumeroNF As String) As Percistencia.TipoServico
        Dim Tipo As Percistencia.TipoServico = Percistencia.TipoServico.NaoSelecionado

        If NumeroNF.ToUpper.Contains("CANC") Then
            Tipo = Percistencia.TipoServico.CancelarNFe
        ElseIf NumeroNF.ToUpper.Contains("CC") Then
            Tipo = Percistencia.TipoServico.CartaCorrecao
        ElseIf NumeroNF.ToUpper.Contains("MANIF") Then
            Tipo = Percistencia.TipoServico.ManifestoNFe
        ElseIf NumeroNF.ToUpper.Contains("INUT") Then
            Tipo = Percistencia.TipoServico.InutilizarNumeroNFe
        Else
            Tipo = Percistencia.TipoServico.TransmitirNFe
        End If
        Return Tipo
    End Function

    ''' <summary>
    ''' Builds two NFC-e paths under the configured XML folder, both inside an MMyyyy subfolder
    ''' (month first, unlike the yyyyMM used for NF-e): PorChave\&lt;key&gt;-proc-NFe.xml and
    ''' PorNumero\NFCe -&lt;number&gt;-proc-NFe.xml. The configuration is read from the database on
    ''' every call, and only its first row is used; with no row the result is ('', ''). Folders are
    ''' created as a side effect. Errors are reported through ControleErro, and the tuple keeps
    ''' whatever was set before the error.
    ''' </summary>
    Public Shared Function Recupera_Caminho_NFCe(Emissao As String, ChavesAcesso As String, NumeroNF As String) As (CaminhoArquivo As String, CaminhoArquivoPorNumeroNFe As String)
        Dim Caminho As (CaminhoArquivo As String, CaminhoArquivoPorNumeroNFe As String) = ("", "")
        Try

            Dim AdoConfiguracao As New BeltaRex.ADO.AdoConfiguracao(Gl_NomeProjeto, Gl_SistemaImplementado, "")
            Dim Configuracao As New List(Of Percistencia.Configuracao)

            Configuracao = AdoConfiguracao.RecuperaConfiguracao()

            If Configuracao.Count > 0 Then
                Dim CaminhoXML As String = Configuracao(0).LocalArquivoXML
                ' Both bases start from the same configured folder and diverge only at the
                ' PorChave and PorNumero level.
                Dim CaminhoXMLdadosEXE As String = Configuracao(0).LocalArquivoXML

                ' Garante que as pastas principais existam
                If Right(CaminhoXML, 1) <> "\" Then CaminhoXML &= "\"

                If Not Directory.Exists(CaminhoXMLdadosEXE) Then Directory.CreateDirectory(CaminhoXMLdadosEXE)
                If Not Directory.Exists(CaminhoXML) Then Directory.CreateDirectory(CaminhoXML)

                ' CDate parses Emissao under the current culture; a value it rejects jumps to the
                ' Catch with both paths still empty.
                CaminhoXML = System.IO.Path.Combine(CaminhoXML, Format(CDate(Emissao), "MMyyyy"))
                CaminhoXMLdadosEXE = System.IO.Path.Combine(CaminhoXMLdadosEXE, Format(CDate(Emissao), "MMyyyy"))

                ' Garante que as pastas de ano existam
                If Not Directory.Exists(CaminhoXML) Then Directory.CreateDirectory(CaminhoXML)
                If Not Directory.Exists(CaminhoXMLdadosEXE) Then Directory.CreateDirectory(CaminhoXMLdadosEXE)

                CaminhoXML = System.IO.Path.Combine(CaminhoXML, "PorChave")
                CaminhoXMLdadosEXE = System.IO.Path.Combine(CaminhoXMLdadosEXE, "PorNumero")

                ' Garante que as pastas XML e pdf existam
                If Not Directory.Exists(CaminhoXML) Then Directory.CreateDirectory(CaminhoXML)
                If Not Directory.Exists(CaminhoXMLdadosEXE) Then Directory.CreateDirectory(CaminhoXMLdadosEXE)

                Caminho.CaminhoArquivo = System.IO.Path.Combine(CaminhoXML, ChavesAcesso & "-proc-NFe.xml")
                Caminho.CaminhoArquivoPorNumeroNFe = System.IO.Path.Combine(CaminhoXMLdadosEXE, "NFCe -" & NumeroNF & "-proc-NFe.xml")
            End If

        Catch ex As Exception
            Dim M As New DecisaoControleErros.ControleErro
            M.ErroOcorrido("BeltaRex", "UtilNFe", ex.Message, "", "Recupera_Caminho_NFCe")
        End Try

        Return Caminho

    End Function

    ''' <summary>
    ''' Asks the city lookup for the state and city name and returns the IBGE code of the first
    ''' match. No match and any error both yield '', so callers must treat '' as not found.
    ''' </summary>
    Public Shared Function RecuperaCodigoIBGEMunicipio(Estado As String, Cidade As String) As String

        Try
            Dim DAOReferencia As New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
            Dim Cidades As List(Of Percistencia.Cidade) = DAOReferencia.Busca_Cidade(0, Estado, Cidade, "")

            If Cidades.Count > 0 Then
                Return Cidades.Item(0).IBGECidade
            End If

        Catch ex As Exception
            'Por Enquanto é transparente
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Loads five NF-e folder paths (send, sent, error, return, validate-only) from an XML file in
    ''' the application folder into Variaveis.ConfiguracaoNFE, using the first row of the first
    ''' table, then makes each end with a backslash. A missing file shows a message box and returns,
    ''' leaving the previous values in place. Any other error, such as a missing column or malformed
    ''' XML, is swallowed silently.
    ''' </summary>
    Public Shared Sub LeXMLConfiguracao()
        Dim LvCaminho As String = Application.StartupPath
        Dim dsConfig As New DataSet

        If Right(LvCaminho, 1) <> IO.Path.DirectorySeparatorChar Then
            LvCaminho = LvCaminho & IO.Path.DirectorySeparatorChar
        End If

        LvCaminho &= "UniNfeConfig.xml"

        Try

            'Verificando se o arquivo existe.
            If Not File.Exists(LvCaminho) Then
                ' -- caso não exista, exibe mensagem
                MsgBox("O arquivo de configuração não foi encontrado. Configure a Nota Fiscal Eletrônica Primeiro." & vbCr & "Arquivo não encontrado:" & LvCaminho, MsgBoxStyle.Information,
                       "Aviso")
                Exit Sub
            Else

                dsConfig.ReadXml(LvCaminho)

                ' Without a row the fields keep their previous values, and the trailing-backslash
                ' checks below still run on them.
                If dsConfig.Tables(0).Rows.Count > 0 Then
                    Variaveis.ConfiguracaoNFE.Caminhoenviar = dsConfig.Tables(0).Rows(0).Item("PastaXmlEnvio").ToString
                    Variaveis.ConfiguracaoNFE.Caminhoenviados = dsConfig.Tables(0).Rows(0).Item("PastaXmlEnviado").ToString
                    Variaveis.ConfiguracaoNFE.CaminhoErro = dsConfig.Tables(0).Rows(0).Item("PastaXmlErro").ToString
                    Variaveis.ConfiguracaoNFE.CaminhoRetorno = dsConfig.Tables(0).Rows(0).Item("PastaXmlRetorno").ToString
                    Variaveis.ConfiguracaoNFE.caminhoSoValidar = dsConfig.Tables(0).Rows(0).Item("PastaValidar").ToString
                End If

                If Right(Variaveis.ConfiguracaoNFE.Caminhoenviar, 1) <> "\" Then
                    Variaveis.ConfiguracaoNFE.Caminhoenviar &= "\"
                End If

                If Right(Variaveis.ConfiguracaoNFE.Caminhoenviados, 1) <> "\" Then
                    Variaveis.ConfiguracaoNFE.Caminhoenviados &= "\"
                End If

                If Right(Variaveis.ConfiguracaoNFE.CaminhoErro, 1) <> "\" Then
                    Variaveis.ConfiguracaoNFE.CaminhoErro &= "\"
                End If

                If Right(Variaveis.ConfiguracaoNFE.CaminhoRetorno, 1) <> "\" Then
                    Variaveis.ConfiguracaoNFE.CaminhoRetorno &= "\"
                End If

                If Right(Variaveis.ConfiguracaoNFE.caminhoSoValidar, 1) <> "\" Then
                    Variaveis.ConfiguracaoNFE.caminhoSoValidar &= "\"
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Overwrites TextoEmail.txt in the application folder (append = False) with the text plus the
    ''' line break WriteLine adds, so a round trip through LeCorpoEmail returns the text with a
    ''' trailing newline. Write errors propagate to the caller.
    ''' </summary>
    Public Shared Sub GravaCorpoEmail(Texto As String)
        Dim LvCaminho As String = Application.StartupPath

        If Right(LvCaminho, 1) <> "\" Then
            LvCaminho = LvCaminho & "\"
        End If

        LvCaminho = LvCaminho & "TextoEmail.txt"

        Using writer = New StreamWriter(LvCaminho, False)

            writer.WriteLine(Texto)
            writer.Close()

        End Using

    End Sub
    ''' <summary>
    ''' Returns the whole file written by GravaCorpoEmail, or '' when the file is missing or cannot
    ''' be read.
    ''' </summary>
    Public Shared Function LeCorpoEmail() As String
        Dim LvTexto As String = ""
        Dim LvCaminho As String = Application.StartupPath

        If Right(LvCaminho, 1) <> "\" Then
            LvCaminho = LvCaminho & "\"
        End If

        LvCaminho = LvCaminho & "TextoEmail.txt"

        Try
            If File.Exists(LvCaminho) Then
                Using reader = New StreamReader(LvCaminho)

                    LvTexto = reader.ReadToEnd
                    reader.Close()

                End Using
            End If
        Catch ex As Exception

        End Try


        Return LvTexto

    End Function
    ''' <summary>
    ''' Stamps the access object with Gl_NomeProjeto and has it load the 'ConfigBanco' settings, so
    ''' Gl_NomeProjeto must already be set. The same object is returned; on error the exception text
    ''' appears in a message box and the object comes back partly configured.
    ''' </summary>
    Public Shared Function IniciaBase(ClAcesso As AcessoDados.AcessoDadosST) As AcessoDados.AcessoDadosST
        Try
            ClAcesso = ClAcesso
            ClAcesso.NomeProjeto = UtilNFe.Gl_NomeProjeto
            ClAcesso.LerConfiguracao("ConfigBanco")

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Return ClAcesso

    End Function


    ''' <summary>
    ''' Returns a folder path read from a text file beside the executable, keeping the built-in
    ''' default when the file is missing, empty or unreadable. The result always ends with a
    ''' backslash. A missing file makes the StreamReader constructor throw before the File.Exists
    ''' test, and the Catch leaves the default in place. The file's whole content, line breaks
    ''' included, is taken as the path.
    ''' </summary>
    Public Shared Function Le_Local_Uninfe() As String
        Dim Caminho = "C:\unimake\uninfe\"

        Try
            Dim LvCaminho As String = Application.StartupPath

            If Right(LvCaminho, 1) <> "\" Then
                LvCaminho = LvCaminho & "\"
            End If

            LvCaminho = LvCaminho & "LocalUninfe.txt"

            Using reader = New StreamReader(LvCaminho)

                If File.Exists(LvCaminho) Then

                    Dim Texto As String = reader.ReadToEnd

                    If Texto.Length > 0 Then
                        Caminho = Texto
                    End If

                    reader.Close()

                End If

            End Using
        Catch ex As Exception

        End Try

        If Right(Caminho, 1) <> "\" Then
            Caminho = Caminho & "\"
        End If

        Return Caminho

    End Function


    ''' <summary>
    ''' Reads ConfiguracaoSoma.txt from the application folder line by line and hands each line to
    ''' ProcessaLinha, which writes into the shared Variaveis.ConfigSoma; settings absent from the
    ''' file keep their current values. Any failure, including a missing file (the reader is created
    ''' before the Exists test) or a value CBool cannot read, is rethrown as a new Exception. Lines
    ''' after a failing one are not applied, and callers such as GeraChave and
    ''' Get_Caminho_NFe_Completo abort.
    ''' </summary>
    Public Shared Sub LeConfiguracaoSomaNFE()
        Dim LvCaminho As String = Application.StartupPath

        If Right(LvCaminho, 1) <> IO.Path.DirectorySeparatorChar Then
            LvCaminho = LvCaminho & IO.Path.DirectorySeparatorChar
        End If

        LvCaminho = LvCaminho & "ConfiguracaoSoma.txt"

        Try
            Using reader = New StreamReader(LvCaminho)

                If File.Exists(LvCaminho) Then

                    Dim Linhas As String = reader.ReadLine()

                    ' Blank lines are passed on and ignored; reading stops only at the end of the file.
                    While Linhas IsNot Nothing
                        ProcessaLinha(Linhas)
                        Linhas = reader.ReadLine()
                    End While

                    reader.Close()

                End If

            End Using
        Catch ex As Exception
            ' The new message joins the original message and stack trace with carriage returns;
            ' the original exception is not attached as InnerException.
            Throw New Exception($"Ocorreu o seguinte erro lendo as configurações do sistema. {vbCr}Mesagem: {ex.Message}{vbCr}Caminho:{ex.StackTrace}")
        End Try

    End Sub

    ''' <summary>
    ''' Parses one 'Key=Value' line. The key is compared in uppercase, so 'freteicms' matches
    ''' FreteICMS, but neither side is trimmed, so 'FreteICMS = True' has key 'FRETEICMS ' and is
    ''' ignored. Split cuts at every '=', so a value written 'a=b' is stored as 'a'. Blank lines and
    ''' unknown keys match no Case and are ignored; a known key without '=' throws
    ''' IndexOutOfRangeException, and a repeated key overwrites the earlier value.
    ''' </summary>
    Private Shared Sub ProcessaLinha(Linha As String)

        Dim Valor As String() = Linha.Split("=")

        Select Case Valor(0).ToUpper


            Case "SeguroCompoe".ToUpper
                ' CBool accepts True/False in any letter case and numeric text, where non-zero is
                ' True. Anything else throws and aborts the rest of the load through the Catch in
                ' LeConfiguracaoSomaNFE.
                Variaveis.ConfigSoma.SeguroCompoe = CBool(Valor(1))

            Case "SeguroICMS".ToUpper
                Variaveis.ConfigSoma.SeguroICMS = CBool(Valor(1))

            Case "SeguroPIS".ToUpper
                Variaveis.ConfigSoma.SeguroPIS = CBool(Valor(1))

            Case "SeguroCofins".ToUpper
                Variaveis.ConfigSoma.SeguroCofins = CBool(Valor(1))

            Case "FreteCompoe".ToUpper
                Variaveis.ConfigSoma.FreteCompoe = CBool(Valor(1))

            Case "FreteICMS".ToUpper
                Variaveis.ConfigSoma.FreteICMS = CBool(Valor(1))

            Case "FretePIS".ToUpper
                Variaveis.ConfigSoma.FretePIS = CBool(Valor(1))

            Case "FreteCofins".ToUpper
                Variaveis.ConfigSoma.FreteCofins = CBool(Valor(1))

            Case "OutrasDespesasCompoe".ToUpper
                Variaveis.ConfigSoma.OutrasDespesasCompoe = CBool(Valor(1))

            Case "OutrasDespesasICMS".ToUpper
                Variaveis.ConfigSoma.OutrasDespesasICMS = CBool(Valor(1))

            Case "OutrasDespesasPIS".ToUpper
                Variaveis.ConfigSoma.OutrasDespesasPIS = CBool(Valor(1))

            Case "OutrasDespesasCofins".ToUpper
                Variaveis.ConfigSoma.OutrasDespesasCofins = CBool(Valor(1))

            Case "DescontoTotalNota".ToUpper
                Variaveis.ConfigSoma.DescontoTotalNota = CBool(Valor(1))

            Case "DescontoICMS".ToUpper
                Variaveis.ConfigSoma.DescontoICMS = CBool(Valor(1))

            Case "DescontoPIS".ToUpper
                Variaveis.ConfigSoma.DescontoPIS = CBool(Valor(1))

            Case "DescontoCofins".ToUpper
                Variaveis.ConfigSoma.DescontoCofins = CBool(Valor(1))

            Case "PisCompoe".ToUpper
                Variaveis.ConfigSoma.PisCompoe = CBool(Valor(1))

            Case "CofinsCompoe".ToUpper
                Variaveis.ConfigSoma.CofinsCompoe = CBool(Valor(1))

            Case "IPICOmpoe".ToUpper
                Variaveis.ConfigSoma.IPICOmpoe = CBool(Valor(1))

            Case "ValorIcmsSTCompoe".ToUpper
                Variaveis.ConfigSoma.ValorIcmsSTCompoe = CBool(Valor(1))

            Case "LancarComissaoBaixaPorItem".ToUpper
                Variaveis.ConfigSoma.LancarComissaoBaixaPorItem = CBool(Valor(1))

            Case "AmientedeTeste".ToUpper
                Variaveis.ConfigSoma.AmientedeTeste = CBool(Valor(1))

            ' Some keys differ from the field they fill: FederacaoEmitente fills
            ' FerderacaoEmitente, PedidoTXT fills BuscaPedidoTXT, AbateDesconto fills
            ' AbateDescontoImposto, and TributaDespesaAcessoria fills TributaDespesasAcessoria.
            ' GeraChave takes the UF code from FerderacaoEmitente.
            Case "FederacaoEmitente".ToUpper
                Variaveis.ConfigSoma.FerderacaoEmitente = Valor(1)

            Case "SerieNFE".ToUpper
                Variaveis.ConfigSoma.SerieNfe = Valor(1)

            Case "Espera".ToUpper
                Variaveis.ConfigSoma.Espera = Valor(1)

            Case "Boleto".ToUpper
                Variaveis.ConfigSoma.Boleto = Valor(1)

            Case "LocalArmazenamento".ToUpper
                Variaveis.ConfigSoma.LocalArmazenamento = Valor(1)

            Case "CRT".ToUpper
                Variaveis.ConfigSoma.CRT = Valor(1)

            Case "VERSAOXML".ToUpper
                Variaveis.ConfigSoma.VersaoXML = Valor(1)

            Case "ControleCreditoCliente".ToUpper
                Variaveis.ConfigSoma.ControleCreditoCliente = CBool(Valor(1))

            Case "VerificaEstoque".ToUpper
                Variaveis.ConfigSoma.VerificaEstoque = CBool(Valor(1))

            Case "SenhaLeracaoCredito".ToUpper
                Variaveis.ConfigSoma.SenhaLeracaoCredito = Valor(1)

            Case "Naoimprimedatasaida".ToUpper
                Variaveis.ConfigSoma.Naoimprimedatasaida = CBool(Valor(1))

            Case "NumeroCopiasDanfe".ToUpper
                Variaveis.ConfigSoma.NumeroCopiasDanfe = Valor(1)

            Case "CodigoManual".ToUpper
                Variaveis.ConfigSoma.CodigoManual = CBool(Valor(1))

            Case "NaoBaixaEstoque".ToUpper
                Variaveis.ConfigSoma.NaoBaixaEstoque = CBool(Valor(1))

            Case "NaoBaixaEstoqueFiscal".ToUpper
                Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = CBool(Valor(1))

            Case "BloqueiaNNF".ToUpper
                Variaveis.ConfigSoma.BloqueiaNNF = CBool(Valor(1))

            Case "BloqueiaPesoVolume".ToUpper
                Variaveis.ConfigSoma.BloqueiaPesoVolume = CBool(Valor(1))

            Case "PedidoTXT".ToUpper
                Variaveis.ConfigSoma.BuscaPedidoTXT = CBool(Valor(1))

            Case "EmailContabilidade".ToUpper
                Variaveis.ConfigSoma.EmailContabilidade = Valor(1)

            Case "ExibeImposotFederal".ToUpper
                Variaveis.ConfigSoma.ExibeImposotFederal = CBool(Valor(1))

            Case "TipoExibicao".ToUpper
                ' CInt throws on non-numeric text, unlike ValorDespesa and PerrIcmsCompl, which
                ' fall back to 0.
                Variaveis.ConfigSoma.TipoExibicao = CInt(Valor(1))

            Case "InfoCompl".ToUpper
                Variaveis.ConfigSoma.InfoCompl = Valor(1)

            Case "PesquisaPedidoProducao".ToUpper
                Variaveis.ConfigSoma.PesquisaPedidoProducao = CBool(Valor(1))

            Case "PaginaQualatorl".ToUpper
                Variaveis.ConfigSoma.PaginaQualatorl = Valor(1)

            Case "EmpresaID".ToUpper
                Variaveis.ConfigSoma.EmpresaID = Valor(1)

            Case "PesquisaQualatorl".ToUpper
                Variaveis.ConfigSoma.PesquisaQualatorl = CBool(Valor(1))

            Case "OBSCliente".ToUpper
                Variaveis.ConfigSoma.ObsCliente = CBool(Valor(1))

            Case "PesquisaSelecao".ToUpper
                Variaveis.ConfigSoma.PesquisaSelecao = CBool(Valor(1))

            Case "PermitePedidoFaturado".ToUpper
                Variaveis.ConfigSoma.PermitePedidoFaturado = CBool(Valor(1))

            Case "ExigirFormaPag".ToUpper
                Variaveis.ConfigSoma.ExigirFormaPag = CBool(Valor(1))

            Case "GerarDespesaAcessoria".ToUpper
                Variaveis.ConfigSoma.GerarDespesaAcessoria = CBool(Valor(1))

            ' Non-numeric text becomes 0 instead of throwing; numeric text goes through CDec with
            ' the current culture's decimal separator.
            Case "ValorDespesa".ToUpper
                If Not IsNumeric(Valor(1)) Then
                    Variaveis.ConfigSoma.ValorDespesa = 0
                Else
                    Variaveis.ConfigSoma.ValorDespesa = CDec(Valor(1))
                End If

            Case "TributaFrete".ToUpper
                Variaveis.ConfigSoma.TributaFrete = CBool(Valor(1))

            Case "TributaDespesaAcessoria".ToUpper
                Variaveis.ConfigSoma.TributaDespesasAcessoria = CBool(Valor(1))

            Case "AbateDesconto".ToUpper
                Variaveis.ConfigSoma.AbateDescontoImposto = CBool(Valor(1))

            Case "BloqueiaCampos".ToUpper
                Variaveis.ConfigSoma.BloqueiaCampos = CBool(Valor(1))

            Case "AcrecentaDiferencaBaseNoTotalNota".ToUpper
                Variaveis.ConfigSoma.AcrecentaDiferencaBaseNoTotalNota = CBool(Valor(1))

            Case "AcrescimoImpostoBase".ToUpper
                Variaveis.ConfigSoma.AcrescimoImpostoBase = CBool(Valor(1))

            Case "AcrescetaCodigoFabricante".ToUpper
                Variaveis.ConfigSoma.AcrescetaCodigoFabricante = CBool(Valor(1))

            Case "ImprimeBoletoAutomatico".ToUpper
                Variaveis.ConfigSoma.ImprimeBoletoAutomatico = CBool(Valor(1))

            Case "NaoPedirSenhaClienteAtraso".ToUpper
                Variaveis.ConfigSoma.NaoPedirSenhaClienteAtraso = CBool(Valor(1))

            Case "NaoCalculaDifal".ToUpper
                Variaveis.ConfigSoma.NaoCalculaDifal = CBool(Valor(1))

            Case "ArquivoLogo".ToUpper
                Variaveis.ConfigSoma.ArquivoLogo = Valor(1)

            Case "TributaSeguro".ToUpper
                Variaveis.ConfigSoma.TributaSeguro = CBool(Valor(1))

            Case "TributaFretePisConfins".ToUpper
                Variaveis.ConfigSoma.TributaFretePisConfins = CBool(Valor(1))

            Case "TributaDespesasAcessoriasPisConfins".ToUpper
                Variaveis.ConfigSoma.TributaDespesasAcessoriasPisConfins = CBool(Valor(1))

            Case "TributaSeguoPisConfins".ToUpper
                Variaveis.ConfigSoma.TributaSeguoPisConfins = CBool(Valor(1))

            Case "AbateDescontoPisConfins".ToUpper
                Variaveis.ConfigSoma.AbateDescontoPisConfins = CBool(Valor(1))

            Case "TributaIPI".ToUpper
                Variaveis.ConfigSoma.TributaIPI = CBool(Valor(1))

            Case "difalporDentro".ToUpper
                Variaveis.ConfigSoma.difalporDentro = CBool(Valor(1))

            Case "TextoBoleto".ToUpper
                Variaveis.ConfigSoma.TextoBoleto = CStr(Valor(1))

            Case "IPI_Base_ICMS_ST".ToUpper
                Variaveis.ConfigSoma.IPI_Base_ICMS_ST = CBool(Valor(1))

            Case "Transmissao_Unife".ToUpper
                Variaveis.ConfigSoma.Transmissao_Unife = CBool(Valor(1))

            Case "AbaterIcmsPISCofins".ToUpper
                Variaveis.ConfigSoma.AbaterIcmsPISCofins = CBool(Valor(1))

            Case "LocalChave".ToUpper
                Variaveis.ConfigSoma.LocalChave = Valor(1)

            Case "MesAno".ToUpper
                Variaveis.ConfigSoma.MesAno = CBool(Valor(1))

            Case "AnoMes".ToUpper
                Variaveis.ConfigSoma.AnoMes = CBool(Valor(1))

            Case "ResponsavelTecnico".ToUpper
                Variaveis.ConfigSoma.ResponsavelTecnico = CBool(Valor(1))

            Case "ImpressoraPadrao".ToUpper
                Variaveis.ConfigSoma.ImpressoraPadrao = Valor(1)

            Case "PermiteValorZero".ToUpper
                Variaveis.ConfigSoma.PermiteValorZero = CBool(Valor(1))

            Case "PermiteCalculoICMSSimples".ToUpper
                Variaveis.ConfigSoma.PermiteCalculoICMSSimples = CBool(Valor(1))

            Case "UsarReformaTributaria".ToUpper
                Variaveis.ConfigSoma.UsarReformaTributaria = CBool(Valor(1))

            Case "NaoUsarCFOPDifalPadrao".ToUpper
                Variaveis.ConfigSoma.NaoUsarCFOPDifalPadrao = CBool(Valor(1))

            Case "TributaFreteIBSCBS".ToUpper
                Variaveis.ConfigSoma.TributaFreteIBSCBS = CBool(Valor(1))

            Case "TributaDespesaAcessoriaIBSCBS".ToUpper
                Variaveis.ConfigSoma.TributaDespesaAcessoriaIBSCBS = CBool(Valor(1))

            Case "TributaSeguroIBSCBS".ToUpper
                Variaveis.ConfigSoma.TributaSeguroIBSCBS = CBool(Valor(1))

            Case "AbateDescontoIBSCBS".ToUpper
                Variaveis.ConfigSoma.AbateDescontoIBSCBS = CBool(Valor(1))

            Case "AbatePISCofinsIBSCBS".ToUpper
                Variaveis.ConfigSoma.AbatePISCofinsIBSCBS = CBool(Valor(1))

            Case "AbateIcmsIBSCBS".ToUpper
                Variaveis.ConfigSoma.AbateIcmsIBSCBS = CBool(Valor(1))

            Case "TributaIPIIBSCBS".ToUpper
                Variaveis.ConfigSoma.TributaIPIIBSCBS = CBool(Valor(1))

            Case "InformarICMSDadosCompl".ToUpper
                Variaveis.ConfigSoma.InformarICMSDadosCompl = CBool(Valor(1))

            Case "PerrIcmsCompl".ToUpper
                If Not IsNumeric(Valor(1)) Then
                    Variaveis.ConfigSoma.PerrIcmsCompl = 0
                Else
                    Variaveis.ConfigSoma.PerrIcmsCompl = CDec(Valor(1))
                End If

        End Select
    End Sub


    ''' <summary>
    ''' Builds the first 43 characters of an access key in this order: UF, yyMM of Emission, CNPJ,
    ''' model, series, number, emission form and a random code. It then appends a modulus-11 check
    ''' digit. Neither the UF part nor CnpjEmitente is padded, so the key has 44 characters only if
    ''' they supply 2 and 14 digits. The random code and check digit are also returned through the
    ''' ByRef parameters, and the configuration reload at the start makes a bad settings file throw
    ''' here.
    ''' </summary>
    Public Shared Function GeraChave(Numero As String, FormaEmissao As Integer, Emissao As String,
                               Modelo As String, Serie As String, CnpjEmitente As String,
                               ByRef NumeroAleatorio As String,
                               ByRef DigitoVerificador As String) As String

        ' Estrutura chave

        '        Campo     Descrição                                         Tipo     Tamanho     Ocorrência      Domínio (relacionar ao grupo do quadro GE)          Validação      Tipo de dados
        ' cUF	Código IBGE do estado	N	2	1	[11, 12, 13, 14, 15, 16, 17, 21, 22, 23, 24, 25, 26, 27, 28, 29, 31, 32, 33, 35, 41, 42, 43, 50, 51, 52, 53]	Número real válido de estado	CNumUF
        '  -> Ver campo cUF no quadro Identificação do Emitente e Destinatário – A

        ' AAMM Ano e Mês de emissão.
        ' Exemplo: Em fevereiro de 2010 é 1002

        ' CNPJ Número Nota Série Tipo de emissão

        'cNF Código numérico que compõe a Chave de Acesso. Número aleatório gerado
        'pelo emitente para cada NF-e para evitar acessos indevidos da NF-e

        ' cNF = byRef codigo numerico aleatório
        ' DV  = byref digito verificador

        ' Retorno: chave de acesso


        Dim i As Integer
        Dim Contador As Integer
        Dim Mult As Integer
        Dim Soma As Integer
        Dim Resto As Integer
        Dim Dv As Integer
        Dim Chave As String = ""
        Dim Ano As String


        ' Código da UF do Emitente do Documento Fiscal
        LeConfiguracaoSomaNFE()

        ' The UF code is the text before the first hyphen of the configured emitter setting, or
        ' the whole value when it has no hyphen.
        Chave = Variaveis.ConfigSoma.FerderacaoEmitente.Split("-")(0)

        ' yyMM comes from CDate(Emissao) under the current culture; an unparseable date throws.
        Ano = Format(CDate(Emissao), "yyMM")

        Chave = Chave & Ano

        ' CNPJ
        Chave = Chave & CnpjEmitente


        ' The model is cut to its first two characters, and an empty model defaults to '55'.
        If Modelo.Length > 0 Then ' Modelo do Documento Fiscal
            Chave = Chave + Left(Modelo, 2) '55 fixo NFe
        Else
            Chave = Chave + "55"
        End If

        ' Série do Documento fiscal

        If FormaEmissao = 3 Then ' Série fixa 900 para emissão em contingência SCAN
            Chave = Chave & Right("000900", 3)
        Else
            ' The series is left-padded and cut to three digits: '1' gives '001', while '1234'
            ' keeps only '234'.
            Chave = Chave & Right("000" & Serie, 3)
        End If

        ' Número do Documento Fiscal
        Chave = Chave + Right("000000000" & Numero, 9)

        ' Forma de emissão da NF-e
        Chave = Chave & FormaEmissao.ToString

        ' Código numérico

        NumeroAleatorio = GeraNumeroAleatorio()
        ' GeraNumeroAleatorio yields a new eight-digit code on every call, so two calls for the
        ' same invoice produce different keys and check digits; the caller must keep the returned
        ' key and NumeroAleatorio together. The number before it was padded to nine digits ('1234'
        ' gives '000001234'), and the form was appended as its decimal text.
        Chave = Chave + NumeroAleatorio


        ' Cálculo do dígito de controle (DV)


        Contador = 2
        Soma = 0

        For i = Len(Chave) To 1 Step -1
            Mult = CInt(Mid(Chave, i, 1)) * Contador
            Soma += Mult

            If Contador = 9 Then
                Contador = 2
            Else
                Contador += 1
            End If
        Next

        Resto = Soma Mod 11

        If Resto = 0 Or Resto = 1 Then
            Dv = 0
        Else
            Dv = (11 - Resto)
        End If

        ' Assigning the Integer to the String parameter stores its text, so 4 becomes '4', the
        ' same character appended as the key's last digit.
        DigitoVerificador = Dv

        Chave = Chave & DigitoVerificador.ToString

        Return Chave

    End Function
    ''' <summary>
    ''' Reports whether daylight saving time is in effect right now for the machine's local time
    ''' zone, as reported by TimeZone.CurrentTimeZone.
    ''' </summary>
    Public Shared Function HorariodeVerao() As Boolean


        Dim Verao As Boolean = False

        If TimeZone.CurrentTimeZone.IsDaylightSavingTime(DateTime.Now) Then
            Verao = True
        End If

        Return Verao

    End Function
    ''' <summary>
    ''' Reads four bytes from a cryptographic generator as an unsigned 32-bit integer, keeps the
    ''' value modulo 100000000 so it has at most eight digits, and left-pads it: 1234 becomes
    ''' '00001234'. The result always has exactly eight characters.
    ''' </summary>
    Private Shared Function GeraNumeroAleatorio() As String

        ' Código numérico que compõe a Chave de Acesso. Número aleatório gerado pelo
        ' emitente para cada NF-e, com o objetivo de evitar acessos indevidos da NF-e.

        Dim bytes(3) As Byte
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(bytes)
        End Using

        Dim vlr As String = (BitConverter.ToUInt32(bytes, 0) Mod 100000000UI).ToString()

        Return Right("00000000" & vlr, 8)

    End Function

    ''' <summary>
    ''' Access SQL is returned unchanged. MySQL and SQL Server get #date# conversion, 1/0 booleans
    ''' and "(NOLOCK)" removal. Any other type returns Nothing.
    ''' </summary>
    Public Shared Function AcertaSql(Sql As String, varTipoBanco As AcessoDados.AcessoDadosST.TipodoBanco) As String

        ' Stays Nothing for any database type without a Case, and that Nothing is what the caller
        ' receives.
        Dim sql_ As String = Nothing

        Select Case varTipoBanco

            Case AcessoDados.AcessoDadosST.TipodoBanco.Access
                sql_ = Sql

            Case AcessoDados.AcessoDadosST.TipodoBanco.MySql

                sql_ = AcertaSqlMySql(Sql, varTipoBanco)
                ' Regex.Escape makes the parentheses literal, and the removal ignores case, so
                ' 'FROM T (nolock) WHERE' becomes 'FROM T  WHERE' with the surrounding spaces
                ' kept.
                sql_ = Regex.Replace(sql_, Regex.Escape("(NOLOCK)"), "", RegexOptions.IgnoreCase)

            Case AcessoDados.AcessoDadosST.TipodoBanco.SqlServer

                sql_ = AcertaSqlMySql(Sql, varTipoBanco)
                sql_ = Regex.Replace(sql_, Regex.Escape("(NOLOCK)"), "", RegexOptions.IgnoreCase)

        End Select

        Return sql_

    End Function

    ''' <summary>
    ''' Rewrites Access-style SQL for the server engines. Each '#...#' pair becomes the quoted text
    ''' GeraDataMySql returns, then comma and equals forms of true and false become 1 and 0. On
    ''' Error Resume Next makes a failing statement be skipped instead of raised, so a partly
    ''' converted string can come back.
    ''' </summary>
    Private Shared Function AcertaSqlMySql(Sql As String, varTipoBanco As AcessoDados.AcessoDadosST.TipodoBanco) As String
        On Error Resume Next

        Dim resultado As String
        Dim trecho As String = Nothing
        Dim Data As String = Nothing
        Dim PosicaoInicial As Integer
        Dim PosicaoFinal As Integer
        Dim TrechoAnterior As String
        Dim TrechoPosterior As String


        'Detectando trechos entre jogos da velha (#).
        PosicaoInicial = 1
        ' Each pass takes the first '#' and the next '#' after it, replaces the whole span
        ' including both marks, and searches again from the start. The replacement never contains
        ' '#', so the loop always advances; a lone '#' with no partner ends the loop and stays in
        ' the SQL.
        While PosicaoInicial > 0
            PosicaoInicial = InStr(Sql, "#")
            If PosicaoInicial > 0 Then
                PosicaoFinal = InStr(PosicaoInicial + 1, Sql, "#")
                If PosicaoFinal > 0 Then
                    trecho = Mid(Sql, PosicaoInicial + 1, PosicaoFinal - PosicaoInicial - 1)
                    Select Case varTipoBanco
                        Case AcessoDados.AcessoDadosST.TipodoBanco.Access
                            Return Sql
                        Case AcessoDados.AcessoDadosST.TipodoBanco.MySql, AcessoDados.AcessoDadosST.TipodoBanco.SqlServer
                            Data = GeraDataMySql(trecho)
                    End Select
                    TrechoAnterior = Mid(Sql, 1, PosicaoInicial - 1)
                    TrechoPosterior = Mid(Sql, PosicaoFinal + 1)
                    resultado = TrechoAnterior & Data
                    resultado = resultado & TrechoPosterior
                    Sql = resultado
                Else
                    Exit While
                End If
            End If
        End While

        ' Convertendo True para 1
        Sql = Regex.Replace(Sql, ",true", ",1", RegexOptions.IgnoreCase)
        ' The comma forms drop the space (', true' becomes ',1') while the equals forms keep it
        ' ('= true' becomes '= 1').
        Sql = Regex.Replace(Sql, ", true", ",1", RegexOptions.IgnoreCase)
        Sql = Regex.Replace(Sql, "=true", "=1", RegexOptions.IgnoreCase)
        Sql = Regex.Replace(Sql, "= true", "= 1", RegexOptions.IgnoreCase)

        ' Convertendo False para 0
        Sql = Regex.Replace(Sql, ",false", ",0", RegexOptions.IgnoreCase)
        Sql = Regex.Replace(Sql, ", false", ",0", RegexOptions.IgnoreCase)
        Sql = Regex.Replace(Sql, "=false", "=0", RegexOptions.IgnoreCase)
        Sql = Regex.Replace(Sql, "= false", "= 0", RegexOptions.IgnoreCase)

        ' retorno
        Return Sql

    End Function

    '  #######################################
    '	Geração da data no padrão MySql.
    ' @param   String  A data a ser acertada.
    '	@return  String  A data com o padrão do MySql
    '            ( YYYY-MM-DD )
    '  #######################################

    Private Shared Function GeraDataMySql(StrData As String) As String
        ' Text that contains ':' (a date with a time) is returned only wrapped in quotes.
        ' Otherwise the value is split on '/' as day, month and year, and the parts are
        ' reassembled around a four-digit year taken from CDate. Any failure, such as fewer than
        ' three parts, shows the exception in a message box and returns the original text
        ' unquoted, which the caller then splices into the SQL as is.
        Try
            Dim resultado As String
            Dim aux As String() = Nothing
            Dim Dia As String
            Dim Mes As String
            Dim Ano As String
            Dim DataInvertida As String

            'Se possui HORA, NÃO ALTERAR
            'Verificar o / para gerar a data
            If InStr(StrData, ":") > 0 Then
                Return "'" & StrData & "'"
            End If

            aux = StrData.Split("/"c)
            Mes = aux(1)
            Dia = aux(0)
            Ano = aux(2)
            DataInvertida = Mes & "/" & Dia & "/" & Ano

            Ano = Format((CDate(DataInvertida)), "yyyy")

            'Inversão das partes da data

            If InStr(DataInvertida, "/") > 0 Then
                aux = DataInvertida.Split("/"c)
            End If

            If InStr(DataInvertida, "-") > 0 Then
                aux = DataInvertida.Split("-"c)
            End If

            resultado = Ano & "-" & aux(1) & "-" & aux(0)
            resultado = "'" & resultado & "'"

            Return resultado
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return StrData

        End Try


    End Function


    ''' <summary>
    ''' Accepts a masked or unmasked CNPJ, numeric or alphanumeric. It strips '.', '/', '-' and
    ''' spaces, uppercases, and requires exactly 14 characters from 0–9 and A–Z with at least one
    ''' digit, then passes the check-digit test to Validar_CNPJ_Todos. Any exception becomes False.
    ''' </summary>
    Public Shared Function ValidarCNPJ(pCnpj As String) As Boolean
        Try
            ' Regra 1: não pode ser nulo ou vazio
            If String.IsNullOrEmpty(pCnpj) Then
                Return False
            End If

            ' Limpa formatação e sujeiras (pontos, barras, hífens, espaços)
            Dim cnpjLimpo As String = pCnpj.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "").Trim().ToUpper()

            ' Regra 2: tamanho exato de 14 caracteres alfanuméricos
            If cnpjLimpo.Length <> 14 Then
                Return False
            End If

            ' “contém números…”
            If Not System.Text.RegularExpressions.Regex.IsMatch(cnpjLimpo, "[0-9]") Then
                Return False
            End If

            ' “…ou letras maiúsculas (A–Z)”
            If Not System.Text.RegularExpressions.Regex.IsMatch(cnpjLimpo, "^[0-9A-Z]{14}$") Then
                Return False
            End If

            Return Validar_CNPJ_Todos(cnpjLimpo)
        Catch ex As Exception
            ' Se der qualquer erro inesperado, retorna False por segurança
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Digit-only check. Weights 5,4,3,2,9,…,2 over the first 12 digits give the first check digit,
    ''' and 6,5,4,3,2,9,…,2 over the first 13 give the second. Each digit is 11 minus (sum mod 11),
    ''' with 10 or 11 mapped to 0, so a remainder of 3 gives 8. Any letter makes Integer.Parse
    ''' throw, and the result is False.
    ''' </summary>
    Private Shared Function ValidarCNPJNumerico(pCnpj As String) As Boolean
        Try

            Dim dv1, dv2, soma, peso, i As Integer
            If pCnpj.Length <> 14 Then
                Return False
            End If
            ' CNPJs com todos os dígitos iguais são inválidos (ex: 11111111111111)
            If System.Text.RegularExpressions.Regex.IsMatch(pCnpj, "^(\d)\1{13}$") Then
                Return False
            End If

            ' Cálculo do primeiro dígito verificador
            soma = 0
            peso = 5

            For i = 0 To 11
                soma += Integer.Parse(pCnpj.Substring(i, 1)) * peso
                peso -= 1
                ' The weight never reaches 1; after 2 it wraps back to 9.
                If peso = 1 Then peso = 9
            Next

            soma = 11 - (soma Mod 11)
            If soma >= 10 Then soma = 0
            dv1 = soma
            soma = 0
            peso = 6

            ' Cálculo do segundo dígito verificador
            For i = 0 To 12
                soma += Integer.Parse(pCnpj.Substring(i, 1)) * peso
                peso -= 1
                If peso = 1 Then peso = 9
            Next

            soma = 11 - (soma Mod 11)
            If soma >= 10 Then soma = 0
            dv2 = soma

            ' Compara os dígitos verificadores informados com os calculados
            Return (Integer.Parse(pCnpj.Substring(12, 1)) = dv1) AndAlso (Integer.Parse(pCnpj.Substring(13, 1)) = dv2)

        Catch ex As Exception
            ' Em caso de erro inesperado (ex: letras), retorna falso
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies the mask XX.XXX.XXX/XXXX-XX to a CNPJ that ValidarCNPJ accepts. Input with the wrong
    ''' length or invalid check digits comes back exactly as passed, mask or no mask. Letters are
    ''' not uppercased here, so a lowercase alphanumeric CNPJ validates (ValidarCNPJ uppercases
    ''' internally) but comes back masked in lowercase.
    ''' </summary>
    Public Shared Function FormatarCNPJAlfanumerico(pCnpj As String) As String
        Try
            If String.IsNullOrEmpty(pCnpj) Then
                Return ""
            End If

            ' Remove caracteres indesejados
            Dim cnpjLimpo As String = pCnpj _
            .Replace(".", "") _
            .Replace("/", "") _
            .Replace("-", "") _
            .Replace(" ", "") _
            .Trim()

            ' Verifica se tem 14 caracteres
            If cnpjLimpo.Length <> 14 Then
                Return pCnpj ' Retorna o original se não tiver 14
            End If

            'Verificaçao se o CNPJ é válido
            If Not ValidarCNPJ(cnpjLimpo) Then
                Return pCnpj
            End If

            ' Aplica a máscara: 00.000.000/0000-00
            Return cnpjLimpo.Substring(0, 2) & "." &
               cnpjLimpo.Substring(2, 3) & "." &
               cnpjLimpo.Substring(5, 3) & "/" &
               cnpjLimpo.Substring(8, 4) & "-" &
               cnpjLimpo.Substring(12, 2)
        Catch ex As Exception
            Return pCnpj ' Retorna o original se ocorrer erro
        End Try
    End Function
    ''' <summary>
    ''' Verifies both check digits of a 14-character CNPJ that may contain letters. After
    ''' uppercasing, every non-alphanumeric character is deleted, so formatted input is accepted
    ''' here too, and a value made of a single repeated character is rejected. Each computed digit
    ''' is between 0 and 9, so the last two characters must be digits for EndsWith to match.
    ''' </summary>
    Public Shared Function Validar_CNPJ_Todos(cnpj As String) As Boolean

        ' ✅ 1 Não permite vazio
        If String.IsNullOrWhiteSpace(cnpj) Then Return False

        ' ✅ 2 Aceita apenas números e letras A-Z
        cnpj = Regex.Replace(cnpj.ToUpper(), "[^A-Z0-9]", "")

        ' ✅ 3 Deve ter exatamente 14 caracteres
        If cnpj.Length <> 14 Then Return False

        ' ✅ 4 Formato alfanumérico
        If Not Regex.IsMatch(cnpj, "^[A-Z0-9]{14}$") Then Return False

        ' ❗ Não pode ser padrão simples (XXXXXXXXXXXXXX)
        If cnpj.Distinct().Count() = 1 Then Return False

        ' ✅ 5 Cálculo dos dígitos com pesos alfanuméricos
        Dim dv1 As Integer = CalcularDV(cnpj.Substring(0, 12), segundoDV:=False)
        ' The second digit is computed over the first 12 characters followed by the first digit,
        ' which is why its weight table has one more entry.
        Dim dv2 As Integer = CalcularDV(cnpj.Substring(0, 12) & dv1.ToString(), segundoDV:=True)

        Return cnpj.EndsWith(dv1.ToString() & dv2.ToString())

    End Function

    ''' <summary>
    ''' Weighted modulus-11 sum: character values from ValorCaractere times weights 5…2 then 9…2 for
    ''' the first digit, or 6…2 then 9…2 for the second. A remainder below 2 gives 0, otherwise 11
    ''' minus the remainder, so a remainder of 5 gives 6. The weights and the rule match
    ''' ValidarCNPJNumerico, so an all-digit CNPJ gets the same check digits from either method. A
    ''' valor longer than the weight table throws IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function CalcularDV(valor As String, segundoDV As Boolean) As Integer

        Dim pesos() As Integer
        If segundoDV Then
            pesos = {6, 5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        Else
            pesos = {5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        End If

        Dim soma As Integer = 0
        For i As Integer = 0 To valor.Length - 1
            soma += ValorCaractere(valor(i)) * pesos(i)
        Next

        Dim resto As Integer = soma Mod 11
        If resto < 2 Then
            Return 0
        Else
            Return 11 - resto
        End If
    End Function

    ''' <summary>
    ''' Subtracting 48 maps each digit character to its own numeric value, so all-digit CNPJs
    ''' compute exactly as in ValidarCNPJNumerico, while letters contribute values above 9 to the
    ''' sum.
    ''' </summary>
    Private Shared Function ValorCaractere(c As Char) As Integer
        Return Asc(c) - 48 ' 0–9 → 0–9; A–Z → 17–42
    End Function


End Class
