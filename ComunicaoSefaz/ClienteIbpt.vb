' Builds a GET query for one NCM and state, passes it to the supplied transport, and turns the
' HTTP status and JSON body into a RespostaIbpt. The token and CNPJ are cleaned once in the
' constructor and reused on every call. A 200 response is parsed into a LinhaNcm. A 404 becomes
' NaoEncontrado, and 400, 401 and 403 become AcessoNegado. Every other status becomes Erro,
' including 0, which the transport uses when nothing answered.
Imports BeltaRex
Imports Newtonsoft.Json.Linq

''' <summary>
''' Consulta um NCM no webservice do IBPT:
''' GET https://apidoni.ibpt.org.br/api/v1/produtos com token, cnpj e codigo na query, e
''' devolve JSON. Erro de rede nunca derruba quem chama, vira o status Erro e pronto.
''' </summary>
Public Class ClienteIbpt
    Implements IClienteIbpt

    Private Const Endereco As String = "https://apidoni.ibpt.org.br/api/v1/produtos"

    Private ReadOnly _token As String
    Private ReadOnly _cnpj As String
    Private ReadOnly _transporte As ITransporteIbpt

    ''' <summary>
    ''' Uses the real HTTP transport. The three-argument constructor lets another ITransporteIbpt be
    ''' supplied instead.
    ''' </summary>
    Public Sub New(token As String, cnpj As String)
        Me.New(token, cnpj, New TransporteIbptHttp())
    End Sub

    Public Sub New(token As String, cnpj As String, transporte As ITransporteIbpt)
        _token = If(token, "").Trim()
        ' Keeps only digits, so a masked CNPJ loses its dots, slash and dash before it goes into
        ' the query.
        _cnpj = New String(If(cnpj, "").Where(Function(c) Char.IsDigit(c)).ToArray())
        _transporte = transporte
    End Sub

    Public Function Consultar(ncm As String, uf As String) As RespostaIbpt _
        Implements IClienteIbpt.Consultar

        Dim codigo = New String(If(ncm, "").Where(Function(c) Char.IsDigit(c)).ToArray())
        ' A code such as "1234.56.78" becomes "12345678" and is queried. A code such as "123" is
        ' answered as NaoEncontrado without any network call.
        If codigo.Length <> 8 Then
            Return New RespostaIbpt With {
                .Status = StatusIbpt.NaoEncontrado,
                .Mensagem = "NCM " & ncm & " não tem oito dígitos."
            }
        End If
        Dim status As Integer
        ' The transport fills status by reference. With status 0, corpo holds the exception text
        ' instead of a body.
        Dim corpo = _transporte.Obter(MontarUrl(codigo, uf), status)
        Dim resposta As New RespostaIbpt With {.Http = status}
        Select Case status
            Case 200
                Try
                    resposta.Linha = LerLinha(corpo, codigo)
                    resposta.Status = StatusIbpt.Ok
                Catch ex As Exception
                    resposta.Status = StatusIbpt.Erro
                    resposta.Mensagem = "Resposta do IBPT ilegível: " & ex.Message
                End Try
            Case 404
                resposta.Status = StatusIbpt.NaoEncontrado
                resposta.Mensagem = "NCM " & codigo & " não existe na tabela do IBPT."
            ' AtualizadorNcmIbpt stops at once on AcessoNegado and saves nothing. A 400 also gets
            ' a hint to check the token and CNPJ.
            Case 400, 401, 403
                resposta.Status = StatusIbpt.AcessoNegado
                resposta.Mensagem = MensagemDaApi(corpo,
                    "Token inválido ou expirado para este CNPJ.") &
                    If(status = 400, " Confira o token e o CNPJ.", "")
            ' Staying Erro means repeated 429s count toward the updater's five-in-a-row stop
            ' instead of ending the run immediately.
            Case 429
                resposta.Status = StatusIbpt.Erro
                resposta.Mensagem = "O IBPT recusou por excesso de consultas. Tente de novo " &
                    "mais tarde."
            Case 0
                resposta.Status = StatusIbpt.Erro
                resposta.Mensagem = "Sem resposta do IBPT (" & If(corpo, "sem rede") & ")."
            Case Else
                resposta.Status = StatusIbpt.Erro
                resposta.Mensagem = "O IBPT respondeu HTTP " & status & ": " &
                    MensagemDaApi(corpo, "")
        End Select
        Return resposta
    End Function

    Private Function MontarUrl(codigo As String, uf As String) As String
        ' The token and uf are escaped, while cnpj and codigo are already digits only. The
        ' trailing parameters are always sent with zero or empty values.
        Return Endereco & "?token=" & Uri.EscapeDataString(_token) &
            "&cnpj=" & _cnpj & "&codigo=" & codigo &
            "&uf=" & Uri.EscapeDataString((If(uf, "")).Trim().ToUpperInvariant()) &
            "&ex=0&codigoInterno=0&descricao=&unidadeMedida=&valor=0&gtin="
    End Function

    Private Shared Function LerLinha(corpo As String, codigo As String) As LinhaNcm
        Dim j = JObject.Parse(corpo)
        ' A missing EX becomes "0". Tipo goes through ParaDecimal, so "1" or "1,0" both give 1.
        Dim linha As New LinhaNcm With {
            .NCM = codigo, .Ex = If(j("EX") IsNot Nothing, CStr(j("EX")), "0"),
            .Tipo = CInt(TextoDoArquivo.ParaDecimal(Texto(j, "Tipo"))),
            .Descricao = Texto(j, "Descricao"),
            .NacionalFederal = Numero(j, "Nacional"),
            .ImportadosFederal = Numero(j, "Importado"),
            .Estadual = Numero(j, "Estadual"), .Municipal = Numero(j, "Municipal"),
            .VigenciaInicio = TextoDoArquivo.ParaData(Texto(j, "VigenciaInicio")),
            .VigenciaFim = TextoDoArquivo.ParaData(Texto(j, "VigenciaFim")),
            .Chave = Texto(j, "Chave"), .Versao = Texto(j, "Versao"),
            .Fonte = Texto(j, "Fonte")
        }
        ' Sums the national federal, state and municipal rates and leaves the imported rate out.
        ' For example, 13.45 + 18 + 0 gives 31.45.
        linha.AliqNac = linha.NacionalFederal + linha.Estadual + linha.Municipal
        Return linha
    End Function

    Private Shared Function Texto(j As JObject, nome As String) As String
        Dim token = j(nome)
        ' An absent key or a JSON null yields an empty string, never Nothing.
        If token Is Nothing OrElse token.Type = JTokenType.Null Then Return ""
        Return token.ToString().Trim()
    End Function

    Private Shared Function Numero(j As JObject, nome As String) As Decimal
        Dim token = j(nome)
        If token Is Nothing OrElse token.Type = JTokenType.Null Then Return 0D
        ' A value that cannot convert to Decimal throws, and Consultar turns that into Erro.
        Return token.Value(Of Decimal)()
    End Function

    Private Shared Function MensagemDaApi(corpo As String, padrao As String) As String
        Try
            ' A body that is not JSON, such as an HTML error page, makes the parse throw. The
            ' exception is swallowed and the default text is returned.
            Dim recado = Texto(JObject.Parse(corpo), "Message")
            If recado.Length > 0 Then Return recado
        Catch
        End Try
        Return padrao
    End Function

End Class
