''' <summary>
''' What changes from one NF-e layout version to another: the headers of each message, the
''' groups the version carries and the date format (EstrategiaNFe113/200/310/400).
''' </summary>
Public Interface IEstrategiaNFe
    ReadOnly Property Versao As String
    Sub AdicionarCabecalho(construtor As ConstrutorXMLNFe, chaveAcesso As String)
    Sub AdicionarCabecalhoInutilizacao(construtor As ConstrutorXMLNFe, chaveInutilizacao As String)
    Sub AdicionarCabecalhoCancelamento(construtor As ConstrutorXMLNFe, chave As String)
    Sub AdicionarCabecalhoConsulta(construtor As ConstrutorXMLNFe)
    Sub AdicionarCabecalhoCartaCorrecao(construtor As ConstrutorXMLNFe, lote As String)
    Function SuportaFCP() As Boolean
    Function SuportaIBSCBS() As Boolean
    Function FormatarDataHora(data As Date, incluirHora As Boolean) As String
End Interface
