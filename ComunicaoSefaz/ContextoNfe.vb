' Holds what one NF-e run needs: the note data, tax totals, timing state, schema version, version
' strategy and startup folder. Inicializar fills it for a note and resets totals and timing, and
' EstaValido checks readiness. Limpar empties it and drops the strategy, so EstaValido stays False
' until Inicializar supplies one again. ToString summarises the state for logs.
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class ContextoNFe
    Property Dados As ContextoDadosNFe
    Property Impostos As TotalizadoresImposto
    Property Tempo As EstadoTempo
    Property Versao As String
    Property Estrategia As IEstrategiaNFe
    Property CaminhoLocal As String
    Public Sub New()
        Dados = New ContextoDadosNFe()
        Impostos = New TotalizadoresImposto()
        Tempo = New EstadoTempo()
        ' This default is replaced by Inicializar's argument, and a blank version makes EstaValido
        ' fail.
        Versao = "4.00"
        CaminhoLocal = Application.StartupPath
    End Sub

    ''' <summary>
    ''' Fails on the first missing piece: note data that Dados rejects, a blank version, or no
    ''' strategy.
    ''' </summary>
    Public Function EstaValido() As Boolean
        If Not Dados.EstaValido() Then Return False
        If String.IsNullOrWhiteSpace(Versao) Then Return False
        If Estrategia Is Nothing Then Return False
        Return True
    End Function

    Public Sub Inicializar(nota As NotaFiscal, itens As List(Of NotaFiscalDados), versao As String, estrategia As IEstrategiaNFe)
        Dim emitente As New Emitente()
        Dim cliente As New Cliente()
        emitente.Nome = "Cytanex Informatica"
        cliente.Nome = "Joana Pereira"

        Dados.Nota = nota
        Dados.Itens = itens
        ' Me is needed because the parameters share these properties' names and VB names ignore
        ' case.
        Me.Versao = versao
        Me.Estrategia = estrategia
        Dados.Emitente = emitente
        Dados.Cliente = cliente

        Impostos.Limpar()
        Tempo.Resetar()
    End Sub

    Public Sub Limpar()
        Dados.Limpar()
        Impostos.Limpar()
        Tempo.Resetar()
        Estrategia = Nothing
    End Sub

    Public Overrides Function ToString() As String
        Dim sb As New System.Text.StringBuilder()
        sb.AppendLine("=== CONTEXTO NFe ===")
        sb.AppendLine($"Versão: {Versao}")
        sb.AppendLine($"Estratégia: {If(Estrategia IsNot Nothing, Estrategia.Versao, "Não definida")}")
        sb.AppendLine($"Nota: {Dados.Nota?.NumeroNota}")
        sb.AppendLine($"Cliente: {Dados.Cliente?.Nome}")
        sb.AppendLine($"Itens: {If(Dados.Itens IsNot Nothing, Dados.Itens.Count, 0)}")
        sb.AppendLine($"Total Impostos: R$ {Impostos.TotalImpostos:N2}")
        sb.AppendLine($"Válido: {EstaValido()}")
        Return sb.ToString()
    End Function

End Class
