Namespace Percistencia
''' <summary>
''' Issuer of an NF-e/NFC-e as the XML writers read it (group C).
''' </summary>
Public Class DadosEmitente
    Public Property Nome As String
    Public Property CNPJ As String
    Public Property CPF As String
    Public Property InscricaoEstadual As String
    Public Property InscricaoMunicipal As String
    Public Property CNAE As String
    ''' <summary>
    ''' RegimeTributario is the only Integer field. CNPJ, CEP and the codes are Strings.
    ''' </summary>
    Public Property RegimeTributario As Integer
    Public Property Rua As String
    Public Property Numero As String
    Public Property Complemento As String
    Public Property Bairro As String
    Public Property NomeCidade As String
    Public Property CodigoMunicipio As String
    ''' <summary>
    ''' CodigoUF sits beside Estado, as CodigoMunicipio sits beside NomeCidade. Setting one of a
    ''' pair does not set the other, so each is filled on its own.
    ''' </summary>
    Public Property CodigoUF As String
    Public Property Estado As String
    Public Property CEP As String
    Public Property Fone As String
End Class
End Namespace
