Imports BeltaRex
Imports ComunicaoSefaz

''' <summary>
''' CFOP descriptions for on-screen labels, cached for the process lifetime in shared dictionaries.
''' </summary>
Public NotInheritable Class DescricaoCfop

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Descriptions longer than this are shown without the help line.
    ''' </summary>
    Private Const LimiteDescricaoCurta As Integer = 70

    Private Shared ReadOnly Cache As New Dictionary(Of String, String)
    Private Shared ReadOnly CacheExiste As New Dictionary(Of String, Boolean)

    ''' <summary>Retorna a descricao resumida do CFOP: 1o banco, 2o tabela embutida. Vazio se nao encontrar.</summary>
    Public Shared Function Obter(cfop As String, Optional ignorarCache As Boolean = False) As String
        Dim chave As String = CompatibilidadeNatureza.Normaliza(cfop)
        If chave = "" Then Return ""
        If Not ignorarCache AndAlso Cache.ContainsKey(chave) Then Return Cache(chave)

        Dim descricao As String = ""

        ' The database is queried only when a system is configured. Otherwise only the embedded
        ' table is used.
        If Not String.IsNullOrWhiteSpace(UtilNFe.Gl_SistemaImplementado) Then
            Try
                Dim lista As List(Of CFOP) = New DAOCfop().PesquisaCfop(chave)
                If lista IsNot Nothing AndAlso lista.Count > 0 AndAlso Not String.IsNullOrWhiteSpace(lista(0).Descricao) Then
                    descricao = lista(0).Descricao.Trim()
                End If
            Catch
                'Falha no banco: cai na tabela embutida sem derrubar a tela.
            End Try
        End If

        If descricao = "" Then
            descricao = ComunicaoSefaz.TabelaCfop.Descricao(chave)
        End If

        ' Normal calls cache empty results too. A forced lookup that finds nothing keeps the
        ' earlier cached entry.
        If Not ignorarCache OrElse descricao <> "" Then Cache(chave) = descricao
        Return descricao
    End Function

    ''' <summary>True quando o CFOP existe (ha descricao).</summary>
    Public Shared Function Existe(cfop As String) As Boolean
        Dim chave As String = CompatibilidadeNatureza.Normaliza(cfop)
        If chave = "" Then Return False

        'Tabela embutida sempre disponivel.
        If ComunicaoSefaz.TabelaCfop.Existe(chave) Then Return True

        ' Only positive answers are ever stored, so a cached entry is always True.
        If CacheExiste.ContainsKey(chave) Then Return CacheExiste(chave)
        If String.IsNullOrWhiteSpace(UtilNFe.Gl_SistemaImplementado) Then Return False

        'Consulta: existencia real no banco, sem o fallback da descricao.
        Dim existeCfop As Boolean = False
        Try
            Dim lista As List(Of CFOP) = New DAOCfop().PesquisaCfop(chave)
            existeCfop = lista IsNot Nothing AndAlso lista.Count > 0 AndAlso Not String.IsNullOrWhiteSpace(lista(0).Descricao)
        Catch
            existeCfop = False
        End Try

        'Apenas sucesso fica em cache; falha possivelmente sera resolvida.
        If existeCfop Then CacheExiste(chave) = True
        Return existeCfop
    End Function

    ''' <summary>Mostra no rotulo a descricao do CFOP; sem valor informado, mostra a ajuda.</summary>
    Public Shared Sub Mostrar(cfop As String, rotulo As Windows.Forms.Label, Optional ajuda As String = "")
        Dim chave As String = CompatibilidadeNatureza.Normaliza(cfop)
        If chave = "" Then
            ' Neutral colour for help text and found descriptions, red for a CFOP that is not
            ' found.
            rotulo.ForeColor = System.Drawing.Color.FromArgb(&H5A, &H65, &H78)
            rotulo.Text = ajuda
            Return
        End If

        Dim descricao As String = Obter(chave)
        If descricao = "" Then
            rotulo.ForeColor = System.Drawing.Color.FromArgb(&HC0, &H39, &H2B)
            rotulo.Text = "CFOP " & chave & " não encontrado."
        Else
            rotulo.ForeColor = System.Drawing.Color.FromArgb(&H5A, &H65, &H78)
            ' The help line is dropped when the description exceeds 70 characters.
            rotulo.Text = chave & " - " & descricao &
                         If(ajuda = "" OrElse descricao.Length > LimiteDescricaoCurta, "", vbCrLf & ajuda)
        End If
    End Sub

    ''' <summary>Liga o rotulo ao campo: a descricao acompanha o texto digitado.</summary>
    Public Shared Sub Ligar(campo As Windows.Forms.TextBox, rotulo As Windows.Forms.Label, Optional ajuda As String = "")
        ' Each call adds another handler, so binding the same field twice refreshes the label
        ' twice per change.
        AddHandler campo.TextChanged, Sub() Mostrar(campo.Text, rotulo, ajuda)
        ' Shows the current text at once instead of waiting for the first edit.
        Mostrar(campo.Text, rotulo, ajuda)
    End Sub

End Class
