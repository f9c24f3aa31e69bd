Namespace Interfaces

    ''' <summary>
    ''' Summaries of NF-e issued against the company (ResumoNotaFiscalEntrada).
    ''' </summary>
    Public Interface IResumoNFeEntrada

        Function Incluir(ByVal DadosResumo As DadosResumido) As Boolean

        ''' <summary>
        ''' Every filter is an optional string that defaults to empty, including the date bounds and
        ''' the cancelada, Manifesto and Baixada flags, so dates and flags reach the implementation
        ''' as text.
        ''' </summary>
        Function Lista(Optional ByVal Chave As String = "", Optional ByVal DataI As String = "", Optional ByVal DataF As String = "", Optional ByVal cancelada As String = "",
                       Optional ByVal Manifesto As String = "", Optional ByVal Baixada As String = "", Optional ByVal DataImportacaoI As String = "",
                       Optional ByVal DataImportacaoF As String = "") As List(Of DadosResumido)

        ''' <summary>
        ''' Each of the three Marca methods takes only the key and returns a Boolean.
        ''' </summary>
        Function MarcaCancelada(ByVal Chave As String) As Boolean

        Function MarcaManifesto(ByVal Chave As String) As Boolean

        Function MarcaBaixada(ByVal Chave As String) As Boolean

        ''' <summary>
        ''' The last code is returned as a String, not a number.
        ''' </summary>
        Function RecuperaUltimoCodigo() As String

    End Interface

End Namespace
