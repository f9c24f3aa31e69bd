Imports System.Runtime.InteropServices
Imports System.IO
Imports ControleLog

Imports BeltaRex

Public Module Geral

    Public StrSql As String = ""
    Public StrWhere As String = ""
    Public StrClassificacao As String = ""
    Public ClAcesso As AcessoDados.AcessoAdoNet
    Public GlLocalAccess As String = ""
    Public ClUtil As New Util
    Public Property Erro As String = ""

    ''' <summary>
    ''' VBByRefStr passes the strings as modifiable ANSI buffers, and what the native function
    ''' writes into Valor or Retorno comes back in the caller's variables.
    ''' </summary>
    <DllImport("Extens32.dll", EntryPoint:="extenso", SetLastError:=True, ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)>
    Public Function Extenso(<System.Runtime.InteropServices.MarshalAs(UnmanagedType.VBByRefStr)> ByRef Valor As String,
      <System.Runtime.InteropServices.MarshalAs(UnmanagedType.VBByRefStr)> ByRef Retorno As String) As Integer
    End Function

    ''' <summary>
    ''' Objeto da classe Label para receber as mensagens de execução dos comandos
    ''' </summary>
    ''' <remarks></remarks>
    Public Property LabelMSG As System.Windows.Forms.Label

    ''' <summary>
    ''' Reads the company list from the database, so the connection must be usable before this is
    ''' called.
    ''' </summary>
    Public Sub IniciaClasseLog()
        Dim Dao As New DAOEmpresa
        Dim Empresas As New List(Of Empresa)
        Empresas = Dao.Lista(0, "", False)

        ClLog = Aplicacao.Inicia()
        ClLog.CaminhogravarArquivo = GlCaminhoLog
        ClLog.IDArquivoImagem = 0
        ClLog.NomeAplicacao = GlNomeProjeto
        ' Only the first company returned is used. With no company, NomeEmpresa is left unset.
        If Empresas.Count > 0 Then
            ClLog.NomeEmpresa = Empresas.Item(0).Razao
        End If
        ClLog.NomeUsuario = GlUsuario
    End Sub

    Public Sub IniciaClasseErro()
        ' Any failing statement is skipped and the next one runs. If Lista fails, the list created
        ' above stays empty, and the log object is still set up without a company name.
        On Error Resume Next
        Dim Dao As New DAOEmpresa
        Dim Empresas As New List(Of Empresa)
        Empresas = Dao.Lista(0, "", False)

        ClLogErro = GravaErro.Inicia()
        ClLogErro.CaminhoGravarArquivo = GlCaminhoLog
        ClLogErro.IDArquivoImagem = 0
        ClLogErro.NomeAplicacao = GlNomeProjeto
        ' Assigns ClLog.NomeEmpresa, so it depends on IniciaClasseLog having set ClLog first.
        If Empresas.Count > 0 Then
            ClLog.NomeEmpresa = Empresas.Item(0).Razao
        End If
        ClLogErro.NomeUsuario = GlUsuario
    End Sub

    ''' <summary>
    ''' Classe para controle de gravação de log
    ''' </summary>
    ''' <remarks></remarks>
    Public ClLog As ControleLog.Aplicacao

    Public ClLogErro As ControleLog.GravaErro
    Public Const GlNomeProjeto As String = "FENRAVAN"

    Public GlSistemaImplementado As String = "Fenravan"


    Public LcNumNota As Integer
    Public Sub ProcessaTabela()
        ' Tabelas.sql runs before Ncm.sql. Each procedure catches its own errors, so a failure in
        ' the first does not stop the second.
        ProcessaTabela_Tabela()
        ProcessaTabela_NCM()
    End Sub

    ''' <summary>
    ''' Folder shared by the activity log and the error log.
    ''' </summary>
    Public Const GlCaminhoLog As String = "C:\Nfe"

    Public Sub AjustaConfiguracaoRegimeNovo()
        Dim caminho As String = Application.StartupPath
        ' StartupPath normally has no trailing backslash, so one is added before the file name.
        If Right(caminho, 1) <> IO.Path.DirectorySeparatorChar Then caminho &= IO.Path.DirectorySeparatorChar
        caminho &= "ConfiguracaoSoma.txt"
        Dim valorLinha As String = ""

        Try

            UtilNFe.LeXMLConfiguracao()
            UtilNFe.LeConfiguracaoSomaNFE()
            Threading.Thread.Sleep(500)

            ' An empty CRT makes Substring throw here, before the file is opened. The catch then
            ' leaves ConfiguracaoSoma.txt as it was. Only a CRT starting with "3" rewrites the
            ' file.
            If Variaveis.ConfigSoma.CRT.Substring(0, 1) = "3" Then
                ' Append is False, so the whole file is replaced. Any key not written below is
                ' gone afterwards.
                Using MyStream As StreamWriter = New StreamWriter(caminho, False)
                    ' Several keys differ from the property they come from: FederacaoEmitente from
                    ' FerderacaoEmitente, PedidoTXT from BuscaPedidoTXT, and AbateDesconto from
                    ' AbateDescontoImposto. Keep the key text when renaming properties.
                    valorLinha = "CRT=" & Variaveis.ConfigSoma.CRT
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "LancarComissaoBaixaPorItem=" & Variaveis.ConfigSoma.LancarComissaoBaixaPorItem
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "AmientedeTeste=" & Variaveis.ConfigSoma.AmientedeTeste
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "FederacaoEmitente=" & Variaveis.ConfigSoma.FerderacaoEmitente
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "SerieNFE=" & Variaveis.ConfigSoma.SerieNfe
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "Espera=" & Variaveis.ConfigSoma.Espera
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "Boleto=" & Variaveis.ConfigSoma.Boleto
                    MyStream.WriteLine(valorLinha)


                    valorLinha = "LocalArmazenamento=" & Variaveis.ConfigSoma.LocalArmazenamento
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "VersaoXML=" & Variaveis.ConfigSoma.VersaoXML
                    MyStream.WriteLine(valorLinha)

                    'verifica estoque bloqueia venda se não tiver produto "TRUE/FALSE"
                    valorLinha = "VerificaEstoque=" & Variaveis.ConfigSoma.VerificaEstoque
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "ControleCreditoCliente=" & Variaveis.ConfigSoma.ControleCreditoCliente
                    MyStream.WriteLine(valorLinha)


                    valorLinha = "SenhaLeracaoCredito=" & Variaveis.ConfigSoma.SenhaLeracaoCredito
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "Naoimprimedatasaida=" & Variaveis.ConfigSoma.Naoimprimedatasaida
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "NumeroCopiasDanfe=" & Variaveis.ConfigSoma.NumeroCopiasDanfe
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "CodigoManual=" & Variaveis.ConfigSoma.CodigoManual
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "NaoBaixaEstoque=" & Variaveis.ConfigSoma.NaoBaixaEstoque
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "NaoBaixaEstoqueFiscal=" & Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "BloqueiaNNF=" & Variaveis.ConfigSoma.BloqueiaNNF
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "BloqueiaPesoVolume=" & Variaveis.ConfigSoma.BloqueiaPesoVolume
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "PedidoTXT=" & Variaveis.ConfigSoma.BuscaPedidoTXT
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "EmailContabilidade=" & Variaveis.ConfigSoma.EmailContabilidade
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "ExibeImposotFederal=" & Variaveis.ConfigSoma.ExibeImposotFederal
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "TipoExibicao=" & Variaveis.ConfigSoma.TipoExibicao
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "InfoCompl=" & Variaveis.ConfigSoma.InfoCompl
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "PesquisaPedidoProducao=" & Variaveis.ConfigSoma.PesquisaPedidoProducao
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "PesquisaQualatorl=" & Variaveis.ConfigSoma.PesquisaQualatorl
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "PaginaQualatorl=" & Variaveis.ConfigSoma.PaginaQualatorl
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "EmpresaID=" & Variaveis.ConfigSoma.EmpresaID
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "OBSCliente=" & Variaveis.ConfigSoma.ObsCliente
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "PesquisaSelecao=" & Variaveis.ConfigSoma.PesquisaSelecao
                    MyStream.WriteLine(valorLinha)


                    valorLinha = "ExigirFormaPag=" & Variaveis.ConfigSoma.ExigirFormaPag
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "PermitePedidoFaturado=" & Variaveis.ConfigSoma.PermitePedidoFaturado
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "GerarDespesaAcessoria=" & Variaveis.ConfigSoma.GerarDespesaAcessoria
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "ValorDespesa=" & Variaveis.ConfigSoma.ValorDespesa
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "TributaFrete=" & Variaveis.ConfigSoma.TributaFrete
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "TributaDespesaAcessoria=" & Variaveis.ConfigSoma.TributaDespesasAcessoria
                    MyStream.WriteLine(valorLinha)


                    valorLinha = "AbateDesconto=" & Variaveis.ConfigSoma.AbateDescontoImposto
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "BloqueiaCampos=" & Variaveis.ConfigSoma.BloqueiaCampos
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "AcrecentaDiferencaBaseNoTotalNota=" & Variaveis.ConfigSoma.AcrecentaDiferencaBaseNoTotalNota
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "AcrescimoImpostoBase=" & Variaveis.ConfigSoma.AcrescimoImpostoBase
                    MyStream.WriteLine(valorLinha)


                    valorLinha = "AcrescetaCodigoFabricante=" & Variaveis.ConfigSoma.AcrescetaCodigoFabricante
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "ImprimeBoletoAutomatico=" & Variaveis.ConfigSoma.ImprimeBoletoAutomatico
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "NaoPedirSenhaClienteAtraso=" & Variaveis.ConfigSoma.NaoPedirSenhaClienteAtraso
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "NaoCalculaDifal=" & Variaveis.ConfigSoma.NaoCalculaDifal
                    MyStream.WriteLine(valorLinha)
                    'imprime logo
                    valorLinha = "ArquivoLogo=" & Variaveis.ConfigSoma.ArquivoLogo
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "TributaSeguro=" & Variaveis.ConfigSoma.TributaSeguro
                    MyStream.WriteLine(valorLinha)


                    valorLinha = "TributaFretePisConfins=" & Variaveis.ConfigSoma.TributaFretePisConfins
                    MyStream.WriteLine(valorLinha)


                    valorLinha = "TributaDespesasAcessoriasPisConfins=" & Variaveis.ConfigSoma.TributaDespesasAcessoriasPisConfins
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "TributaSeguoPisConfins=" & Variaveis.ConfigSoma.TributaSeguoPisConfins
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "AbateDescontoPisConfins=" & Variaveis.ConfigSoma.AbateDescontoPisConfins
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "TributaIPI=" & Variaveis.ConfigSoma.TributaIPI
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "difalporDentro=" & Variaveis.ConfigSoma.difalporDentro
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "IPI_Base_ICMS_ST=" & Variaveis.ConfigSoma.IPI_Base_ICMS_ST
                    MyStream.WriteLine(valorLinha)

                    ' Written as a fixed 0 whatever value was loaded.
                    valorLinha = "Transmissao_Unife=0"
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "AbaterIcmsPISCofins=" & Variaveis.ConfigSoma.AbaterIcmsPISCofins
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "LocalChave=" & Variaveis.ConfigSoma.LocalChave
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "MesAno=" & Variaveis.ConfigSoma.MesAno
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "AnoMes=" & Variaveis.ConfigSoma.AnoMes
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "ResponsavelTecnico=" & Variaveis.ConfigSoma.ResponsavelTecnico
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "ImpressoraPadrao=" & Variaveis.ConfigSoma.ImpressoraPadrao
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "PermiteValorZero=" & Variaveis.ConfigSoma.PermiteValorZero
                    MyStream.WriteLine(valorLinha)

                    valorLinha = "PermiteCalculoICMSSimples=" & Variaveis.ConfigSoma.PermiteCalculoICMSSimples
                    MyStream.WriteLine(valorLinha)

                    ' Written as a fixed -1 whatever value was loaded.
                    valorLinha = "UsarReformaTributaria=-1"
                    MyStream.WriteLine(valorLinha)
                    Threading.Thread.Sleep(500)
                    MyStream.Close()
                    MyStream.Dispose()

                End Using

            End If
        Catch ex As Exception

        End Try


    End Sub

#Region "Procedimento de atualização da base"

    ''' <summary>
    ''' Leitura do arquivo correspondente ao script de atualização, com detecção automática de codificação
    ''' </summary>
    ''' <param name="caminho">Caminho do arquivo</param>
    ''' <returns>O texto do arquivo, caso tenha BOM UTF-8, ou em UTF-8; senão, em Windows-1252</returns>
    Private Function LeTextoDetectandoCodificacao(ByVal caminho As String) As String
        Dim conteudo() As Byte = System.IO.File.ReadAllBytes(caminho)
        ' A file starting with the UTF-8 BOM bytes EF BB BF is decoded from index 3, so the mark
        ' never reaches the SQL text. For a 10-byte file, that is bytes 3 to 9.
        If conteudo.Length >= 3 AndAlso conteudo(0) = &HEF AndAlso conteudo(1) = &HBB AndAlso conteudo(2) = &HBF Then
            Return New System.Text.UTF8Encoding(True).GetString(conteudo, 3, conteudo.Length - 3)
        Else
            ' The UTF-8 decoder is built with throwOnInvalid, so a byte that is not valid UTF-8
            ' raises DecoderFallbackException instead of becoming a replacement character. The
            ' text is then decoded again as code page 1252. Pure ASCII text decodes the same
            ' either way.
            Try
                ' Tentar converter sem perder caracteres, ou seja, definindo fallback de mensagens
                Return New System.Text.UTF8Encoding(False, True).GetString(conteudo)
            Catch ex As System.Text.DecoderFallbackException
                ' Caso haja qualquer exceção, preservar os caracteres e assumir que era
                ' codificado em "Windows Ocidental" (Western Windows, code page 1252)
                Return System.Text.Encoding.GetEncoding(1252).GetString(conteudo)
            End Try
        End If
    End Function

    ''' <summary>
    '''  Processa arquivo de alteração de tabela, aplicando cada comando existente
    ''' </summary>
    ''' <param name="caminho">Caminho do arquivo SQL a ser processado</param>
    ''' <param name="mensagem"> Mensagem a ser exibida no Label enquanto processa </param>
    ''' <remarks>Cada string neste procedimento será de comando automatizado, podendo ser visto no arquivo Tabelas.sql dentro do Bin Debug</remarks>
    Private Function ExecutaScriptSql(caminho As String, mensagem As String) As Integer

        Dim sqlCmd As String = ""
        Dim total As Integer = 0


        Using reader As New System.IO.StringReader(LeTextoDetectandoCodificacao(caminho))
            Dim line As String = reader.ReadLine()
            While line IsNot Nothing

                ' Keeps the form processing messages during a long script, so the label text below
                ' is actually painted.
                System.Windows.Forms.Application.DoEvents()

                'Dessa maneira, o Label começa a piscar as mensagens daquele comando, sendo verificado em qual delas está dando erro
                LabelMSG.Text = mensagem

                line = line.Trim()

                If line.Length > 0 AndAlso Not line.StartsWith("#") AndAlso Not line.StartsWith("/") Then
                    '   Se não começa com #, é suposto ser comando SQL

                    sqlCmd &= line.Replace("`", "") & " "

                    ' A command ends at the first line whose accumulated text ends in ";". Earlier
                    ' lines are joined with a single space. For example, "CREATE TABLE t ("
                    ' followed by "id INT);" runs as "CREATE TABLE t ( id INT);".
                    If sqlCmd.TrimEnd().EndsWith(";") Then
                        ' A failing command throws out of this function and the remaining lines
                        ' are not run. Because the caller then skips the delete, the whole script,
                        ' including commands already applied, runs again at the next start.
                        ExecutaComando(sqlCmd.Trim())
                        total += 1
                        sqlCmd = ""
                    End If
                End If

                line = reader.ReadLine()

            End While
        End Using

        ' Text left over without a closing ";" at end of file is still executed as a last command.
        If sqlCmd.Trim.Length > 0 Then
            ExecutaComando(sqlCmd.Trim())
            total += 1
        End If

        ' The count of executed commands; ProcessaTabela_Tabela and ProcessaTabela_NCM ignore it.
        Return total
    End Function

    ''' <summary>
    ''' Executa qualquer comando no banco de dados
    ''' </summary>
    ''' <param name="comando">Comando a ser executado</param>
    Private Sub ExecutaComando(ByVal comando As String)
        Try
            ClAcesso.ExecutaSql(comando, False, 0)
        Catch ex As Exception
            ' Levantar exceção adicionando na mensagem original a
            ' identificação do comando SQL (o restante da exceção
            ' original é preservado pelo uso de InnerException)
            Throw New Exception(ex.Message & vbNewLine & vbNewLine & "Comando:" & vbNewLine & comando, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Processa arquivo de alteração de estrutura do NCM
    ''' </summary>
    ''' <remarks>
    ''' Agora que a tabela tem nome fixo, não há tanta necessidade de separar a alteração de estrutura.
    ''' </remarks>
    Public Sub ProcessaTabela_NCM()

        Try
            Dim caminho As String = System.Windows.Forms.Application.ExecutablePath
            ' Cuts the executable file name, leaving its folder without a trailing backslash; the
            ' next line adds one.
            Dim lastIndex As Integer = caminho.LastIndexOf(IO.Path.DirectorySeparatorChar)
            caminho = caminho.Substring(0, lastIndex)

            If Right(caminho, 1) <> IO.Path.DirectorySeparatorChar Then caminho &= IO.Path.DirectorySeparatorChar

            caminho &= "Ncm.sql"

            ' No file means nothing pending. Deleting the file after a full run is what makes each
            ' script apply only once.
            If Not System.IO.File.Exists(caminho) Then Exit Sub

            ClUtil.IniciaBase()

            ExecutaScriptSql(caminho, "Atualizando informação do NCM ...")

            'Removido no final para evitar o processamento da estrutura mais de uma vez
            If System.IO.File.Exists(caminho) Then
                ' Reached only when every command succeeded; any failure keeps Ncm.sql for the
                ' next start.
                System.IO.File.Delete(caminho)
            End If
        Catch ex As Exception

        Finally
            'Zerando o label após o processamento remove o texto de alteração de estrutura
            LabelMSG.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' Processa arquivo de alteração de estrutura do banco de dados (Tabelas.sql), chamado por ProcessaTabela
    ''' </summary>
    ''' <remarks>
    ''' Agora que a tabela tem nome fixo, não há tanta necessidade de separar a alteração de estrutura.
    ''' Um segundo de pausa é necessário antes de apagar o arquivo atualizado, pois pode ficar sujeito a uso enquanto comandos são executados.
    ''' </remarks>
    Public Sub ProcessaTabela_Tabela()
        Dim caminho As String = ""

        Try
            caminho = System.Windows.Forms.Application.ExecutablePath

            Dim lastIndex As Integer = caminho.LastIndexOf(IO.Path.DirectorySeparatorChar)
            caminho = caminho.Substring(0, lastIndex)

            If Right(caminho, 1) <> IO.Path.DirectorySeparatorChar Then caminho &= IO.Path.DirectorySeparatorChar

            caminho &= "Tabelas.sql"

            If Not System.IO.File.Exists(caminho) Then Exit Sub

            ClUtil.IniciaBase()

            ExecutaScriptSql(caminho, "Verificando estrutura do banco de dados...")

            'Pausa para evitar algumas exceções de arquivo em uso
            Threading.Thread.Sleep(1000)

            'Removido no final para evitar o processamento da estrutura mais de uma vez
            If System.IO.File.Exists(caminho) Then
                ' Reached only when every command succeeded; any failure keeps Tabelas.sql for the
                ' next start.
                System.IO.File.Delete(caminho)
            End If
        Catch ex As Exception
            ' The message text includes the failing SQL, which ExecutaComando appends to the
            ' original error.
            MsgBox("Erro ao processar " & caminho & ":" & vbNewLine & vbNewLine &
                               ex.Message, MsgBoxStyle.Critical, "Estrutura do banco")
        Finally

            'Zerando o label após o processamento remove o texto de alteração de estrutura
            LabelMSG.Text = ""
        End Try
    End Sub

#End Region


    Public GlNomeUsuario As String
    Public GlNomeMaquina As String
    Public GlUsuario As String
    Public GlGrupo As String
    Public GlLocalSintegra As String = "C:\"

    ''' <summary>
    ''' True only when pSubKey exists under HKEY_CLASSES_ROOT. OpenSubKey opens it read-only and
    ''' returns Nothing when it is absent. A Nothing pSubKey throws ArgumentNullException.
    ''' </summary>
    Public Function IsAplicacaoInstalada(ByVal pSubKey As String) As Boolean
        Dim ExisteSubChave As Boolean = False
        Dim key As Microsoft.Win32.RegistryKey = Nothing
        key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(pSubKey)
        If Not key Is Nothing Then
            ExisteSubChave = True
            ' Closes the handle at once, since only the key's existence is needed.
            key.Close()
        End If
        Return ExisteSubChave
    End Function

End Module
