''' <summary>Pacote de dados que o <see cref="AplicadorCadastroSefaz"/> monta a partir da
''' consulta à SEFAZ e dos dados da Receita (via CNPJ). É o que uma tela de cadastro recebe
''' para o usuário revisar e aplicar.</summary>
Public Class DadosCadastro

    ''' <summary>
    ''' Keys are compared ordinally and case-sensitively, so callers must pass the CamposCadastro
    ''' constants exactly.
    ''' </summary>
    Private ReadOnly _valores As New Dictionary(Of String, String)(StringComparer.Ordinal)

    Public Property Situacao As SituacaoContribuinteSefaz
    Public Property TemSefaz As Boolean
    Public Property TemReceita As Boolean

    ''' <summary>Ressalva a ser mostrada ao usuário (ex.: tipo de contribuinte não determinado
    ''' pela SEFAZ e que deve ser conferido antes de salvar). Vazio quando não há nada a avisar.</summary>
    Public Property Aviso As String = ""

    ''' <summary>Grava um valor para um campo (aparado; valor em branco é ignorado).</summary>
    Public Sub Definir(ByVal campo As String, ByVal valor As String)
        ' A blank value never replaces one already stored. This lets a later source overwrite only
        ' the fields it actually has. Values are kept trimmed, so " 123 " is stored as "123".
        If Not String.IsNullOrWhiteSpace(valor) Then _valores(campo) = valor.Trim()
    End Sub

    ''' <summary>Lê o valor de um campo; vazio se não foi definido.</summary>
    Public Function Valor(ByVal campo As String) As String
        Dim v As String = Nothing
        ' This never returns Nothing. An undefined field reads as "", which Comparar treats as
        ' "the source does not have this field".
        If _valores.TryGetValue(campo, v) Then Return v
        Return ""
    End Function
End Class

''' <summary>Uma diferença de um campo: o que há na tela hoje (<see cref="ValorAtual"/>) e o
''' que a fonte (SEFAZ/Receita) traz (<see cref="ValorSefaz"/>). A tela mostra os dois e deixa
''' o usuário escolher se aplica o da fonte.</summary>
Public Class CampoDivergente
    Public Property Campo As String
    Public Property ValorAtual As String = ""
    Public Property ValorSefaz As String = ""
    ''' <summary>
    ''' Comparar sets this to True only when the screen value is blank. The user can toggle it for
    ''' the other fields.
    ''' </summary>
    Public Property Aplicar As Boolean

    Public ReadOnly Property Rotulo As String
        Get
            Return CamposCadastro.Rotulo(Campo)
        End Get
    End Property

    ''' <summary>True quando o valor atual está vazio; aplicar não sobrescreve nada.</summary>
    Public ReadOnly Property AtualVazio As Boolean
        Get
            Return String.IsNullOrWhiteSpace(ValorAtual)
        End Get
    End Property
End Class

''' <summary>Resultado da comparação entre o cadastro já aberto na tela e os dados vindos da
''' SEFAZ/Receita. Contém a lista de divergências e o pacote de dados.</summary>
Public Class ResultadoConferencia

    Public ReadOnly Property Campos As New List(Of CampoDivergente)
    Public Property Dados As DadosCadastro

    ''' <summary>Há pelo menos uma diferença em um campo já preenchido.</summary>
    Public ReadOnly Property TemDivergencia As Boolean
        Get
            ' A difference on a blank screen field only fills it in, so it does not count as a
            ' divergence.
            Return Campos.Any(Function(c) Not c.AtualVazio)
        End Get
    End Property

    ''' <summary>Há algo marcado para aplicar.</summary>
    Public ReadOnly Property TemAlgoParaAplicar As Boolean
        Get
            Return Campos.Any(Function(c) c.Aplicar)
        End Get
    End Property
End Class
