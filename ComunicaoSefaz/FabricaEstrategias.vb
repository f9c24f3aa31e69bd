Imports BeltaRex

''' <summary>
''' Fábrica simples para criar estratégias de NFe.
''' Mantém todas estratégias em um dictionary simples.
''' Responsabilidades:
''' - Criar estratégias por versão
''' - Cache de estratégias (singleton)
''' - Suporte a injeção de dependência
''' </summary>
Public Class FabricaEstrategias
    ' ═══════════════════════════════════════════════════════════
    ' ATRIBUTOS
    ' ═══════════════════════════════════════════════════════════
    
    Private Shared _instancia As FabricaEstrategias
    ''' <summary>
    ''' Stays Nothing for the shared Instancia, so its LogError and LogInfo calls are skipped.
    ''' </summary>
    Private _logger As ILogger
    ''' <summary>
    ''' Holds one instance per version, so every caller asking for the same version receives the
    ''' same object.
    ''' </summary>
    Private _estrategias As New Dictionary(Of String, IEstrategiaNFe)
    
    ' ═══════════════════════════════════════════════════════════
    ' CONSTRUTORES
    ' ═══════════════════════════════════════════════════════════
    
    Public Shared ReadOnly Property Instancia As FabricaEstrategias
        Get
            ' Created on first access, with no logger.
            If _instancia Is Nothing Then
                _instancia = New FabricaEstrategias()
            End If
            Return _instancia
        End Get
    End Property
    
    ''' <summary>
    ''' Construtor com dependência de logger (para testabilidade)
    ''' </summary>
    ''' <param name="logger">Logger para registrar operações e erros</param>
    Public Sub New(Optional logger As ILogger = Nothing)
        _logger = logger
        InicializarEstrategias()
    End Sub
    
    ' ═══════════════════════════════════════════════════════════
    ' INICIALIZAÇÃO
    ' ═══════════════════════════════════════════════════════════
    
    Private Sub InicializarEstrategias()
        _estrategias("1.13") = New EstrategiaNFe113()
        ' Both keys use the same class; the constructor argument decides which versao the headers
        ' carry.
        _estrategias("2.00") = New EstrategiaNFe200("2.00")
        _estrategias("2.10") = New EstrategiaNFe200("2.10")
        _estrategias("3.10") = New EstrategiaNFe310()
        _estrategias("4.00") = New EstrategiaNFe400()
    End Sub
    
    ' ═══════════════════════════════════════════════════════════
    ' MÉTODOS PÚBLICOS
    ' ═══════════════════════════════════════════════════════════
    
    ''' <summary>
    ''' Cria uma estratégia para a versão especificada
    ''' </summary>
    ''' <param name="versao">Versão da NFe (ex: "2.00", "3.10", "4.00")</param>
    ''' <returns>Implementação da estratégia</returns>
    ''' <exception cref="ArgumentException">Se versão for inválida ou vazia</exception>
    ''' <exception cref="NotSupportedException">Se versão não estiver registrada na factory</exception>
    Public Function CriarEstrategia(versao As String) As IEstrategiaNFe
        ' Validação de entrada
        If String.IsNullOrWhiteSpace(versao) Then
            Throw New ArgumentException("Versão não pode ser nula", NameOf(versao))
        End If
        
        ' Validação da versão
        If Not _estrategias.ContainsKey(versao) Then
            ' The exception passed to the logger is a separate instance from the one thrown; keep
            ' both messages in step.
            _logger?.LogError($"Versão {versao} não suportada", New NotSupportedException($"Versão {versao} não é suportada. Versões válidas: {String.Join(", ", _estrategias.Keys)}"))
            Throw New NotSupportedException($"Versão {versao} não é suportada. Versões válidas: {String.Join(", ", _estrategias.Keys)}")
        End If
        
        _logger?.LogInfo($"Criando estratégia para versão {versao}")
        Return _estrategias(versao)
    End Function
    
    ''' <summary>
    ''' Lista as versões de NFe suportadas
    ''' </summary>
    Public Function ObterVersoesSuportadas() As List(Of String)
        ' Returns a copy of the keys, so changing the list does not change the registry.
        Return New List(Of String)(_estrategias.Keys)
    End Function
    
    ''' <summary>
    ''' Verifica se uma versão é suportada
    ''' </summary>
    Public Function EhVersaoSuportada(versao As String) As Boolean
        ' versao must not be Nothing, because Dictionary.ContainsKey throws ArgumentNullException
        ' for a null key; CriarEstrategia checks for this first.
        Return _estrategias.ContainsKey(versao)
    End Function
    
End Class
