Imports System.Text.RegularExpressions

''' <summary>
''' Checks 44-character access keys. No check digit is computed, and only Normalizar and Extrair
''' alter the input.
''' </summary>
Public Class ValidadorChaveAcesso
    ''' <summary>
    ''' Valida chave numérica ou alfanumérica (apenas letras maiúsculas e números)
    ''' </summary>
    ''' <param name="chave">Chave a ser validada</param>
    ''' <returns>True se chave é válida</returns>
    Public Shared Function Validar(chave As String) As Boolean
        If String.IsNullOrWhiteSpace(chave) Then
            Return False
        End If

        ' Deve ter exato 44 caracteres
        If chave.Length <> 44 Then
            Return False
        End If

        ' Deve conter apenas letras maiúsculas e números
        Dim padrao As New Regex("^[0-9A-Z]{44}$")
        ' Lowercase letters and surrounding spaces are rejected because nothing is trimmed here.
        ' An all-digit key also passes this check.
        Return padrao.IsMatch(chave)
    End Function

    ''' <summary>
    ''' Valida chave de acesso apenas numérica
    ''' </summary>
    ''' <param name="chave">Chave a ser validada</param>
    ''' <returns>True se chave é válida e numérica</returns>
    Public Shared Function ValidarNumerico(chave As String) As Boolean
        If String.IsNullOrWhiteSpace(chave) Then Return False
        If chave.Length <> 44 Then Return False

        Dim padrao As New Regex("^[0-9]{44}$")
        Return padrao.IsMatch(chave)
    End Function

    ''' <summary>
    ''' Aceita ambos os formatos (numérico ou alfanumérico)
    ''' </summary>
    Public Shared Function AceitarAmbosFormatos(chave As String) As Boolean
        If String.IsNullOrEmpty(chave) Then Return False
        If ValidarNumerico(chave) Then Return True
        If Validar(chave) Then Return True
        AceitarAmbosFormatos = False
    End Function

    ''' <summary>
    ''' Normaliza chave (remove espaços, converte para maiúsculas)
    ''' </summary>
    Public Shared Function Normalizar(chave As String) As String
        If String.IsNullOrEmpty(chave) Then Return ""
        ' ToUpper uses the current culture. The result is not checked for length or characters.
        Return chave.Trim().ToUpper()
    End Function

    ''' <summary>
    ''' Valida e retorna chave normalizada
    ''' </summary>
    ''' <param name="chave">Chave a validar</param>
    ''' <returns>Chave normalizada ou string vazio se inválida</returns>
    Public Shared Function ValidarENormalizar(chave As String) As String
        ' Validation runs on the raw input, so padded or lowercase text returns "" even though
        ' Normalizar alone would accept it.
        If AceitarAmbosFormatos(chave) Then
            Return Normalizar(chave)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Extrai chave de QR Code/URL
    ''' Remove prefixos/sufixos e extrai apenas chave alfanumérica
    ''' </summary>
    ''' <param name="chave">Chave ou URL contendo chave</param>
    ''' <returns>Chave extraída (44 caracteres)</returns>
    Public Shared Function Extrair(chave As String) As String
        If String.IsNullOrEmpty(chave) Then Return ""

        ' Remove tudo exceto caracteres válidos (números e letras maiúsculas)
        Dim padrao As New Regex("[^0-9A-Z]")
        ' The pattern runs before ToUpper, so lowercase letters are dropped, not upcased. Digits
        ' or capitals before the key in a URL stay in front of it.
        Dim ChaveLimpa = padrao.Replace(chave, "").ToUpper()

        ' Retorna os primeiros 44 caracteres
        If ChaveLimpa.Length > 44 Then
            ChaveLimpa = ChaveLimpa.Substring(0, 44)
        End If

        ' Garante 44 caracteres (pad com zeros se necessário)
        If ChaveLimpa.Length < 44 Then
            ' The output is always 44 characters of 0-9/A-Z, so it always passes Validar. That
            ' does not show the input held a key.
            ChaveLimpa = ChaveLimpa.PadRight(44, "0"c)
        End If

        Return ChaveLimpa
    End Function

    ''' <summary>
    ''' Obtém informações sobre a chave
    ''' </summary>
    Public Shared Function ObterInfo(chave As String) As Dictionary(Of String, Object)
        Dim info As New Dictionary(Of String, Object)

        info("Original") = chave
        info("Normalizada") = Normalizar(chave)
        ' chave must not be Nothing: Normalizar tolerates it, but Length here throws.
        info("Comprimento") = chave.Length
        info("EhAlfanumerica") = Validar(chave)
        info("EhNumerica") = ValidarNumerico(chave)
        info("EhValida") = AceitarAmbosFormatos(chave)

        Return info
    End Function

End Class
