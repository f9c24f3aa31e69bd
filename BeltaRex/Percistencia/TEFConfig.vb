' Groups a flat set of settings as public auto-implemented properties on one class, with no
' constructor, methods, validation or defaults of its own. Each property starts at its type's
' default (Nothing for String, False for Boolean, 0 for numbers) until other code assigns it, and
' every holder of the same instance sees the same values.
Namespace Percistencia
Public Class TEFConfig

    Public Property Codigo As Long
    Public Property CodigoEmpresa As String
    ''' <summary>
    ''' The String values from here through TefDiscado are free text, so any parsing or format
    ''' checking has to happen in the code that reads them.
    ''' </summary>
    Public Property IpTEF As String
    Public Property ModeloPinPad As String
    Public Property PinPad As String
    Public Property PortaPinPad As String
    Public Property TefDedicado As String
    Public Property TefDiscado As String
    Public Property FrentePDV As Boolean
    Public Property UsaSenhaSupervisor As Boolean
    ''' <summary>
    ''' An Integer defaults to 0, so an instance that was never filled in reports 0 here rather than
    ''' an absent value.
    ''' </summary>
    Public Property ClientePadrao As Integer
    Public Property Estoque As Boolean
    Public Property EstoqueFiscal As Boolean
    Public Property PrecoAlternativo As Boolean
    Public Property NaoRateiaDesconto As Boolean
    Public Property ImprimirInsumos As Boolean
    Public Property BaixaEstoqueInsumo As Boolean
    Public Property BaixaEstoqueProdutoPrincipal As Boolean
    Public Property PesquisaConcomitante As Boolean
    Public Property UsaBalanca As Boolean
    Public Property UsaGaveta As Boolean
    Public Property Filizola As Boolean
    Public Property Toledo As Boolean
    Public Property PortaBalanca As String

    Public Property BitP As String
    ''' <summary>
    ''' BitP and BaudRate are strings, not numbers, so a caller that needs a numeric rate must
    ''' convert it and handle text that does not parse.
    ''' </summary>
    Public Property BaudRate As String
    Public Property ModeloImpressora As String
    Public Property QuantCaracteresCodProdutoBalanca As Integer
    Public Property QuantidadePadraoUM As Boolean
    ''' <summary>
    ''' No range is enforced here, so negative values are accepted as readily as any other.
    ''' </summary>
    Public Property PercDescontoMaximo As Decimal
    Public Property ModoAutomatico As Boolean
    Public Property Terminal As String
    Public Property SerieTerminal As String
    Public Property ModeloNFC As String
    Public Property AmbienteTeste As Boolean
    Public Property VersaoXML As String
    Public Property TempoEspera As String
    Public Property LocalArmazenamentoXML As String
    ''' <summary>
    ''' This starts at 0, and the class imposes no minimum.
    ''' </summary>
    Public Property Tentativas As Integer
    Public Property ExibirOperadoraCartao As Boolean
    Public Property JustificativaContigencia As String
    Public Property TransmitirEmContigencia As Boolean
    Public Property JustificativaCancelamento As String

    ''' <summary>
    ''' The eight Senha properties are plain String values, and an unset one is Nothing, which any
    ''' comparison with an entered value must account for.
    ''' </summary>
    Public Property SenhaSupervidor As String
    Public Property SenhaCancelamentoVenda As String
    Public Property SenhaBaixaCR As String
    Public Property SenhaExclusaoItem As String
    Public Property SenhaFechamentoCaixa As String
    Public Property SenhaGaveta As String
    Public Property SenhaReimpressao As String
    Public Property SenhaTrocaMercadoria As String

    Public Property DanfePadraoWindows As Boolean
    Public Property MensagemRodape As String
    Public Property ImprimirViaAssinatua As Boolean
    Public Property QuestionarImpressao As Boolean

    ''' <summary>
    ''' Every Boolean from here to the end defaults to False, so a newly created instance has all of
    ''' these switches off.
    ''' </summary>
    Public Property BloqueaVendaSemEstoque As Boolean
    Public Property Emitir_Somente_Produto_Com_Estoque As Boolean
    Public Property Permitir_Emitir_Com_Estoque_Existente As Boolean
    Public Property MostrarCustoVenda As Boolean
    Public Property BloquearOrcamento As Boolean
    Public Property ExigirCadastroCheque As Boolean
    Public Property LimitarCredito As Boolean
    Public Property NaoVinculaOrcamento As Boolean
    Public Property ExibirEstoqueNormal As Boolean
    Public Property TransmissaoUNIFE As Boolean
    Public Property NaoPermitirContigencia As Boolean
    Public Property EscolherVendedorNaVenda As Boolean
    Public Property Baixa_Estoque_Aplicacao As Boolean
    Public Property UtilizaTEF As Boolean

End Class
End Namespace
