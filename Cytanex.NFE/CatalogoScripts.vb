Public Module CatalogoScripts

    ''' <summary>
    ''' Único lugar do projeto com a lista de versões que o atualizador conhece. Para uma nova versão, basta
    ''' adicionar aqui a linha correspondente e o arquivo em AtualizacaoBanco/Scripts.
    ''' </summary>
    Public ReadOnly Property Todos As IReadOnlyList(Of InfoScript)
        Get
            ' A new list is built on every read, so changes to the returned list never reach the
            ' catalogue.
            Return New List(Of InfoScript) From {
                New InfoScript(1, "ModoCalculoItem", TipoVersaoScript.Estrutura),
                New InfoScript(2, "ProdutoImposto", TipoVersaoScript.Estrutura),
                New InfoScript(3, "IcmsStItemFabrica", TipoVersaoScript.Estrutura),
                New InfoScript(4, "NaturezaEstrutura", TipoVersaoScript.Estrutura),
                New InfoScript(101, "NaturezaDados", TipoVersaoScript.Dados),
                New InfoScript(102, "CidadesIbge", TipoVersaoScript.Dados),
                New InfoScript(103, "DigitoCedenteCaixaSelvinix", TipoVersaoScript.Dados)
            }
        End Get
    End Property

    ''' <summary>
    ''' Cada banco suportado pelo projeto tem o seu proprio conjunto de arquivos: Access/MySql recebem o
    ''' arquivo com o conteudo que se aplica a eles, SqlServer recebe o arquivo correspondente.
    ''' </summary>
    Private Function Sufixo(banco As AcessoDados.AcessoDadosST.TipodoBanco) As String
        Select Case banco
            Case AcessoDados.AcessoDadosST.TipodoBanco.SqlServer : Return "SqlServer"
            Case AcessoDados.AcessoDadosST.TipodoBanco.MySql : Return "MySql"
            Case AcessoDados.AcessoDadosST.TipodoBanco.Access : Return "Access"
            ' Any other engine gives Nothing, and NomeRecurso then reports no script for it.
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Nome do recurso (arquivo embutido) que sera usado como fonte para a versao e o banco informados.
    ''' </summary>
    Public Function NomeRecurso(info As InfoScript, banco As AcessoDados.AcessoDadosST.TipodoBanco) As String

        Dim sfx = Sufixo(banco)
        If sfx Is Nothing Then Return Nothing

        ' Numero is zero-padded to three digits. For example, entry 2 on MySql gives
        ' Cytanex.NFE.Classes.AtualizacaoBanco.Scripts.002_ProdutoImposto.MySql.sql.
        Dim nome = String.Format("Cytanex.NFE.Classes.AtualizacaoBanco.Scripts.{0:D3}_{1}.{2}.sql",
                                 info.Numero, info.Nome, sfx)

        ' Returns Nothing when no file for this engine is embedded. The name match is exact and
        ' case-sensitive.
        Return If(GetType(CatalogoScripts).Assembly.GetManifestResourceNames().Contains(nome), nome, Nothing)

    End Function

    ''' <summary>
    ''' Le todo o conteudo de um arquivo embutido como Sql, respeitando o BOM que alguns editores gravam
    ''' no inicio do arquivo UTF-8 sem que isso seja desejado.
    ''' </summary>
    Public Function LeScript(nomeRecurso As String) As String

        Using stream = GetType(CatalogoScripts).Assembly.GetManifestResourceStream(nomeRecurso)

            ' A missing resource is an error here, unlike NomeRecurso, which returns Nothing.
            If stream Is Nothing Then
                Throw New InvalidOperationException($"Recurso não encontrado: {nomeRecurso}")
            End If

            Dim bytes(CInt(stream.Length) - 1) As Byte
            stream.Read(bytes, 0, bytes.Length)

            ' Drops the three-byte UTF-8 BOM so the first command does not begin with an invisible
            ' character.
            If bytes.Length >= 3 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF Then
                Return New System.Text.UTF8Encoding(False).GetString(bytes, 3, bytes.Length - 3)
            End If

            Return New System.Text.UTF8Encoding(False).GetString(bytes)

        End Using

    End Function

End Module
