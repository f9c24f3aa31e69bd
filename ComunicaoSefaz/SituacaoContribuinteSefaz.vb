'
' Situação do contribuinte a partir da consulta de cadastro. A SEFAZ não diz se o CNPJ é
' consumidor final: devolve a inscrição estadual e a situação dela. Esta classe avalia esses
' dados; o atributo EhContribuinte fica Nothing quando não há como afirmar.
'
Public Class SituacaoContribuinteSefaz
    Public Const ContribuinteIcms As String = "1 - Contribuinte ICMS"
    Public Const NaoContribuinte As String = "9 - Não Contribuinte"

    Public Property EhContribuinte As Boolean?
    Public Property Inscricao As InscricaoSefaz
    Public Property TipoContribuinte As String = ""
    Public Property Explicacao As String = ""

    ''' <summary>
    ''' Verdadeiro quando se afirmou que o CNPJ não é contribuinte de ICMS.
    ''' </summary>
    Public ReadOnly Property ConsumidorFinal As Boolean
        Get
            ' This is False both for a contributor and for an undetermined result.
            Return EhContribuinte.HasValue AndAlso Not EhContribuinte.Value
        End Get
    End Property

    ''' <summary>
    ''' Devolve a UF em que o cadastro escolhido foi encontrado.
    ''' </summary>
    Public ReadOnly Property UFDaInscricao As String
        Get
            Return If(Inscricao IsNot Nothing, Inscricao.UF, "")
        End Get
    End Property

    Public ReadOnly Property Resumo As String
        Get
            If Not EhContribuinte.HasValue Then Return "Não foi possível afirmar"
            Return If(EhContribuinte.Value, "Contribuinte de ICMS", "Não contribuinte (consumidor final)")
        End Get
    End Property

    Public Shared ReadOnly Property Definicao As String
        Get
            Return "A SEFAZ não informa se o CNPJ é consumidor final: o leiaute da consulta de cadastro " &
                   "devolve apenas a inscrição estadual e a situação dela. Quem tem inscrição estadual " &
                   "habilitada em alguma UF é contribuinte de ICMS; quem não tem inscrição em nenhuma " &
                   "UF consultada é tratado como não contribuinte, ou seja, consumidor final. " &
                   "Quando a UF não oferece a consulta, a consulta falha ou a inscrição existe " &
                   "mas está não habilitada, não dá para afirmar."
        End Get
    End Property

    ''' <summary>
    ''' Avalia as inscrições que a consulta devolveu e diz a situação do contribuinte.
    ''' </summary>
    ''' <param name="resultados">Os resultados da consulta, um por UF consultada.</param>
    ''' <param name="ufReferencia">UF do endereço do contribuinte, quando conhecida.</param>
    Public Shared Function Avaliar(resultados As IList(Of ResultadoConsultaUF), Optional ufReferencia As String = "") As SituacaoContribuinteSefaz
        Dim situacao As New SituacaoContribuinteSefaz
        ' With no results, EhContribuinte stays Nothing, which means undetermined.
        If resultados Is Nothing OrElse resultados.Count = 0 Then
            situacao.Explicacao = "A consulta não devolveu nenhuma UF."
            Return situacao
        End If

        ' Null is accepted and the value is normalized, so " sp" matches "SP".
        Dim referencia = (If(ufReferencia, "")).Trim().ToUpperInvariant()
        Dim inscricoesConsultadas = Inscricoes(resultados)

        ' Inscrição habilitada em qualquer UF: contribuinte de ICMS.
        Dim habilitadas = inscricoesConsultadas.Where(Function(i) i.cSit = "1").ToList()
        If habilitadas.Count > 0 Then
            ' The reference UF's inscription wins. Otherwise the first one in alphabetical UF
            ' order is used, so with MG and SP enabled and no reference, MG is chosen.
            situacao.Inscricao = If(habilitadas.FirstOrDefault(Function(i) i.UF = referencia), habilitadas.First())
            situacao.EhContribuinte = True
            situacao.TipoContribuinte = ContribuinteIcms
            situacao.Explicacao = "Tem inscrição estadual habilitada em " &
                                  String.Join(", ", habilitadas.Select(Function(i) i.UF).Distinct()) & "."
            Return situacao
        End If

        ' Cadastrado, mas sem inscrição habilitada: não dá para afirmar.
        Dim cadastradas = Inscricoes(resultados).ToList()
        If cadastradas.Count > 0 Then
            situacao.Inscricao = If(cadastradas.FirstOrDefault(Function(i) i.UF = referencia), cadastradas.First())
            situacao.Explicacao = "Tem inscrição estadual em " & String.Join(", ", cadastradas.Select(Function(i) i.UF).Distinct()) &
                                  ", mas não habilitada. Confira a situação antes de definir o tipo de contribuinte."
            Return situacao
        End If

        ' Com UF de referência, vale a resposta dela.
        If referencia.Length > 0 Then
            ' The match is exact and against the UF codes as stored in the results.
            Dim resposta = resultados.FirstOrDefault(Function(r) r.UF = referencia)
            If resposta Is Nothing Then
                situacao.Explicacao = "A UF " & referencia & " não entrou na consulta."
                Return situacao
            End If

            Select Case resposta.Status
                Case StatusConsultaUF.NaoCadastrado
                    ' The reference UF's answer alone decides here, even if other UFs returned
                    ' Erro.
                    situacao.EhContribuinte = False
                    situacao.TipoContribuinte = NaoContribuinte
                    situacao.Explicacao = "Não tem inscrição estadual em " & referencia & ", a UF do endereço."
                Case StatusConsultaUF.SemServico
                    situacao.Explicacao = "A UF " & referencia & " não oferece a consulta de cadastro da SEFAZ."
                Case Else
                    situacao.Explicacao = "A consulta em " & referencia & " não respondeu: " & Motivo(resposta) & "."
            End Select
            Return situacao
        End If

        ' Sem referência: quando alguma consulta falhou, a ausência de inscrição não vale.
        Dim suspeitas = resultados.Where(Function(r) r.Status = StatusConsultaUF.Erro).ToList()
        ' Without a reference UF, one failed UF is enough to withhold a verdict, because the
        ' inscription may be there.
        If suspeitas.Count > 0 Then
            situacao.Explicacao = "A consulta falhou em " & String.Join(", ", suspeitas.Select(Function(r) r.UF)) &
                                  ", então não dá para afirmar que não há inscrição."
            Return situacao
        End If

        ' Ninguém tem inscrição. As UFs sem o serviço entram como ressalva.
        Dim semServico = resultados.Where(Function(r) r.Status = StatusConsultaUF.SemServico).Count()
        If semServico = resultados.Count Then
            situacao.Explicacao = "Nenhuma UF consultada oferece a consulta de cadastro da SEFAZ."
            Return situacao
        End If
        situacao.EhContribuinte = False
        situacao.TipoContribuinte = NaoContribuinte
        situacao.Explicacao = "Não tem inscrição estadual em nenhuma UF consultada." _
            & If(semServico > 0, " Ressalva: " & semServico & " UF(s) não oferecem a consulta de cadastro.", "")
        Return situacao
    End Function

    Private Shared Function Inscricoes(resultados As IList(Of ResultadoConsultaUF)) As IEnumerable(Of InscricaoSefaz)
        ' Only Encontrado results contribute inscriptions, sorted by UF so that First() is
        ' deterministic. Preencher changes the inscription objects in place.
        Return resultados _
            .Where(Function(r) r.Status = StatusConsultaUF.Encontrado AndAlso r.Inscricoes IsNot Nothing) _
            .OrderBy(Function(r) r.UF) _
            .SelectMany(Function(r) r.Inscricoes.Select(Function(i) Preencher(i, r.UF)))
    End Function

    ''' <summary>
    ''' Garante que a inscrição conhece a UF da resposta, mesmo quando o elemento infCad não a traz.
    ''' </summary>
    Private Shared Function Preencher(inscricao As InscricaoSefaz, uf As String) As InscricaoSefaz
        If String.IsNullOrEmpty(inscricao.UF) Then inscricao.UF = uf
        Return inscricao
    End Function

    Private Shared Function Motivo(resultado As ResultadoConsultaUF) As String
        ' Without a cStat, as with a transport exception, only the message is shown.
        If String.IsNullOrEmpty(resultado.cStat) Then Return resultado.xMotivo
        Return resultado.cStat & " - " & resultado.xMotivo
    End Function
End Class
