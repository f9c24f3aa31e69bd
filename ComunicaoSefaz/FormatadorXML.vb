''' <summary>
''' Prepara os valores que os geradores (Gerador*NFe) escrevem no XML da NF-e.
''' </summary>
Public Class FormatadorXML

    ''' <summary>
    ''' Texto sem os caracteres que a SEFAZ recusa (<see cref="Utilitarios.RetiraCaracteres"/>).
    ''' </summary>
    Public Shared Function LimparTexto(texto As String) As String
        Return Utilitarios.RetiraCaracteres(texto)
    End Function

    ''' <summary>
    ''' CNPJ, CPF ou CEP sem máscara (<see cref="Utilitarios.Remove_Mascaras"/>).
    ''' </summary>
    Public Shared Function FormatarDocumento(documento As String) As String
        Return Utilitarios.Remove_Mascaras(documento)
    End Function

    ''' <summary>
    ''' Telefone só com os dígitos.
    ''' </summary>
    Public Shared Function FormatarTelefone(telefone As String) As String
        Return New String(If(telefone, "").Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

End Class
