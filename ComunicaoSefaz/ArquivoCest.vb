''' <summary>
''' Leitura do arquivo de CEST. A primeira linha com conteúdo é lida como
''' cabeçalho: dela saem as posições de CEST, NCM, segmento e descrição.
''' Quando ela não traz as colunas de CEST e NCM, assume o layout clássico
''' (CEST, NCM, segmento e descrição) e a linha já conta como dado.
''' </summary>
Public NotInheritable Class ArquivoCest

    Private Sub New()
    End Sub

    ''' <summary>Lê o arquivo no caminho informado.</summary>
    Public Shared Function LerArquivo(ByVal caminho As String) As LeituraArquivo(Of BeltaRex.LinhaCest)
        Dim resultado As New LeituraArquivo(Of BeltaRex.LinhaCest)()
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
    ''' <remarks>
    ''' A primeira linha com conteúdo é o cabeçalho do arquivo. As posições de
    ''' CEST, NCM, segmento e descrição saem dali. Sem cabeçalho reconhecido,
    ''' cai no layout clássico: CEST, NCM, segmento e descrição.
    ''' </remarks>
    Public Shared Function Ler(ByVal linhas As IEnumerable(Of String)) As LeituraArquivo(Of BeltaRex.LinhaCest)
        Dim resultado As New LeituraArquivo(Of BeltaRex.LinhaCest)()
        ' A value of -1 means the column was not found, and Posicao returns "" for it.
        Dim posCest As Integer = -1
        Dim posNcm As Integer = -1
        Dim posSegmento As Integer = -1
        Dim posDescricao As Integer = -1
        Dim resumoLido As Boolean = False
        Dim contador As Integer = 0

        For Each linha As String In linhas
            contador += 1
            If String.IsNullOrWhiteSpace(linha) Then Continue For

            Dim campos() As String = TextoDoArquivo.Separar(linha)

            If Not resumoLido Then
                ' a primeira linha com conteúdo traz o nome das colunas
                For i As Integer = 0 To campos.Length - 1
                    Dim nome As String = TextoDoArquivo.Normalizar(campos(i))
                    If nome = "cest" AndAlso posCest < 0 Then posCest = i
                    ' Matches "ncm" or any name starting with "ncmsh". The first matching column
                    ' wins.
                    If nome = "ncm" OrElse nome.StartsWith("ncmsh") OrElse nome = "ncmsh" Then
                        If posNcm < 0 Then posNcm = i
                    End If
                    If nome.StartsWith("segmento") AndAlso posSegmento < 0 Then posSegmento = i
                    If nome.StartsWith("descricao") AndAlso posDescricao < 0 Then posDescricao = i
                Next
                ' The header counts only when both CEST and NCM are found. Segment and description
                ' may still be -1.
                If posCest >= 0 AndAlso posNcm >= 0 Then
                    resumoLido = True
                    Continue For
                End If
                ' sem cabeçalho reconhecido: assume o layout clássico e a linha já é dado
                posCest = 0
                posNcm = 1
                posSegmento = 2
                posDescricao = 3
                resumoLido = True
            End If

            Dim cest As String = TextoDoArquivo.SoDigitos(Posicao(campos, posCest))
            ' An empty CEST is skipped silently. A wrong length is recorded with the file line
            ' number.
            If cest.Length = 0 Then Continue For
            If cest.Length <> 7 Then
                resultado.Recusadas.Add("Linha " & contador & ": CEST '" & Posicao(campos, posCest) & "' não tem sete dígitos.")
                Continue For
            End If

            ' One row is produced per NCM in the field, and all of them share the CEST, segment
            ' and description.
            For Each ncm As String In NcmsDoCampo(Posicao(campos, posNcm))
                ' Without a segment column the segment is the first two digits of the CEST, for
                ' example "0100100" gives "01". In the classic layout posSegmento is 2, so this
                ' branch never applies there.
                resultado.Linhas.Add(New BeltaRex.LinhaCest With {
                    .CEST = cest,
                    .NCM = ncm,
                    .Segmento = If(posSegmento >= 0, TextoDoArquivo.SoDigitos(Posicao(campos, posSegmento)), cest.Substring(0, 2)),
                    .Descricao = Posicao(campos, posDescricao)
                })
            Next
        Next

        ' Ler never sets Erro before this point, so an empty or all-blank input also ends up with
        ' this message.
        If resultado.Linhas.Count = 0 AndAlso resultado.Erro.Length = 0 Then
            resultado.Erro = "O arquivo não tem nenhuma linha de CEST válida."
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Um CEST pode atender mais de um NCM, e o campo pode trazer vários,
    ''' separados por barra, espaço, vírgula ou "e".
    ''' </summary>
    Private Shared Function NcmsDoCampo(ByVal texto As String) As List(Of String)
        Dim ncms As New List(Of String)()
        ' The split uses the lowercase letter "e" anywhere in the text, and it is case-sensitive.
        ' For example, "2203 e 2204" gives "2203" and "2204", but an uppercase "E" is not split.
        Dim partes() As String = (If(texto, "")).Split({"/"c, " "c, ","c, "e"c}, StringSplitOptions.RemoveEmptyEntries)
        For i As Integer = 0 To partes.Length - 1
            Dim ncm As String = TextoDoArquivo.SoDigitos(partes(i))
            ' Pieces with fewer than two digits are dropped. Lengths are not forced to eight, so a
            ' code such as "22" is kept. Duplicates are kept once, in first-seen order.
            If ncm.Length >= 2 AndAlso Not ncms.Contains(ncm) Then
                ncms.Add(ncm)
            End If
        Next
        ' um CEST sempre atende pelo menos um NCM: sem ter lido nenhum aqui,
        ' deixa a linha anotada para poder ser achada e ajeitada na mão
        If ncms.Count = 0 Then ncms.Add("")
        Return ncms
    End Function

    ''' <summary>Devolve o campo da posição informada, ou vazio se a linha for mais curta.</summary>
    Private Shared Function Posicao(ByVal campos() As String, ByVal indice As Integer) As String
        ' A negative index stands for an absent column and reads as "".
        If indice < 0 OrElse indice >= campos.Length Then Return ""
        Return campos(indice).Trim()
    End Function

End Class
