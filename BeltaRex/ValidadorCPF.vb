Imports System.Text.RegularExpressions

''' <summary>
''' Utilitário de validação de CPF.
''' Aplica as regras estruturais (11 dígitos, não sequência repetida) e
''' o algoritmo base-11 dos dois dígitos verificadores.
''' </summary>
Public Class ValidadorCPF

    ''' <summary>
    ''' Verifica se o CPF é estruturalmente válido.
    ''' Aceita valor com ou sem máscara (pontos e traço são ignorados).
    ''' </summary>
    Public Shared Function Valido(cpf As String) As Boolean
        ' Nothing becomes "", which fails the length check.
        Dim numeros As String = Regex.Replace(If(cpf, ""), "[^0-9]", "")
        If numeros.Length <> 11 Then Return False

        ' Rejeita sequências repetidas
        If numeros = New String(numeros(0), 11) Then Return False

        ' Runs of one digit such as 11111111111 satisfy both check digits, so they are rejected
        ' above.
        Dim d(10) As Integer
        For i As Integer = 0 To 10
            d(i) = Asc(numeros(i)) - 48
        Next

        ' Weights run from 10 down to 2 over the first 9 digits. For 529982247 the sum is 295,
        ' 2950 mod 11 = 2, so dv1 = 2.
        Dim dv1 As Integer = DigitoVerificador(d, 9, 10)
        If d(9) <> dv1 Then Return False

        Dim dv2 As Integer = DigitoVerificador(d, 10, 11)
        Return d(10) = dv2
    End Function

    Private Shared Function DigitoVerificador(d() As Integer, quantidade As Integer, pesoInicial As Integer) As Integer
        Dim soma As Integer = 0
        For i As Integer = 0 To quantidade - 1
            soma += d(i) * (pesoInicial - i)
        Next
        ' Mod binds looser than *, so this is (soma * 10) Mod 11. A remainder of 10 maps to 0.
        Dim resto As Integer = soma * 10 Mod 11
        Return If(resto = 10, 0, resto)
    End Function

End Class
