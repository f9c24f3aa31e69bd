''' <summary>
''' Leitura do arquivo oficial do IBPT, a tabela de NCM, com as alíquotas
''' federais, estadual e municipal. O CEST é tratado pela classe ArquivoCest.
''' 
''' O cabeçalho se lê antes de começar: traz o nome de cada coluna, e
''' assim o layout pode variar de uma versão para outra sem o programa cair.
''' </summary>
Public NotInheritable Class ArquivoIbpt

    Private Sub New()
    End Sub

    ''' <summary>Lê o arquivo no caminho informado.</summary>
    Public Shared Function LerArquivo(ByVal caminho As String) As LeituraArquivo(Of BeltaRex.LinhaNcm)
        Dim resultado As New LeituraArquivo(Of BeltaRex.LinhaNcm)()
        ' A missing file is reported through Erro, not an exception. Any exception while reading
        ' or parsing is also turned into Erro, and rows read before it are discarded.
        If Not IO.File.Exists(caminho) Then
            resultado.Erro = "Arquivo não encontrado: " & caminho
            Return resultado
        End If

        Try
            Return Ler(TextoDoArquivo.Linhas(caminho))
        Catch ex As Exception
            resultado.Erro = "Não foi possível ler o arquivo: " & ex.Message
            Return resultado
        End Try
    End Function

    ''' <summary>Lê o conteúdo já carregado, linha a linha.</summary>
    Public Shared Function Ler(ByVal linhas As IEnumerable(Of String)) As LeituraArquivo(Of BeltaRex.LinhaNcm)
        Dim resultado As New LeituraArquivo(Of BeltaRex.LinhaNcm)()
        Dim colunasCapturadas As Dictionary(Of String, Integer) = Nothing
        Dim contador As Integer = 0

        For Each linha As String In linhas
            contador += 1
            ' Blank lines are skipped before header detection, so leading blank lines are never
            ' taken as the header. contador still counts them, so messages match the file's line
            ' numbers.
            If String.IsNullOrWhiteSpace(linha) Then Continue For

            Dim campos() As String = TextoDoArquivo.Separar(linha)

            ' o cabeçalho traz o nome de cada coluna
            If colunasCapturadas Is Nothing Then
                colunasCapturadas = Cabecalho(campos)
                ' Only the first non-blank line is tried as the header. If it lacks codigo,
                ' descricao or nacionalfederal, reading stops with no rows.
                If colunasCapturadas Is Nothing Then
                    resultado.Erro = "A primeira linha do arquivo não é o cabeçalho do IBPT (esperado 'codigo;ex;tipo;descricao;nacionalfederal;...')."
                    Return resultado
                End If
                Continue For
            End If

            Dim ncm As String = TextoDoArquivo.SoDigitos(Campo(campos, colunasCapturadas, "codigo"))
            ' A code with no digits is skipped silently and does not appear in Recusadas.
            If ncm.Length = 0 Then Continue For
            ' Any length other than eight is recorded with the file line number and the line is
            ' skipped.
            If ncm.Length <> 8 Then
                resultado.Recusadas.Add("Linha " & contador & ": NCM '" & Campo(campos, colunasCapturadas, "codigo") & "' não tem oito dígitos.")
                Continue For
            End If

            ' Columns absent from the header read as "". Convert.ToInt32 rounds half to even, so a
            ' tipo of 2.5 becomes 2 and 1.5 becomes 2.
            Dim linhaNcm As New BeltaRex.LinhaNcm With {
                .NCM = ncm,
                .Ex = Campo(campos, colunasCapturadas, "ex"),
                .Tipo = Convert.ToInt32(TextoDoArquivo.ParaDecimal(Campo(campos, colunasCapturadas, "tipo"))),
                .Descricao = Campo(campos, colunasCapturadas, "descricao"),
                .NacionalFederal = TextoDoArquivo.ParaDecimal(Campo(campos, colunasCapturadas, "nacionalfederal")),
                .ImportadosFederal = TextoDoArquivo.ParaDecimal(Campo(campos, colunasCapturadas, "importadosfederal")),
                .Estadual = TextoDoArquivo.ParaDecimal(Campo(campos, colunasCapturadas, "estadual")),
                .Municipal = TextoDoArquivo.ParaDecimal(Campo(campos, colunasCapturadas, "municipal")),
                .VigenciaInicio = TextoDoArquivo.ParaData(Campo(campos, colunasCapturadas, "vigenciainicio")),
                .VigenciaFim = TextoDoArquivo.ParaData(Campo(campos, colunasCapturadas, "vigenciafim")),
                .Chave = Campo(campos, colunasCapturadas, "chave"),
                .Versao = Campo(campos, colunasCapturadas, "versao"),
                .Fonte = Campo(campos, colunasCapturadas, "fonte")
            }

            ' a alíquota nacional é a soma das três (federal, estadual e municipal)
            linhaNcm.AliqNac = linhaNcm.NacionalFederal + linhaNcm.Estadual + linhaNcm.Municipal
            resultado.Linhas.Add(linhaNcm)
        Next

        ' Nothing here means no non-blank line ever appeared.
        If colunasCapturadas Is Nothing Then
            resultado.Erro = "O arquivo está vazio."
        ElseIf resultado.Linhas.Count = 0 Then
            resultado.Erro = "O arquivo não tem nenhuma linha de NCM válida."
        Else
            ' a tabela só vale uma versão, então aproveita a data das linhas
            resultado.Versao = resultado.Linhas(0).Versao
            ' Version and validity come from the first accepted row only. Later rows with other
            ' values are not checked.
            resultado.VigenciaInicio = resultado.Linhas(0).VigenciaInicio
            resultado.VigenciaFim = resultado.Linhas(0).VigenciaFim
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Lê o cabeçalho e devolve o índice de cada coluna. As posições não são
    ''' fixas: só interessa achar as colunas que vão ser usadas. "ncm" vira
    ''' "codigo". Sem as colunas do código, da descrição e de nacionalfederal
    ''' não é a tabela de NCM.
    ''' </summary>
    Private Shared Function Cabecalho(ByVal campos() As String) As Dictionary(Of String, Integer)
        Dim colunas As New Dictionary(Of String, Integer)()
        For i As Integer = 0 To campos.Length - 1
            Dim nome As String = TextoDoArquivo.Normalizar(campos(i))
            ' With the mapping, either header name works. If both appear, the first column keeps
            ' the key.
            If nome = "ncm" Then nome = "codigo"
            ' A repeated column name keeps its first position.
            If nome.Length > 0 AndAlso Not colunas.ContainsKey(nome) Then
                colunas.Add(nome, i)
            End If
        Next
        If Not colunas.ContainsKey("codigo") OrElse Not colunas.ContainsKey("descricao") OrElse Not colunas.ContainsKey("nacionalfederal") Then
            Return Nothing
        End If
        Return colunas
    End Function

    ''' <summary>Devolve o campo da coluna informada, ou vazio se a linha for mais curta.</summary>
    Private Shared Function Campo(ByVal campos() As String, ByVal colunas As Dictionary(Of String, Integer), ByVal nome As String) As String
        Dim indice As Integer
        If Not colunas.TryGetValue(nome, indice) Then Return ""
        ' Short rows do not throw; the missing field reads as "".
        If indice >= campos.Length Then Return ""
        Return campos(indice).Trim()
    End Function

End Class
