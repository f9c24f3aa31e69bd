' Carries a returned document's identification, its supplier's registration and address, and its
' item lines, with no behaviour.
Namespace Percistencia
Public Class PDevolucaoNFe

    ''' <summary>
    ''' Every String property starts as an empty string, so reading one before it is assigned gives
    ''' "" rather than Nothing.
    ''' </summary>
    Public Property ChaveAcesso As String = ""
    Public Property NumeroNota As String = ""
    Public Property Serie As String = ""
    ''' <summary>
    ''' DataEmissao and IdFornecedor have no initializer, so they read as Date.MinValue and zero
    ''' until set.
    ''' </summary>
    Public Property DataEmissao As Date
    Public Property IdFornecedor As Integer
    Public Property CNPJ As String = ""
    Public Property Nome As String = ""
    Public Property Fantasia As String = ""
    Public Property IE As String = ""
    Public Property Logradouro As String = ""
    Public Property Numero As String = ""
    Public Property Complemento As String = ""
    Public Property Bairro As String = ""
    Public Property Municipio As String = ""
    Public Property CodMunicipio As String = ""
    Public Property UF As String = ""
    Public Property CodUF As String = ""
    Public Property CEP As String = ""
    Public Property Fone As String = ""
    ''' <summary>
    ''' Itens has no initializer, so it is Nothing until a list is assigned.
    ''' </summary>
    Public Property Itens As List(Of DevolucaoItemNFe)
End Class
End Namespace
