''' <summary>
''' Payer (sacado) of a slip, carried in PBoleto.Lista_Pagador. Every field is text as the caller
''' fills it; the slip and remittance writers strip punctuation where they need digits.
''' </summary>
Public Class PPagador

    Public Property Codigo As String
    Public Property Nome_Pagador As String
    Public Property CPF_CNPJ_Pagador As String
    Public Property Endereco_Pagador As String
    Public Property Bairro_Pagador As String
    Public Property Cidade_Pagador As String
    Public Property Estado_Pagador As String
    Public Property CEP_Pagador As String

End Class
