''' <summary>
''' Edits the settings used to issue electronic fiscal notes (NF-e), keeping them in a key=value
''' text file beside the executable, in a few database values and in a stored certificate record. On
''' load, the form fills the state list, shows the first stored certificate and lists the installed
''' printers. SetaCheck then reloads the option file into ConfigSoma through
''' UtilNFe.LeConfiguracaoSomaNFE, copies each member into its control, and reads the note numbers
''' and schema location from the database. CMDSalvar_Click does the reverse: it rewrites the file
''' from the controls, stores the e-mail body, commits the numbers and schema in one transaction
''' and, when OptUnife is off, stores CSC and token on the loaded certificate. ListaCertificado is
''' shared by all the certificate routines: item 0 is what the boxes show and what the save writes
''' back.
''' </summary>
Public Class FRMConfiguracaoNFE


    ''' <summary>
    ''' Holds the certificates returned by the store listing. Only item 0 feeds the detail boxes and
    ''' the save. CarregaCertificado and carregaNomeCertificado replace the whole list.
    ''' Pesquisar_Certificado_Instalado_Arquivo overwrites item 0, or adds it when the list is
    ''' empty.
    ''' </summary>
    Dim ListaCertificado As New List(Of BeltaRex.Percistencia.Certificado)

    ''' <summary>
    ''' The controls are not filled here. The Load handler does that after the layout styling is
    ''' applied.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Adds each state as "code-name" text, and the combo's Text is written to the file verbatim
    ''' under FederacaoEmitente. SetaCheck puts the saved string back into Text as it is, so the
    ''' stored value and these items share the same "code-hyphen-name" form. Items are appended
    ''' without clearing, and the Load handler calls this once.
    ''' </summary>
    Sub CarregaFederacao()

        ' Entries are grouped by the leading digit of their two-digit code, 1x through 5x, in
        ' ascending order within each group.
        FederacaoEmitente.Items.Add("11-Rondônia")
        FederacaoEmitente.Items.Add("12-Acre")
        FederacaoEmitente.Items.Add("13-Amazonas")
        FederacaoEmitente.Items.Add("14-Roraima")
        FederacaoEmitente.Items.Add("15-Pará")
        FederacaoEmitente.Items.Add("16-Amapá")
        FederacaoEmitente.Items.Add("17-Tocantins")

        FederacaoEmitente.Items.Add("21-Maranhão")
        FederacaoEmitente.Items.Add("22-Piauí")
        FederacaoEmitente.Items.Add("23-Ceará")
        FederacaoEmitente.Items.Add("24-Rio Grande do Norte")
        FederacaoEmitente.Items.Add("25-Paraíba")
        FederacaoEmitente.Items.Add("26-Pernambuco")
        FederacaoEmitente.Items.Add("27-Alagoas")
        FederacaoEmitente.Items.Add("28-Sergipe")
        FederacaoEmitente.Items.Add("29-Bahia")

        FederacaoEmitente.Items.Add("31-Minas Gerais")
        FederacaoEmitente.Items.Add("32-Espírito Santo")
        FederacaoEmitente.Items.Add("33-Rio de Janeiro")
        FederacaoEmitente.Items.Add("35-São Paulo")

        FederacaoEmitente.Items.Add("41-Paraná")
        FederacaoEmitente.Items.Add("42-Santa Catarina")
        FederacaoEmitente.Items.Add("43-Rio Grande do Sul")

        FederacaoEmitente.Items.Add("50-Mato Grosso do Sul")
        FederacaoEmitente.Items.Add("51-Mato Grosso")
        FederacaoEmitente.Items.Add("52-Goiás")
        FederacaoEmitente.Items.Add("53-Distrito Federal")

    End Sub

    ''' <summary>
    ''' Writes the option file, the e-mail body, the database values and then the certificate, in
    ''' that order. Any failure ends in the error message.
    ''' </summary>
    Private Sub CMDSalvar_Click(sender As Object, e As EventArgs) Handles CMDSalvar.Click

        ' The option file sits in the startup folder. A backslash is added only when StartupPath
        ' lacks one, so a folder such as C:\App gives C:\App\ConfiguracaoSoma.txt, and C:\App\ is
        ' not doubled.
        Dim LocalArquivo As String
        LocalArquivo = Application.StartupPath
        If Microsoft.VisualBasic.Right(LocalArquivo, 1) <> "\" Then LocalArquivo = LocalArquivo + "\"
        LocalArquivo = LocalArquivo + "ConfiguracaoSoma.txt"

        Dim linha As String = ""

        Try

            ' A non-numeric percentage is replaced by 0 before anything is written, so the
            ' PerrIcmsCompl key always holds a number. For example, an empty box or "abc" is saved
            ' as 0, since IsNumeric is False for both.
            If IsNumeric(PerrIcmsCompl.Text) = False Then
                PerrIcmsCompl.Text = 0
            End If

            ' The UI thread blocks during this and the later half-second pause, so the form does
            ' not repaint while the file is being written.
            Threading.Thread.Sleep(500)

            ' Append is False, so the file is truncated and fully rewritten. A key that is not
            ' written below disappears from the file on the next save. Each key is written as
            ' name=value on its own line, in the order shown.
            Using Objarquivo As New IO.StreamWriter(LocalArquivo, False)

                linha = "CRT=" + CRT.Text
                Objarquivo.WriteLine(linha)

                ' Text values are joined with +, which is plain concatenation for two strings.
                ' Checked values use &, so a Boolean comes out as the text True or False instead
                ' of + trying a numeric addition with the key text.
                linha = "LancarComissaoBaixaPorItem=" & LancarComissaoBaixaPorItem.Checked
                Objarquivo.WriteLine(linha)

                linha = "AmientedeTeste=" & AmientedeTeste.Checked
                Objarquivo.WriteLine(linha)

                ' The whole "code-name" text of the selected state is stored, not just the code.
                linha = "FederacaoEmitente=" + FederacaoEmitente.Text
                Objarquivo.WriteLine(linha)

                linha = "SerieNFE=" + SerieNFE.Text
                Objarquivo.WriteLine(linha)

                linha = "Espera=" + Espera.Text
                Objarquivo.WriteLine(linha)

                linha = "Boleto=" + Boleto.Text
                Objarquivo.WriteLine(linha)

                linha = "LocalArmazenamento=" + LocalArmazenamento.Text
                Objarquivo.WriteLine(linha)

                linha = "VersaoXML=" + VersaoXML.Text
                Objarquivo.WriteLine(linha)

                ' The key written is VerificaEstoque, while the control is VerifcaEstoque. The
                ' key, not the control name, is what goes into the file.
                linha = "VerificaEstoque=" & VerifcaEstoque.Checked
                Objarquivo.WriteLine(linha)

                linha = "ControleCreditoCliente=" & ControleCreditoCliente.Checked
                Objarquivo.WriteLine(linha)

                linha = "SenhaLeracaoCredito=" + SenhaLeracaoCredito.Text
                Objarquivo.WriteLine(linha)

                linha = "Naoimprimedatasaida=" & Naoimprimedatasaida.Checked
                Objarquivo.WriteLine(linha)

                linha = "NumeroCopiasDanfe=" + NumeroCopiasDanfe.Text
                Objarquivo.WriteLine(linha)

                linha = "CodigoManual=" & CodigoManual.Checked
                Objarquivo.WriteLine(linha)

                linha = "NaoBaixaEstoque=" & NaoBaixaEstoque.Checked
                Objarquivo.WriteLine(linha)

                linha = "NaoBaixaEstoqueFiscal=" & NaoBaixaEstoqueFiscal.Checked
                Objarquivo.WriteLine(linha)

                ' The control BloqueiaNumeroNota is stored under the key BloqueiaNNF, and
                ' SetaCheck restores it from ConfigSoma.BloqueiaNNF.
                linha = "BloqueiaNNF=" & BloqueiaNumeroNota.Checked
                Objarquivo.WriteLine(linha)

                linha = "BloqueiaPesoVolume=" & BloqueiaPesoVolume.Checked
                Objarquivo.WriteLine(linha)

                ' The control BuscaPedidoTXT is stored under the key PedidoTXT, while SetaCheck
                ' restores it from ConfigSoma.BuscaPedidoTXT.
                linha = "PedidoTXT=" & BuscaPedidoTXT.Checked
                Objarquivo.WriteLine(linha)

                linha = "EmailContabilidade=" + EmailContabilidade.Text
                Objarquivo.WriteLine(linha)

                linha = "ExibeImposotFederal=" & ExibeImposotFederal.Checked
                Objarquivo.WriteLine(linha)

                ' Two option controls share one integer. ExibePercentual checked writes 0, and
                ' anything else writes 1. SetaCheck maps 0 back to ExibePercentual and any other
                ' number to ExibeValor, so a stored 1 selects ExibeValor.
                Dim TipoExibicao As Integer = 0

                If ExibePercentual.Checked = True Then
                    TipoExibicao = 0
                Else
                    TipoExibicao = 1

                End If

                linha = "TipoExibicao=" & TipoExibicao
                Objarquivo.WriteLine(linha)

                linha = "InfoCompl=" + InfoCompl.Text
                Objarquivo.WriteLine(linha)

                linha = "PesquisaPedidoProducao=" & PesquisaPedidoProducao.Checked
                Objarquivo.WriteLine(linha)

                ' The key names end in "l" (PesquisaQualatorl, PaginaQualatorl), matching the
                ' ConfigSoma members used in SetaCheck.
                linha = "PesquisaQualatorl=" & PesquisaQualator.Checked
                Objarquivo.WriteLine(linha)

                linha = "PaginaQualatorl=" + Pagina.Text
                Objarquivo.WriteLine(linha)

                ' The company identifier is saved as typed. No numeric check is made here, unlike
                ' PerrIcmsCompl.
                linha = "EmpresaID=" + Empresaid.Text
                Objarquivo.WriteLine(linha)

                linha = "OBSCliente=" & ObsCliente.Checked
                Objarquivo.WriteLine(linha)

                linha = "PesquisaSelecao=" & PesquisaSelecao.Checked
                Objarquivo.WriteLine(linha)

                linha = "ExigirFormaPag=" & ExigirFormaPag.Checked
                Objarquivo.WriteLine(linha)

                linha = "PermitePedidoFaturado=" & PermitePedidoFaturado.Checked
                Objarquivo.WriteLine(linha)

                linha = "GerarDespesaAcessoria=" & GerarDespesaAcessoria.Checked
                Objarquivo.WriteLine(linha)

                linha = "ValorDespesa=" + ValorDespesa.Text
                Objarquivo.WriteLine(linha)

                linha = "TributaFrete=" & TributaFrete.Checked
                Objarquivo.WriteLine(linha)

                linha = "TributaDespesaAcessoria=" & TributaDespesaAcessoria.Checked
                Objarquivo.WriteLine(linha)

                linha = "AbateDesconto=" & AbateDesconto.Checked
                Objarquivo.WriteLine(linha)

                linha = "BloqueiaCampos=" & BloqueiaCampos.Checked
                Objarquivo.WriteLine(linha)

                linha = "AcrecentaDiferencaBaseNoTotalNota=" & AcrecentaDiferencaBaseNoTotalNota.Checked
                Objarquivo.WriteLine(linha)

                linha = "AcrescimoImpostoBase=" & AcrescimoImpostoBase.Checked
                Objarquivo.WriteLine(linha)

                linha = "AcrescetaCodigoFabricante=" & AcrescetaCodigoFabricante.Checked
                Objarquivo.WriteLine(linha)

                linha = "ImprimeBoletoAutomatico=" & ImprimeBoletoAutomatico.Checked
                Objarquivo.WriteLine(linha)

                linha = "NaoPedirSenhaClienteAtraso=" & NaoPedirSenhaClienteAtraso.Checked
                Objarquivo.WriteLine(linha)

                linha = "NaoCalculaDifal=" & NaoCalculaDifal.Checked
                Objarquivo.WriteLine(linha)

                ' Only the logo's path is stored. SetaCheck loads the image from it only when the
                ' file still exists.
                linha = "ArquivoLogo=" + ArquivoLogo.Text
                Objarquivo.WriteLine(linha)


                linha = "TributaSeguro=" & TributaSeguro.Checked
                Objarquivo.WriteLine(linha)

                linha = "TributaFretePisConfins=" & TributaFretePisConfins.Checked
                Objarquivo.WriteLine(linha)

                linha = "TributaDespesasAcessoriasPisConfins=" & TributaDespesasAcessoriasPisConfins.Checked
                Objarquivo.WriteLine(linha)

                linha = "TributaSeguoPisConfins=" & TributaSeguoPisConfins.Checked
                Objarquivo.WriteLine(linha)

                linha = "AbateDescontoPisConfins=" & AbateDescontoPisConfins.Checked
                Objarquivo.WriteLine(linha)


                linha = "TributaIPI=" & TributaIPI.Checked
                Objarquivo.WriteLine(linha)

                linha = "difalporDentro=" & difalporDentro.Checked
                Objarquivo.WriteLine(linha)

                linha = "IPI_Base_ICMS_ST=" & IPI_Base_ICMS_ST.Checked
                Objarquivo.WriteLine(linha)

                ' The key is Transmissao_Unife and the control is OptUnife. The same check box
                ' also decides, further down, whether the certificate's CSC and token are saved.
                linha = "Transmissao_Unife=" & OptUnife.Checked
                Objarquivo.WriteLine(linha)

                linha = "AbaterIcmsPISCofins=" & AbaterIcmsPISCofins.Checked
                Objarquivo.WriteLine(linha)

                ' This writes the box's contents at this moment. The fallback filled in after the
                ' file is closed reaches the file only on a later save.
                linha = "LocalChave=" + LocalChave.Text
                Objarquivo.WriteLine(linha)

                linha = "MesAno=" & MesAno.Checked
                Objarquivo.WriteLine(linha)

                linha = "AnoMes=" & AnoMes.Checked
                Objarquivo.WriteLine(linha)

                linha = "ResponsavelTecnico=" & ResponsavelTecnico.Checked
                Objarquivo.WriteLine(linha)

                ' Whatever the combo shows is stored, either a listed printer or text the user
                ' typed.
                linha = "ImpressoraPadrao=" + CboImpressoraPadrao.Text
                Objarquivo.WriteLine(linha)

                linha = "PermiteValorZero=" & PermiteValorZero.Checked
                Objarquivo.WriteLine(linha)

                linha = "PermiteCalculoICMSSimples=" & PermiteCalculoICMSSimples.Checked
                Objarquivo.WriteLine(linha)

                linha = "UsarReformaTributaria=" & UsarReformaTributaria.Checked()
                Objarquivo.WriteLine(linha)

                linha = "NaoUsarCFOPDifalPadrao=" & NaoUsarCFOPDifalPadrao.Checked()
                Objarquivo.WriteLine(linha)

                ' These seven IBS/CBS flags are restored one-to-one by SetaCheck, each from the
                ' ConfigSoma member of the same name.
                linha = "TributaFreteIBSCBS=" & TributaFreteIBSCBS.Checked
                Objarquivo.WriteLine(linha)
                linha = "TributaDespesaAcessoriaIBSCBS=" & TributaDespesaAcessoriaIBSCBS.Checked
                Objarquivo.WriteLine(linha)
                linha = "TributaSeguroIBSCBS=" & TributaSeguroIBSCBS.Checked
                Objarquivo.WriteLine(linha)
                linha = "AbateDescontoIBSCBS=" & AbateDescontoIBSCBS.Checked
                Objarquivo.WriteLine(linha)
                linha = "AbatePISCofinsIBSCBS=" & AbatePISCofinsIBSCBS.Checked
                Objarquivo.WriteLine(linha)
                linha = "AbateIcmsIBSCBS=" & AbateIcmsIBSCBS.Checked
                Objarquivo.WriteLine(linha)
                linha = "TributaIPIIBSCBS=" & TributaIPIIBSCBS.Checked
                Objarquivo.WriteLine(linha)


                linha = "InformarICMSDadosCompl=" & InformarICMSDadosCompl.Checked()
                Objarquivo.WriteLine(linha)

                ' The value here was already replaced by 0 above if it was not numeric.
                linha = "PerrIcmsCompl=" & PerrIcmsCompl.Text()
                Objarquivo.WriteLine(linha)

                Threading.Thread.Sleep(500)
                Objarquivo.Close()
                Objarquivo.Dispose()
            End Using

            ' After the file is closed, an empty LocalChave is refilled by reloading the
            ' configuration and copying ConfiguracaoNFE.Caminhoenviados. A value that is Nothing
            ' or empty leaves the box blank.
            If LocalChave.Text.Length = 0 Then

                BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()

                If Not BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados Is Nothing Then
                    If BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados.Length > 0 Then
                        LocalChave.Text = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados
                    End If

                End If

            End If


            ' The e-mail body is kept apart from the option file. SetaCheck reads it back with
            ' LeCorpoEmail.
            BeltaRex.UtilNFe.GravaCorpoEmail(TextoBoleto.Text())

            ' GetConexao returns a connection and a transaction as a pair. The three writes below
            ' share that transaction, so they are committed or rolled back together.
            Dim ADO_LOCAL As ValueTuple(Of System.Data.IDbConnection, Data.IDbTransaction) = Variaveis.GetConexao()

            Try


                Dim DAOCONF As New BeltaRex.DAONotaFiscal(ADO_LOCAL.Item1, ADO_LOCAL.Item2)
                ' The flag picks the counter: False for the normal number and True for the
                ' contingency one. This matches the two Busca_Numero_Atual_Nfe calls in SetaCheck.
                DAOCONF.Salva_Numero_Atual_Nfe(NumeroNFE.Text(), False)
                DAOCONF.Salva_Numero_Atual_Nfe(NumeroNFEContigencia.Text(), True)

                DAOCONF.Salva_Local_Schema(LocalSchema.Text())

                ' Commit happens only with an open connection and a transaction. With a Nothing
                ' connection, Item1?.State yields Nothing, which AndAlso treats as False, so the
                ' commit is skipped without an error.
                If ADO_LOCAL.Item1?.State = ConnectionState.Open AndAlso (ADO_LOCAL.Item2 IsNot Nothing) Then ADO_LOCAL.Item2.Commit()
            Catch ex As Exception

                ' The rollback touches only the database. The option file and e-mail body are
                ' already written by now. Throw re-raises to the outer Catch, so the certificate
                ' step and the success message are skipped.
                If (ADO_LOCAL.Item1.State = ConnectionState.Open) AndAlso (Not ADO_LOCAL.Item2 Is Nothing) Then
                    ADO_LOCAL.Item2.Rollback()
                End If
                Throw

            End Try

            ' The certificate is saved only when OptUnife is unchecked and a certificate is
            ' loaded. CSC and token are copied onto item 0 itself. Salva_Certificado shows its own
            ' message, so a full save shows two messages, and an error it re-raises lands in the
            ' outer Catch.
            If (OptUnife.Checked = False) AndAlso (ListaCertificado.Count > 0) Then

                Dim CertificadoAtual As BeltaRex.Percistencia.Certificado = ListaCertificado.Item(0)
                CertificadoAtual.CSC = CSC.Text
                CertificadoAtual.Token = Token.Text
                Salva_Certificado(CertificadoAtual)

            End If

            MsgBox("Configuração Salva com sucesso!", MsgBoxStyle.Information, "Aviso")


        Catch ex As Exception

            ' ex.ToString shows the exception type, message and stack text, not just the message.
            MsgBox("Erro salvando a configuração!" & vbCr & ex.ToString(), vbCritical, "Aviso")

        End Try


    End Sub

    ''' <summary>
    ''' Lists the stored certificates with empty filters and fills the detail boxes from the first
    ''' one. The expiry is shown as dd/MM/yyyy, and the day count is refreshed only when that text
    ''' parses as a date. Any failure is swallowed, leaving the boxes as they were.
    ''' </summary>
    Sub CarregaCertificado()
        Try
            Dim AdoCertificado As New BeltaRex.ADO.AdoCertificado(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            Dim DAOEmit As New DAOEmitente

            ListaCertificado = AdoCertificado.Lista("", "", "", False)

            If ListaCertificado.Count > 0 Then

                CNPJ.Text = ListaCertificado.Item(0).CNPJ
                Hora.Text = ListaCertificado.Item(0).Hora
                CboNome.Text = ListaCertificado.Item(0).Nome
                SerieCertificado.Text = ListaCertificado.Item(0).Serie
                Vencimento.Text = Format(ListaCertificado.Item(0).Vencimento, "dd/MM/yyyy")
                CSC.Text = ListaCertificado.Item(0).CSC
                Thumbprint.Text = ListaCertificado.Item(0).Thumbprint
                Token.Text = ListaCertificado.Item(0).Token
                If IsDate(Vencimento.Text) = True Then
                    CalculaDias()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reloads ListaCertificado and replaces CboNome's items with every certificate's name in list
    ''' order, so combo index ii matches ListaCertificado(ii).
    ''' </summary>
    Sub carregaNomeCertificado()

        Dim AdoCertificado As New BeltaRex.ADO.AdoCertificado(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
        ListaCertificado = AdoCertificado.Lista("", "", "", False)
        CboNome.Items.Clear()
        For ii As Integer = 0 To ListaCertificado.Count - 1

            CboNome.Items.Add(ListaCertificado(ii).Nome)

        Next

    End Sub


    ''' <summary>
    ''' Points a PrinterSettings at the given name and returns whether that name is the system
    ''' default printer. The result is assigned through the function's name.
    ''' </summary>
    Function Impressora_Padrao(Impressora As String) As Boolean
        Dim printer = New System.Drawing.Printing.PrinterSettings
        printer.PrinterName = Impressora
        Impressora_Padrao = printer.IsDefaultPrinter
    End Function

    ''' <summary>
    ''' Adds every installed printer to the combo and remembers the last one that reports itself as
    ''' the default. Load runs this before SetaCheck, so a non-empty saved ImpressoraPadrao later
    ''' replaces the text chosen here. Errors are ignored.
    ''' </summary>
    Sub Carrega_ImpressoraPadrao()

        Try

            Dim PadraoPrint As String = ""
            For Each printer As String In Printing.PrinterSettings.InstalledPrinters
                ' Lets queued window messages run between printers while the Load handler is still
                ' executing.
                Application.DoEvents()

                CboImpressoraPadrao.Items.Add(printer)

                If Impressora_Padrao(printer) = True Then
                    PadraoPrint = printer
                End If

            Next

            ' If no printer reports itself as the default, PadraoPrint is still empty and the
            ' combo text is cleared.
            CboImpressoraPadrao.Text = PadraoPrint

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The order matters. The state list is filled before SetaCheck so the saved state text has
    ''' items to match. Printers are listed before SetaCheck so a saved printer replaces the system
    ''' default. LeConfiguracaoSomaNFE runs here and again inside SetaCheck.
    ''' </summary>
    Private Sub FRMConfiguracaoNFE_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LeiauteTela.EstilizarBotao(CMDSalvar, Acao.Salvar, True)

        LeiauteTela.AplicarJanela(Me, TabControl1, LeiauteConfiguracaoNFE.Janela, New Button() {CMDSalvar})
        LeiauteTela.Aplicar(TabPage1, LeiauteConfiguracaoNFE.Emissao)
        LeiauteTela.Aplicar(TabPage2, LeiauteConfiguracaoNFE.Geral)
        LeiauteTela.Aplicar(TabPage3, LeiauteConfiguracaoNFE.Logotipo)
        LeiauteTela.Aplicar(TabPage4, LeiauteConfiguracaoNFE.TextoEmail)
        LeiauteTela.Aplicar(TabPage5, LeiauteConfiguracaoNFE.CertificadoDigital)

        Label77.BackColor = Color.Transparent
        Label76.BackColor = Color.Transparent

        ' Forced off first, and SetaCheck later sets it from ConfigSoma. If SetaCheck throws
        ' before reaching that assignment, the box stays off.
        UsarReformaTributaria.Checked = False

        CarregaFederacao()

        CarregaCertificado()

        Carrega_ImpressoraPadrao()

        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()

        SetaCheck()

    End Sub

    ''' <summary>
    ''' Copies the loaded configuration into the controls, one ConfigSoma member at a time, and
    ''' reads the note numbers and schema location from the database. An exception shows its full
    ''' text and skips every assignment after the failing one, so the later controls keep their
    ''' earlier values.
    ''' </summary>
    Sub SetaCheck()


        ' Creates the shared access object when it, or its ConexaoBase, is Nothing. This runs
        ' outside the Try, so a failure here goes up to the Load handler.
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso?.ConexaoBase Is Nothing Then BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(Nothing, False)


        ' Passing Nothing for the transaction suits the reads this DAO does here: the two note
        ' numbers and the schema location.
        Dim DAONOTA As New BeltaRex.DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)

        Try

            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()

            VersaoXML.Text = BeltaRex.Variaveis.ConfigSoma.VersaoXML

            LancarComissaoBaixaPorItem.Checked = BeltaRex.Variaveis.ConfigSoma.LancarComissaoBaixaPorItem

            AmientedeTeste.Checked = BeltaRex.Variaveis.ConfigSoma.AmientedeTeste

            FederacaoEmitente.Text = BeltaRex.Variaveis.ConfigSoma.FerderacaoEmitente

            SerieNFE.Text = BeltaRex.Variaveis.ConfigSoma.SerieNfe

            ' False reads the normal counter and True reads the contingency one, as saved by
            ' CMDSalvar_Click.
            NumeroNFE.Text = DAONOTA.Busca_Numero_Atual_Nfe(False)
            NumeroNFEContigencia.Text = DAONOTA.Busca_Numero_Atual_Nfe(True)

            ' If(..., "") turns Nothing into an empty string before Length is read. An empty or
            ' missing value then shows "Não Emitir". For example, Nothing gives "Não Emitir",
            ' while "Itau" stays "Itau".
            Boleto.Text = IIf(If(BeltaRex.Variaveis.ConfigSoma.Boleto, "").Length() = 0, "Não Emitir", BeltaRex.Variaveis.ConfigSoma.Boleto)

            LocalArmazenamento.Text = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

            CRT.Text = BeltaRex.Variaveis.ConfigSoma.CRT

            CodigoManual.Checked = BeltaRex.Variaveis.ConfigSoma.CodigoManual


            VerifcaEstoque.Checked = BeltaRex.Variaveis.ConfigSoma.VerificaEstoque

            ControleCreditoCliente.Checked = BeltaRex.Variaveis.ConfigSoma.ControleCreditoCliente

            SenhaLeracaoCredito.Text = BeltaRex.Variaveis.ConfigSoma.SenhaLeracaoCredito

            Naoimprimedatasaida.Checked = BeltaRex.Variaveis.ConfigSoma.Naoimprimedatasaida

            NumeroCopiasDanfe.Text = BeltaRex.Variaveis.ConfigSoma.NumeroCopiasDanfe

            NaoBaixaEstoque.Checked = BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoque

            NaoBaixaEstoqueFiscal.Checked = BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal

            BloqueiaNumeroNota.Checked = BeltaRex.Variaveis.ConfigSoma.BloqueiaNNF

            BloqueiaPesoVolume.Checked = BeltaRex.Variaveis.ConfigSoma.BloqueiaPesoVolume

            BuscaPedidoTXT.Checked = BeltaRex.Variaveis.ConfigSoma.BuscaPedidoTXT

            EmailContabilidade.Text = BeltaRex.Variaveis.ConfigSoma.EmailContabilidade


            ' Setting this fires PesquisaQualator_CheckedChanged whenever the value changes. A True
            ' value then forces BuscaPedidoTXT and CodigoManual on, overriding what was loaded for
            ' them above. Pagina is loaded after this line, so the saved page replaces the fixed
            ' one the handler writes.
            PesquisaQualator.Checked = BeltaRex.Variaveis.ConfigSoma.PesquisaQualatorl

            Pagina.Text = BeltaRex.Variaveis.ConfigSoma.PaginaQualatorl

            Empresaid.Text = BeltaRex.Variaveis.ConfigSoma.EmpresaID

            ObsCliente.Checked = BeltaRex.Variaveis.ConfigSoma.ObsCliente

            PesquisaSelecao.Checked = BeltaRex.Variaveis.ConfigSoma.PesquisaSelecao

            PesquisaPedidoProducao.Checked = BeltaRex.Variaveis.ConfigSoma.PesquisaPedidoProducao

            ExigirFormaPag.Checked = BeltaRex.Variaveis.ConfigSoma.ExigirFormaPag

            PermitePedidoFaturado.Checked = BeltaRex.Variaveis.ConfigSoma.PermitePedidoFaturado

            ValorDespesa.Text = BeltaRex.Variaveis.ConfigSoma.ValorDespesa

            GerarDespesaAcessoria.Checked = BeltaRex.Variaveis.ConfigSoma.GerarDespesaAcessoria

            TributaFrete.Checked = BeltaRex.Variaveis.ConfigSoma.TributaFrete

            TributaDespesaAcessoria.Checked = BeltaRex.Variaveis.ConfigSoma.TributaDespesasAcessoria

            AbateDesconto.Checked = BeltaRex.Variaveis.ConfigSoma.AbateDescontoImposto

            BloqueiaCampos.Checked = BeltaRex.Variaveis.ConfigSoma.BloqueiaCampos

            AcrecentaDiferencaBaseNoTotalNota.Checked = BeltaRex.Variaveis.ConfigSoma.AcrecentaDiferencaBaseNoTotalNota

            AcrescimoImpostoBase.Checked = BeltaRex.Variaveis.ConfigSoma.AcrescimoImpostoBase

            AcrescetaCodigoFabricante.Checked = BeltaRex.Variaveis.ConfigSoma.AcrescetaCodigoFabricante

            ImprimeBoletoAutomatico.Checked = BeltaRex.Variaveis.ConfigSoma.ImprimeBoletoAutomatico

            NaoPedirSenhaClienteAtraso.Checked = BeltaRex.Variaveis.ConfigSoma.NaoPedirSenhaClienteAtraso

            NaoCalculaDifal.Checked = BeltaRex.Variaveis.ConfigSoma.NaoCalculaDifal

            UsarReformaTributaria.Checked = BeltaRex.Variaveis.ConfigSoma.UsarReformaTributaria

            TributaSeguro.Checked = BeltaRex.Variaveis.ConfigSoma.TributaSeguro

            NaoUsarCFOPDifalPadrao.Checked = BeltaRex.Variaveis.ConfigSoma.NaoUsarCFOPDifalPadrao

            TributaFretePisConfins.Checked = BeltaRex.Variaveis.ConfigSoma.TributaFretePisConfins

            TributaSeguoPisConfins.Checked = BeltaRex.Variaveis.ConfigSoma.TributaSeguoPisConfins

            TributaDespesasAcessoriasPisConfins.Checked = BeltaRex.Variaveis.ConfigSoma.TributaDespesasAcessoriasPisConfins

            AbateDescontoPisConfins.Checked = BeltaRex.Variaveis.ConfigSoma.AbateDescontoPisConfins

            TributaFreteIBSCBS.Checked = BeltaRex.Variaveis.ConfigSoma.TributaFreteIBSCBS
            TributaDespesaAcessoriaIBSCBS.Checked = BeltaRex.Variaveis.ConfigSoma.TributaDespesaAcessoriaIBSCBS
            TributaSeguroIBSCBS.Checked = BeltaRex.Variaveis.ConfigSoma.TributaSeguroIBSCBS
            AbateDescontoIBSCBS.Checked = BeltaRex.Variaveis.ConfigSoma.AbateDescontoIBSCBS
            AbatePISCofinsIBSCBS.Checked = BeltaRex.Variaveis.ConfigSoma.AbatePISCofinsIBSCBS
            AbateIcmsIBSCBS.Checked = BeltaRex.Variaveis.ConfigSoma.AbateIcmsIBSCBS
            TributaIPIIBSCBS.Checked = BeltaRex.Variaveis.ConfigSoma.TributaIPIIBSCBS

            TributaIPI.Checked = BeltaRex.Variaveis.ConfigSoma.TributaIPI

            difalporDentro.Checked = BeltaRex.Variaveis.ConfigSoma.difalporDentro

            IPI_Base_ICMS_ST.Checked = BeltaRex.Variaveis.ConfigSoma.IPI_Base_ICMS_ST

            AbaterIcmsPISCofins.Checked = BeltaRex.Variaveis.ConfigSoma.AbaterIcmsPISCofins

            OptUnife.Checked = BeltaRex.Variaveis.ConfigSoma.Transmissao_Unife

            LocalChave.Text = BeltaRex.Variaveis.ConfigSoma.LocalChave

            MesAno.Checked = BeltaRex.Variaveis.ConfigSoma.MesAno

            AnoMes.Checked = BeltaRex.Variaveis.ConfigSoma.AnoMes

            ResponsavelTecnico.Checked = BeltaRex.Variaveis.ConfigSoma.ResponsavelTecnico

            ArquivoLogo.Text = BeltaRex.Variaveis.ConfigSoma.ArquivoLogo

            PermiteValorZero.Checked = BeltaRex.Variaveis.ConfigSoma.PermiteValorZero

            ' Tempo turns a missing value into an empty string. It is used further down so that
            ' Espera is overwritten only when a non-empty value was saved; otherwise the control
            ' keeps its existing text.
            Dim Tempo As String = BeltaRex.Variaveis.ConfigSoma.Espera

            If Tempo Is Nothing Then Tempo = ""

            PermiteCalculoICMSSimples.Checked = BeltaRex.Variaveis.ConfigSoma.PermiteCalculoICMSSimples
            ExibeImposotFederal.Checked = BeltaRex.Variaveis.ConfigSoma.ExibeImposotFederal

            InformarICMSDadosCompl.Checked = BeltaRex.Variaveis.ConfigSoma.InformarICMSDadosCompl


            ' A saved percentage that is not numeric shows as 0, the same replacement
            ' CMDSalvar_Click makes before writing.
            If IsNumeric(BeltaRex.Variaveis.ConfigSoma.PerrIcmsCompl) Then
                PerrIcmsCompl.Text = BeltaRex.Variaveis.ConfigSoma.PerrIcmsCompl
            Else
                PerrIcmsCompl.Text = 0
            End If


            If BeltaRex.Variaveis.ConfigSoma.TipoExibicao = 0 Then
                ExibePercentual.Checked = True
            Else
                ExibeValor.Checked = True
            End If

            InfoCompl.Text = BeltaRex.Variaveis.ConfigSoma.InfoCompl

            ' The body comes from the separate store written by GravaCorpoEmail, not from the
            ' option file.
            TextoBoleto.Text = BeltaRex.UtilNFe.LeCorpoEmail()

            If Tempo.Length > 0 Then
                Espera.Text = BeltaRex.Variaveis.ConfigSoma.Espera

            End If

            ' A saved printer replaces the default chosen by Carrega_ImpressoraPadrao only when it
            ' is neither Nothing nor empty.
            If Not BeltaRex.Variaveis.ConfigSoma.ImpressoraPadrao Is Nothing Then
                If BeltaRex.Variaveis.ConfigSoma.ImpressoraPadrao.Length > 0 Then
                    CboImpressoraPadrao.Text = BeltaRex.Variaveis.ConfigSoma.ImpressoraPadrao
                End If
            End If


            ' The logo is loaded only when the saved path points to an existing file.
            ' Image.FromFile keeps that file open for as long as the image lives.
            If ArquivoLogo.Text.Length > 0 Then
                If System.IO.File.Exists(ArquivoLogo.Text) = True Then
                    ArquivoLogo.Text = ArquivoLogo.Text
                    LogoIMG.Image = Image.FromFile(ArquivoLogo.Text)

                End If

            End If


            ' The schema location comes from the database, not from the option file, and is
            ' written back by Salva_Local_Schema on save.
            LocalSchema.Text = DAONOTA.Recupera_Local_Schema()

        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

    End Sub

    Private Sub Boleto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Boleto.SelectedIndexChanged

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub Espera_TextChanged(sender As Object, e As EventArgs) Handles Espera.TextChanged

    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click

    End Sub

    Private Sub BloqueiaNumeroNota_CheckedChanged(sender As Object, e As EventArgs) Handles BloqueiaNumeroNota.CheckedChanged

    End Sub

    Private Sub InfoCompl_TextChanged(sender As Object, e As EventArgs) Handles InfoCompl.TextChanged

    End Sub

    Private Sub GroupBox6_Enter(sender As Object, e As EventArgs) Handles GroupBox6.Enter

    End Sub

    ''' <summary>
    ''' Checking the box fills Pagina with a fixed page address and forces BuscaPedidoTXT and
    ''' CodigoManual on. Unchecking it clears Pagina and BuscaPedidoTXT but leaves CodigoManual as
    ''' it was.
    ''' </summary>
    Private Sub PesquisaQualator_CheckedChanged(sender As Object, e As EventArgs) Handles PesquisaQualator.CheckedChanged

        If PesquisaQualator.Checked = True Then
            Pagina.Text = "http://www.pedidosvenda.example/Views/Comunicacao/pesquisavenda.aspx"
            BuscaPedidoTXT.Checked = True
            CodigoManual.Checked = True

        Else
            Pagina.Text = ""
            BuscaPedidoTXT.Checked = False

        End If

    End Sub

    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click

    End Sub

    Private Sub Label15_Click(sender As Object, e As EventArgs) Handles Label15.Click

    End Sub

    Private Sub BuscaPedidoTXT_CheckedChanged(sender As Object, e As EventArgs) Handles BuscaPedidoTXT.CheckedChanged

    End Sub

    ''' <summary>
    ''' Opens the file dialog on the current logo path and limits it to four image extensions. On
    ''' OK, the path and preview are updated. ArquivoLogo is changed before the image is loaded.
    ''' </summary>
    Private Sub CmdLocaliza_Click(sender As Object, e As EventArgs) Handles CmdLocaliza.Click

        If ArquivoLogo.Text.Length > 0 Then
            Localizar.FileName = ArquivoLogo.Text
        End If

        Localizar.DefaultExt = "Jpg"
        Localizar.Filter = "Imagens (*.Jpg;*.bmp;*.gif;*.wmf)|*.Jpg;*.bmp;*.gif;*.wmf"
        Localizar.Title = "Localizar Logo Tipo"

        If Localizar.ShowDialog() = DialogResult.OK AndAlso Localizar.FileNames.Length > 0 Then

            ArquivoLogo.Text = Localizar.FileName
            ' The old image is kept until the new one is assigned, then disposed. This way the
            ' picture box never shows a disposed image, and the old image's file is released.
            Dim ImagemAnterior As Image = LogoIMG.Image
            LogoIMG.Image = Image.FromFile(Localizar.FileName)
            If ImagemAnterior IsNot Nothing Then ImagemAnterior.Dispose()

        End If


    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles LocalSchema.TextChanged

    End Sub

    Private Sub Label18_Click(sender As Object, e As EventArgs) Handles Label18.Click

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles OptUnife.CheckedChanged

    End Sub

    Private Sub Label23_Click(sender As Object, e As EventArgs) Handles Label23.Click

    End Sub

    Private Sub Vencimento_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles Vencimento.MaskInputRejected

    End Sub

    ''' <summary>
    ''' Checks the certificate fields in order: CNPJ, name, serial, a parseable expiry and an expiry
    ''' not in the past. It stops at the first failure with a message. It then builds a record from
    ''' the boxes and saves it. Only the seven fields set below are filled; the search routine also
    ''' sets Base64, password and thumbprint.
    ''' </summary>
    Sub SalvaCertificado()

        Try

            Dim Utilitario As AcessoDados.AcessoAdoNet
            Utilitario = AcessoDados.AcessoAdoNet.Inicia

            If Utilitario.Utilitarios.ValidaCNPJ(CNPJ.Text) = False Then

                MsgBox("CNPJ emitente inválido.", vbInformation + vbOKOnly, "Aviso")
                CNPJ.Focus()
                Exit Sub

            End If

            If CboNome.Text.Length = 0 Then
                MsgBox("Nome do emitente inválido.", vbInformation + vbOKOnly, "Aviso")
                CboNome.Focus()
                Exit Sub
            End If

            If SerieCertificado.Text.Length = 0 Then

                MsgBox("Certificado não localizado.", vbInformation + vbOKOnly, "Aviso")
                Exit Sub

            End If

            If Not IsDate(Vencimento.Text) Then

                MsgBox("Vencimento do Certificado inválido.", vbInformation + vbOKOnly, "Aviso")
                Exit Sub

            End If

            ' Compared with Today, which has no time part, so an expiry dated today still passes,
            ' while one dated yesterday is rejected.
            If CDate(Vencimento.Text) < Today Then

                MsgBox("Certificado vencido.", vbInformation + vbOKOnly, "Aviso")
                Exit Sub

            End If

            Dim CertificadoPers As New BeltaRex.Percistencia.Certificado
            CertificadoPers.CNPJ = CNPJ.Text
            CertificadoPers.CSC = CSC.Text
            CertificadoPers.Hora = Hora.Text
            CertificadoPers.Nome = CboNome.Text
            CertificadoPers.Serie = SerieCertificado.Text
            CertificadoPers.Token = Token.Text
            CertificadoPers.Vencimento = CDate(Vencimento.Text)

            Dim AdoCertificado As New BeltaRex.ADO.AdoCertificado(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")

            If AdoCertificado.Salvar(CertificadoPers) = False Then
                MsgBox("O certificado não foi gravado. Confira os dados e tente novamente.", vbExclamation + vbOKOnly, "Aviso")
            End If

        Catch ex As Exception
            MsgBox(ex.Message(), MsgBoxStyle.Information, "Erro Encontrado")

        End Try

    End Sub

    ''' <summary>
    ''' Looks for the certificate for the CNPJ in the installed store first, using the form as the
    ''' dialog owner, and falls back to a file lookup. A found certificate is copied into a new
    ''' record, placed at item 0, shown in the boxes and saved at once. Senha, as it stands after
    ''' the lookup, is used for the export and stored.
    ''' </summary>
    Private Sub Pesquisar_Certificado_Instalado_Arquivo()

        Try
            Dim Certificado As New ComunicaoSefaz.CertificadoDigital(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            Dim objCertificado As New Security.Cryptography.X509Certificates.X509Certificate2
            Dim Senha As String = ""
            Dim strBinario As String = ""
            Dim strSerie As String = ""
            Dim ThumBprint As String = ""
            Dim CertOK As Boolean = False

            objCertificado = Certificado.Exibe_Certificados_Instalado(CNPJ.Text, Me, Senha)

            If objCertificado IsNot Nothing Then ' Ok, achou no repositorio
                CertOK = True

                ' When Certificado_A3 reports True, no binary is kept. Otherwise, the certificate
                ' is exported as PFX with Senha and stored as Base64 text.
                If ComunicaoSefaz.CertificadoDigital.Certificado_A3(objCertificado) Then
                    strBinario = ""
                Else 'Neste caso o Certificado é A1

                    strBinario = Convert.ToBase64String(objCertificado.Export(Security.Cryptography.X509Certificates.X509ContentType.Pfx, Senha))

                End If
            Else ' Procura o Certificado nos arquivos do computador
                objCertificado = Certificado.Exibe_Certificados_Arquivo(CNPJ.Text, Senha)
                If objCertificado IsNot Nothing Then ' Ok, achou o certificado
                    CertOK = True
                    If ComunicaoSefaz.CertificadoDigital.Certificado_A3(objCertificado) Then
                        strBinario = ""
                    Else
                        strBinario = Convert.ToBase64String(objCertificado.Export(Security.Cryptography.X509Certificates.X509ContentType.Pfx, Senha))
                    End If

                End If
            End If
            If CertOK Then ' Insere os dados de certificado no banco de dados
                strSerie = objCertificado.SerialNumber
                ThumBprint = objCertificado.Thumbprint ' Thumbprint - Impressão Digital
                ' The subject text before the first comma is split on colons. Part 0 without "CN="
                ' becomes the name, and the last part becomes the CNPJ. "CN=ABC:123, OU=X" gives
                ' Nome "ABC" and CNPJ "123". A subject with no colon gives one part, so "CN=ABC"
                ' yields Nome "ABC" and CNPJ "CN=ABC".
                Dim Pedacos As String() = objCertificado.Subject.Split(","c)(0).Split(":"c)
                ' An empty token defaults to "000001", written to the box so it is also saved
                ' later.
                If Token.Text.Length = 0 Then
                    Token.Text = "000001"
                End If
                Dim CertificadPers As New BeltaRex.Percistencia.Certificado
                With CertificadPers

                    .CSC = CSC.Text
                    .Serie = strSerie
                    ' The expiry date is parsed from the expiration string with CDate, and the
                    ' time is formatted separately from NotAfter.
                    .Vencimento = CDate(objCertificado.GetExpirationDateString())
                    .Hora = Format(objCertificado.NotAfter, "HH:mm:ss")
                    .Nome = Pedacos(0).Replace("CN=", "")
                    .CNPJ = Pedacos(Pedacos.Length - 1)
                    .Base64 = strBinario
                    .CSC = CSC.Text
                    .Token = Token.Text
                    .Senha_Certificado = Senha
                    .Thumbprint = ThumBprint
                End With

                ' Either way, item 0 afterwards is the record just built, which is what
                ' CMDSalvar_Click later reads.
                If ListaCertificado.Count > 0 Then
                    ListaCertificado.Item(0) = CertificadPers
                Else

                    ListaCertificado.Add(CertificadPers)
                End If

                CNPJ.Text = ListaCertificado.Item(0).CNPJ
                CboNome.Text = ListaCertificado.Item(0).Nome
                SerieCertificado.Text = ListaCertificado.Item(0).Serie
                ' The Date is turned into text using the current culture, and CalculaDias parses
                ' that text back.
                Vencimento.Text = ListaCertificado.Item(0).Vencimento
                Hora.Text = ListaCertificado.Item(0).Hora
                Me.Thumbprint.Text = ListaCertificado.Item(0).Thumbprint
                CalculaDias()
                ' Saved immediately. An exception re-raised by Salva_Certificado is caught below
                ' and shown in full.
                Salva_Certificado(ListaCertificado.Item(0))

            End If
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Saves one certificate record and reports success or failure in a message box. Exceptions are
    ''' re-raised so the caller's handler decides how to show them.
    ''' </summary>
    Private Sub Salva_Certificado(ByVal Lista As BeltaRex.Percistencia.Certificado)

        Try

            Dim AdoCertificado As New BeltaRex.ADO.AdoCertificado(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            If AdoCertificado.Salvar(Lista) = True Then

                MsgBox("Salvo com sucesso!", vbInformation + vbOKOnly, "Aviso")
            Else
                MsgBox("O certificado não foi gravado. Confira os dados e tente novamente.", vbExclamation + vbOKOnly, "Aviso")
            End If


        Catch ex As Exception
            Throw

        End Try

    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint

    End Sub

    ''' <summary>
    ''' Fetches a certificate by CNPJ and fills the boxes from it. A Nothing result fails at the
    ''' subject split, before any box changes. A subject with no colon fails only at Pedacos(1),
    ''' after serial, expiry, thumbprint, time and name are filled. Both failures show the same
    ''' message.
    ''' </summary>
    Sub BuscaCertificado()

        Dim Certificados As System.Security.Cryptography.X509Certificates.X509Certificate2 = New ComunicaoSefaz.CertificadoDigital(BeltaRex.UtilNFe.Gl_SistemaImplementado, BeltaRex.UtilNFe.Gl_SistemaImplementado).RecuperaCertificado(CNPJ.Text, "")

        Try
            Dim Pedacos As String() = Certificados.Subject.Split(","c)(0).Split(":"c)

            SerieCertificado.Text = Certificados.SerialNumber
            Vencimento.Text = Certificados.GetExpirationDateString()
            Thumbprint.Text = Certificados.Thumbprint
            Hora.Text = Format(Certificados.NotAfter, "HH:mm:ss")
            CalculaDias()

            CboNome.Text = Pedacos(0).Replace("CN=", "")
            ' This takes the second part, whereas Pesquisar_Certificado_Instalado_Arquivo takes
            ' the last part, so the two differ when the first segment has more than one colon.
            CNPJ.Text = Pedacos(1)


        Catch ex As Exception
            MsgBox("Certificado não Selecionado", vbInformation + vbOKOnly, "Aviso")
        End Try


    End Sub

    ''' <summary>
    ''' Clicking this label runs the full lookup, which ends by saving the certificate it finds.
    ''' </summary>
    Private Sub Label77_Click(sender As Object, e As EventArgs) Handles Label77.Click
        Pesquisar_Certificado_Instalado_Arquivo()
    End Sub

    Private Sub Label76_Click(sender As Object, e As EventArgs) Handles Label76.Click
    End Sub

    ''' <summary>
    ''' Counts whole days from now to the expiry and adds one. With the expiry exactly three days
    ''' after the current moment, DateDiff gives 3 and the box shows 4. A past expiry gives zero or
    ''' a negative number. The caller must make sure Vencimento holds a date.
    ''' </summary>
    Sub CalculaDias()
        Dias.Text = DateDiff(DateInterval.Day, Date.Now, CDate(Vencimento.Text)) + 1

    End Sub

    ''' <summary>
    ''' Refreshes the day count only when the expiry text parses as a date, since CalculaDias itself
    ''' does no check.
    ''' </summary>
    Private Sub CboNome_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboNome.SelectedIndexChanged
        If IsDate(Vencimento.Text) Then
            CalculaDias()
        End If
    End Sub

    Private Sub CMDSalvar_Click_1()

    End Sub

    Private Sub Label77_Click_1()

    End Sub

    Private Sub Panel2_Paint()

    End Sub

End Class
