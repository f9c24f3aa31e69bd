Imports System.Text.RegularExpressions

''' <summary>
''' Classe para validação e normalização de CNPJs alfanuméricos
''' Suporta formato tradicional numérico (14 dígitos) e novo formato alfanumérico (até 14 caracteres)
''' Conforme IN RFB 2229/2024
''' </summary>
Public Class ValidadorCNPJAlfanumerico

    ''' <summary>
    ''' Valida CNPJ alfanumérico: até 14 caracteres (dígitos 0-9 e letras A-Z)
    ''' </summary>
    ''' <param name="cnpj">CNPJ a ser validado</param>
    ''' <returns>True se CNPJ é válido</returns>
    Public Shared Function ValidarAlfanumerico(cnpj As String) As Boolean
        If String.IsNullOrWhiteSpace(cnpj) Then
            Return False
        End If

        ' Trimming first means surrounding spaces are accepted, unlike the access-key check.
        cnpj = cnpj.Trim()

        ' Deve ter entre 1 e 14 caracteres (padrão IN RFB 2229/2024)
        If cnpj.Length < 1 OrElse cnpj.Length > 14 Then
            Return False
        End If

        ' Deve conter apenas dígitos e letras maiúsculas A-Z
        ' NÃO aceita: símbolos, espaços, minúsculas
        Dim padrao As New Regex("^[0-9A-Z]{1,14}$")
        ' One character is enough, so "A" passes. Check digits are not tested here; see
        ' ValidarDigitoVerificador.
        Return padrao.IsMatch(cnpj)
    End Function

    ''' <summary>
    ''' Valida CNPJ tradicional: exatamente 14 dígitos numéricos
    ''' </summary>
    ''' <param name="cnpj">CNPJ a ser validado</param>
    ''' <returns>True se CNPJ é válido</returns>
    Public Shared Function ValidarNumerico(cnpj As String) As Boolean
        If String.IsNullOrWhiteSpace(cnpj) Then
            Return False
        End If

        cnpj = cnpj.Trim()

        If cnpj.Length <> 14 Then
            Return False
        End If

        ' Apenas dígitos
        Dim padrao As New Regex("^[0-9]{14}$")
        Return padrao.IsMatch(cnpj)
    End Function

    ''' <summary>
    ''' Aceita ambos os formatos (numérico ou alfanumérico)
    ''' </summary>
    ''' <param name="cnpj">CNPJ a ser validado</param>
    ''' <returns>True se válido em qualquer formato</returns>
    Public Shared Function AceitarAmbosFormatos(cnpj As String) As Boolean
        If String.IsNullOrEmpty(cnpj) Then Return False
        If ValidarNumerico(cnpj) Then Return True
        If ValidarAlfanumerico(cnpj) Then Return True
        AceitarAmbosFormatos = False
    End Function

    ''' <summary>
    ''' Normaliza CNPJ: remove espaços das extremidades
    ''' Converte para maiúsculas
    ''' </summary>
    ''' <param name="cnpj">CNPJ a ser normalizado</param>
    ''' <returns>CNPJ normalizado</returns>
    Public Shared Function Normalizar(cnpj As String) As String
        If String.IsNullOrEmpty(cnpj) Then Return ""

        Return cnpj.Trim().ToUpper()
    End Function

    ''' <summary>
    ''' Valida um CNPJ alfanumérico e retorna normalizado (se válido)
    ''' </summary>
    ''' <param name="cnpj">CNPJ a validar</param>
    ''' <returns>CNPJ normalizado ou String.Empty se inválido</returns>
    Public Shared Function ValidarENormalizar(cnpj As String) As String
        If AceitarAmbosFormatos(cnpj) Then
            Return Normalizar(cnpj)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Extrai e normaliza CNPJ de string que pode conter separadores
    ''' Exemplos: "12345678000190", "12.345.678/0001-90", "12 345 678 0001 90"
    ''' </summary>
    ''' <param name="cnpj">CNPJ a normalizar</param>
    ''' <returns>CNPJ normalizado</returns>
    Public Shared Function Extrair(cnpj As String) As String
        ' Unlike the access-key Extrair, lowercase letters are kept and upcased, and short results
        ' are not padded.
        If String.IsNullOrEmpty(cnpj) Then Return ""

        ' Remove todos os caracteres não alfanuméricos
        ' Preserva apenas números e letras
        Dim resultado = New Regex("[^0-9A-Za-z]").Replace(cnpj, "")

        ' Converte para maiúsculas
        resultado = resultado.ToUpper()

        ' Retorna max 14 caracteres (deve ter após extração)
        ' NÃO faz padding (diferente da chave de acesso de 44 dígitos)
        If resultado.Length > 14 Then
            ' Keeps the first 14 characters, so anything past position 14 is lost.
            resultado = resultado.Substring(0, 14)
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Valida dígito verificador de CNPJ de 14 caracteres
    ''' </summary>
    ''' <param name="cnpj">CNPJ a validar (14 caracteres)</param>
    ''' <returns>True se dígito verificador é válido</returns>
    Public Shared Function ValidarDigitoVerificador(cnpj As String) As Boolean
        ' Separators are removed first, so "11.222.333/0001-81" is checked as its 14 plain
        ' characters.
        Dim cnpjNormalizado As String = Extrair(cnpj)

        ' Deve ter exactamente 14 caracteres
        If cnpjNormalizado.Length <> 14 OrElse Not AceitarAmbosFormatos(cnpjNormalizado) Then
            Return False
        End If

        ' Converter para array de inteiros
        Dim digitos(13) As Integer
        For i As Integer = 0 To 13
            ' Asc minus 48 gives 0-9 for digits and 17-42 for A-Z ('A' is 65). The computed check
            ' digits are 0-9, so a letter in either of the last two places always fails.
            digitos(i) = Asc(cnpjNormalizado(i)) - 48  ' Converter char para int
        Next

        ' Validar primeiro dígito verificador
        Dim pesos1() As Integer = {5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        ' Example 11222333000181: the weighted sum of the first 12 is 102, 102 mod 11 = 3, so dv1
        ' = 11 - 3 = 8.
        Dim dv1 As Integer = DigitoVerificador(digitos, pesos1, 12)

        If digitos(12) <> dv1 Then
            Return False
        End If

        ' Validar segundo dígito verificador
        Dim pesos2() As Integer = {6, 5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        ' The second pass weighs 13 values including dv1. For the same example the sum is 120, 120
        ' mod 11 = 10, so dv2 = 1.
        Dim dv2 As Integer = DigitoVerificador(digitos, pesos2, 13)

        Return digitos(13) = dv2
    End Function

    ''' <summary>
    ''' Calcula um dígito verificador
    ''' </summary>
    Private Shared Function DigitoVerificador(valores As Integer(), pesos As Integer(), quantidade As Integer) As Integer
        Dim soma As Integer = 0
        ' quantidade must not exceed the length of valores or pesos.
        For i As Integer = 0 To quantidade - 1
            soma += valores(i) * pesos(i)
        Next

        Dim resto As Integer = soma Mod 11

        ' Remainders 0 and 1 would give 11 or 10, which are not single digits, so they map to 0.
        If resto < 2 Then
            Return 0
        Else
            Return 11 - resto
        End If
    End Function

End Class
