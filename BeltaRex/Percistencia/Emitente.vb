' Describes the issuing party's registration, address and tax data as a serializable set of
' auto-properties with no behaviour.
Namespace Percistencia
''' <summary>
''' Serializable lets the runtime serializers copy every backing field; each property here is a
''' String, Long, Integer or Boolean, so every field qualifies.
''' </summary>
<Serializable()>
Public Class Emitente
    Property Fax As String
    Property CodigoIndentificacaoConvenio As String
    Property CodigoIdentificacaoNaturezaOpercao As String
    Property Complemento As String
    Property Responsavel As String
    Property Email As String
    Property CNAC As String
    Property InscricaoMunicipal As String
    Property Codigo As Long
    Property Nome As String
    ''' <summary>
    ''' CNPJ and CPF are independent strings; nothing here requires exactly one of them to be
    ''' filled.
    ''' </summary>
    Property CNPJ As String
    Property CPF As String
    Property Endereco As String
    Property Numero As String
    Property Bairro As String
    Property Cidade As String
    Property Estado As String
    Property CodEstado As String
    Property CEP As String
    Property IBGE_Municipio As String
    Property InscricaoEstaduas As String
    Property Telefone As String
    ''' <summary>
    ''' CRT is an Integer, so an unset value reads as zero.
    ''' </summary>
    Property CRT As Integer
    ''' <summary>
    ''' Vai estar enviando o valor dos impostos na tag da reforma tributária.
    ''' </summary>
    Property UsarReformaTributaria As Boolean
    Property TextoCRCod As String
    Property MunicipioConveniado As Boolean
End Class
End Namespace
