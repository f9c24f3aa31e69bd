''' <summary>
''' Issuing company of the EMPRESA table, as DAOEmpresa reads and writes it. CNPJ is the CGC
''' column and Fantasia the Fantazia column.
''' </summary>
Public Class Empresa
    ''' <summary>
    ''' Codigo is the only Long and Matriz the only Boolean. Every other property is text, including
    ''' numeric-looking ones such as CEP, Fone, DDD and NumeroDeSerie, so leading zeros are kept as
    ''' typed.
    ''' </summary>
    Public Property Codigo As Long
    Public Property Razao As String
    Public Property Endereco As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property Numero As String
    Public Property Estado As String
    Public Property CEP As String
    Public Property Fone As String
    Public Property Fax As String
    Public Property CNPJ As String
    Public Property Email As String
    ''' <summary>
    ''' In a FrmCadastro window, Campo would show this property as a check box, and each String
    ''' property as a text box.
    ''' </summary>
    Public Property Matriz As Boolean
    Public Property Complemento As String
    Public Property Responsavel As String
    Public Property InscricaoMunicipal As String
    Public Property cnac As String
    Public Property Fantasia As String
    Public Property ModeloNF As String
    Public Property SerieImpressora As String
    Public Property Modelo_Equipamento As String
    Public Property CodigofianlidadeArquivo As String
    Public Property CodigoNaturezaInformacao As String
    Public Property CodigoConvenio As String
    Public Property InscricaoEstadual As String
    Public Property opcao As String
    Public Property celular As String
    Public Property celular1 As String
    Public Property Fabricante As String
    Public Property Modelo As String
    Public Property NumeroTroncos As String
    Public Property NumeroRamais As String
    Public Property NumeroDeSerie As String
    Public Property DDD As String
End Class
