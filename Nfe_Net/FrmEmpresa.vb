' Windows Forms screen that shows the first company in the company list, edits and validates it,
' and saves it through DAOEmpresa. It also adds a tab for attaching a digital certificate and
' fills fields from a SEFAZ lookup when the CNPJ field is left. Load fills the lists, binds the
' city combo and shows the data, then builds the lookup and the certificate tab; the stored
' certificate is looked up by the CNPJ already on screen, so that step must come after the data is
' shown. Saving a new company also prepares a folder and XML config files for an external monitor
' program, stopping that program first and starting it again afterwards.
Imports System.IO
Imports Cytanex.NFE
Imports ComunicaoSefaz
Imports BeltaRex
Public Class FrmEmpresa

    ''' <summary>
    ''' Companies read by CarregaListas; only item 0 is ever shown, and the list is reloaded after
    ''' every save.
    ''' </summary>
    Dim Lista As New List(Of Empresa)
    ''' <summary>
    ''' Cities bound to CboCidade; CarregaListas replaces this list each time it runs.
    ''' </summary>
    Dim ListaCidade As New List(Of ALID005)
    Dim Dao As New DAOEmpresa()
    Dim DaoCidade As New AdoCidade
    Dim Posicao As Integer = 0
    Public Enum PosicaodoRegistro
        Primeiro = 0
        Ultimo = 1
        NaoAltera = 2
        Anterior = 3
        Seguinte = 4
    End Enum
    ''' <summary>
    ''' Blanks every input so that no record is shown; CmdExcluir calls this after a delete
    ''' succeeds. The combo's SelectedValue is cleared as well as its Text, so no bound city stays
    ''' selected.
    ''' </summary>
    Sub LimpaForm()
        LbCodigo.Text = ""
        Razao.Text = ""
        CNPJ.Text = ""
        InscricaoEstadual.Text = ""
        Endereco.Text = ""
        Numero.Text = ""
        Complemento.Text = ""
        Bairro.Text = ""
        CboCidade.Text = ""
        CboCidade.SelectedValue = ""
        Estado.Text = ""
        CEP.Text = ""
        telefone1.Text = ""
        Fax.Text = ""
        Email.Text = ""
        Responsavel.Text = ""
    End Sub
    ''' <summary>
    ''' Fills both lists with the broadest filters these DAOs accept here. CarregaCombos and
    ''' CarregaDados read from these lists, so this must run before either of them.
    ''' </summary>
    Sub CarregaListas()
        ListaCidade = DaoCidade.Lista("", "", "", False)
        Lista = Dao.Lista(0, "", False)
    End Sub
    ''' <summary>
    ''' ValueMember and DisplayMember are set before DataSource so the binding uses COD and Nome.
    ''' Binding a list normally selects its first item, so the selection and text are cleared
    ''' afterwards to leave the combo empty.
    ''' </summary>
    Sub CarregaCombos()
        CboCidade.ValueMember = "COD"
        CboCidade.DisplayMember = "Nome"
        CboCidade.DataSource = ListaCidade
        CboCidade.SelectedValue = ""
        CboCidade.Text = ""
        CboCidade.Refresh()

    End Sub
    ''' <summary>
    ''' Copies the first company into the controls. Load calls this only when the list has rows. The
    ''' city is set through Text, so it is matched by name rather than by COD.
    ''' </summary>
    Sub CarregaDados()
        LbCodigo.Text = Lista(0).Codigo
        Razao.Text = Lista(0).Razao
        CNPJ.Text = Lista(0).CNPJ
        InscricaoEstadual.Text = Lista(0).InscricaoEstadual
        Endereco.Text = Lista(0).Endereco
        Numero.Text = Lista(0).Numero
        Complemento.Text = Lista(0).Complemento
        Bairro.Text = Lista(0).Bairro
        CboCidade.Text = Lista(0).Cidade
        Estado.Text = Lista(0).Estado
        CEP.Text = Lista(0).CEP
        telefone1.Text = Lista(0).Fone
        Fax.Text = Lista(0).Fax
        Email.Text = Lista(0).Email
        Responsavel.Text = Lista(0).Responsavel
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control as Tab would.
    ''' </summary>
    Private Sub FrmEmpresa_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' Order matters here. The data must be loaded before MostrarCertificadoGravado reads
    ''' CNPJ.Text. CriarAbaCertificado must create the certificate text boxes before
    ''' MostrarCertificado writes to them.
    ''' </summary>
    Private Sub FrmEmpresa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LeiauteTela.AplicarJanela(Me, TabControl1, LeiauteEmpresa.Dados)
        LeiauteTela.Aplicar(TabPage1, LeiauteEmpresa.Dados)
        CarregaListas()
        CarregaCombos()
        If Lista.Count > 0 Then CarregaDados()
        ConfiguraConsultaSefaz()
        CriarAbaCertificado()
        MostrarCertificadoGravado()
        Me.ActiveControl = CNPJ
    End Sub

    '-- O certificado é uma aba nesta mesma tela, ao lado do cadastro. O
    '   programa lê o certificado do Windows ou de um arquivo .pfx e grava
    '   no cadastro para a consulta à SEFAZ e a transmissão das notas.
    Dim _txtCertNome As TextBox
    ''' <summary>
    ''' The four certificate text boxes are Nothing until CriarAbaCertificado builds the tab.
    ''' </summary>
    Dim _txtCertCnpj As TextBox
    Dim _txtCertVencimento As TextBox
    Dim _txtCertThumbprint As TextBox

    ''' <summary>
    ''' Builds the certificate tab in code. Rows are laid out top-down from y = 66, each 36 apart
    ''' and the last followed by 46, so the four rows sit at 66, 102, 138 and 174 and the buttons at
    ''' 220. Each button calls EscolherCertificado; the flag chooses between a .pfx file and the
    ''' Windows store.
    ''' </summary>
    Private Sub CriarAbaCertificado()
        Dim aba As New TabPage("Certificado digital") With {.BackColor = Color.White}
        Dim fonte As New Font("Segoe UI", 11.0!)
        aba.Controls.Add(New Label() With {.Left = 20, .Top = 10, .Width = 540, .Height = 48, .Font = fonte,
                                           .ForeColor = Color.FromArgb(69, 90, 100),
                                           .Text = "Usado para consultar clientes na SEFAZ e transmitir as notas. Escolha um certificado do Windows ou um arquivo .pfx."})
        Dim y As Integer = 66
        _txtCertNome = LinhaCertificado(aba, "Titular", y, fonte) : y += 36
        _txtCertCnpj = LinhaCertificado(aba, "CNPJ", y, fonte) : y += 36
        _txtCertVencimento = LinhaCertificado(aba, "Vencimento", y, fonte) : y += 36
        _txtCertThumbprint = LinhaCertificado(aba, "Impressão digital", y, fonte) : y += 46
        Dim btnWindows As New Button() With {.Text = "Certificado instalado no Windows", .Left = 20, .Top = y,
                                             .Width = 290, .Height = 36, .FlatStyle = FlatStyle.Flat,
                                             .BackColor = Color.FromArgb(46, 125, 50), .ForeColor = Color.White,
                                             .Font = New Font("Segoe UI", 10.0!, FontStyle.Bold)}
        btnWindows.FlatAppearance.BorderSize = 0
        Dim btnPfx As New Button() With {.Text = "Arquivo .pfx", .Left = 322, .Top = y,
                                         .Width = 170, .Height = 36, .FlatStyle = FlatStyle.Flat,
                                         .BackColor = Color.White, .ForeColor = Color.FromArgb(69, 90, 100),
                                         .Font = New Font("Segoe UI", 10.0!)}
        btnPfx.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)
        AddHandler btnWindows.Click, Sub(s, e2) EscolherCertificado(False)
        AddHandler btnPfx.Click, Sub(s, e2) EscolherCertificado(True)
        aba.Controls.Add(btnWindows)
        aba.Controls.Add(btnPfx)
        TabControl1.TabPages.Add(aba)
    End Sub

    ''' <summary>
    ''' Adds a label and a read-only text box at the given y and returns the box. The label sits 4
    ''' pixels lower so that it lines up with the box's text.
    ''' </summary>
    Private Shared Function LinhaCertificado(aba As TabPage, rotulo As String, y As Integer, fonte As Font) As TextBox
        aba.Controls.Add(New Label() With {.Text = rotulo, .Left = 20, .Top = y + 4, .Width = 150, .Font = fonte})
        Dim txt As New TextBox() With {.Left = 176, .Top = y, .Width = 380, .ReadOnly = True, .Font = fonte,
                                       .BackColor = Color.FromArgb(245, 247, 250)}
        aba.Controls.Add(txt)
        Return txt
    End Function

    ''' <summary>
    ''' Shows the first certificate stored for the CNPJ on screen. The empty Catch hides any
    ''' failure, so the tab simply stays blank when the read fails.
    ''' </summary>
    Private Sub MostrarCertificadoGravado()
        Try
            Dim gravados = New ADO.AdoCertificado(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).Lista(CNPJ.Text)
            If gravados.Count > 0 Then MostrarCertificado(gravados(0))
        Catch
        End Try
    End Sub

    Private Sub MostrarCertificado(c As Percistencia.Certificado)
        _txtCertNome.Text = c.Nome
        _txtCertCnpj.Text = c.CNPJ
        ' The expiry date is shown as day/month/year, for example 05/03/2026.
        _txtCertVencimento.Text = Format(c.Vencimento, "dd/MM/yyyy")
        _txtCertThumbprint.Text = c.Thumbprint
    End Sub

    ''' <summary>
    ''' Reads a certificate from a file or the Windows store, builds a record from it and saves it
    ''' after the user confirms. If no certificate is chosen, the method returns and nothing
    ''' changes.
    ''' </summary>
    Private Sub EscolherCertificado(deArquivo As Boolean)
        Try
            Dim leitura As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim senha As String = ""
            Dim certificado = If(deArquivo, leitura.Exibe_Certificados_Arquivo(CNPJ.Text, senha), leitura.Exibe_Certificados_Instalado(CNPJ.Text, Me, senha))
            If certificado Is Nothing Then Return
            Dim daoCert As New ADO.AdoCertificado(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            ' The CSC and Token of the first stored certificate record are copied into the new
            ' record; they are empty when no record exists. This keeps them when the certificate
            ' is replaced.
            Dim existentes = daoCert.Lista()
            Dim novo = CertificadoParaCadastro.Montar(certificado, senha,
                                                      If(existentes.Count > 0, existentes(0).CSC, ""),
                                                      If(existentes.Count > 0, existentes(0).Token, ""))
            ' Any answer other than Yes leaves the stored certificate untouched.
            If MsgBox("Gravar o certificado de " & novo.Nome & " (vence em " & Format(novo.Vencimento, "dd/MM/yyyy") & ")?" & vbCrLf & "O certificado atual será substituído.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Certificado digital") <> MsgBoxResult.Yes Then Return
            If daoCert.Salvar(novo) Then
                MostrarCertificado(novo)
                MsgBox("Certificado gravado com sucesso!", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("O certificado não foi gravado. Confira os dados e tente novamente.", MsgBoxStyle.Exclamation, "Aviso")
            End If
        Catch ex As Exception
            MsgBox("Erro ao gravar o certificado:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Aviso")
        End Try
    End Sub


    ''' <summary>
    ''' Checks run in a fixed order and stop at the first one that fails: name, CNPJ, certificate,
    ''' city, state, phone, e-mail, responsible person. A code greater than 0 updates the record;
    ''' anything else inserts it. Only a successful insert runs GeraUnife and creates the default
    ''' block record.
    ''' </summary>
    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Try
            Dim Registro As New Empresa
            Dim RegistroSalvo As Boolean = False
            ' Punctuation and spaces are removed before the length test, so a name typed as " .- "
            ' still counts as empty.
            If Razao.Text.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Replace(" ", "").Length = 0 Then
                MsgBox("Informe a Razão Social da empresa.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            Dim CnpjTela As String = FrmCliente.CnpjSemPlaceholder(CNPJ.Text, CNPJ.PlaceholderText)
            If CnpjTela.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Length = 0 Then
                MsgBox("Informe o CNPJ da empresa.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            '-- A empresa precisa ter um certificado digital configurado.
            Dim pendenciaCertificado As String = New ComunicaoSefaz.ProvedorCertificadoSefaz(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).Diagnostico(CnpjTela)
            If pendenciaCertificado.Length > 0 Then
                MsgBox("Configure o certificado digital da empresa antes de salvar o cadastro, na aba ""Certificado digital""." & vbCrLf & pendenciaCertificado, MsgBoxStyle.Exclamation, "Certificado digital necessário")
                Exit Sub
            End If
            If CboCidade.Text.Length = 0 Then
                MsgBox("Informe a Cidade da empresa.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            If Estado.Text.Length = 0 Then
                MsgBox("Informe o Estado da empresa.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            ' Mask characters are removed first, so a phone field holding only "(  )    -" counts
            ' as empty.
            If telefone1.Text.Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "").Replace(" ", "").Length = 0 Then
                MsgBox("Informe o Telefone da empresa.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            If Email.Text.Length = 0 Then
                MsgBox("Informe o E-mail da empresa.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            If Responsavel.Text.Length = 0 Then
                MsgBox("Informe o Responsavel pela empresa.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            ' A non-numeric code, such as the blank label after LimpaForm, becomes 0, which leads
            ' to Incluir below.
            Registro.Codigo = IIf(IsNumeric(LbCodigo.Text), LbCodigo.Text, 0)
            Registro.Razao = Razao.Text.Trim
            Registro.CNPJ = FrmCliente.CnpjSemPlaceholder(CNPJ.Text, CNPJ.PlaceholderText)
            Registro.InscricaoEstadual = InscricaoEstadual.Text.Trim
            Registro.Endereco = Endereco.Text.Trim
            Registro.Numero = Numero.Text.Trim
            Registro.Complemento = Complemento.Text.Trim
            Registro.Bairro = Bairro.Text.Trim
            Registro.Cidade = CboCidade.Text.Trim
            Registro.Estado = Estado.Text.Trim
            Registro.CEP = CEP.Text.Trim
            Registro.Fone = telefone1.Text.Trim
            Registro.Fax = Fax.Text.Trim
            Registro.Email = Email.Text.Trim
            Registro.Responsavel = Responsavel.Text.Trim
            If Registro.Codigo > 0 Then
                RegistroSalvo = Dao.Alterar(Registro)
            Else
                RegistroSalvo = Dao.Incluir(Registro)
                If RegistroSalvo Then
                    GeraUnife()
                    Dim Dado As New DAONotaFiscal(Geral.ClAcesso.ConexaoBase, Nothing)
                    Dim BloqueioEmpresa As New Cytanex.NFE.ControleBloqueioNFe(Dado)
                    ' This receives the raw CNPJ.Text, while Registro.CNPJ above uses the
                    ' placeholder-free value.
                    BloqueioEmpresa.IncluirPadrao(CNPJ.Text, Razao.Text, telefone1.Text, Email.Text, True)
                End If
            End If
            If RegistroSalvo Then
                MsgBox("Registro salvo com sucesso.", MsgBoxStyle.Information, "")
            Else
                MsgBox(FrmCliente.MensagemErroSalvar(Dao.Erro, If(Geral.ClAcesso Is Nothing, "", Geral.ClAcesso.ErroOcorrido)), MsgBoxStyle.Critical, "Aviso")
            End If
            ' Both lists are reloaded and the first company is shown again, whether or not the
            ' save succeeded.
            CarregaListas()
            CarregaDados()

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao salvar: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub
    Sub GeraUnife()
        '-- Ao cadastrar uma empresa, gera a pasta com o seu CNPJ no cofre da
        '   Unife (C:\Unimake\UniNFe\<CNPJ>) e o arquivo UniNfeConfig.xml com a
        '   configuração-modelo, para que a Unife passe a monitorar as notas
        '   dessa empresa.
        Dim CnpjEmpresa As String = CNPJ.Text.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
        ' Dots, dashes, slashes and spaces are removed, so "Loja Boa S.A." becomes "LojaBoaSA".
        ' The CNPJ above keeps its spaces, but "12.345.678/0001-90" becomes "12345678000190".
        Dim Nome As String = Razao.Text.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Replace(" ", "")
        Dim CodigoUF As String = ""
        Dim DaoCidades As New AdoCidade
        ' The state code comes from the first city found for the state typed on screen. It stays
        ' empty when no city matches.
        Dim ListaCidade As List(Of ALID005) = DaoCidades.Lista("", "", Estado.Text, False)
        If ListaCidade.Count > 0 Then
            CodigoUF = ListaCidade(0).CodigoIBGEEstado
        End If
        Dim PastaEmpresa As String = "C:\Unimake\UniNFe\" & CnpjEmpresa
        Dim ArquivoModelo As String = "c:\BaseDados\UniNfeConfigPadrao.xml"
        Dim NomeArquivoEmpresa As String = PastaEmpresa & "\UniNfeConfig.xml"
        Try
            ' This may run the installer and block until it exits. The process is stopped before
            ' its files are rewritten and restarted at the end. With an empty path a running
            ' UniNFe is left as it is and none is started.
            Dim Arquivo As String = VerificaUNIFEInstalado()
            Try
                ' Failures while stopping the process are ignored so that the files can still be
                ' written.
                If Arquivo.Length > 0 Then ParaUnife(Arquivo)
            Catch ex As Exception

            End Try
            If Not IO.Directory.Exists(PastaEmpresa) Then IO.Directory.CreateDirectory(PastaEmpresa)
            ' The file is rewritten with the companies it already held and this one.
            CriaArquivoEmpresa(CnpjEmpresa, Nome, "C:\Unimake\UniNFe\")
            ' An existing per-company config is never replaced. The template is copied to a
            ' temporary file, edited there, and only then moved into place. A missing template
            ' means no config is written.
            If Not IO.File.Exists(NomeArquivoEmpresa) Then
                If IO.File.Exists(ArquivoModelo) Then
                    Dim ArquivoTemporario As String = IO.Path.GetTempFileName()
                    IO.File.Copy(ArquivoModelo, ArquivoTemporario, True)
                    AlteraArquivo(ArquivoTemporario, "CNPJ", CnpjEmpresa)
                    AlteraArquivo(ArquivoTemporario, "Nome", Nome)
                    AlteraArquivo(ArquivoTemporario, "UnidadeFederativaCodigo", CodigoUF)
                    IO.File.Move(ArquivoTemporario, NomeArquivoEmpresa)
                End If
            End If
            ' The process is started again only when its executable was found.
            If Arquivo.Length > 0 Then VerificaSeUnifeRodando(Arquivo)
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao configurar a Unife: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub
    ''' <summary>
    ''' Searches the fixed install root recursively for an executable with the expected name and
    ''' returns its full path. If none is found, it runs the installer beside this program, waits
    ''' for it to exit, and searches again. The result is an empty string when both searches fail.
    ''' On Error Resume Next makes any error in a statement continue with the next one, so a failed
    ''' search or a failed start leaves the result as it stands.
    ''' </summary>
    Public Function VerificaUNIFEInstalado() As String
        Dim DiretorioRaiz As DirectoryInfo = New DirectoryInfo("C:\Unimake")
        Dim NomeArquivo As String = "uninfe*".ToUpper
        Dim ProcessoBusca As String = "uninfe.exe".ToUpper
        Dim Achou As Boolean = False
        VerificaUNIFEInstalado = ""
        On Error Resume Next
        If IO.Directory.Exists("C:\Unimake") Then
            ' The wildcard narrows the listing, and the exact name is compared in upper case, so
            ' the test ignores letter case.
            For Each obj As FileInfo In DiretorioRaiz.GetFiles(NomeArquivo, SearchOption.AllDirectories)
                With obj
                    If .Name.ToUpper = ProcessoBusca Then
                        VerificaUNIFEInstalado = .FullName
                        Achou = True
                        Exit For
                    End If
                End With
            Next
        End If

        If Not Achou Then
            Dim Caminho As String = Application.ExecutablePath
            Dim Posicao As Integer = Caminho.LastIndexOf("\")
            ' The path is cut at the last backslash to leave the program's folder, and a trailing
            ' backslash is added before the installer name.
            Caminho = Caminho.Substring(0, Posicao)
            If Strings.Right(Caminho, 1) <> "\" Then
                Caminho += "\"
            End If
            Caminho += "iuninfe.exe"
            Dim p As New System.Diagnostics.Process()
            p.StartInfo.FileName = Caminho
            p.StartInfo.Arguments = ""
            p.Start()
            p.WaitForExit()
            If IO.Directory.Exists("C:\Unimake") Then
                For Each obj As FileInfo In DiretorioRaiz.GetFiles(NomeArquivo, SearchOption.AllDirectories)
                    With obj
                        If .Name.ToUpper = ProcessoBusca Then
                            VerificaUNIFEInstalado = .FullName
                            Achou = True
                            Exit For
                        End If
                    End With
                Next
            End If
        End If
    End Function
    ''' <summary>
    ''' Rebuilds the company list XML at the given root as a single string and overwrites the file
    ''' with it. The name is XML-escaped; the CNPJ goes into the attribute as it is given.
    ''' </summary>
    Public Sub CriaArquivoEmpresa(Cnpj As String, Nome As String, PastaUnife As String)
        Dim Arquivo As String = PastaUnife & "UniNfeEmpresa.xml"
        Dim Aspas As String = ControlChars.Quote
        Dim Linha As String = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & " ?>"
        Linha += "<Empresa>"
        ' Companies registered before stay monitored; an earlier entry for this CNPJ gives way to
        ' the new one.
        If System.IO.File.Exists(Arquivo) Then
            Dim Existente As New System.Xml.XmlDocument
            Existente.Load(Arquivo)
            For Each Registro As System.Xml.XmlElement In Existente.DocumentElement.SelectNodes("Registro")
                If Registro.GetAttribute("CNPJ") <> Cnpj Then Linha += Registro.OuterXml
            Next
        End If
        Linha += "<Registro CNPJ=" & Aspas & Cnpj & Aspas & ">"
        Linha += "<Nome>" & System.Security.SecurityElement.Escape(Nome) & "</Nome>"
        Linha += "</Registro>"
        Linha += "</Empresa>"
        If System.IO.File.Exists(Arquivo) Then
            System.IO.File.Delete(Arquivo)
        End If
        Using outputFile As New System.IO.StreamWriter(Arquivo, False)
            outputFile.WriteLine(Linha)
            outputFile.Close()
        End Using
        ' The method pauses two seconds after writing the file before returning.
        System.Threading.Thread.Sleep(2000)
    End Sub
    Public Sub AlteraArquivo(NomeArquivo As String, Chave As String, Valor As String)
        Dim Xml As New System.Xml.XmlDocument
        Xml.Load(NomeArquivo)
        ' Only the first element with this tag name changes. The file is saved back to the same
        ' path. A missing tag makes Item(0) Nothing and this line throws; in GeraUnife that Catch
        ' reports it and the config is never written.
        Xml.GetElementsByTagName(Chave).Item(0).InnerText = Valor
        Xml.Save(NomeArquivo)
    End Sub

    Private Sub CmdExcluir_Click(sender As Object, e As EventArgs) Handles CmdExcluir.Click
        Try
            ' Without a numeric code there is no saved record to delete.
            If Not IsNumeric(LbCodigo.Text) Then Exit Sub
            If IsNumeric(LbCodigo.Text) Then
                If MsgBox("Deseja excluir o cadastro?", MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    If Dao.Excluir(LbCodigo.Text) Then
                        ' After a delete, only the form is cleared; the company list is not
                        ' reloaded here.
                        LimpaForm()
                    Else
                        MsgBox(FrmCliente.MensagemErroSalvar(Dao.Erro, If(Geral.ClAcesso Is Nothing, "", Geral.ClAcesso.ErroOcorrido)), MsgBoxStyle.Critical, "Aviso")
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao excluir: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub
    ''' <summary>
    ''' Starts the executable at Caminho only when no process named UNINFE is running, so a second
    ''' instance is not launched.
    ''' </summary>
    Public Sub VerificaSeUnifeRodando(Caminho As String)
        Dim Achou As Boolean
        If Process.GetProcessesByName("UNINFE").Length > 0 Then
            Achou = True
        Else
            Achou = False
        End If
        If Not Achou Then
            Dim p As New System.Diagnostics.Process()
            p.StartInfo.FileName = Caminho
            p.StartInfo.Arguments = ""
            p.Start()
        End If
    End Sub
    ''' <summary>
    ''' Ends the first running process whose upper-case name is UNINFE. Kill does not wait here for
    ''' the process to exit.
    ''' </summary>
    Public Sub ParaUnife(Caminho As String)
        Dim Achou As Boolean
        If Process.GetProcessesByName("UNINFE").Length > 0 Then
            Achou = True
        Else
            Achou = False
        End If
        If Achou Then
            Dim NomeProcesso As String = "UNINFE"
            For Each p As Process In Process.GetProcesses()
                If p.ProcessName.ToUpper = NomeProcesso Then
                    p.Kill()
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Colors the CNPJ box as feedback: white when empty, light green when UtilNFe.ValidarCNPJ
    ''' accepts the digits, and light coral when it rejects them or an error occurs. The text is
    ''' upper-cased before punctuation and spaces are stripped.
    ''' </summary>
    Private Sub ValidarCNPJInterno()
        Try
            CNPJ.ForeColor = Color.Black
            If Not String.IsNullOrEmpty(CNPJ.Text) Then
                CNPJ.Text = CNPJ.Text.ToUpper()
            End If
            Dim cnpjLimpo As String = CNPJ.Text.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "").Trim()
            If cnpjLimpo.Length = 0 Then
                CNPJ.BackColor = Color.White
            ElseIf UtilNFe.ValidarCNPJ(cnpjLimpo) Then
                CNPJ.BackColor = Color.LightGreen
            Else
                CNPJ.BackColor = Color.LightCoral
            End If
        Catch ex As Exception
            CNPJ.BackColor = Color.LightCoral
            CNPJ.ForeColor = Color.Black
        End Try
    End Sub

#Region "Consulta à SEFAZ pelo CNPJ"
    '-- Ao informar um CNPJ, o cadastro da empresa é consultado na SEFAZ e
    '   preenche os campos mapeados da tela.
    Private _consultaSefaz As ConsultaCnpjCadastro
    Private _destinoSefaz As DestinoCadastroTela

    Private Sub ConfiguraConsultaSefaz()
        ' The lookup reads CNPJ.Text through a lambda, so it always gets the current value.
        ' Certificates come from the same provider that CmdSalvar uses for its check.
        _consultaSefaz = New ConsultaCnpjCadastro(Me, New ConferenciaCadastroSefaz(New ProvedorCertificadoSefaz(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)), Function() CNPJ.Text) With {.ConsultaReceitaSemCertificado = True}
        ' Each key names a field from the lookup result and the control that receives it. CNPJ,
        ' Fax and Responsavel are not mapped, so the lookup never overwrites them.
        _destinoSefaz = New DestinoCadastroTela().
                            Mapear("InscricaoEstadual", InscricaoEstadual).
                            Mapear("Nome", Razao).
                            Mapear("Endereco", Endereco).
                            Mapear("Numero", Numero).
                            Mapear("Complemento", Complemento).
                            Mapear("Bairro", Bairro).
                            Mapear("Estado", Estado).
                            Mapear("Cidade", CboCidade).
                            Mapear("Cep", CEP).
                            Mapear("Telefone1", telefone1).
                            Mapear("Email", Email)
    End Sub

    Private Sub cnpj_Enter(sender As Object, e As EventArgs) Handles CNPJ.Enter
        If _consultaSefaz IsNot Nothing Then _consultaSefaz.AoEntrar(CNPJ.Text)
    End Sub

    ''' <summary>
    ''' Re-runs the color check when focus leaves a non-empty CNPJ box.
    ''' </summary>
    Private Sub cnpj_LostFocus(sender As Object, e As EventArgs) Handles CNPJ.LostFocus
        If Not String.IsNullOrEmpty(CNPJ.Text) Then
            cnpj_TextChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub cnpj_TextChanged(sender As Object, e As EventArgs) Handles CNPJ.TextChanged
        ValidarCNPJInterno()
    End Sub

    ''' <summary>
    ''' Formats the CNPJ box first and then awaits the lookup. The lookup is given the control map
    ''' and the state currently on screen.
    ''' </summary>
    Private Async Sub cnpj_Leave(sender As Object, e As EventArgs) Handles CNPJ.Leave
        BeltaRex.ExibicaoCNPJFormatado.AtualizarTextBoxComValidacao(CNPJ)
        If _consultaSefaz IsNot Nothing Then Await _consultaSefaz.AoSairAsync(CNPJ.Text, _destinoSefaz, Estado.Text)
    End Sub
#End Region
End Class
