Imports BeltaRex
Imports BeltaRex.Percistencia
Imports ComunicaoSefaz.Configuracao_NFe
Imports System.IO

''' <summary>
''' Serviço de validação de dados para geração de XML NFe
''' </summary>
Public Class ValidadorDados

    ''' <summary>
    ''' Resultado de uma validação
    ''' </summary>
    Public Class ResultadoValidacao
        ''' <summary>
        ''' One shared instance is returned by every successful check, so setting its properties
        ''' would change the result seen by all callers.
        ''' </summary>
        Public Shared ReadOnly Valida As New ResultadoValidacao With {.Valido = True, .Mensagem = String.Empty}

        Public Property Valido As Boolean
        Public Property Mensagem As String

        ''' <summary>
        ''' Each failure gets a new instance, so its Mensagem can be changed without affecting other
        ''' results.
        ''' </summary>
        Public Shared Function Invalida(mensagem As String) As ResultadoValidacao
            Return New ResultadoValidacao With {.Valido = False, .Mensagem = mensagem}
        End Function
    End Class

    ''' <summary>
    ''' Valida os dados de uma nota fiscal
    ''' </summary>
    ''' <param name="nota">Nota fiscal a validar</param>
    ''' <returns>Resultado da validação</returns>
    Public Shared Function ValidarNotaFiscal(nota As BeltaRex.Percistencia.NotaFiscal) As ResultadoValidacao
        ' Checks stop at the first failure, so only one message is reported even when several
        ' fields are missing.
        If nota Is Nothing Then
            Return ResultadoValidacao.Invalida("Nota fiscal não pode ser nula")
        End If

        If String.IsNullOrWhiteSpace(nota.NumeroNota) Then
            Return ResultadoValidacao.Invalida("Número da nota obrigatório")
        End If

        If String.IsNullOrWhiteSpace(nota.Modelo) Then
            Return ResultadoValidacao.Invalida("Modelo da nota obrigatório")
        End If

        ' Rejects an unset emission date; the range of the date is not checked.
        If nota.Emissao = Nothing Then
            Return ResultadoValidacao.Invalida("Data de emissão obrigatória")
        End If

        If String.IsNullOrWhiteSpace(CStr(nota.Cliente)) Then
            Return ResultadoValidacao.Invalida("Cliente obrigatório")
        End If

        Return ResultadoValidacao.Valida
    End Function

    ''' <summary>
    ''' Valida os itens de uma nota fiscal
    ''' </summary>
    ''' <param name="itens">Lista de itens a validar</param>
    ''' <returns>Resultado da validação</returns>
    Public Shared Function ValidarListaItens(itens As List(Of NotaFiscalDados)) As ResultadoValidacao
        If itens Is Nothing Then
            Return ResultadoValidacao.Invalida("Lista de itens não pode ser nula")
        End If

        If itens.Count = 0 Then
            Return ResultadoValidacao.Invalida("Lista de itens não pode estar vazia")
        End If

        ' i is zero-based, so the first item is reported as "Item 0".
        For i As Integer = 0 To itens.Count - 1
            Dim item As NotaFiscalDados = itens(i)

            If item Is Nothing Then
                Return ResultadoValidacao.Invalida($"Item {i} é nulo")
            End If

            ' Zero and negative totals are both rejected; the total is not compared with the
            ' quantity.
            If item.ValorTotal <= 0 Then
                Return ResultadoValidacao.Invalida($"Item {i}: Valor total deve ser maior que zero")
            End If

            ' Zero and negative quantities are rejected, so fractional quantities above zero pass.
            If item.Quantidade <= 0 Then
                Return ResultadoValidacao.Invalida($"Item {i}: Quantidade deve ser maior que zero")
            End If

            If String.IsNullOrWhiteSpace(CStr(item.CodProduto)) Then
                Return ResultadoValidacao.Invalida($"Item {i}: Código do produto obrigatório")
            End If

            If String.IsNullOrWhiteSpace(item.NomeProduto) Then
                Return ResultadoValidacao.Invalida($"Item {i}: Nome do produto obrigatório")
            End If

            If String.IsNullOrWhiteSpace(item.CFOP) Then
                Return ResultadoValidacao.Invalida($"Item {i}: CFOP obrigatório")
            End If
        Next

        Return ResultadoValidacao.Valida
    End Function

    ''' <summary>
    ''' Valida os dados do emitente
    ''' </summary>
    ''' <param name="emitente">Emitente a validar</param>
    ''' <returns>Resultado da validação</returns>
    Public Shared Function ValidarEmitente(emitente As BeltaRex.Percistencia.Emitente) As ResultadoValidacao
        If emitente Is Nothing Then
            Return ResultadoValidacao.Invalida("Dados de emitente não podem ser nulos")
        End If

        ' Either document is enough and both may be present; neither is checked for format or
        ' check digits.
        If String.IsNullOrWhiteSpace(emitente.CNPJ) AndAlso String.IsNullOrWhiteSpace(emitente.CPF) Then
            Return ResultadoValidacao.Invalida("CNPJ ou CPF do emitente obrigatório")
        End If
        If String.IsNullOrWhiteSpace(emitente.Nome) Then
            Return ResultadoValidacao.Invalida("Nome do emitente obrigatório")
        End If
        If String.IsNullOrWhiteSpace(emitente.Estado) Then
            Return ResultadoValidacao.Invalida("Estado do emitente obrigatório")
        End If
        If String.IsNullOrWhiteSpace(emitente.Cidade) Then
            Return ResultadoValidacao.Invalida("Cidade do emitente obrigatória")
        End If

        Return ResultadoValidacao.Valida
    End Function

    ''' <summary>
    ''' Valida os dados do cliente ou destinatário
    ''' </summary>
    ''' <param name="cliente">Cliente a validar</param>
    ''' <param name="nomeReferencia">Nome para referência na mensagem de erro</param>
    ''' <returns>Resultado da validação</returns>
    Public Shared Function ValidarCliente(cliente As BeltaRex.Percistencia.Cliente, nomeReferencia As String) As ResultadoValidacao
        If cliente Is Nothing Then
            Return ResultadoValidacao.Invalida("Dados de cliente não podem ser nulos")
        End If

        ' Same rule as for the issuer; nomeReferencia only changes the wording of the messages.
        If String.IsNullOrWhiteSpace(cliente.CNPJ) AndAlso String.IsNullOrWhiteSpace(cliente.CPF) Then
            Return ResultadoValidacao.Invalida($"CNPJ ou CPF do {nomeReferencia} obrigatório")
        End If

        If String.IsNullOrWhiteSpace(cliente.Nome) Then
            Return ResultadoValidacao.Invalida($"Nome do {nomeReferencia} obrigatório")
        End If

        If String.IsNullOrWhiteSpace(cliente.Estado) Then
            Return ResultadoValidacao.Invalida($"Estado do {nomeReferencia} obrigatório")
        End If

        If String.IsNullOrWhiteSpace(cliente.Cidade) Then
            Return ResultadoValidacao.Invalida($"Cidade do {nomeReferencia} obrigatória")
        End If

        Return ResultadoValidacao.Valida
    End Function

    ''' <summary>
    ''' Valida se a versão da NFe é suportada
    ''' </summary>
    ''' <param name="versao">Versão a validar</param>
    ''' <returns>Resultado da validação</returns>
    Public Shared Function ValidarVersao(versao As String) As ResultadoValidacao
        If String.IsNullOrWhiteSpace(versao) Then
            Return ResultadoValidacao.Invalida("Versão da NFe obrigatória")
        End If

        ' This checks the list in Configuracao_NFe, not the FabricaEstrategias registry. A version
        ' accepted here can still be rejected by CriarEstrategia unless both lists agree.
        If Not Configuracao_NFe.EhVersaoValida(versao) Then
            Return ResultadoValidacao.Invalida($"Versão {versao} não é suportada. Versões válidas: {String.Join(", ", Configuracao_NFe.VERSOES_VALIDAS)}")
        End If

        Return ResultadoValidacao.Valida
    End Function

    ''' <summary>
    ''' Valida tudo necessário para gerar uma NFe completa
    ''' </summary>
    ''' <param name="emitente">Emitente</param>
    ''' <param name="cliente">Cliente</param>
    ''' <param name="nota">Nota fiscal</param>
    ''' <param name="itens">Itens da nota</param>
    ''' <param name="versao">Versão da NFe</param>
    ''' <returns>Resultado da validação</returns>
    Public Shared Function ValidarConfiguracao(
    emitente As BeltaRex.Percistencia.Emitente,
    cliente As BeltaRex.Percistencia.Cliente,
    nota As BeltaRex.Percistencia.NotaFiscal,
    itens As List(Of NotaFiscalDados),
    versao As String) As ResultadoValidacao

        ' Valida versão primeiro
        Dim resultadoVersao = ValidarVersao(versao)
        ' The order decides which message the caller sees when several parts are invalid: version,
        ' issuer, customer, invoice, then items.
        If Not resultadoVersao.Valido Then Return resultadoVersao

        ' Valida emitente
        Dim resultadoEmitente = ValidarEmitente(emitente)
        If Not resultadoEmitente.Valido Then Return resultadoEmitente

        ' Valida cliente
        Dim resultadoCliente = ValidarCliente(cliente, "Cliente")
        If Not resultadoCliente.Valido Then Return resultadoCliente

        ' Valida nota
        Dim resultadoNota = ValidarNotaFiscal(nota)
        If Not resultadoNota.Valido Then Return resultadoNota

        ' Valida itens
        Dim resultadoItens = ValidarListaItens(itens)
        If Not resultadoItens.Valido Then Return resultadoItens

        ' Se chegou aqui, tudo valido
        Return ResultadoValidacao.Valida
    End Function

    ''' <summary>
    ''' Lança exceção se o resultado da validação for inválido
    ''' </summary>
    ''' <param name="validacao">Resultado da validação a testar</param>
    Public Shared Sub ValidarOuLancar(validacao As ResultadoValidacao)
        ' validacao must not be Nothing; reading Valido on it would throw NullReferenceException.
        If Not validacao.Valido Then
            ' Only the message text is carried, so the exception does not say which check failed
            ' except through its wording.
            Throw New InvalidOperationException(validacao.Mensagem)
        End If
    End Sub

    ''' <summary>
    ''' Valida um caminho de arquivo
    ''' </summary>
    ''' <param name="caminho">Caminho a validar</param>
    ''' <param name="nomeParametro">Nome do parâmetro para mensagem de erro</param>
    ''' <returns>Resultado da validação</returns>
    Public Shared Function ValidarCaminho(caminho As String, nomeParametro As String) As ResultadoValidacao
        If String.IsNullOrWhiteSpace(caminho) Then
            Return ResultadoValidacao.Invalida($"{nomeParametro} não pode ser vazio")
        End If
        ' Only the form of the path is checked; the file need not exist and is neither created nor
        ' opened.
        Try
            Dim info As New FileInfo(caminho)
            Return ResultadoValidacao.Valida
        Catch ex As Exception
            ' Every exception raised by the FileInfo constructor, such as one for an over-long
            ' path, is reported with this message.
            Return ResultadoValidacao.Invalida($"{nomeParametro} contém caracteres inválidos: {ex.Message}")
        End Try

    End Function

End Class
