Option Strict On
Option Explicit On

Imports System

''' <summary>
''' Result of Calcular. Monetary values are rounded to two places, and BaseFcp always equals
''' BaseDestino.
''' </summary>
Public NotInheritable Class ResultadoCalculoDifal
    Public Property ValorOperacao As Decimal
    Public Property IcmsOrigem As Decimal
    Public Property BaseDestino As Decimal
    Public Property Difal As Decimal
    Public Property BaseFcp As Decimal
    Public Property Fcp As Decimal
End Class

Public NotInheritable Class CalculoDifal

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Diz se a operação com esse tipo de contribuinte (9 ou 2) paga o DIFAL.
    ''' </summary>
    Public Shared Function AplicaDifal(tipoContribuinte As String) As Boolean
        ' Only the first non-blank character counts, so "9", " 9" and "90" all return True. Null
        ' or blank returns False.
        If String.IsNullOrWhiteSpace(tipoContribuinte) Then Return False
        Dim t = tipoContribuinte.Trim()(0)
        Return t = "9"c OrElse t = "2"c
    End Function

    ''' <summary>
    ''' Calcula o DIFAL de uma operação interestadual, para a partir de 2019 (EC 87/2015):
    ''' quando o destino não é contribuinte do ICMS, todo o DIFAL vai pro estado de destino
    ''' e não há partilha com o de origem. "porDentro" responde se a interestadual sai por
    ''' dentro ou por fora - base, alíquotas e percentual do fundo vêm da legislação.
    ''' </summary>
    Public Shared Function Calcular(valorOperacao As Decimal,
                                    aliquotaInterestadual As Decimal,
                                    aliquotaInternaDestino As Decimal,
                                    percentualFcp As Decimal,
                                    porDentro As Boolean) As ResultadoCalculoDifal

        ' Rates are percentages from 0 up to, but excluding, 100. Each is checked alone; their sum
        ' is checked in the por dentro branch.
        If valorOperacao < 0D Then Throw New ArgumentOutOfRangeException("valorOperacao")
        If aliquotaInterestadual < 0D OrElse aliquotaInterestadual >= 100D Then _
            Throw New ArgumentOutOfRangeException("aliquotaInterestadual")
        If aliquotaInternaDestino < 0D OrElse aliquotaInternaDestino >= 100D Then _
            Throw New ArgumentOutOfRangeException("aliquotaInternaDestino")
        If percentualFcp < 0D OrElse percentualFcp >= 100D Then _
            Throw New ArgumentOutOfRangeException("percentualFcp")

        ' Origin ICMS uses the operation value, not the destination base, and is rounded only when
        ' returned.
        Dim icmsOrigem = valorOperacao * aliquotaInterestadual / 100D

        Dim baseDestino As Decimal
        Dim difal As Decimal
        Dim fcp As Decimal

        If porDentro Then
            ' Por dentro grosses up the value by the internal rate and the FCP together. Example:
            ' 1000 with 18% internal and 2% FCP gives divisor 0.80 and base 1250.00.
            Dim divisor = 1D - (aliquotaInternaDestino + percentualFcp) / 100D
            ' Each rate passes its own check below 100, yet 90 + 10 gives divisor 0, and the
            ' division would fail without this check.
            If divisor <= 0D Then
                Throw New ArgumentOutOfRangeException("aliquotaInternaDestino",
                    "interna + FCP deve ser menor que 100%")
            End If
            baseDestino = Arredonda(valorOperacao / divisor)
        Else
            baseDestino = Arredonda(valorOperacao)
        End If

        ' Continuing the example with a 12% interstate rate: (18 - 12)% of 1250 = 75.00. Por fora
        ' it would be 60.00 on 1000.
        difal = Arredonda(baseDestino * (aliquotaInternaDestino - aliquotaInterestadual) / 100D)
        ' When the interstate rate exceeds the internal rate the difference would be negative, so
        ' it is clamped to zero. FCP is still charged.
        If difal < 0D Then difal = 0D
        ' FCP uses the same base: 2% of 1250 = 25.00, or 20.00 por fora.
        fcp = Arredonda(baseDestino * percentualFcp / 100D)

        Return New ResultadoCalculoDifal With {
            .ValorOperacao = Arredonda(valorOperacao),
            .IcmsOrigem = Arredonda(icmsOrigem),
            .BaseDestino = baseDestino,
            .Difal = difal,
            .BaseFcp = baseDestino,
            .Fcp = fcp
        }
    End Function

    ''' <summary>
    ''' Rounds half away from zero, so 0.125 becomes 0.13. Math.Round's default rounds to even and
    ''' would give 0.12.
    ''' </summary>
    Private Shared Function Arredonda(valor As Decimal) As Decimal
        Return Math.Round(valor, 2, MidpointRounding.AwayFromZero)
    End Function

End Class

''' Diz se a natureza (CFOP + origem) é compatível com a operação de uma nota que está
''' sendo emitida. A régua não é "mesmo CFOP": é "faz sentido" - direção (entrada x saída),
''' destino da operação, finalidade de devolução.
Public NotInheritable Class CompatibilidadeNatureza

    ''' <summary>
    ''' Compared against the last three digits, so one ending covers every first digit: "202"
    ''' matches 1202, 2202, 5202 and 6202.
    ''' </summary>
    Private Shared ReadOnly FinaisCfopDevolucao As String() _
        = {"201", "202", "208", "209", "210", "410", "411", "412", "413",
           "503", "553", "555", "556", "660", "661", "662", "918", "919", "921"}

    ''' <summary>
    ''' Return endings are accepted on a devolution invoice. Unlike devolution endings, they don't
    ''' make a non-devolution invoice fail.
    ''' </summary>
    Private Shared ReadOnly FinaisCfopRetorno As String() = {"902", "903"}

    Private Sub New()
    End Sub

    ''' Deixa o CFOP no formato canônico de 4 dígitos, ou vazio se não der pra ler.
    Public Shared Function Normaliza(cfop As String) As String
        If cfop Is Nothing Then Return ""
        ' Only dots are removed: "5.102" becomes "5102", while "5-102" or "51020" gives "".
        Dim c = cfop.Trim().Replace(".", "")
        If c.Length <> 4 Then Return ""
        For Each ch In c
            ' Only ASCII digits pass. Other Unicode digits are rejected.
            If ch < "0"c OrElse ch > "9"c Then Return ""
        Next
        Return c
    End Function

    ''' É CFOP de devolução? Olha pela Tabela de CFOP (campo Devolucao); quando
    ''' a tabela não diz que é, cai num olhar pelos finais clássicos.
    Public Shared Function EhCfopDevolucao(cfop As String) As Boolean
        Dim c = Normaliza(cfop)
        If c = "" Then Return False
        ' A table entry not marked D doesn't stop the endings check, so either source alone is
        ' enough. With an empty table only the endings decide.
        If TabelaCfop.EhDevolucao(c) Then Return True
        Return FinaisCfopDevolucao.Contains(c.Substring(1))
    End Function

    Private Shared Function EhCfopRetorno(cfop As String) As Boolean
        Dim c = Normaliza(cfop)
        If c = "" Then Return False
        Return FinaisCfopRetorno.Contains(c.Substring(1))
    End Function

    ''' "Entrada"/"Saida" conforme o tipo da operação da nota.
    ''' 0 = Entrada, 1 = Saída; qualquer outro valor volta vazio.
    Public Shared Function DirecaoDoTipo(tipoOperacao As String) As String
        If String.IsNullOrWhiteSpace(tipoOperacao) Then Return ""
        ' Only the first character is read, so "10" counts as Entrada.
        Select Case tipoOperacao.Trim()(0)
            Case "0"c : Return "Entrada"
            Case "1"c : Return "Saida"
            Case Else : Return ""
        End Select
    End Function

    ''' "Entrada"/"Saida" conforme a natureza guarda no campo Origem.
    Private Shared Function DirecaoDaOrigem(origem As String) As String
        If String.IsNullOrWhiteSpace(origem) Then Return ""
        Dim o = origem.Trim()
        If o.StartsWith("E", StringComparison.OrdinalIgnoreCase) Then Return "Entrada"
        If o.StartsWith("S", StringComparison.OrdinalIgnoreCase) Then Return "Saida"
        Return ""
    End Function

    ''' Qual dígito inicial de CFOP o destino da operação pede (1/5, 2/6 ou 3/7).
    Public Shared Function DigitoEsperado(direcao As String, destinoOperacao As String) As String
        If String.IsNullOrWhiteSpace(destinoOperacao) Then Return ""
        ' Anything other than "Entrada", including "", is treated as saída and gets 5, 6 or 7.
        Dim entrada = String.Equals(direcao, "Entrada", StringComparison.OrdinalIgnoreCase)
        Select Case destinoOperacao.Trim()(0)
            Case "1"c : Return If(entrada, "1", "5")
            Case "2"c : Return If(entrada, "2", "6")
            Case "3"c : Return If(entrada, "3", "7")
            Case Else : Return ""
        End Select
    End Function

    ''' Diz se a natureza está bem cadastrada: o CFOP completo (4 dígitos) e a direção
    ''' coerente com o dígito inicial (saída = 5/6/7, entrada = 1/2/3). Vazio = está ok;
    ''' texto = o problema a apontar na tela de Natureza.
    Public Shared Function ProblemaNoCadastro(origem As String, cfop As String) As String
        ' Blank is checked before Normaliza so a missing CFOP gets its own message instead of the
        ' format message.
        If String.IsNullOrWhiteSpace(cfop) Then Return "Informe o CFOP da natureza."
        Dim c = Normaliza(cfop)
        If c = "" Then Return "O CFOP deve ter 4 dígitos numéricos."
        Dim direcao = DirecaoDaOrigem(origem)
        If direcao = "" Then Return "Informe se a natureza é de entrada ou de saída."
        Dim d = c(0)
        If direcao = "Saida" AndAlso d <> "5"c AndAlso d <> "6"c AndAlso d <> "7"c Then _
            Return "Natureza de saída pede CFOP iniciado com 5, 6 ou 7."
        If direcao = "Entrada" AndAlso d <> "1"c AndAlso d <> "2"c AndAlso d <> "3"c Then _
            Return "Natureza de entrada pede CFOP iniciado com 1, 2 ou 3."
        Return ""
    End Function

    ''' O motivo pelo qual o CFOP da natureza não serve pra operação da nota - vazio se
    ''' serve.
    Public Shared Function Motivo(origem As String, cfop As String, tipoOperacao As String,
                                  destinoOperacao As String, finalidade As String) As String

        ' Runs first so the steps below can rely on c being four digits and on origem having a
        ' direction.
        Dim porCadastro = ProblemaNoCadastro(origem, cfop)
        If porCadastro <> "" Then Return porCadastro

        Dim c = Normaliza(cfop)
        Dim direcao = DirecaoDoTipo(tipoOperacao)
        ' Skipped when the invoice type is unreadable. The natureza's own direction then picks the
        ' expected digit.
        If direcao <> "" AndAlso Not String.Equals(DirecaoDaOrigem(origem), direcao, StringComparison.OrdinalIgnoreCase) Then
            Return If(direcao = "Saida", "A nota é de saída e a natureza é de entrada.",
                                         "A nota é de entrada e a natureza é de saída.")
        End If

        Dim digito = DigitoEsperado(If(direcao = "", DirecaoDaOrigem(origem), direcao), destinoOperacao)
        ' With no destination given there is no digit check.
        If digito <> "" AndAlso c.Substring(0, 1) <> digito Then _
            Return "O destino da operação pede CFOP iniciado com " & digito & "."

        ' A finalidade starting with "4" requires a devolution or return CFOP. Any other
        ' finalidade rejects a devolution CFOP.
        If Not String.IsNullOrWhiteSpace(finalidade) AndAlso finalidade.Trim()(0) = "4"c Then
            If Not (EhCfopDevolucao(c) OrElse EhCfopRetorno(c)) Then _
                Return "A nota é de devolução e o CFOP da natureza não é de devolução."
        ElseIf EhCfopDevolucao(c) Then
            Return "O CFOP da natureza é de devolução e a finalidade da nota não é devolução."
        End If

        Return ""
    End Function

    ''' True se o CFOP da natureza serve pra operação da nota.
    Public Shared Function Serve(origem As String, cfop As String, tipoOperacao As String,
                                 destinoOperacao As String, finalidade As String) As Boolean
        Return Motivo(origem, cfop, tipoOperacao, destinoOperacao, finalidade) = ""
    End Function

    ''' Decide o CFOP a sugerir numa operação nova segundo o destino (1 dentro, 2 fora,
    ''' 3 exterior); sem destino informado volta o CFOP padrão.
    Public Shared Function ResolverCfop(cfopDentro As String, cfopFora As String,
                                        cfopExterior As String, cfopPadrao As String,
                                        destinoOperacao As String) As String
        Dim sugerido = ""
        If Not String.IsNullOrWhiteSpace(destinoOperacao) Then
            Select Case destinoOperacao.Trim()(0)
                ' An unreadable specific CFOP falls back to the default, as does an unknown
                ' destination. The result is "" when the default is unreadable too.
                Case "1"c : sugerido = Normaliza(cfopDentro)
                Case "2"c : sugerido = Normaliza(cfopFora)
                Case "3"c : sugerido = Normaliza(cfopExterior)
            End Select
        End If
        If sugerido = "" Then sugerido = Normaliza(cfopPadrao)
        Return sugerido
    End Function

End Class

''' Monta o texto da Natureza da Operação (tag xml envNFe.NFe.InfNFe.Ide.NatOp) mantendo
''' só ASCII.
Public NotInheritable Class NatOp

    ''' Tamanho máximo do NatOp.
    Public Const Limite As Integer = 60

    Private Sub New()
    End Sub

    ''' Monta a Natureza da Operação para o XML.
    ''' Se o nome fiscal estiver preenchido, usa ele; senão, o nome da natureza.
    Public Shared Function Montar(nomeNfe As String, nome As String) As String
        ' A whitespace-only nomeNfe falls back to nome. A null nome becomes "" so SemAcento never
        ' receives Nothing.
        Dim nat = If(String.IsNullOrWhiteSpace(nomeNfe), nome, nomeNfe)
        If nat Is Nothing Then nat = ""

        ' Accents go first, because dropping characters can leave doubled spaces for Compacta to
        ' merge.
        Dim resultado = Compacta(SemAcento(nat))
        ' Text within 60 characters is returned untouched, trailing short words included.
        If resultado.Length <= Limite Then Return resultado

        Return CortaEmPalavra(resultado)
    End Function

    ''' Tira o acento: separa o caractere da marca (forma normalizada) e joga fora a marca.
    ''' Também deixa de fora o que não é ASCII.
    Public Shared Function SemAcento(texto As String) As String
        ' FormD splits "ç" into "c" plus a combining mark, so "Devolução" becomes "Devolucao".
        ' Characters with no ASCII base are dropped whole, not replaced. The text must not be
        ' Nothing.
        Dim formD = texto.Normalize(System.Text.NormalizationForm.FormD)
        Dim sb As New System.Text.StringBuilder(formD.Length)
        For Each c As Char In formD
            If Globalization.CharUnicodeInfo.GetUnicodeCategory(c) = Globalization.UnicodeCategory.NonSpacingMark Then Continue For
            If AscW(c) < 128 Then sb.Append(c)
        Next
        Return sb.ToString()
    End Function

    ''' Tira o espaço duplicado depois de trocar acento.
    Private Shared Function Compacta(texto As String) As String
        ' Tabs and line breaks also collapse to one space.
        Return System.Text.RegularExpressions.Regex.Replace(texto, "\s+", " ").Trim()
    End Function

    ''' Corta na última palavra que cabe no limite e tira o que sobrar no fim:
    ''' pontuação solta e palavras de até 2 letras.
    Private Shared Function CortaEmPalavra(texto As String) As String
        ' Drops whole words from the end until the text fits Limite. With no space after the first
        ' character the loop stops, so a single word longer than Limite comes back at full length.
        Do While texto.Length > Limite
            Dim corte = texto.LastIndexOf(" "c)
            If corte <= 0 Then Exit Do
            texto = texto.Substring(0, corte)
        Loop
        ' Then repeatedly trims trailing separators and words of one or two characters, so "Venda
        ' de" ends as "Venda". The first word is never dropped, because the cut needs a space past
        ' index 0.
        Do While texto.Length > 0
            Select Case texto(texto.Length - 1)
                Case " "c, ","c, ";"c, ":"c, "-"c
                    texto = texto.Substring(0, texto.Length - 1)
                Case Else
                    Dim corte = texto.LastIndexOf(" "c)
                    If corte > 0 AndAlso texto.Length - corte - 1 <= 2 Then
                        texto = texto.Substring(0, corte)
                    Else
                        Exit Do
                    End If
            End Select
        Loop
        Return texto
    End Function

End Class

Public Class SugestaoCst
    Public Property Cst As String = ""
    Public Property CstIpi As String = ""
    Public Property CstPisCofins As String = ""
    Public Property Sugeriu As Boolean
End Class

Public NotInheritable Class SugestaoCstNatureza

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Aplica o que a natureza oficial recomenda nos impostos ainda vazios do item:
    ''' ICMS (CST ou CSOSN, conforme o regime tributário da venda), IPI e PIS/COFINS.
    ''' Só preenche o que está vazio - o que o usuário gravou não é mexido. Se alguma
    ''' coisa foi sugerida, marca Sugeriu, pra a tela contar isso no aviso.
    ''' </summary>
    Public Shared Function Aplicar(oficial As BeltaRex.NaturezaOficial, simples As Boolean,
                                   cstAtual As String, cstIpiAtual As String, cstPisCofinsAtual As String) As SugestaoCst
        ' Null current values become "" and all are trimmed, so a whitespace-only value counts as
        ' empty and gets filled.
        Dim resultado As New SugestaoCst With {
            .Cst = If(cstAtual, "").Trim(),
            .CstIpi = If(cstIpiAtual, "").Trim(),
            .CstPisCofins = If(cstPisCofinsAtual, "").Trim()
        }

        If oficial Is Nothing Then Return resultado

        ' Simples picks the CSOSN, otherwise the normal CST. In VB a Nothing string compares equal
        ' to "", so a null suggestion counts as empty and is not applied.
        Dim icms = If(simples, oficial.CsosnSimples, oficial.CstIcmsNormal)
        ' Each tax is decided on its own. Sugeriu is set if any one of them was filled.
        If resultado.Cst = "" AndAlso icms <> "" Then
            resultado.Cst = icms
            resultado.Sugeriu = True
        End If
        If resultado.CstIpi = "" AndAlso oficial.CstIpi <> "" Then
            resultado.CstIpi = oficial.CstIpi
            resultado.Sugeriu = True
        End If
        If resultado.CstPisCofins = "" AndAlso oficial.CstPisCofins <> "" Then
            resultado.CstPisCofins = oficial.CstPisCofins
            resultado.Sugeriu = True
        End If

        Return resultado
    End Function

End Class

Public NotInheritable Class ItemCfop
    Public Property Codigo As String
    Public Property Descricao As String
    Public Property Entrada As Boolean
    Public Property Devolucao As Boolean
End Class

''' Tabela de CFOP lida do recurso embutido Cfop.txt.
Public NotInheritable Class TabelaCfop

    ''' <summary>
    ''' Loaded once, on the class's first use, and shared by all callers.
    ''' </summary>
    Private Shared ReadOnly Itens As Dictionary(Of String, ItemCfop) = Carregar()

    Private Sub New()
    End Sub

    Private Shared Function Carregar() As Dictionary(Of String, ItemCfop)
        Dim lista As New Dictionary(Of String, ItemCfop)
        Try
            Using stream = System.Reflection.Assembly.GetExecutingAssembly().
                GetManifestResourceStream("ComunicaoSefaz.Cfop.txt")
                ' A missing resource gives an empty table rather than an error, and every lookup
                ' then answers False or "".
                If stream Is Nothing Then Return lista
                Using reader As New IO.StreamReader(stream, System.Text.Encoding.UTF8)
                    Do While Not reader.EndOfStream
                        ' Lines with fewer than four fields, or with a code that isn't four
                        ' characters, are skipped. A dotted code such as "5.102" is five
                        ' characters and is skipped too.
                        Dim partes = reader.ReadLine().Split(";"c)
                        ' codigo;descricao;E ou S;D quando é devolução
                        If partes.Length >= 4 AndAlso partes(0).Trim().Length = 4 Then
                            Dim codigo = partes(0).Trim()
                            ' A repeated code overwrites the earlier line, so the last one wins.
                            lista(codigo) = New ItemCfop With {
                                .Codigo = codigo,
                                .Descricao = partes(1).Trim(),
                                .Entrada = partes(2).Trim().ToUpper() = "E",
                                .Devolucao = partes(3).Trim().ToUpper() = "D"
                            }
                        End If
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' A read error discards whatever was already read and leaves the table empty.
            Return New Dictionary(Of String, ItemCfop)
        End Try
        Return lista
    End Function

    Private Shared Function Normaliza(cfop As String) As String
        Return CompatibilidadeNatureza.Normaliza(cfop)
    End Function

    Public Shared Function Existe(cfop As String) As Boolean
        Return Itens.ContainsKey(Normaliza(cfop))
    End Function

    Public Shared Function Descricao(cfop As String) As String
        Dim item As ItemCfop = Nothing
        If Itens.TryGetValue(Normaliza(cfop), item) Then Return item.Descricao
        Return ""
    End Function

    Public Shared Function EhDevolucao(cfop As String) As Boolean
        Dim item As ItemCfop = Nothing
        If Itens.TryGetValue(Normaliza(cfop), item) Then Return item.Devolucao
        Return False
    End Function

    Public Shared Function EhEntrada(cfop As String) As Boolean
        Dim c = Normaliza(cfop)
        ' Decided by the first digit alone, not by the table's Entrada flag, and true even for
        ' codes absent from the table.
        Return c <> "" AndAlso (c(0) = "1"c OrElse c(0) = "2"c OrElse c(0) = "3"c)
    End Function

    ''' True se o CFOP registra uma venda: operação de saída (5/6/7) fora das devoluções.
    Public Shared Function EhVenda(cfop As String) As Boolean
        Dim c = Normaliza(cfop)
        ' Only codes present in the table qualify.
        If c = "" OrElse Not Itens.ContainsKey(c) Then Return False
        If EhEntrada(c) OrElse Itens(c).Devolucao Then Return False
        ' c is four digits here, so CInt can't fail. The ranges apply to the last three digits:
        ' 5102 gives 102 and counts, 5405 gives 405, 5910 does not.
        Dim numero = CInt(c.Substring(1))
        Return (numero >= 101 AndAlso numero <= 129) OrElse (numero >= 401 AndAlso numero <= 415)
    End Function

    Public Shared Function Todos() As IReadOnlyList(Of ItemCfop)
        ' Sorted by code, with a new list built on each call.
        Return Itens.Values.OrderBy(Function(i) i.Codigo).ToList()
    End Function

End Class

Public Class ProvedorCertificadoSefaz
    Private ReadOnly _lista As Func(Of String, List(Of BeltaRex.Percistencia.Certificado))

    Public Sub New(nomeProjeto As String, sistemaImplementado As String)
        ' A new AdoCertificado is created on every lookup.
        _lista = Function(cnpj) New BeltaRex.ADO.AdoCertificado(nomeProjeto, sistemaImplementado).Lista(cnpj)
    End Sub

    ''' <summary>
    ''' Lets the certificate lookup be supplied directly, without the database access.
    ''' </summary>
    Public Sub New(lista As Func(Of String, List(Of BeltaRex.Percistencia.Certificado)))
        _lista = lista
    End Sub

    ' Devolve o certificado da empresa ja com chave privada, ou Nothing
    ' (nao cadastrado, vencido, ilegivel ou de outra natureza).
    Public Function Obter(cnpjEmpresa As String) As System.Security.Cryptography.X509Certificates.X509Certificate2
        If String.IsNullOrWhiteSpace(cnpjEmpresa) Then Return Nothing

        Try
            ' Any exception from the lookup or from loading ends in Nothing. Diagnostico gives the
            ' reason instead.
            Dim lista = _lista.Invoke(cnpjEmpresa)
            If lista Is Nothing Then Return Nothing

            ' Records are tried in list order, and the first that loads with a private key wins.
            For Each registro In lista
                Dim cert = Carregar(registro)
                If cert IsNot Nothing Then Return cert
            Next
        Catch
            Return Nothing
        End Try

        Return Nothing
    End Function

    ' Explica por que nao ha certificado utilizavel para o CNPJ (ou devolve
    ' vazio se existe e pode ser usado). Serve para dar um aviso acionavel
    ' antes de emitir, em vez de a transmissao falhar no fim.
    Public Function Diagnostico(cnpjEmpresa As String) As String
        If String.IsNullOrWhiteSpace(cnpjEmpresa) Then
            Return "O CNPJ da empresa não está cadastrado."
        End If

        Dim lista As List(Of BeltaRex.Percistencia.Certificado)
        Try
            lista = _lista.Invoke(cnpjEmpresa)
        Catch ex As Exception
            Return "Não foi possível consultar o certificado cadastrado: " & ex.Message
        End Try

        If lista Is Nothing OrElse lista.Count = 0 Then
            Return "Nenhum certificado cadastrado para o CNPJ " & cnpjEmpresa & "."
        End If

        Dim motivos As New List(Of String)
        For Each registro In lista
            Dim m As String = ""
            ' Uses the same Carregar as Obter, so an empty answer here means Obter would return a
            ' certificate.
            Dim cert = Carregar(registro, m)
            If cert IsNot Nothing Then
                cert.Dispose()
                Return ""
            End If
            motivos.Add(m)
        Next

        ' Distinct drops repeated reasons when several records fail the same way.
        Return "O certificado cadastrado para o CNPJ " & cnpjEmpresa &
               " não pôde ser usado: " & String.Join(" ", motivos.Distinct())
    End Function

    ' Carrega um registro de certificado. O registro guarda o arquivo
    ' (Base64 + senha) ou so a impressao digital (Thumbprint) de um
    ' certificado instalado no computador.
    Private Shared Function Carregar(registro As BeltaRex.Percistencia.Certificado) As System.Security.Cryptography.X509Certificates.X509Certificate2
        Dim motivo As String = ""
        Return Carregar(registro, motivo)
    End Function

    Private Shared Function Carregar(registro As BeltaRex.Percistencia.Certificado, ByRef motivo As String) As System.Security.Cryptography.X509Certificates.X509Certificate2

        ' Expiry is checked before decoding, so an expired record is never opened. A certificate
        ' whose date is today still passes.
        If registro.Vencimento < Date.Today Then
            motivo = "venceu em " & Format(registro.Vencimento, "dd/MM/yyyy") & "."
            Return Nothing
        End If

        ' Base64 takes precedence. When it is present the thumbprint is never tried, even if the
        ' file fails to open.
        If Not String.IsNullOrEmpty(registro.Base64) Then
            Dim bytes As Byte()
            Try
                bytes = Convert.FromBase64String(registro.Base64)
            Catch ex As Exception
                motivo = "não pôde ser lido (" & ex.Message & ")."
                Return Nothing
            End Try

            Dim cert As System.Security.Cryptography.X509Certificates.X509Certificate2 = Nothing
            ' A null password becomes "", so the retry without password below runs only when a
            ' password was stored.
            Dim senha = If(registro.Senha_Certificado, "")
            Dim msgSenha As String = ""
            Try
                cert = New System.Security.Cryptography.X509Certificates.X509Certificate2(bytes, senha)
            Catch ex As System.Security.Cryptography.CryptographicException
                ' Senha errada vem como CryptographicException; so guardamos a
                ' mensagem.
                msgSenha = ex.Message
            Catch ex As Exception
                msgSenha = ex.Message
            End Try

            ' Also taken when the first attempt threw. msgSenha keeps that error for the reason
            ' text.
            If cert Is Nothing OrElse Not cert.HasPrivateKey Then
                ' Sem chave privada com a senha gravada: tenta abrir o arquivo
                ' sem senha.
                If senha.Length > 0 Then
                    Try
                        Dim semChave = New System.Security.Cryptography.X509Certificates.X509Certificate2(bytes, "")
                        If semChave.HasPrivateKey Then cert = semChave
                    Catch
                    End Try
                End If
            End If

            If cert IsNot Nothing AndAlso cert.HasPrivateKey Then Return cert

            ' Reason priority: a certificate loaded without a key, then the constructor error,
            ' then a generic message.
            If cert IsNot Nothing Then
                motivo = "foi encontrado, mas sem chave privada (reexporte o certificado com a chave privada incluída)."
            ElseIf msgSenha.Length > 0 Then
                motivo = "não abriu com a senha gravada em Configuração da NFe (" & msgSenha & ")."
            Else
                motivo = "não pôde ser aberto."
            End If
            Return Nothing
        End If

        If Not String.IsNullOrEmpty(registro.Thumbprint) Then
            Dim store As New System.Security.Cryptography.X509Certificates.X509Store(
                System.Security.Cryptography.X509Certificates.StoreName.My,
                System.Security.Cryptography.X509Certificates.StoreLocation.CurrentUser)
            Try
                store.Open(System.Security.Cryptography.X509Certificates.OpenFlags.ReadOnly)
                ' validOnly is False, so the chain isn't validated here. Only a match holding a
                ' private key is returned.
                For Each cert As System.Security.Cryptography.X509Certificates.X509Certificate2 In
                    store.Certificates.Find(System.Security.Cryptography.X509Certificates.X509FindType.FindByThumbprint,
                                            registro.Thumbprint, False)
                    If cert.HasPrivateKey Then Return cert
                Next
                ' Also reached when a matching certificate is installed but has no private key.
                motivo = "está cadastrado por impressão digital (thumbprint), mas esse certificado não está instalado neste computador."
            Finally
                ' Closes the store on every path, including the early Return inside the loop.
                store.Close()
            End Try

            Return Nothing
        End If

        ' Reached only when both Base64 and Thumbprint are empty.
        motivo = "não tem arquivo (Base64) nem impressão digital gravados."
        Return Nothing
    End Function

End Class
