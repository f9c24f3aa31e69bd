' Exposes a persisted client record through IDestinoCadastro as text fields addressed by string
' keys, so callers can test, read and overwrite a field generically. The keys in Suporta match the
' cases in Ler and Escrever, so all three must change together. Writes go directly into the
' wrapped client, and only the CEP is reformatted on the way in.
Imports BeltaRex

Public Class DestinoCadastroEntidade
    Implements IDestinoCadastro

    ''' <summary>
    ''' Every read and write targets this client given at construction.
    ''' </summary>
    Private ReadOnly _cliente As Percistencia.Cliente

    Public Sub New(cliente As Percistencia.Cliente)
        _cliente = cliente
    End Sub

    ''' <summary>
    ''' Comparison is exact and case-sensitive, so "cep" is not supported.
    ''' </summary>
    Public Function Suporta(campo As String) As Boolean Implements IDestinoCadastro.Suporta
        Return campo = "InscricaoEstadual" OrElse
                campo = "Nome" OrElse
                campo = "NomeFantasia" OrElse
                campo = "Endereco" OrElse
                campo = "Numero" OrElse
                campo = "Complemento" OrElse
                campo = "Bairro" OrElse
                campo = "Cep" OrElse
                campo = "Telefone1" OrElse
                campo = "Telefone2" OrElse
                campo = "Email" OrElse
                campo = "TipoContribuinte"
    End Function

    Public Function Ler(campo As String) As String Implements IDestinoCadastro.Ler
        Select Case campo
            Case "InscricaoEstadual" : Return _cliente.InscricaoEstadual
            Case "Nome" : Return _cliente.Nome
            Case "NomeFantasia" : Return _cliente.Fantasia
            Case "Endereco" : Return _cliente.Endereco
            Case "Numero" : Return _cliente.Numero
            Case "Complemento" : Return _cliente.Complemento
            Case "Bairro" : Return _cliente.Bairro
            Case "Cep" : Return _cliente.CEP
            Case "Telefone1" : Return _cliente.Fone1
            Case "Telefone2" : Return _cliente.Fone2
            Case "Email" : Return _cliente.Email
            Case "TipoContribuinte" : Return _cliente.TipoContribuinte
        End Select
        ' An unknown key reads as "", just like an empty field, so use Suporta to tell the two
        ' apart.
        Return ""
    End Function

    Public Function Escrever(campo As String, valor As String) As Boolean Implements IDestinoCadastro.Escrever
        Select Case campo
            Case "InscricaoEstadual" : _cliente.InscricaoEstadual = valor
            Case "Nome" : _cliente.Nome = valor
            Case "NomeFantasia" : _cliente.Fantasia = valor
            Case "Endereco" : _cliente.Endereco = valor
            Case "Numero" : _cliente.Numero = valor
            Case "Complemento" : _cliente.Complemento = valor
            Case "Bairro" : _cliente.Bairro = valor
            ' The new CEP takes its separator style from the value currently stored.
            Case "Cep" : _cliente.CEP = FormataCep(_cliente.CEP, valor)
            Case "Telefone1" : _cliente.Fone1 = valor
            Case "Telefone2" : _cliente.Fone2 = valor
            Case "Email" : _cliente.Email = valor
            Case "TipoContribuinte" : _cliente.TipoContribuinte = valor
            ' An unknown key changes nothing and returns False. Any known key returns True, even
            ' for an empty value.
            Case Else : Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Strips the new value to digits and copies the stored mask when possible. For example, stored
    ''' "12.345-678" with new "98765-432" gives "98.765-432".
    ''' </summary>
    Private Shared Function FormataCep(atual As String, novo As String) As String
        novo = If(novo, "")
        ' A null new value becomes "", which yields an empty digit string.
        Dim numeros = New String(novo.Where(Function(ch) Char.IsDigit(ch)).ToArray())
        Dim padrao = System.Text.RegularExpressions.Regex.Match(If(atual, ""), "^\d{2}([.,])\d{3}-\d{3}$")
        ' The mask is applied only when there are exactly 8 digits and the stored value matches a
        ' masked form. Otherwise the bare digits are returned, for example "98765432" when the
        ' stored value is "12345678".
        Return If(numeros.Length = 8 AndAlso padrao.Success,
               numeros.Substring(0, 2) & padrao.Groups(1).Value & numeros.Substring(2, 3) & "-" & numeros.Substring(5, 3),
               numeros)
    End Function

End Class
