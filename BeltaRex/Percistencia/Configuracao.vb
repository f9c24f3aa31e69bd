' Groups settings for document generation as plain auto-properties with no logic; each document
' kind has its own environment flag and its own folder paths.
Namespace Percistencia
Public Class Configuracao
    Property EnderecoSchema As String
    Property GravaArquivoXmlLocal As Boolean
    Property Homologacao As Boolean
    Property Homologacao_MDFe As Boolean
    Property Homologacao_NFSe As Boolean
    Property LocalArquivoSchema As String
    Property LocalArquivoSchema_MFDe As String
    Property LocalArquivoSchema_NFSe As String
    Property LocalArquivoXML As String
    Property LocalArquivoXML_MDFe As String
    Property LocalArquivoXML_NFSe As String
    Property LocalArquivoXMLNFe As String
    Property RNTRC As String
    Property CIOT As String
    ''' <summary>
    ''' AliquotaISS defaults to zero and is stored separately from RetemISS; nothing here ties the
    ''' two values together.
    ''' </summary>
    Property AliquotaISS As Decimal
    Property RetemISS As Boolean
End Class
End Namespace
