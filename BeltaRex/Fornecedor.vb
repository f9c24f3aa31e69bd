''' <summary>
''' Holds a supplier's registration, address and contact data as plain auto-properties with no
''' logic, in two overlapping groups of fields.
''' </summary>
Public Class Fornecedor
    ''' <summary>
    ''' Independent of Codigo, since neither property copies into the other, so callers must read
    ''' the group their source filled.
    ''' </summary>
    Public Property CodFornecedor As Long
    Public Property RazaoSocial As String
    Public Property Contato As String
    Public Property CGC As String
    Public Property InscEst As String
    Public Property Atividade As String
    Public Property Rua As String
    Public Property Bairro As String
    Public Property Complemento As String
    Public Property Cidade As String

    Public Property UF As String
    Public Property CEP As String
    Public Property Fone1 As String
    Public Property Fone2 As String
    Public Property Fax As String
    Public Property Email As String
    Public Property Obs As String


    ' The supplier as BeltaRex's Fornecedor* repositories and IFornecedor fill it.
    Public Property Codigo As Long
    Public Property Nome As String
    ''' <summary>
    ''' CNPJ and CPF can both be set or both be empty, since nothing here chooses between them.
    ''' </summary>
    Public Property CNPJ As String
    Public Property CPF As String
    Public Property InscricaoEstaduas As String
    Public Property Endereco As String
    Public Property Numero As String
    Public Property Estado As String
End Class
