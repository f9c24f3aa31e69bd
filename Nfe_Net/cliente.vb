''' <summary>
''' Holds a flat, mutable record of auto-implemented properties, plus one shared helper that maps a
''' free-text type code to one of two fixed labels. Some properties start at zero, an empty string
''' or False, while the rest start as Nothing, so callers reading fields such as Numero or Email
''' must allow for null.
''' </summary>
Public Class cliente
    ''' <summary>
    ''' On a new instance, this and the other initialized properties through LimiteUtilizado hold 0
    ''' or an empty string instead of Nothing.
    ''' </summary>
    Public Property Codigo As Long = 0
    Public Property Nome As String = ""
    Public Property CNPJ As String = ""
    Public Property CPF As String = ""
    Public Property Endereco As String = ""
    Public Property InscricaoEstadual As String = ""
    Public Property LimiteCredito As Single = 0
    Public Property LimiteUtilizado As Single = 0
    ''' <summary>
    ''' This and the later string properties that have no initializer start as Nothing.
    ''' </summary>
    Public Property Numero As String
    Public Property Complemento As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property CodCidade As String
    Public Property Estado As String
    Public Property CEP As String
    Public Property Telefone As String
    Public Property Email As String
    Public Property TipoCliente As String
    Public Property RetemICMS As Boolean = False
    Public Property INSS As Single = 0
    Public Property ISSQN As Single = 0
    Public Property Servico As String = ""
    Public Property ValorServico As Single = 0
    Public Property ObsServico As String = ""
    Public Property DataNascimento As String
    Public Property Contato As String
    Public Property rg As String
    Public Property fone1 As String
    Public Property fone2 As String
    Public Property fax As String
    Public Property enderecoC As String
    Public Property foneC As String
    Public Property ruaC As String
    Public Property numeroC As String
    Public Property complementoC As String
    Public Property bairroC As String
    Public Property cidadeC As String
    Public Property estadoC As String
    Public Property cepC As String
    Public Property fantasia As String
    Public Property Tempo As String
    Public Property item As String
    ''' <summary>
    ''' The Booleans without an initializer start as False, and Dia starts as 0.
    ''' </summary>
    Public Property NFMensal As Boolean
    Public Property Contrato As Boolean
    Public Property Avulso As Boolean
    Public Property Recibo As Boolean
    Public Property Boleto As Boolean
    Public Property Observacao As String
    Public Property Dia As Integer
    Public Property Ativo As Boolean
    Public Property Pais As String
    Public Property CodigoIBGEPais As String
    Public Property TipoContribuinte As String
    Public Property EmailFinanceiro As String
    Public Property inscricaosuframa As String
    ''' <summary>
    ''' Uses no instance state: it treats Nothing as empty, trims and lower-cases the input, then
    ''' matches it, so "  JURIDICO " becomes "juridico" and returns "Jurídico".
    ''' </summary>
    Public Shared Function TipoPessoa(tipoCliente As String) As String
        ' ToLowerInvariant also lowers accented capitals, so "FÍSICO" matches "físico".
        Select Case (If(tipoCliente, "")).Trim().ToLowerInvariant()
            Case "físico", "fisico", "0"
                Return "Físico"
            Case "jurídico", "juridico", "1"
                Return "Jurídico"
            ' Unrecognised input, including an empty string or Nothing, returns an empty string
            ' rather than throwing.
            Case Else
                Return ""
        End Select
    End Function
End Class
