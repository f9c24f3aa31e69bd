Imports System.Text.RegularExpressions

''' <summary>
''' Utilitário para geração de SQL de comparação de documentos (CNPJ/CPF).
''' Aceita qualquer formato de entrada: limpo, mascarado, parcialmente formatado.
'''
''' CNPJ: 14 caracteres alfanuméricos (A-Z0-9), sem separadores. Exemplo: "A1234567890125"
''' CPF:  11 dígitos numéricos, sem separadores. Exemplo: "52998224725"
''' </summary>
Public NotInheritable Class SqlDocumento

    ''' <summary>
    ''' The constructor is private because all members are Shared and the class is never
    ''' instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Remove todos os separadores do CNPJ mantendo somente letras maiúsculas e dígitos (14 chars).
    ''' </summary>
    Public Shared Function CnpjLimpo(cnpj As String) As String
        If String.IsNullOrEmpty(cnpj) Then Return ""
        Dim re As New Regex("[^0-9A-Za-z]")
        ' No length limit is applied. Unlike ValidadorCNPJAlfanumerico.Extrair, the result is not
        ' cut to 14.
        Return re.Replace(cnpj, "").ToUpper()
    End Function

    ''' <summary>
    ''' Remove todos os separadores do CPF mantendo somente dígitos (11 chars).
    ''' </summary>
    Public Shared Function CpfLimpo(cpf As String) As String
        ' Char.IsDigit also accepts non-ASCII Unicode digits, and these are kept.
        Return New String(If(cpf, "").Where(AddressOf Char.IsDigit).ToArray())
    End Function

    ''' <summary>
    ''' Aplica máscara XX.XXX.XXX/XXXX-XX no valor limpo do CNPJ.
    ''' </summary>
    Public Shared Function CnpjMascarado(limpo As String) As String
        ' Nothing or a wrong length is returned unchanged. For example, "A1234567890125" becomes
        ' "A1.234.567/8901-25".
        If limpo Is Nothing OrElse limpo.Length <> 14 Then Return limpo
        Return limpo.Substring(0, 2) & "." & limpo.Substring(2, 3) & "." &
               limpo.Substring(5, 3) & "/" & limpo.Substring(8, 4) & "-" & limpo.Substring(12, 2)
    End Function

    ''' <summary>
    ''' Aplica máscara XXX.XXX.XXX-XX no valor limpo do CPF.
    ''' </summary>
    Public Shared Function CpfMascarado(limpo As String) As String
        ' For example, "52998224725" becomes "529.982.247-25". Other lengths are returned
        ' unchanged.
        If limpo Is Nothing OrElse limpo.Length <> 11 Then Return limpo
        Return limpo.Substring(0, 3) & "." & limpo.Substring(3, 3) & "." &
               limpo.Substring(6, 3) & "-" & limpo.Substring(9, 2)
    End Function

    ''' <summary>
    ''' Retorna condição "col IN ('limpo','mascarado')" para uso em cláusula WHERE.
    ''' </summary>
    Public Shared Function Condicao(coluna As String, limpo As String, mascarado As String) As String
        ' Both forms are listed so rows stored masked or plain both match. Only the values get
        ' their quotes doubled; coluna goes in verbatim and must be a known column name.
        Return coluna & " IN ('" & (limpo & "").Replace("'", "''") & "','" & (mascarado & "").Replace("'", "''") & "')"
    End Function

    ''' <summary>
    ''' Gera condição WHERE de CNPJ aceitando qualquer formato de entrada.
    ''' Retorna string vazia se o CNPJ não resultar em exatamente 14 caracteres alfanuméricos.
    ''' </summary>
    Public Shared Function CondicaoCnpj(coluna As String, cnpj As String) As String
        Dim limpoC As String = CnpjLimpo(cnpj)
        ' Returns "" for anything but 14 characters. Callers must check for it before adding it to
        ' a WHERE.
        If limpoC.Length <> 14 Then Return ""
        Return Condicao(coluna, limpoC, CnpjMascarado(limpoC))
    End Function

    ''' <summary>
    ''' Gera condição WHERE de CPF aceitando qualquer formato de entrada.
    ''' Retorna string vazia se o CPF não resultar em exatamente 11 dígitos.
    ''' </summary>
    Public Shared Function CondicaoCpf(coluna As String, cpf As String) As String
        Dim limpoC As String = CpfLimpo(cpf)
        ' Returns "" unless exactly 11 digits remain. Callers must check for it before adding it
        ' to a WHERE.
        If limpoC.Length <> 11 Then Return ""
        Return Condicao(coluna, limpoC, CpfMascarado(limpoC))
    End Function

End Class
