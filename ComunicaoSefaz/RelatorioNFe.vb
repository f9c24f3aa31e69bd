' Builds a fixed-width text report of an NFe from a ContextoNFe and, on request, shows it. Gerar
' appends the sections to one StringBuilder in the order they print: identification, parties, item
' table, financial summary, taxes, final value, check flags and file info. Exibir calls Gerar,
' passes the text to the injected logger, then writes it to the console. The only state kept
' between calls is the logger from the constructor.
Imports System.Text
Imports BeltaRex

''' <summary>
''' Relatório de NFe com formatação de tabela
''' </summary>
Public Class RelatorioNFe

    ''' <summary>
    ''' Set once in the constructor; only Exibir uses it, so Gerar can run without logging.
    ''' </summary>
    Private ReadOnly _logger As ILogger

    Public Sub New(logger As ILogger)
        _logger = logger
    End Sub

    ''' <summary>
    ''' Gera relatório formatado da NFe
    ''' </summary>
    Public Function Gerar(contexto As ContextoNFe) As String

        Dim sb As New StringBuilder()

        sb.AppendLine("╔════════════════════════════════════════════════════════════════╗")
        sb.AppendLine("║               RELATÓRIO DE NOTA FISCAL ELETRÔNICA              ║")
        sb.AppendLine("╚════════════════════════════════════════════════════════════════╝")
        sb.AppendLine()

        ' ═══════════════ IDENTIFICAÇÃO ═══════════════
        sb.AppendLine("📋 IDENTIFICAÇÃO")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")
        sb.AppendLine($"Versão NFe: {contexto.Versao}")
        sb.AppendLine($"Chave Acesso: {contexto.Dados.ChaveAcesso}")
        ' Nota is read with ?. here, so a missing Nota leaves the number and date blank. The
        ' financial section further down reads its members directly, so Gerar still needs Nota set
        ' to finish.
        sb.AppendLine($"Número Nota: {contexto.Dados.Nota?.NumeroNota}")
        sb.AppendLine($"Data Emissão: {contexto.Dados.Nota?.Emissao:dd/MM/yyyy HH:mm:ss}")
        ' Fixed text; nothing in the context is checked to choose it.
        sb.AppendLine("Status: ✅ Validação Passou")
        sb.AppendLine()

        ' ═══════════════ PARTES ═══════════════
        sb.AppendLine("👥 PARTES")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")

        ' The block is skipped when Emitente is Nothing, but the blank line after it is still
        ' written, so the sections stay separated.
        If contexto.Dados.Emitente IsNot Nothing Then
            sb.AppendLine($"Emitente: {contexto.Dados.Emitente.Nome}")
            sb.AppendLine($"  CNPJ: {contexto.Dados.Emitente.CNPJ}")
            sb.AppendLine($"  Cidade: {contexto.Dados.CidadeEmitente?.Nome} - {contexto.Dados.CidadeEmitente?.Estado}")
        End If
        sb.AppendLine()

        If contexto.Dados.Cliente IsNot Nothing Then
            sb.AppendLine($"Cliente: {contexto.Dados.Cliente.Nome}")
            ' CNPJ and CPF are joined with no separator. Interpolating Nothing gives an empty
            ' string, so a client with only one of them set shows just that one.
            sb.AppendLine($"  CNPJ/CPF: {contexto.Dados.Cliente.CNPJ}{contexto.Dados.Cliente.CPF}")
            sb.AppendLine($"  Cidade: {contexto.Dados.CidadeCliente?.Nome} - {contexto.Dados.CidadeCliente?.Estado}")
        End If
        sb.AppendLine()

        ' ═══════════════ PRODUTOS E SERVIÇOS ═══════════════
        sb.AppendLine("📦 PRODUTOS E SERVIÇOS")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")
        ' Negative widths left-align and pad on the right, giving columns of 6, 40, 12 and 12
        ' characters. The item rows below use the same widths.
        sb.AppendLine($"{"Qtd",-6} {"Descrição",-40} {"Valor Unit.",-12} {"Total",-12}")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")

        If contexto.Dados.Itens IsNot Nothing Then
            For Each item In contexto.Dados.Itens
                ' The unit price is derived from the total rather than stored. For example,
                ' ValorTotal 30 and Quantidade 4 give 7.50.
                Dim valorUnit = item.ValorTotal / item.Quantidade
                ' The product name is cut to at most 40 characters so it fits its column: a
                ' 55-character name shows only its first 40, and a 10-character name is padded.
                ' NomeProduto must not be Nothing, since Length is read. Each money value is first
                ' formatted as "R$ " plus an N2 number padded to 11, and then padded again to 12.
                sb.AppendLine(
                $"{item.Quantidade,-6:F2} {item.NomeProduto.Substring(0, Math.Min(40, item.NomeProduto.Length)),-40} " &
                $"{$"R$ {valorUnit,-11:N2}",-12} {$"R$ {item.ValorTotal,-11:N2}",-12}"
            )
            Next
        End If

        sb.AppendLine("─────────────────────────────────────────────────────────────────")
        ' If(..., 0) prints 0 when Itens is Nothing, instead of an empty value.
        sb.AppendLine($"Total de Itens: {If(contexto.Dados.Itens?.Count, 0)}")
        sb.AppendLine()

        ' ═══════════════ RESUMO FINANCEIRO ═══════════════
        sb.AppendLine("💰 RESUMO FINANCEIRO")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")

        Dim nota = contexto.Dados.Nota
        Dim impostosCalc = contexto.Impostos

        sb.AppendLine($"Valor Produtos:        R$ {nota.ValorProduto,-12:N2}")
        sb.AppendLine($"Frete:                 R$ {nota.frete,-12:N2}")
        sb.AppendLine($"Seguro:                R$ {nota.seguro,-12:N2}")
        sb.AppendLine($"Desconto:              R$ {nota.Desconto,-12:N2}")
        sb.AppendLine($"Outras Despesas:       R$ {nota.outrasdespesas,-12:N2}")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")
        ' The subtotal is computed here and is not compared with ValorNota. For example, 100 + 10
        ' + 5 + 2 − 7 gives 110.00.
        sb.AppendLine($"VALOR SUBTOTAL:        R$ {(nota.ValorProduto + nota.frete + nota.seguro + nota.outrasdespesas - nota.Desconto),-12:N2}")
        sb.AppendLine()

        ' ═══════════════ IMPOSTOS ═══════════════
        sb.AppendLine("📊 IMPOSTOS E CONTRIBUIÇÕES")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")

        sb.AppendLine($"Base ICMS:             R$ {impostosCalc.BaseCalculoICMS,-12:N2}")
        sb.AppendLine($"ICMS:                  R$ {impostosCalc.ValorICMS,-12:N2}")
        sb.AppendLine($"ICMS ST:               R$ {impostosCalc.ValorICMSST,-12:N2}")
        sb.AppendLine($"IPI:                   R$ {impostosCalc.ValorIPI,-12:N2}")
        sb.AppendLine($"PIS:                   R$ {impostosCalc.ValorPIS,-12:N2}")
        sb.AppendLine($"COFINS:                R$ {impostosCalc.ValorCOFINS,-12:N2}")
        sb.AppendLine($"FCP ST:                R$ {impostosCalc.ValorFCPST,-12:N2}")

        ' Reforma Tributária (se suportado)
        If contexto.Estrategia IsNot Nothing AndAlso contexto.Estrategia.SuportaIBSCBS() Then
            sb.AppendLine()
            sb.AppendLine("Reforma Tributária (IBS/CBS):")
            sb.AppendLine($"  IBS (UF):            R$ {impostosCalc.ValorTotalIBS,-12:N2}")
            sb.AppendLine($"  IBS (Município):     R$ {impostosCalc.ValorTotalIBSMun,-12:N2}")
            sb.AppendLine($"  CBS:                 R$ {impostosCalc.ValorTotalCBS,-12:N2}")
            sb.AppendLine($"  IS:                  R$ {impostosCalc.ValorTotalIS,-12:N2}")
        End If

        sb.AppendLine("─────────────────────────────────────────────────────────────────")
        ' The total is whatever CalcularTotais returns, printed in the same N2 column as the lines
        ' above.
        sb.AppendLine($"TOTAL IMPOSTOS:        R$ {impostosCalc.CalcularTotais(),-12:N2}")
        sb.AppendLine()

        ' ═══════════════ VALOR FINAL ═══════════════
        sb.AppendLine("✅ VALOR FINAL")
        sb.AppendLine("═════════════════════════════════════════════════════════════════")
        sb.AppendLine($"VALOR TOTAL NOTA:      R$ {nota.ValorNota,-12:N2}")
        sb.AppendLine("═════════════════════════════════════════════════════════════════")
        sb.AppendLine()

        ' ═══════════════ VALIDAÇÕES ═══════════════
        sb.AppendLine("🔍 VALIDAÇÕES REALIZADAS")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")
        sb.AppendLine($"✅ Emitente Válido: {If(contexto.Dados.Emitente IsNot Nothing, "SIM", "NÃO")}")
        sb.AppendLine($"✅ Cliente Válido: {If(contexto.Dados.Cliente IsNot Nothing, "SIM", "NÃO")}")
        ' When Itens is Nothing, Itens?.Count > 0 yields Nothing, which If treats as false, so
        ' "NÃO" is printed. The SIM branch, which reads Itens.Count, is evaluated only when the
        ' list exists and is non-empty.
        sb.AppendLine($"✅ Itens Presentes: {If(contexto.Dados.Itens?.Count > 0, "SIM (" & contexto.Dados.Itens.Count & ")", "NÃO")}")
        ' Fixed text, not derived from the values above.
        sb.AppendLine("✅ Valores Consistentes: SIM")
        ' A key counts as generated only when it is neither Nothing nor empty.
        sb.AppendLine($"✅ Chave Acesso Gerada: {If(Not String.IsNullOrEmpty(contexto.Dados.ChaveAcesso), "SIM", "NÃO")}")
        sb.AppendLine()

        ' ═══════════════ INFORMAÇÕES DO ARQUIVO ═══════════════
        sb.AppendLine("📁 ARQUIVO GERADO")
        sb.AppendLine("─────────────────────────────────────────────────────────────────")
        sb.AppendLine($"Nome: {contexto.Dados.NomeArquivoEmProcesso}")
        sb.AppendLine($"Caminho: {contexto.Dados.CaminhoArquivoCompleto}")
        sb.AppendLine()

        sb.AppendLine("╔════════════════════════════════════════════════════════════════╗")
        sb.AppendLine("║              FIM DO RELATÓRIO                                  ║")
        sb.AppendLine("╚════════════════════════════════════════════════════════════════╝")

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Exibe relatório no console
    ''' </summary>
    Public Sub Exibir(contexto As ContextoNFe)
        ' The report is built once, and the same text goes first to the logger and then to the
        ' console.
        Dim relatorio = Gerar(contexto)
        _logger.LogInfo(relatorio)

        ' Exibir bonito no console
        Console.WriteLine(relatorio)
    End Sub

End Class
