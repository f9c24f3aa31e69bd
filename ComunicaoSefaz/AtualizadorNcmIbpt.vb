Imports BeltaRex

''' <summary>
''' Conduz a atualização: pega os NCMs distintos já cadastrados, vai consultando um a um, junta o que o IBPT devolve e grava.
''' A consulta em si fica no cliente, separada do HTTP.
''' </summary>
Public Class AtualizadorNcmIbpt

    ''' <summary>
    ''' Se o IBPT emendar cinco falhas seguidas, algo de errado está acontecendo
    ''' e é hora de parar de consultar.
    ''' </summary>
    Public Const FalhasSeguidasParaParar As Integer = 5

    Private ReadOnly _cliente As IClienteIbpt
    Private ReadOnly _repositorio As IRepositorioNcm

    Public Sub New(cliente As IClienteIbpt, repositorio As IRepositorioNcm)
        _cliente = cliente
        _repositorio = repositorio
    End Sub

    ''' <summary>
    ''' Percorre os NCMs. Para no cancelamento, no token barrado ou na rajada de erros.
    ''' Grava o que veio, a não ser que tenha sido cancelado ou o token barrado.
    ''' </summary>
    ''' <param name="uf">Estado base para as alíquotas do IBPT.</param>
    ''' <param name="progresso">Chamado com (já feitos, total, NCM em andamento).</param>
    ''' <param name="cancelar">Devolve True para parar na próxima volta.</param>
    Public Function Atualizar(uf As String, progresso As Action(Of Integer, Integer, String),
                              cancelar As Func(Of Boolean)) As ResultadoAtualizacaoIbpt

        Dim resultado As New ResultadoAtualizacaoIbpt()
        ' Duplicates and invalid codes are removed first, so the total given to progresso
        ' counts only codes actually queried.
        Dim ncms = Normalizar(_repositorio.NcmsDosProdutos())
        If ncms.Count = 0 Then
            resultado.Mensagem = "Nenhum produto tem NCM de oito dígitos cadastrado."
            Return resultado
        End If
        Dim coletadas As New List(Of LinhaNcm)()
        Dim falhasSeguidas = 0
        For pos = 0 To ncms.Count - 1
            ' Checked before each query, so a query already under way always finishes.
            If cancelar IsNot Nothing AndAlso cancelar() Then
                resultado.Cancelado = True
                Exit For
            End If
            ' pos is zero-based and equals how many codes are already done.
            If progresso IsNot Nothing Then progresso(pos, ncms.Count, ncms(pos))

            Dim resposta = _cliente.Consultar(ncms(pos), uf)
            ' Counts every query, including failed and not-found ones.
            resultado.Consultados += 1

            Select Case resposta.Status

                Case StatusIbpt.Ok
                    coletadas.Add(resposta.Linha)
                    ' Ok and NaoEncontrado reset the streak, so only back-to-back errors stop
                    ' the run.
                    falhasSeguidas = 0

                Case StatusIbpt.NaoEncontrado
                    resultado.NaoEncontrados.Add(ncms(pos))
                    falhasSeguidas = 0

                ' Every later query would be refused too, so the run stops and nothing is
                ' saved.
                Case StatusIbpt.AcessoNegado
                    resultado.AcessoNegado = True
                    resultado.Mensagem = resposta.Mensagem
                    Exit For

                Case Else
                    resultado.Falhas.Add(ncms(pos) & ": " & resposta.Mensagem)
                    falhasSeguidas += 1
                    ' Example: 4 errors, an Ok, then 5 errors in a row stops the run on the
                    ' fifth of those. Lines already collected are still saved.
                    If falhasSeguidas >= FalhasSeguidasParaParar Then
                        resultado.Mensagem = FalhasSeguidasParaParar &
                           " falhas seguidas, a consulta foi interrompida. " &
                           "Último erro: " & resposta.Mensagem
                        Exit For
                    End If

            End Select
        Next
        ' Runs even after a cancel or an early exit, so the caller's progress bar always
        ' reaches the end.
        If progresso IsNot Nothing Then progresso(ncms.Count, ncms.Count, "")
        ' Lines collected before a cancel or a refused token are discarded.
        If resultado.Cancelado OrElse resultado.AcessoNegado Then Return resultado
        If coletadas.Count > 0 Then
            Dim erro As String = ""
            resultado.Atualizados = _repositorio.GravarLote(coletadas, erro)
            If resultado.Atualizados = 0 Then
                resultado.Mensagem = "A tabela não foi alterada. " & erro
            Else
                ' Version and end date come from the first collected line, which is the lowest
                ' NCM that came back Ok.
                resultado.Versao = coletadas(0).Versao
                resultado.VigenciaFim = coletadas(0).VigenciaFim
            End If
        ElseIf resultado.Mensagem.Length = 0 Then
            resultado.Mensagem = "O IBPT não devolveu nenhum dos " & ncms.Count & " NCMs " &
                                 "consultados."
        End If
        Return resultado
    End Function

    ''' <summary>
    ''' Prepara os NCMs para a consulta ao webservice: só dígitos, exatamente 8,
    ''' sem o código zerado e sem repetição, em ordem.
    ''' </summary>
    Private Shared Function Normalizar(ncms As List(Of String)) As List(Of String)
        Dim limpos As New List(Of String)()
        If ncms Is Nothing Then Return limpos
        For Each bruto In ncms
            Dim digitos = New String((If(bruto, "")).Where(Function(c) Char.IsDigit(c)).
                ToArray())
            ' An all-zero code is dropped as well as any length other than 8. Example:
            ' "0000.00.00" is rejected.
            If digitos.Length = 8 AndAlso digitos <> "00000000" AndAlso
                Not limpos.Contains(digitos) Then limpos.Add(digitos)
        Next
        ' Ordinal sort gives the same query order on every run and in every culture.
        limpos.Sort(StringComparer.Ordinal)
        Return limpos
    End Function

End Class
