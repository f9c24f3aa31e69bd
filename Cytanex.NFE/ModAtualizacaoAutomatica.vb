Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports AcessoDados
Imports BeltaRex

Public Module ModAtualizacaoAutomatica
    Dim streamFonte As FileStream
    Dim streamDestino As FileStream
    Dim streamCompactado As GZipStream
    Dim streamDescompactado As GZipStream
    ''' <summary>
    ''' Version name returned by the update web service; it names both the package folder under
    ''' Atualizacao and the marker files. It may carry a ".zip" suffix until the download step
    ''' strips it, and on the station path it is replaced by the version read from the database.
    ''' </summary>
    Dim LcVersaoWS As String = ""
    ''' <summary>
    ''' Version last recorded in Configuracao.VersaoAPP, filled by Existe_Maquinas_Atualizando; it
    ''' is cleared at the start of every run so a value from an earlier call is not compared against
    ''' the web service.
    ''' </summary>
    Dim LcVersaoAPP As String = ""
    ''' <summary>
    ''' Taken from the web service Atualizar flag; it keeps its previous value when the service call
    ''' fails or answers with an empty CNPJ.
    ''' </summary>
    Dim LcPodeAtualizar As Boolean = False
    ''' <summary>
    ''' Usage validity as dd/MM/yyyy text; an empty value makes Valida_PermissaoUso refuse, which
    ''' marks the system inactive.
    ''' </summary>
    Dim LcDataPermissaoUso As String = ""
    ''' <summary>
    ''' Server date sent with the validity; the validity must be on or after it for use to be
    ''' granted.
    ''' </summary>
    Dim LcDataServidorWS As Date
    Dim LcMensagemespecial As String = ""
    Dim LcUltimaVersap As String = ""
    Dim LcCNPJ As String = ""
    Dim LcConexaoOffline As Boolean = False
    ''' <summary>
    ''' Version the caller reported as running; Nome_Pasta_Versao_Anterior prefers it over the
    ''' database value when naming the backup folder.
    ''' </summary>
    Dim LcVersaoEmExecucao As String = ""
    ''' <summary>
    ''' Exception type and message from the last failed web-service call, kept only so the flow log
    ''' can show why the service data is missing.
    ''' </summary>
    Dim LcErroWS As String = ""
    ''' <summary>
    ''' Endpoint given to every web-service proxy created in this module, both for reading the
    ''' update data and for reporting the installed version.
    ''' </summary>
    Dim LcWSAtualizacaoFenravan As String = "https://www.updates.example/webservice/WsNFeAtualiza.asmx"
    ''' <summary>
    ''' Shared data-access object; every database method replaces it through AcessoAdoNet.Inicia()
    ''' before use, so no method depends on a connection left open by another.
    ''' </summary>
    Dim ClAcesso As New AcessoAdoNet
    Public Event ErroOcorrido(NumeroErro As Long, Descricao As String)

    Private _Erro As String = ""
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    ''' <summary>
    ''' Main entry of the automatic update. It reads the first emitter's CNPJ, queries the web
    ''' service, checks the usage validity and stores the active or inactive flag. Then, if updating
    ''' is allowed, it installs either the version the database names (station mode, VersaoAPP
    ''' "ESTACAO") or the web-service version, downloading it first when no local package exists.
    ''' Every exception, including the ones thrown on purpose, is caught and only logged, so the
    ''' result is whatever Atualizou held when control left the Try.
    ''' </summary>
    Public Function Inicia_Processo_Atualizacao_PermissaoUso(VersaoAPP As String, NomeAPP As String) As Boolean
        Dim Atualizou As Boolean = False

        Try
            ' The waiting form is shown before any database or network work; each exit path below
            ' closes it before showing another form or returning.
            Dim FrmAguarde As New FrmAtualizaOnServer
            FrmAguarde.Label2.Text = "VERIFICANDO ATUALIZAÇÕES"
            FrmAguarde.Show()
            LcVersaoAPP = ""
            LcVersaoEmExecucao = VersaoAPP
            Dim DaoEmit As New DAOEmitente
            Dim ListaEmitente As New List(Of Emitente)
            ListaEmitente = DaoEmit.RecuperaDadosEmitente
            If ListaEmitente.Count > 0 Then
                ' Only the first emitter is used; a null CNPJ becomes empty so the length test
                ' below cannot fail.
                LcCNPJ = If(ListaEmitente(0).CNPJ, "")
            End If

            LogFluxo($"inicio: versao em execucao={VersaoAPP} app={NomeAPP} emitentes={ListaEmitente.Count} CNPJ=[{LcCNPJ}]")

            ' Without a CNPJ the web service cannot be queried, so nothing is checked or installed
            ' and the system flag is left as it was.
            If LcCNPJ.Length = 0 Then
                LogFluxo("saida: CNPJ do emitente vazio")
                FrmAguarde.Close()
                Return False
            End If

            ' Fills the module fields from the web service. If the call fails they keep earlier
            ' values; on a first call that leaves the validity empty, so the permission check
            ' below fails and the system is marked inactive.
            Retorna_Dados_WService(ListaEmitente(0))
            LogFluxo($"WS: versao=[{LcVersaoWS}] atualizar={LcPodeAtualizar} validade=[{LcDataPermissaoUso}] dataServidor=[{LcDataServidorWS}] offline={LcConexaoOffline} erro=[{LcErroWS}]")

            If LcConexaoOffline Then
                FrmAguarde.Close()
                Return True
            End If

            ' Permission is checked before any update, so an expired client is deactivated even
            ' when there is nothing to install.
            If Valida_PermissaoUso() Then
                LogFluxo("permissao de uso: ok")
                Ativa_Inativa_Sistema_Para_Uso(True)
            Else
                LogFluxo("saida: sem permissao de uso")
                Ativa_Inativa_Sistema_Para_Uso(False)
                FrmAguarde.Close()
                Dim Liberacao As New FrmLiberacaoDecisao
                Liberacao.LbData.Text = If(LcDataPermissaoUso.Length > 0, "Validade: " & LcDataPermissaoUso, "")
                Liberacao.Show()
                ' Throwing here skips the update branch; the Catch at the end only logs it, so the
                ' function returns False with the release form left open for the user.
                Throw New Exception($"CNPJ {LcCNPJ}, não tem permissão de atualização.")
            End If

            ' When the service does not allow updating, nothing else runs and the function returns
            ' False.
            If LcPodeAtualizar Then
                '--se a versao da estacao esta como estacao entao obtenho a ultima versao como sendo a que deverei atualizar 
                '-- se não minha versao em execucao, sim estou verificando 
                If VersaoAPP = "ESTACAO" Then
                    LcVersaoWS = Retorna_UltimaVersao_ParaAtualizar_Estacao()
                    If Verifica_Existe_Atualizacao_Disponivel_OnServer() = True Then
                        FrmAguarde.Close()
                        Atualizou = Faz_Copia_AtualizacaoServer_Para_Estacao_SemBaixa(NomeAPP)
                    End If
                Else

                    Dim ExisteMaquinasAtualizando As Boolean = False
                    Dim VersaoAPP1 As String = ""
                    Dim Diferenca As Long = 0
                    ' Reads the updating flag, the database version (also stored in LcVersaoAPP)
                    ' and the hours since the last recorded update, all from Configuracao.
                    Existe_Maquinas_Atualizando(ExisteMaquinasAtualizando, VersaoAPP1, Diferenca)

                    LogFluxo($"banco: versao gravada=[{LcVersaoAPP}] atualizando={ExisteMaquinasAtualizando} baixada nesta pasta={Verifica_Existe_Atualizacao_Disponivel_OnServer()}")

                    If Not ExisteMaquinasAtualizando Then '-- se nao tem maquinas atualizando nesse momento entao atualizo normal

                        '-- verifico se existe diferença entre o app em execucao e o ultimo que foi salvo no banco
                        If Verifica_VersaoWS_VersaoApp_Atualizar() Then
                            '-- se existe diferenca entao pode ser que ja tenha baixado entao verifico se tenho novidade no diretorio

                            If Verifica_Existe_Atualizacao_Disponivel_OnServer() = True Then
                                FrmAguarde.Close()
                                Atualizou = Faz_Copia_AtualizacaoServer_Para_Estacao_SemBaixa(NomeAPP)
                            Else '-- ai eu baixo a nova versao se ela ainda nao estiver la
                                FrmAguarde.Close()
                                ' The download marks the version in the database and creates the
                                ' package marker; the install that follows copies files only if
                                ' both the zip and that marker are present.
                                Faz_Copia_Atualizacao_FTP_Para_Servidor()
                                Atualizou = Faz_Copia_AtualizacaoServer_Para_Estacao(NomeAPP)
                            End If
                        Else '-- se o app ver na execucao for igual a do banco, entao verifico se tem atualizacao disponivel em alguma maquina, e copio apenas os arquivos pendentes
                            If Verifica_Existe_Atualizacao_Disponivel_OnServer() = True Then
                                FrmAguarde.Close()
                                Atualizou = Faz_Copia_AtualizacaoServer_Para_Estacao_SemBaixa(NomeAPP)
                            End If
                        End If
                    Else
                        ' Diferenca counts hours since UltimaAtualizacao, so a flag older than one
                        ' hour is treated as left over and cleared. For example, a flag set three
                        ' hours ago gives 3: the flag is reset and Atualizou becomes True, and
                        ' since the throw below is caught, the function returns True. A flag set
                        ' within the hour only throws and returns False.
                        If Diferenca > 1 Then
                            Atualiza_Base_Atualizando_Sim_Nao(False)
                            Atualizou = True
                        End If
                        FrmAguarde.Close()
                        Throw New Exception("Já existe uma atualização em andamento, espere finalizar primeiro")
                    End If


                End If
            End If
            ' Covers paths that never closed the waiting form, such as updating not allowed or no
            ' package found; the check looks for any open form with that Name.
            If System.Windows.Forms.Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = "FrmAtualizaOnServer") Then
                FrmAguarde.Close()
            End If
        Catch ex As Exception
            ' Also receives the deliberate throws for missing permission and an update already in
            ' progress; nothing is re-raised to the caller.
            LogFluxo("excecao: " & ex.ToString())
        End Try

        LogFluxo($"fim: atualizar={LcPodeAtualizar} instalou e vai fechar o sistema={Atualizou}")

        Return Atualizou
    End Function

    '------------------------------------------------------------------
    ' Loga um evento do fluxo de atualizacao em arquivo texto, para poder
    ' diagnosticar o que aconteceu em produção depois. Resiliente: qualquer
    ' erro de log e engolido para nunca atrapalhar o fluxo principal.
    '------------------------------------------------------------------
    Private Sub LogFluxo(Mensagem As String)
        Try
            Dim Pasta As String = Path.Combine(Application.StartupPath, "LogAtualizacao")
            If Not Directory.Exists(Pasta) Then Directory.CreateDirectory(Pasta)
            Dim Arquivo As String = Path.Combine(Pasta, "Fluxo_" & Format(Date.Now, "yyyy-MM-dd") & ".txt")
            File.AppendAllText(Arquivo, Format(Date.Now, "HH:mm:ss") & " | " & Mensagem & vbCrLf, Encoding.UTF8)
        Catch ex As Exception
            'arquivo de log nao pode atrapalhar o sistema
        End Try
    End Sub

    ''' <summary>
    ''' Stores the activation state as the inverse flag SistemaInativo on every row of Configuracao.
    ''' When the UPDATE reports 0, the column or the row is assumed missing. The update-control
    ''' columns are then added with types for the provider found in the connection string, NULL
    ''' flags are set to 0, and a row carrying the flag is inserted if the table is empty. Each
    ''' ALTER is sent whether or not the column exists and its result is not checked; any exception
    ''' is swallowed.
    ''' </summary>
    Private Sub Ativa_Inativa_Sistema_Para_Uso(Ativado As Boolean)
        Try
            ClAcesso = AcessoAdoNet.Inicia()
            ClAcesso.NomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
            ' The Boolean is concatenated through its string form, so the statement text holds
            ' True or False rather than 1 or 0.
            Variaveis.StrSql = "Update Configuracao set SistemaInativo=" & IIf(Ativado, False, True)
            If ClAcesso.ExecutaSql(Variaveis.StrSql, False) = 0 Then
                Dim Achou As Boolean = False
                ' The provider is chosen by a case-insensitive substring of the connection string:
                ' OLEDB gets Access types, MYSQL gets TINYINT, and anything else gets bit columns
                ' with defaults and a NOLOCK select.
                If ClAcesso.StringAcesso.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN SistemaInativo YesNo"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN versaoapp text(20)"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN atualizandoversao YesNo"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN ultimaatualizacao datetime"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN databackup datetime"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN databackupemailenviado datetime"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Update Configuracao set SistemaInativo=0 where SistemaInativo IS NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Update Configuracao set atualizandoversao=0 where atualizandoversao IS NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Select SistemaInativo FROM Configuracao"
                ElseIf ClAcesso.StringAcesso.IndexOf("MYSQL", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN SistemaInativo TINYINT(1)"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN versaoapp varchar(20)"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN atualizandoversao TINYINT(1)"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN ultimaatualizacao datetime"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN databackup datetime"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao ADD COLUMN databackupemailenviado datetime"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Update Configuracao set SistemaInativo=0 where SistemaInativo IS NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Update Configuracao set atualizandoversao=0 where atualizandoversao IS NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Select SistemaInativo FROM Configuracao"
                Else
                    Variaveis.StrSql = "alter table Configuracao add SistemaInativo bit default 0"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao add versaoapp varchar(20) default NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao add atualizandoversao bit default 0"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao add ultimaatualizacao datetime default NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao add databackup datetime default NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "alter table Configuracao add databackupemailenviado datetime default NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Update Configuracao set SistemaInativo=0 where SistemaInativo IS NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Update Configuracao set atualizandoversao=0 where atualizandoversao IS NULL"
                    ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    Variaveis.StrSql = "Select SistemaInativo FROM Configuracao(NOLOCK)"
                End If

                ' The reader only tells whether at least one row exists; when none does, the
                ' insert below writes the flag directly because the earlier UPDATE had nothing to
                ' change.
                Using Reg = ClAcesso.ObtemDataRead(Variaveis.StrSql)
                    While Reg.Read
                        Achou = True
                    End While
                    Reg.Close()
                    If Achou = False Then
                        Variaveis.StrSql = "Insert into Configuracao(SistemaInativo)VALUES(" & IIf(Ativado, False, True) & ")"
                        ClAcesso.ExecutaSql(Variaveis.StrSql, False)
                    End If
                End Using
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Installs the package of LcVersaoWS into the program folder when Estacao_Precisa_Instalar
    ''' agrees, then writes the root marker so the same version is not installed again. Returns True
    ''' only when the install ran. Errors are shown with the stack trace and yield False; files
    ''' copied before the error stay in place.
    ''' </summary>
    Private Function Faz_Copia_AtualizacaoServer_Para_Estacao(NomeAPP As String) As Boolean
        Dim Atualizou As Boolean = False
        Try
            Dim frmAguarde As New FrmAtualizaOnServer
            frmAguarde.Label2.Text = "FINALIZANDO A ATUALIZAÇÃO."
            frmAguarde.Show()
            frmAguarde.Refresh()

            Dim PastaAtualizacao As String = Application.StartupPath & "\Atualizacao"

            If Not Directory.Exists(PastaAtualizacao) Then
                Directory.CreateDirectory(PastaAtualizacao)
            End If
            Dim PastaVersao As String = Pasta_Versao_Atualizacao()
            ' For LcVersaoWS "NFe-5.0.1" this needs Atualizacao\NFe-5.0.1\NFe-5.0.1.txt and
            ' NFe-5.0.1.zip, and no NFe-5.0.1.txt in the program folder.
            If Estacao_Precisa_Instalar(Application.StartupPath, PastaVersao, LcVersaoWS) Then
                Instala_Pacote_Da_Versao(PastaVersao, NomeAPP)
                ' The empty marker is written only after every file was copied; Dispose releases
                ' the handle that File.Create returns.
                System.IO.File.Create(Application.StartupPath & IO.Path.DirectorySeparatorChar & LcVersaoWS & ".txt").Dispose()
                Atualizou = True
            End If
            frmAguarde.Close()
        Catch ex As Exception
            MsgBox($"Erro ao atualizar o sistema. {ex.Message} {vbCrLf} {vbCrLf} {ex.StackTrace} ", MsgBoxStyle.Critical, "Erro")
        End Try
        Return Atualizou
    End Function

    ''' <summary>
    ''' Same install steps as Faz_Copia_AtualizacaoServer_Para_Estacao, used when the package is
    ''' already in the local folder; on error only the message is shown.
    ''' </summary>
    Private Function Faz_Copia_AtualizacaoServer_Para_Estacao_SemBaixa(NomeAPP As String) As Boolean
        Dim Atualizou As Boolean = False
        Try
            Dim frmAguarde As New FrmAtualizaOnServer
            frmAguarde.Label2.Text = "FINALIZANDO A ATUALIZAÇÃO"
            frmAguarde.Refresh()
            frmAguarde.Show()
            Dim PastaAtualizacao As String = Application.StartupPath & "\Atualizacao"
            If Not Directory.Exists(PastaAtualizacao) Then
                Directory.CreateDirectory(PastaAtualizacao)
            End If
            Dim PastaVersao As String = Pasta_Versao_Atualizacao()
            If Estacao_Precisa_Instalar(Application.StartupPath, PastaVersao, LcVersaoWS) Then
                Instala_Pacote_Da_Versao(PastaVersao, NomeAPP)
                System.IO.File.Create(Application.StartupPath & IO.Path.DirectorySeparatorChar & LcVersaoWS & ".txt").Dispose()
                Atualizou = True
            End If
            frmAguarde.Close()
        Catch ex As Exception
            MsgBox("Erro ao atualizar o sistema. " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
        Return Atualizou
    End Function
    ''' <summary>
    ''' Appends one COPIADO line per installed file to LogAtualizacao\&lt;version&gt;.Txt, in the
    ''' same folder as the daily flow logs; any error is swallowed so logging cannot stop an
    ''' install.
    ''' </summary>
    Public Sub GravaLogAtualizacao(Origem As String, Destino As String)
        Try
            Dim ArquivoLog As String = Application.StartupPath & "\LogAtualizacao\"

            If Not Directory.Exists(ArquivoLog) Then
                Directory.CreateDirectory(ArquivoLog)
            End If

            ArquivoLog = ArquivoLog & LcVersaoWS & ".Txt"

            Using writer = New StreamWriter(ArquivoLog, True, System.Text.Encoding.UTF8)
                writer.WriteLine($"{DateTime.Now:yyyy-MM-dd HH:mm:ss} | COPIADO | {Origem} para {Destino}")
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Package folder for the current version, with any ".zip" removed: "NFe-5.0.1.zip" gives
    ''' &lt;program folder&gt;\Atualizacao\NFe-5.0.1.
    ''' </summary>
    Private Function Pasta_Versao_Atualizacao() As String
        Return Path.Combine(Application.StartupPath, "Atualizacao", LcVersaoWS.Replace(".zip", ""))
    End Function

    Public Function Nome_Pasta_Versao_Anterior(VersaoEmExecucao As String, VersaoBanco As String) As String
        ' Prioridade: versao reportada pela propria estacao em execucao (passada pelo loader)
        ' Fallback: versaoapp gravada no banco.
        Dim Versao As String = If(VersaoEmExecucao, "").Trim()
        ' "ESTACAO" is the station sentinel, not a real version, so it also falls back to the
        ' database value.
        If Versao.Length = 0 OrElse Versao = "ESTACAO" Then
            Versao = If(VersaoBanco, "").Trim()
        End If
        ' Both empty gives "anterior-" plus the current time, with hyphens because colons are not
        ' allowed in Windows folder names; otherwise the NFe- prefix is added once, so "5.0.1" and
        ' "NFe-5.0.1" both give "NFe-5.0.1".
        If Versao.Length = 0 Then Return "anterior-" & Format(Date.Now, "yyyy-MM-dd HH-mm-ss")
        If Not Versao.StartsWith("NFe-", StringComparison.OrdinalIgnoreCase) Then Versao = "NFe-" & Versao
        Return Versao
    End Function

    Public Function Estacao_Precisa_Instalar(PastaSistema As String, PastaVersao As String, Versao As String) As Boolean
        ' Fonte confiavel = a pasta Atualizacao que so recebe versao ja validada/extraida.
        ' A pasta raiz do sistema pode estar contaminada por instalacao truncada anterior.
        Dim TxtVersao As String = System.IO.Path.Combine(PastaVersao, Versao & ".txt")
        Dim ZipVersao As String = System.IO.Path.Combine(PastaVersao, Versao & ".zip")
        Dim TxtNaRaiz As String = System.IO.Path.Combine(PastaSistema, Versao & ".txt")
        ' All three must hold: the package marker and the zip exist and the program folder has no
        ' marker for this version yet; a missing marker in the package folder means the download
        ' never finished.
        Return System.IO.File.Exists(TxtVersao) AndAlso
               System.IO.File.Exists(ZipVersao) AndAlso
               Not System.IO.File.Exists(TxtNaRaiz)
    End Function

    ' Monta o UPDATE atômico que marca a versao como instalada.
    ' Tres colunas em uma unica sentenca fecham a janela de "parcialmente escrito".
    Public Function Sql_Marca_Versao_Instalada(TipoBanco As AcessoAdoNet.TipodoBanco, Versao As String, Data As Date) As String
        Dim DataSql As String
        ' SQL Server gets the compact yyyyMMdd form, which it reads the same way under any
        ' language setting; other providers get the dashed form.
        If TipoBanco = AcessoAdoNet.TipodoBanco.SqlServer Then
            DataSql = Format(Data, "yyyyMMdd HH:mm:ss")
        Else
            DataSql = Format(Data, "yyyy-MM-dd HH:mm:ss")
        End If
        ' The statement has no WHERE, so every Configuracao row gets the same values; single
        ' quotes in the version are doubled, so "a'b" is written as 'a''b'.
        Return "Update Configuracao set AtualizandoVersao=0," &
               "UltimaAtualizacao='" & DataSql & "'," &
               "VersaoAPP='" & If(Versao, "").Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Rebuilds the Arquivos folder from the zip and installs its files, backing up replaced files
    ''' under Backup\&lt;previous version&gt;. Exceptions reach the caller.
    ''' </summary>
    Private Sub Instala_Pacote_Da_Versao(PastaVersao As String, NomeAPP As String)
        Dim PastaArquivos As String = Path.Combine(PastaVersao, "Arquivos")
        ' The old extraction is removed first because ZipFile.ExtractToDirectory with two
        ' arguments throws when a target file already exists.
        If Directory.Exists(PastaArquivos) Then
            Directory.Delete(PastaArquivos, True)
        End If
        ZipFile.ExtractToDirectory(Path.Combine(PastaVersao, LcVersaoWS & ".zip"), PastaArquivos)

        Dim PastaBackup As String = Path.Combine(Application.StartupPath, "Backup", Nome_Pasta_Versao_Anterior(LcVersaoEmExecucao, LcVersaoAPP))
        Instala_Arquivos_Atualizacao(PastaArquivos, Application.StartupPath, PastaBackup, NomeAPP)
    End Sub

    ''' <summary>
    ''' Copies each top-level file of the extracted package into the program folder and returns how
    ''' many were copied; subfolders of the package are not copied. No exception is caught here, so
    ''' a failure stops the loop with the earlier files already replaced.
    ''' </summary>
    Public Function Instala_Arquivos_Atualizacao(PastaArquivos As String, PastaSistema As String,
                                                 PastaBackup As String, NomeAPP As String) As Integer
        Dim Copiados As Integer = 0
        For Each ArquivoOrigem In Directory.GetFiles(PastaArquivos)
            Dim Nome As String = Path.GetFileName(ArquivoOrigem)
            'o executavel no disco se chama pelo nome da aplicacao (NomeAPP),
            'mas dentro do pacote o arquivo se chama NFe.exe. Renomeia so na decisao do destino.
            Dim NomeDestino As String = If(Nome = "NFe.exe", NomeAPP, Nome)
            Dim ArquivoDestino As String = Path.Combine(PastaSistema, NomeDestino)
            ' An existing file is moved into the backup folder before copying, so the previous
            ' version remains available; the backup folder is created only when something is
            ' replaced.
            If File.Exists(ArquivoDestino) Then
                Directory.CreateDirectory(PastaBackup)
                Dim ArquivoBackup As String = Path.Combine(PastaBackup, NomeDestino)
                ' A second backup of the same name gets the current time appended, so "NFe.dll"
                ' becomes "NFe dd-MM-yy HH-mm-ss.dll".
                If File.Exists(ArquivoBackup) Then
                    ArquivoBackup = Path.Combine(PastaBackup, Path.GetFileNameWithoutExtension(NomeDestino) &
                                                 Format(Date.Now, " dd-MM-yy HH-mm-ss") & Path.GetExtension(NomeDestino))
                End If
                File.Move(ArquivoDestino, ArquivoBackup)
            End If
            File.Copy(ArquivoOrigem, ArquivoDestino, True)
            GravaLogAtualizacao(ArquivoOrigem, ArquivoDestino)
            Copiados += 1
        Next
        Return Copiados
    End Function

    ''' <summary>
    ''' Downloads the version zip into its package folder, then records it in the database, reports
    ''' it to the web service and finally creates the package marker. The marker is written last, so
    ''' Verifica_Existe_Atualizacao_Disponivel_OnServer reports a package only after the earlier
    ''' steps succeeded; if any of them throws, the exception is swallowed and no marker exists.
    ''' </summary>
    Private Sub Faz_Copia_Atualizacao_FTP_Para_Servidor()
        Try
            Dim PastaAtualizacao As String = Application.StartupPath & "\Atualizacao"
            If Not Directory.Exists(PastaAtualizacao) Then
                Directory.CreateDirectory(PastaAtualizacao)
            End If
            ' The ".zip" suffix is removed from the shared field itself, so every later use in
            ' this run, including the install and the root marker, sees the bare name.
            LcVersaoWS = LcVersaoWS.Replace(".zip", "")
            Dim PastaVersao As String = Pasta_Versao_Atualizacao()
            If Not Directory.Exists(PastaVersao) Then Directory.CreateDirectory(PastaVersao)
            Dim Download As String = PastaVersao & IO.Path.DirectorySeparatorChar & LcVersaoWS & ".zip"
            ' A leftover zip is deleted so the existence check after the dialog only passes for a
            ' fresh download.
            If File.Exists(Download) Then File.Delete(Download)

            Dim FrmDownFTP As New FrmFTPDownload
            FrmDownFTP.PastaDestino = PastaVersao
            FrmDownFTP.Versao.Text = LcVersaoWS & ".zip"
            ' The download form runs modally; success is judged only by the zip being present once
            ' it closes.
            FrmDownFTP.ShowDialog()
            If Not File.Exists(Download) Then
                MsgBox("Não foi possível efetuar a atualização. Verifique a Conexão com a Internet.", MsgBoxStyle.Information, "Aviso")
                Return
            End If
            '-- so depois de confirmar que o download foi efetuado e que vou marcar a versao
            'como instalada/baixada no banco.
            ClAcesso = AcessoAdoNet.Inicia()
            ClAcesso.NomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
            Variaveis.StrSql = Sql_Marca_Versao_Instalada(ClAcesso.TipoBanco, LcVersaoWS, Date.Now)
            ClAcesso.ExecutaSql(Variaveis.StrSql, False)
            ClAcesso.FechaConexao()
            Dim WsNFEAutualiza As New Cytanex.NFE.WS.WsNFeAtualiza
            WsNFEAutualiza.Url = LcWSAtualizacaoFenravan
            WsNFEAutualiza.Atualuza_Dados_WService_UltimaAtualizacao(LcCNPJ, LcVersaoWS)
            Dim ArquivoVerificador As String = PastaVersao & IO.Path.DirectorySeparatorChar & LcVersaoWS & ".txt"

            If Not File.Exists(ArquivoVerificador) Then
                Using fs As FileStream = File.Create(ArquivoVerificador)
                    ' Uso para criar e fechar o arquivo imediatamente
                End Using
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' True when the package marker &lt;version&gt;.txt exists in the current version's package
    ''' folder, that is, after a download finished. The Atualizacao folder is created as a side
    ''' effect; any error gives False.
    ''' </summary>
    Private Function Verifica_Existe_Atualizacao_Disponivel_OnServer() As Boolean
        Dim Existe As Boolean = False
        Try

            Dim PastaAtualizacao As String = Application.StartupPath & "\Atualizacao"

            If Not Directory.Exists(PastaAtualizacao) Then
                Directory.CreateDirectory(PastaAtualizacao)
            End If


            If Directory.Exists(PastaAtualizacao) Then

                Dim ArquivoVerificador As String = Pasta_Versao_Atualizacao() & IO.Path.DirectorySeparatorChar & LcVersaoWS & ".txt"

                If File.Exists(ArquivoVerificador) Then Existe = True

            End If

        Catch ex As Exception

        End Try
        Return Existe
    End Function

    ''' <summary>
    ''' Writes the updating flag on every row of Configuracao; here it is called only to clear a
    ''' flag older than one hour.
    ''' </summary>
    Private Sub Atualiza_Base_Atualizando_Sim_Nao(LcAtualizando As Boolean)
        Try
            ClAcesso = AcessoAdoNet.Inicia()
            ClAcesso.NomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
            Variaveis.StrSql = "Update Configuracao set AtualizandoVersao=" & If(LcAtualizando, "1", "0")
            ClAcesso.ExecutaSql(Variaveis.StrSql, False)
            ClAcesso.FechaConexao()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns through its ByRef parameters the updating flag, the stored version and the hours
    ''' since the last update. It resets them first, so a failure before the first row yields False,
    ''' empty and 0. With several rows the last one wins.
    ''' </summary>
    Private Sub Existe_Maquinas_Atualizando(ByRef LcExiste_Maquinas_Atualizando As Boolean, ByRef VersaoAPP As String, ByRef LcDiferenca As Long)

        Try
            LcExiste_Maquinas_Atualizando = False
            VersaoAPP = ""
            LcDiferenca = 0
            ClAcesso = AcessoAdoNet.Inicia()
            ClAcesso.NomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
            Variaveis.StrSql = "Select AtualizandoVersao,VersaoAPP,UltimaAtualizacao FROM Configuracao"
            Dim Reader As IDataReader = ClAcesso.ObtemDataRead(Variaveis.StrSql)
            While Reader.Read
                LcExiste_Maquinas_Atualizando = Reader("AtualizandoVersao")
                VersaoAPP = Reader("VersaoAPP").ToString
                If Not IsDBNull(Reader("UltimaAtualizacao")) Then
                    If IsDate(Reader("UltimaAtualizacao")) Then
                        LcDiferenca = DateDiff("h", Reader("UltimaAtualizacao"), Date.Now)
                    End If
                End If

            End While
            Reader.Close()
            ClAcesso.FechaConexao()
            ' Set only after the read completes; on an exception LcVersaoAPP keeps its previous
            ' value.
            LcVersaoAPP = VersaoAPP
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Queries the update service for one emitter's CNPJ and copies its answer into the module
    ''' fields. An answer with an empty CNPJ changes nothing; dates and messages are copied only
    ''' when a validity came back. Failures are recorded in LcErroWS.
    ''' </summary>
    Private Sub Retorna_Dados_WService(List As Emitente)
        Try
            Dim WsAtualizacao As New Cytanex.NFE.WS.WsNFeAtualiza
            WsAtualizacao.Url = LcWSAtualizacaoFenravan
            Dim Dados As New Cytanex.NFE.WS.PAtualizacao

            ' This local hides the module-level LcCNPJ, so the module field is not changed here.
            Dim LcCNPJ As String = List.CNPJ
            Dados = WsAtualizacao.Retorna_Dados_WService_Atualizacao(LcCNPJ)


            If Dados.CNPJ.Length > 0 Then
                LcConexaoOffline = False
                LcVersaoWS = If(Dados.Versao, "")
                LcPodeAtualizar = Dados.Atualizar
                If Not Dados.Validade = Nothing Then
                    LcDataPermissaoUso = Format(CDate(Dados.Validade), "dd/MM/yyyy")
                    LcDataServidorWS = CDate(Dados.DataServer)
                    LcMensagemespecial = If(Dados.MensagemEspecial, "")
                    LcUltimaVersap = If(Dados.UltimaVersao, "")
                End If

            End If
        Catch ex As Exception
            ' Falha de rede/DNS/SSL/timeout: registra o motivo para diagnostico em producao.
            LcErroWS = ex.GetType().Name & ": " & ex.Message
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Grants use when the validity parses as a date on or after the server date. Parsing uses the
    ''' current culture, and the validity has no time part, so with a server time later on the same
    ''' day the comparison already fails. Any error gives False.
    ''' </summary>
    Private Function Valida_PermissaoUso() As Boolean
        Dim Autorizado As Boolean = False
        Try
            If Len(LcDataPermissaoUso) > 0 Then
                If IsDate(LcDataPermissaoUso) Then
                    If CDate(LcDataPermissaoUso) >= LcDataServidorWS Then
                        Autorizado = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return Autorizado
    End Function

    ''' <summary>
    ''' Reads Configuracao.VersaoAPP, keeping the last row's value; returns an empty string when no
    ''' row exists or the read fails.
    ''' </summary>
    Private Function Retorna_UltimaVersao_ParaAtualizar_Estacao() As String
        Dim ReadAcesso As IDataReader
        Dim Versao As String = ""
        Try
            ClAcesso = AcessoAdoNet.Inicia()
            ClAcesso.NomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
            Variaveis.StrSql = "Select VersaoAPP FROM Configuracao"
            ReadAcesso = ClAcesso.ObtemDataRead(Variaveis.StrSql)
            While ReadAcesso.Read
                Versao = ReadAcesso("VersaoAPP").ToString
            End While
            ReadAcesso.Close()
            ClAcesso.FechaConexao()
        Catch ex As Exception

        End Try

        Return Versao
    End Function

    ''' <summary>
    ''' Plain string inequality, not version ordering: any difference between the database version
    ''' and the web-service version, older or newer, counts as an update.
    ''' </summary>
    Private Function Verifica_VersaoWS_VersaoApp_Atualizar() As Boolean
        Dim Atualizar As Boolean = False
        Try
            If Not LcVersaoAPP = LcVersaoWS Then
                Atualizar = True
            End If
        Catch ex As Exception

        End Try
        Return Atualizar
    End Function

    ''' <summary>
    ''' Extracts a zip through the Windows Shell COM object. An existing file of the same name is
    ''' first renamed with LcVersaoAPP inserted before its extension, after removing any older
    ''' renamed copy. A missing zip raises an exception that is swallowed with all others.
    ''' </summary>
    Private Sub DecompressToDirectory(ArquivoZip As String, DirDestino As String)
        Try
            If File.Exists(ArquivoZip) = False Then
                Throw New FileNotFoundException
            End If
            If Not Directory.Exists(DirDestino) Then
                Directory.CreateDirectory(DirDestino)
            End If

            Dim shell As Shell32.Shell = New Shell32.Shell()
            Dim objDestination As Shell32.Folder = shell.NameSpace(DirDestino)
            Dim objSource As Shell32.Folder = shell.NameSpace(ArquivoZip)
            Dim nomeanterior As String = ""
            Dim extensaoanterior As String = ""
            ' The loop variable is named File and hides System.IO.File, so the file calls inside
            ' spell out the full namespace.
            For Each File As Object In objSource.Items()
                '-- verificando se tenho tres pontos, pois caso seja vai gerar uma duplicidade na ultima ocorrencia
                ' do ponto
                Dim vetStr() As String = Split(File.Name, ".")

                ' Names with three parts keep the first two as the base, so "a.b.c" becomes base
                ' "a.b" and extension "c"; a name without a dot has no second part and ends the
                ' loop through the swallowed exception.
                If vetStr.Length > 2 Then
                    nomeanterior = vetStr(0)
                    nomeanterior = nomeanterior & "." & vetStr(1)
                    extensaoanterior = vetStr(2)
                Else
                    nomeanterior = vetStr(0)
                    extensaoanterior = vetStr(1)
                End If
                If System.IO.File.Exists(DirDestino & "\" & nomeanterior & LcVersaoAPP & "." & extensaoanterior) Then
                    System.IO.File.Delete(DirDestino & "\" & nomeanterior & LcVersaoAPP & "." & extensaoanterior)
                End If
                If System.IO.File.Exists(DirDestino & "\" & File.Name) Then

                    ' For example, "NFe.exe" with LcVersaoAPP "NFe-5.0.0" is renamed to
                    ' "NFeNFe-5.0.0.exe" before the new copy arrives.
                    Rename(DirDestino & "\" & File.Name, DirDestino & "\" & nomeanterior & LcVersaoAPP & "." & extensaoanterior)
                End If
                objDestination.CopyHere(File, 20)
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Decompresses a single GZip file into another file in chunks of up to 4096 bytes until Read
    ''' returns 0; the destination is overwritten, and errors are shown in a message box.
    ''' </summary>
    Public Sub descompactaArquivo(arquivoOrigem As String, arquivoDestino As String)
        Try
            Using streamFonte As New FileStream(arquivoOrigem, FileMode.Open, FileAccess.Read)
            Using streamDestino As New FileStream(arquivoDestino, FileMode.Create, FileAccess.Write)
            ' leaveOpen True leaves the source stream for its own Using block to close.
            Using streamDescompactado As New GZipStream(streamFonte, CompressionMode.Decompress, True)
            Dim bytesLidos As Integer
            Dim buffer(4096) As Byte
            Do
                bytesLidos = streamDescompactado.Read(buffer, 0, 4096)
                If bytesLidos = 0 Then
                    Exit Do
                End If
                streamDestino.Write(buffer, 0, bytesLidos)
            Loop
            streamFonte.Close()
            streamDescompactado.Close()
            streamDestino.Close()
            End Using
            End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub Verifica_Produtos_a_Replicar_Entre_Bases()
    End Sub
End Module
