Option Strict On
Option Explicit On

Imports BeltaRex.Percistencia

''' <summary>Ajustes deterministicos em um cadastro ja' carregado: classifica o TipoCliente pelo
''' documento (quem tem CNPJ e' Juridico, quem tem CPF e' Fisico) e completa a Inscricao Estadual
''' com zeros a esquerda ate' o numero de digitos padrao da UF, sem mudar o valor numerico.</summary>
Public NotInheritable Class AcertoCadastroCliente

    ''' <summary>Quantidade de digitos da Inscricao Estadual por UF — valor numerico com esses
    ''' digitos, preenchido a esquerda com zero ate' completar a quantidade. Varias UFs aceitam
    ''' mais de um tamanho (BA/PE/RN/TO); ISENTO e estrangeiros caem como "nao reconhecido".</summary>
    Private Shared ReadOnly TamanhosIE As New Dictionary(Of String, Integer())(StringComparer.OrdinalIgnoreCase) From {
        {"AC", {13}}, {"AL", {9}}, {"AP", {9}}, {"AM", {9}}, {"BA", {8, 9}}, {"CE", {9}},
        {"DF", {13}}, {"ES", {9}}, {"GO", {9}}, {"MA", {9}}, {"MT", {11}}, {"MS", {9}},
        {"MG", {13}}, {"PA", {9}}, {"PB", {9}}, {"PR", {10}}, {"PE", {9, 14}}, {"PI", {9}},
        {"RJ", {8}}, {"RN", {9, 10}}, {"RS", {10}}, {"RO", {14}}, {"RR", {9}}, {"SC", {9}},
        {"SP", {12}}, {"SE", {9}}, {"TO", {9, 11}}
    }

    Private Sub New()
    End Sub

    ''' <summary>Define o tipo de cliente pelo documento preenchido. Se o tipo ja' for Jurídico ou
    ''' Físico, mantem. Com os dois documentos preenchidos, CNPJ ganha; com so CPF preenchido, e'
    ''' Pessoa Fisica. Se nao tiver nenhum dos dois, mantem o tipo atual (nao inventa classificacao
    ''' no escuro).</summary>
    ''' <returns>O tipo de cliente resultante.</returns>
    Public Shared Function TipoClientePeloDocumento(tipo As String, cnpj As String, cpf As String) As String
        Dim atual As String = If(tipo, "").Trim()

        ' Trimmed and case-insensitive, but the untrimmed original is returned, so a value like "
        ' físico " is kept exactly as given.
        If String.Equals(atual, "Jurídico", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(atual, "Físico", StringComparison.OrdinalIgnoreCase) Then
            Return tipo 'ja esta certo; nao mexer
        End If

        ' CNPJ is checked first, so a customer with both documents becomes Jurídico; a field
        ' holding only mask characters counts as empty.
        If SemMascara(cnpj).Length > 0 Then Return "Jurídico"
        If SemMascara(cpf).Length > 0 Then Return "Físico"
        Return tipo
    End Function

    ''' <summary>Preenche a inscricao estadual com zeros a esquerda ate' a quantidade de digitos
    ''' padrao da UF. Se o tamanho ja bate, ou a UF/valor e' desconhecido, devolve o valor original
    ''' sem mexer (nao inventa IE).</summary>
    Public Shared Function CompletarInscricaoEstadual(ie As String, uf As String) As String
        If ie Is Nothing Then Return Nothing

        Dim digitos As String = SemMascara(ie)
        ' Content with any non-digit left after unmasking, such as "ISENTO", is returned
        ' untouched.
        If digitos.Length = 0 OrElse Not digitos.All(AddressOf Char.IsDigit) Then Return ie

        Dim tamanhos As Integer() = Nothing
        ' The UF lookup ignores case; an empty or unknown UF leaves the value as it was.
        If Not TamanhosIE.TryGetValue(If(uf, "").Trim(), tamanhos) Then Return ie
        If tamanhos.Contains(digitos.Length) Then Return ie

        ' Pads to the smallest listed size above the current length. BA with "1234567" (7 digits)
        ' becomes "01234567" (8); TO with 10 digits becomes 11 digits.
        For Each t As Integer In tamanhos.OrderBy(Function(x) x)
            If t > digitos.Length Then Return digitos.PadLeft(t, "0"c)
        Next

        Return ie 'IE maior que o maior tamanho previsto: nao mexe (provavel digitacao errada ou outra UF)
    End Function

    ''' <summary>Aplica tipo pelo documento + IE completa no cliente, in-place. Devolve True se
    ''' algo mudou pra que o chamador saiba se precisa salvar.</summary>
    Public Shared Function Acertar(cliente As Cliente) As Boolean
        If cliente Is Nothing Then Return False

        Dim tipo = TipoClientePeloDocumento(cliente.TipoCliente, cliente.CNPJ, cliente.CPF)
        Dim ie = CompletarInscricaoEstadual(cliente.InscricaoEstaduas, cliente.Estado)

        ' Null and empty compare equal, so a null field that stays null is not reported as a
        ' change.
        Dim tipoMudou As Boolean = Not String.Equals(If(tipo, ""), If(cliente.TipoCliente, ""), StringComparison.Ordinal)
        Dim ieMudou As Boolean = Not String.Equals(If(ie, ""), If(cliente.InscricaoEstaduas, ""), StringComparison.Ordinal)

        If tipoMudou Then
            cliente.TipoCliente = tipo
            ' When tipo changed it is always one of the two literals above, so exactly one of the
            ' flags ends up True.
            cliente.Juridico = (tipo = "Jurídico")
            cliente.Fisico = (tipo = "Físico")
        End If

        If ieMudou Then cliente.InscricaoEstaduas = ie

        Return tipoMudou OrElse ieMudou
    End Function

    ''' <summary>
    ''' Removes only . - / \ , and spaces. For example, "12.345.678-9" becomes "123456789". Letters
    ''' or other symbols stay and make the digit check fail.
    ''' </summary>
    Private Shared Function SemMascara(texto As String) As String
        Return (If(texto, "")).Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "") _
            .Replace(",", "").Replace(" ", "").Trim()
    End Function

End Class
