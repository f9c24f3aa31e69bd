Namespace Percistencia
''' <summary>
''' Recipient of an NF-e/NFC-e as the XML writers read it (group E).
''' </summary>
Public Class DadosDestinatario
    Public Property Nome As String
    ''' <summary>
    ''' CNPJ and CPF are separate properties, and nothing in this class stops both or neither from
    ''' being set.
    ''' </summary>
    Public Property CNPJ As String
    Public Property CPF As String
    Public Property RG As String
    Public Property InscricaoEstadual As String
    Public Property InscricaoMunicipal As String
    Public Property InscricaoSuframa As String
    ''' <summary>
    ''' TipoContribuinte is the only Integer field. Every other property, including CNPJ, CPF, CEP
    ''' and the codes, is a String, so leading zeros stay as given.
    ''' </summary>
    Public Property TipoContribuinte As Integer
    Public Property Rua As String
    Public Property Numero As String
    Public Property Complemento As String
    Public Property Bairro As String
    Public Property NomeCidade As String
    Public Property CodigoMunicipio As String
    Public Property Estado As String
    Public Property CEP As String
    Public Property CodigoPais As String
    Public Property NomePais As String
    Public Property Fone As String
    Public Property Email As String
End Class
End Namespace
