' Handles the certificate, invoice series, printer, NFC-e terminal, MDF-e and NFS-e sections of
' the configuration form. The chosen certificate lives in the first entry of the form-level
' ListaCertificado. The certificate search fills or creates that entry, copies it into the text
' boxes and saves it. The save button later checks the boxes and saves the same entry again, with
' CNPJ, CSC and Token taken from the form. Printers are added to the grid's list and the whole
' list is rewritten to a per-user text file, while NFC-e settings go to a terminal .ini file and a
' TEFConfig record, and the loaders copy the first stored record of each configuration into the
' controls.
Imports System
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Security.Cryptography
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports AcessoDados


Partial Public Class FrmConfiguracao
    Inherits System.Windows.Forms.Form

#Region "DadosCertificado"

    ''' <summary>
    ''' Checks run in a fixed order and the first failure shows a message and returns without
    ''' saving. Only after all of them pass is the first certificate entry saved, with CNPJ, CSC and
    ''' Token overwritten from the form. Any exception ends the handler with no message.
    ''' </summary>
    Private Sub CmdSalvaCertificado_Click(sender As Object, e As EventArgs) Handles CmdSalvaCertificado.Click
        Try

            ' ListaCertificado is filled by Pesquisar_Certificado_Instalado_Arquivo, so this fails
            ' until a certificate has been picked in this session.
            If ListaCertificado.Count = 0 Then
                MsgBox("Certificado não localizado.", MsgBoxStyle.Information, "Aviso")
                Return
            End If

            If AcessoAdoNet.Inicia.Utilitarios.ValidaCNPJ(CNPJ.Text) = False Then
                MsgBox("CNPJ emitente inválido.", MsgBoxStyle.Information, "Aviso")
                CNPJ.Focus()
                Return
            End If
            If CboNome.Text.Length = 0 Then
                MsgBox("Nome do emitente inválido.", MsgBoxStyle.Information, "Aviso")
                CboNome.Focus()
                Return
            End If
            If SerieCertificado.Text.Length = 0 Then
                MsgBox("Certificado não localizado.", MsgBoxStyle.Information, "Aviso")
                Return
            End If
            ' Vencimento holds the text from GetExpirationDateString or from the stored record, so
            ' IsDate and CDate parse it with the current culture.
            If Not IsDate(Vencimento.Text) Then
                MsgBox("Vencimento do Certificado inválido.", MsgBoxStyle.Information, "Aviso")
                Return
            End If
            ' Only the date part is compared, so a certificate expiring today still passes: for
            ' example, a Vencimento of today at 23:59 is not less than Date.Today.
            If CDate(Vencimento.Text) < Date.Today Then
                MsgBox("Certificado vencido.", MsgBoxStyle.Information, "Aviso")
                Return
            End If
            If ListaCertificado.Count > 0 Then
                ListaCertificado(0).CNPJ = CNPJ.Text
                ListaCertificado(0).CSC = CSC.Text
                ListaCertificado(0).Token = Token.Text
            End If

            Salva_Certificado(ListaCertificado(0))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CertificandoFind_Paint(sender As Object, e As PaintEventArgs)

    End Sub

#End Region

#Region "pagOutros"
    ''' <summary>
    ''' Validates type, series and number, stores the entry through AdoSerie, then reloads the
    ''' series grid and clears the inputs. When SalvaNumeroNF returns False, nothing is cleared and
    ''' no message is shown.
    ''' </summary>
    Private Sub CmdSalvarSerie_Click(sender As Object, e As EventArgs) Handles CmdSalvarSerie.Click
        Try

            If Tipo.Text.Length = 0 Then
                MsgBox("Tipo de NF inválido.", MsgBoxStyle.Information, "Aviso")
                Tipo.Focus()
                Return
            End If
            If Serie.Text.Length = 0 Then
                MsgBox("Série de NF inválido.", MsgBoxStyle.Information, "Aviso")
                Serie.Focus()
                Return
            End If
            If Not IsNumeric(Serie.Text) Then
                MsgBox("Série de NF inválido.", MsgBoxStyle.Information, "Aviso")
                Serie.Focus()
                Return
            End If
            If NumeroNF.Text.Length = 0 Then
                MsgBox("Número da NF inválido.", MsgBoxStyle.Information, "Aviso")
                NumeroNF.Focus()
                Return
            End If
            If Not IsNumeric(NumeroNF.Text) Then
                MsgBox("Número da NF inválido.", MsgBoxStyle.Information, "Aviso")
                NumeroNF.Focus()
                Return
            End If
            Dim Item As New BeltaRex.Percistencia.SerieNF
            Item.Tipo = Tipo.Text
            ' The series is kept as the typed text. Only the number is converted to Integer.
            Item.Serie = Serie.Text
            ' IsNumeric accepts decimals and large values. CInt rounds to even, so "2.5" stores 2.
            ' A value beyond Integer range throws, and the Catch ends the handler without saving
            ' and shows the error.
            Item.NumeroNF = CInt(NumeroNF.Text)
            Dim Ado As New BeltaRex.ADO.AdoSerie(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)

            ' The grid is reloaded only after a successful save, so it reflects what was stored.
            If Ado.SalvaNumeroNF(Item) Then
                CarregaSerieNF()
                Tipo.Text = ""
                Serie.Text = ""
                NumeroNF.Text = ""
                MsgBox("Salvo com sucesso!", MsgBoxStyle.Information, "Aviso")
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Salvando os Dados:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up stored certificates by the chosen name, passed as the third argument of Lista, and
    ''' fills the boxes from the first match. ListaCertificado itself is not changed, so a later
    ''' save still sends its first entry, with only CNPJ, CSC and Token taken from these boxes.
    ''' </summary>
    Private Sub CboNome_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboNome.SelectedIndexChanged

        If CboNome.Text.Trim.Length > 0 Then
            Dim ado As New BeltaRex.ADO.AdoCertificado(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            Dim Item As List(Of Percistencia.Certificado) = ado.Lista("", "", CboNome.Text, False)
            If Item.Count > 0 Then
                SerieCertificado.Text = Item(0).Serie
                Vencimento.Text = Item(0).Vencimento
                Hora.Text = Item(0).Hora
                ' CalculaDias runs after Vencimento and Hora have been filled with the selected
                ' record's values.
                CalculaDias()
                CNPJ.Text = Item(0).CNPJ
                CSC.Text = Item(0).CSC
                Token.Text = Item(0).Token

            End If

        End If
    End Sub


#End Region
    ''' <summary>
    ''' Me.Cursor changes the cursor for the whole form, so MouseLeave below has to restore the
    ''' default.
    ''' </summary>
    Private Sub Panel1_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel1.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub Panel1_MouseLeave(sender As Object, e As EventArgs) Handles Panel1.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds the typed printer to the grid's list and rewrites the whole list to a per-user file.
    ''' For the Windows user caixa1, the file is ConfigImpressoraNFCcaixa1.ini in the application
    ''' folder. Any exception, including a grid DataSource that is not a List(Of ConfImpressora),
    ''' ends the handler with no message.
    ''' </summary>
    Private Sub CmdLancar_Click(sender As Object, e As EventArgs) Handles CmdSalvaNFCImpressora.Click
        Try
            Dim processa As New AcessoDados.ProcessaArquivosIni
            Dim Item As New BeltaRex.Percistencia.ConfImpressora
            Dim Dado As String = ""

            ListaI = New List(Of ConfImpressora)

            If Not IsNothing(Grid.DataSource) Then
                ' The list bound to the grid is reused, so the new printer is appended to the rows
                ' already shown rather than replacing them.
                ListaI = Grid.DataSource
            End If

            ' A non-numeric column count falls back to 62. CInt then rounds decimals to even, so
            ' "62.5" becomes 62.
            If Not IsNumeric(TxtColunas.Text) Then
                TxtColunas.Text = 62
            End If

            Dado = LNome.Text & "|" & ModeloImp.Text & "|" & LPorta.Text & "|" & LPadrao.Checked

            Item.Impressora = LNome.Text
            Item.ImpressoraConfig = ModeloImp.Text
            Item.ImpressoraPadrao = LPadrao.Checked
            Item.ImpressoraPorta = LPorta.Text
            Item.Colunas = CInt(TxtColunas.Text)
            ListaI.Add(Item)
            ' Clearing DataSource before binding again makes the grid show the added row, because
            ' a List does not raise change notifications.
            Grid.DataSource = Nothing
            Grid.Refresh()
            Grid.AutoGenerateColumns = False
            Grid.DataSource = ListaI
            Grid.Refresh()
            Dado = ""
            ' Rebuilds the file text from the full list, one line per printer in the form
            ' Nome|Config|Porta|Padrao|Colunas, with the Boolean written as True or False. Lines
            ' are joined with CRLF.
            For i As Integer = 0 To ListaI.Count - 1

                If Dado.Length > 0 Then
                    Dado += vbCrLf
                End If
                Dado += ListaI(i).Impressora & "|" & ListaI(i).ImpressoraConfig & "|" & ListaI(i).ImpressoraPorta & "|" & ListaI(i).ImpressoraPadrao & "|" & ListaI(i).Colunas
            Next i

            GravaArquivoNCF(Application.StartupPath & "\" & "ConfigImpressoraNFC" & System.Environment.UserName & ".ini", Dado)
            LNome.Text = ""
            ModeloImp.Text = ""
            LPorta.Text = ""
            TxtColunas.Text = 62
            LPadrao.Checked = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the NFC-e terminal settings. Terminal and series go to ConfigPDVNFC-e.ini, and the
    ''' remaining options go into a TEFConfig record saved through AdoTEFConfig. The form is
    ''' reloaded from the database only when TEF is off.
    ''' </summary>
    Private Sub CmdSalvaNFCGeral_Click(sender As Object, e As EventArgs) Handles CmdSalvaNFCGeral.Click
        Try

            If TransmitirEmContigencia.Checked Then
                ' Contingency transmission requires a justification of at least 15 characters, so
                ' 14 characters are refused before anything is written.
                If JustificativaContigencia.TextLength < 15 Then
                    MsgBox("Para NFC-e em Contigencia, a Justificativa deve Conter no Mínimo 15(Quinze) Caracteres.", MsgBoxStyle.Information, "Aviso")
                    Return
                End If
            End If

            Dim Caminho As String = Application.StartupPath

            ' Adds the separator only when the startup path lacks one, so the path never gets a
            ' doubled backslash.
            If Strings.Right(Caminho, 1) <> "\" Then
                Caminho += "\"
            End If
            Caminho += "ConfigPDVNFC-e.ini"
            ' The .ini file is written as plain text ("Terminal|Serie" plus a line break) before
            ' the record is built, so it is already replaced even if the database save below
            ' fails.
            GravaArquivoNFCTerminal(Caminho, Terminal.Text & "|" & SerieTerminal.Text, False)
            Dim Item As New BeltaRex.Percistencia.TEFConfig

            ' A non-numeric code becomes 0. Otherwise the typed code is passed to Gravar
            ' unchanged.
            If Not IsNumeric(CodNFC.Text) Then
                Item.Codigo = 0
            Else
                Item.Codigo = CLng(CodNFC.Text)
            End If

            Item.FrentePDV = FrentePDV.Checked
            Item.NaoVinculaOrcamento = NaoVinculaOrcamento.Checked
            Item.ClientePadrao = ClientePadrao.SelectedValue
            Item.Estoque = Estoque.Checked
            Item.EstoqueFiscal = EstoqueFiscal.Checked
            Item.PrecoAlternativo = PrecoAlternativo.Checked
            Item.NaoRateiaDesconto = NaoRateiaDesconto.Checked

            Item.ImprimirInsumos = ImprimirInsumos.Checked
            Item.BaixaEstoqueInsumo = BaixaEstoqueInsumo.Checked
            Item.BaixaEstoqueProdutoPrincipal = BaixaEstoqueProdutoPrincipal.Checked
            Item.PesquisaConcomitante = PesquisaConcomitante.Checked
            Item.UsaBalanca = Balanca.Checked
            Item.UsaGaveta = Gaveta.Checked
            Item.Filizola = Filizola.Checked
            Item.Toledo = Toledo.Checked
            Item.PortaBalanca = PortaBalanca.Text
            Item.BitP = BitP.Text
            Item.BaudRate = BaudRate.Text
            Item.ModeloImpressora = ModeloImpressora.Text
            ' TempoEspera (30) and Tentativas (2) are fixed values, not read from the form.
            Item.TempoEspera = 30
            Item.ExibirOperadoraCartao = ExibirOperadoraCartao.Checked

            Item.ExibirEstoqueNormal = ExibirEstoqueNormal.Checked
            Item.Tentativas = 2
            Item.JustificativaContigencia = JustificativaContigencia.Text
            Item.TransmitirEmContigencia = TransmitirEmContigencia.Checked

            Item.JustificativaCancelamento = JustificativaCancelamento.Text
            Item.SenhaSupervidor = SenhaSupervidor.Text
            Item.SenhaCancelamentoVenda = SenhaCancelamentoVenda.Text
            Item.SenhaBaixaCR = SenhaBaixaCR.Text
            Item.SenhaExclusaoItem = SenhaExclusaoItem.Text
            Item.SenhaFechamentoCaixa = SenhaFechamentoCaixa.Text
            Item.SenhaGaveta = SenhaGaveta.Text
            Item.SenhaReimpressao = SenhaReimpressao.Text
            Item.SenhaTrocaMercadoria = SenhaTrocaMercadoria.Text
            Item.DanfePadraoWindows = DanfePadraoWindows.Checked
            Item.MensagemRodape = MSGNfc.Text

            Item.ImprimirViaAssinatua = ImprimirViaAssinatua.Checked
            Item.QuestionarImpressao = OptQuestionarImpressao.Checked
            Item.BloqueaVendaSemEstoque = BloqueaVendaSemEstoque.Checked
            Item.Permitir_Emitir_Com_Estoque_Existente = Permitir_Emitir_Com_Estoque_Existente.Checked
            Item.Emitir_Somente_Produto_Com_Estoque = Emitir_Somente_Produto_Com_Estoque.Checked
            Item.MostrarCustoVenda = MostrarCustoVenda.Checked


            Item.ExigirCadastroCheque = ExigirCadastroCheque.Checked
            Item.QuantidadePadraoUM = QuantidadePadraoUM.Checked
            Item.NaoPermitirContigencia = OptNaoPermitirContigencia.Checked
            ' Defaults are written back into the boxes, 6 characters for the scale code and 0 for
            ' the maximum discount, so the form shows the values that were saved.
            If Not IsNumeric(QuantCaracteresCodProdutoBalanca.Text) Then
                QuantCaracteresCodProdutoBalanca.Text = 6
            End If
            Item.QuantCaracteresCodProdutoBalanca = QuantCaracteresCodProdutoBalanca.Text
            If Not IsNumeric(PercMaximo.Text) Then
                PercMaximo.Text = 0
            End If
            Item.PercDescontoMaximo = PercMaximo.Text

            Item.LimitarCredito = OptLimitarCredito.Checked
            Item.TransmissaoUNIFE = False
            Item.UtilizaTEF = OptUtilizaTef.Checked

            Dim ado As New BeltaRex.ADO.AdoTEFConfig(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            ' With TEF on, the terminal's TEF setup is checked and the result is added to the
            ' success message. Only the TEF-off branch reloads the form through
            ' CarregaConfiguracaoNFC.
            If ado.Gravar(Item) Then
                If Item.UtilizaTEF Then
                    If Not Verifica_Tef_Configurado(Terminal.Text, Me) Then
                        MsgBox("Registro salvo com Sucesso." & vbCr & vbCr & "TEF NÃO CONFIGURADO", MsgBoxStyle.Information, "Aviso")
                        Exit Sub
                    Else
                        MsgBox("Registro salvo com Sucesso." & vbCr & vbCr & "TEF CONFIGURADO COM SUCESSO", MsgBoxStyle.Information, "Aviso")
                    End If
                Else

                    CarregaConfiguracaoNFC()
                    MsgBox("Registro salvo com Sucesso.", MsgBoxStyle.Information, "Aviso")
                End If
            Else
                MsgBox("O Registro não foi salvo.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Salvando os Dados:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the TEFConfig records and copies the first one into the controls. When there is no
    ''' record, only CodNFC is cleared through LimpaFormNFC, and every other control keeps its
    ''' current value.
    ''' </summary>
    Sub CarregaConfiguracaoNFC()
        Try

            Dim Ado As New BeltaRex.ADO.AdoTEFConfig(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            Dim ListaTEFConfig As List(Of TEFConfig) = Ado.Pesquisar(0)
            If ListaTEFConfig.Count > 0 Then
                CodNFC.Text = ListaTEFConfig(0).Codigo
                FrentePDV.Checked = ListaTEFConfig(0).FrentePDV
                NaoVinculaOrcamento.Checked = ListaTEFConfig(0).NaoVinculaOrcamento
                ClientePadrao.SelectedValue = ListaTEFConfig(0).ClientePadrao
                Estoque.Checked = ListaTEFConfig(0).Estoque
                EstoqueFiscal.Checked = ListaTEFConfig(0).EstoqueFiscal
                PrecoAlternativo.Checked = ListaTEFConfig(0).PrecoAlternativo
                NaoRateiaDesconto.Checked = ListaTEFConfig(0).NaoRateiaDesconto
                ImprimirInsumos.Checked = ListaTEFConfig(0).ImprimirInsumos
                BaixaEstoqueInsumo.Checked = ListaTEFConfig(0).BaixaEstoqueInsumo
                BaixaEstoqueProdutoPrincipal.Checked = ListaTEFConfig(0).BaixaEstoqueProdutoPrincipal
                PesquisaConcomitante.Checked = ListaTEFConfig(0).PesquisaConcomitante
                Gaveta.Checked = ListaTEFConfig(0).UsaGaveta
                Balanca.Checked = ListaTEFConfig(0).UsaBalanca
                Filizola.Checked = ListaTEFConfig(0).Filizola
                Toledo.Checked = ListaTEFConfig(0).Toledo
                PortaBalanca.Text = ListaTEFConfig(0).PortaBalanca
                BitP.Text = ListaTEFConfig(0).BitP
                BaudRate.Text = ListaTEFConfig(0).BaudRate
                ModeloImpressora.Text = ListaTEFConfig(0).ModeloImpressora
                ' Terminal and SerieTerminal are loaded from the record here, while
                ' CmdSalvaNFCGeral_Click writes them only to the .ini file.
                Terminal.Text = ListaTEFConfig(0).Terminal
                SerieTerminal.Text = ListaTEFConfig(0).SerieTerminal
                ExibirOperadoraCartao.Checked = ListaTEFConfig(0).ExibirOperadoraCartao
                JustificativaContigencia.Text = ListaTEFConfig(0).JustificativaContigencia
                TransmitirEmContigencia.Checked = ListaTEFConfig(0).TransmitirEmContigencia
                JustificativaCancelamento.Text = ListaTEFConfig(0).JustificativaCancelamento
                SenhaSupervidor.Text = ListaTEFConfig(0).SenhaSupervidor

                SenhaReimpressao.Text = ListaTEFConfig(0).SenhaReimpressao
                SenhaGaveta.Text = ListaTEFConfig(0).SenhaGaveta
                SenhaFechamentoCaixa.Text = ListaTEFConfig(0).SenhaFechamentoCaixa

                SenhaExclusaoItem.Text = ListaTEFConfig(0).SenhaExclusaoItem
                SenhaCancelamentoVenda.Text = ListaTEFConfig(0).SenhaCancelamentoVenda
                SenhaBaixaCR.Text = ListaTEFConfig(0).SenhaBaixaCR
                SenhaTrocaMercadoria.Text = ListaTEFConfig(0).SenhaTrocaMercadoria
                DanfePadraoWindows.Checked = ListaTEFConfig(0).DanfePadraoWindows
                MSGNfc.Text = ListaTEFConfig(0).MensagemRodape

                ImprimirViaAssinatua.Checked = ListaTEFConfig(0).ImprimirViaAssinatua
                OptQuestionarImpressao.Checked = ListaTEFConfig(0).QuestionarImpressao
                BloqueaVendaSemEstoque.Checked = ListaTEFConfig(0).BloqueaVendaSemEstoque
                Permitir_Emitir_Com_Estoque_Existente.Checked = ListaTEFConfig(0).Permitir_Emitir_Com_Estoque_Existente
                Emitir_Somente_Produto_Com_Estoque.Checked = ListaTEFConfig(0).Emitir_Somente_Produto_Com_Estoque

                MostrarCustoVenda.Checked = ListaTEFConfig(0).MostrarCustoVenda

                ExigirCadastroCheque.Checked = ListaTEFConfig(0).ExigirCadastroCheque
                QuantidadePadraoUM.Checked = ListaTEFConfig(0).QuantidadePadraoUM
                PercMaximo.Text = ListaTEFConfig(0).PercDescontoMaximo
                OptLimitarCredito.Checked = ListaTEFConfig(0).LimitarCredito
                QuantCaracteresCodProdutoBalanca.Text = ListaTEFConfig(0).QuantCaracteresCodProdutoBalanca
                ExibirEstoqueNormal.Checked = ListaTEFConfig(0).ExibirEstoqueNormal
                OptNaoPermitirContigencia.Checked = ListaTEFConfig(0).NaoPermitirContigencia
                OptUtilizaTef.Checked = ListaTEFConfig(0).UtilizaTEF

            Else
                LimpaFormNFC()
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro buscando os dados da Configuração TEF:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try
    End Sub
#Region "Config-MDFe"

    ''' <summary>
    ''' Loads the MDF-e settings into the form-level ListaConfig_MDFe and shows its first entry. An
    ''' empty result leaves the controls unchanged, and errors are ignored.
    ''' </summary>
    Private Sub CarregaConfiguracao_MDFe()
        Try
            Dim ado As New BeltaRex.ADO.AdoConfiguracao(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            ListaConfig_MDFe = ado.RecuperaConfiguracao_MDFe
            If ListaConfig_MDFe.Count > 0 Then
                OptModoHomologacao_MDFe.Checked = ListaConfig_MDFe(0).Homologacao_MDFe
                LocalShemaMDFe.Text = ListaConfig_MDFe(0).LocalArquivoSchema_MFDe
                LocalArquivoXMLMDFe.Text = ListaConfig_MDFe(0).LocalArquivoXML_MDFe
                RNTRC.Text = ListaConfig_MDFe(0).RNTRC
                CIOT.Text = ListaConfig_MDFe(0).CIOT
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Config-NFSe"

    ''' <summary>
    ''' Same pattern as the MDF-e loader, applied to ListaConfig_NFSe and the NFS-e controls.
    ''' </summary>
    Private Sub CarregaConfiguracao_NFSe()
        Try
            Dim ado As New BeltaRex.ADO.AdoConfiguracao(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            ListaConfig_NFSe = ado.RecuperaConfiguracao_NFSe
            If ListaConfig_NFSe.Count > 0 Then
                OptModoHomologacao_NFSe.Checked = ListaConfig_NFSe(0).Homologacao_NFSe
                LocalShemaNFSe.Text = ListaConfig_NFSe(0).LocalArquivoSchema_NFSe
                LocalArquivoXMLNFSe.Text = ListaConfig_NFSe(0).LocalArquivoXML_NFSe
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
    Public Sub LimpaFormNFC()
        Try
            CodNFC.Text = ""

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' With Binario True, the string is written in BinaryFormatter format. Otherwise it is written
    ''' as a text line. File.Create first creates the file or empties an existing one, so earlier
    ''' content is always replaced. Errors are ignored.
    ''' </summary>
    Private Sub GravaArquivoNFCTerminal(caminho As String, dados As String, Optional Binario As Boolean = True)
        'este método grava um arquivo binário e equivale ao Save do VB6
        Try
            Using fstream As FileStream = File.Create(caminho)
                fstream.Seek(0, SeekOrigin.End)
                If Binario Then
                    Dim formatter As New BinaryFormatter
                    formatter.Serialize(fstream, dados)
                    fstream.Close()
                Else
                    ' The create handle is closed before the StreamWriter opens the same path.
                    ' Otherwise opening it a second time would fail with the file in use.
                    fstream.Close()

                    If File.Exists(caminho) Then

                        'Abre um arquivo texto para escrita
                        Using F As New StreamWriter(caminho)


                            'Escreve uma string no arquivo
                            F.WriteLine(dados)

                            'Fecha o arquivo
                            F.Close()
                        End Using
                    End If
                End If

            End Using

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Empties or creates the file, then writes Dados as one text block followed by a line break.
    ''' Returns True on success. An IOException shows a message and returns False. Other exceptions,
    ''' such as access denied, reach the caller. If the file is not there after creation, the
    ''' function returns the default False.
    ''' </summary>
    Private Function GravaArquivoNCF(Caminho As String, Dados As String) As Boolean
        Try
            Using fs As FileStream = File.Create(Caminho)
                fs.Seek(0, SeekOrigin.End)
                fs.Close()
            End Using

            If File.Exists(Caminho) Then

                'Abre um arquivo texto para escrita
                Using arq As New StreamWriter(Caminho)
                    'Escreve uma string no arquivo
                    arq.WriteLine(Dados)
                    'Fecha o arquivo
                    arq.Close()
                End Using
                Return True
            End If

        Catch ex As System.IO.IOException
            MsgBox("Ocorreu o seguinte erro gravando a configuração da impressora:" & ex.Message, MsgBoxStyle.Information, "Aviso")
            Return False
        End Try
    End Function
#Region "ExcluiSerieNF"



    Private Sub GridSerie_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridSerie.CellContentClick

    End Sub

    ''' <summary>
    ''' Deletes the series whose code is in the fourth column (index 3) of the double-clicked row,
    ''' with no confirmation, then reloads the grid. A double-click on the header gives RowIndex -1,
    ''' so Rows(-1) throws and the Catch ends the handler with no message.
    ''' </summary>
    Private Sub GridSerie_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridSerie.CellDoubleClick
        Try


            Dim ItemRow As Integer = e.RowIndex
            Dim Cod As Integer = CInt(GridSerie.Rows(ItemRow).Cells(3).Value)
            Dim ado As New BeltaRex.ADO.AdoSerie(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            ado.Excluir(Cod)
            CarregaSerieNF()
        Catch ex As Exception

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Panel1 and Label15 both start the certificate search. Errors rethrown by the search are
    ''' shown here as "certificate not selected".
    ''' </summary>
    Private Sub Panel1_Click(sender As Object, e As EventArgs) Handles Panel1.Click
        Try
            Pesquisar_Certificado_Instalado_Arquivo()

        Catch ex As Exception
            MsgBox("Certificado não Selecionado", MsgBoxStyle.Information, "Aviso")
        End Try
    End Sub

    Private Sub Label15_Click(sender As Object, e As EventArgs) Handles Label15.Click
        Try
            Pesquisar_Certificado_Instalado_Arquivo()
        Catch ex As Exception
            MsgBox("Certificado não Selecionado", MsgBoxStyle.Information, "Aviso")
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the emitter's certificate among installed certificates first and falls back to a
    ''' certificate file. The one found is exported to Base64 PFX, its data is stored in the first
    ''' ListaCertificado entry, the form is updated and the entry is saved. If neither lookup
    ''' returns a certificate, nothing changes. Every error is rethrown to the caller.
    ''' </summary>
    Private Sub Pesquisar_Certificado_Instalado_Arquivo()
        Try
            Dim found As Boolean = False
            Dim Certificado As New CertificadoDigital(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            Dim cert As New X509Certificates.X509Certificate2

            Dim Senha_Certificado As String = ""
            Dim Base64 As String = ""

            ' Declaracoes.ListaEmitente must have at least one entry. Otherwise the Catch passes
            ' the error to the caller.
            cert = Certificado.Exibe_Certificados_Instalado(Declaracoes.ListaEmitente(0).CNPJ, Me, Senha_Certificado)
            If Not (cert Is Nothing) Then
                found = True
                ' Exporting as PFX includes the private key, so an installed certificate whose key
                ' is not exportable throws, and the error reaches the caller.
                Base64 = Convert.ToBase64String(cert.Export(Security.Cryptography.X509Certificates.X509ContentType.Pfx, Senha_Certificado))
            Else
                cert = Certificado.Exibe_Certificados_Arquivo(Declaracoes.ListaEmitente(0).CNPJ, Senha_Certificado)
                If Not (cert Is Nothing) Then
                    found = True
                    ' A certificate picked from a file is exported as PFX protected by Senha_Certificado.
                    Base64 = Convert.ToBase64String(cert.Export(Security.Cryptography.X509Certificates.X509ContentType.Pfx, Senha_Certificado))
                End If
            End If
            If found Then
                ' Takes the subject text before the first comma and splits it on ":", so a subject
                ' like "CN=LOJA A:12345678000100, OU=..., C=BR" gives the name "LOJA A" and the
                ' CNPJ "12345678000100". If that part has no colon, Cnpj(1) throws, the Catch passes
                ' the error to the caller and nothing is stored.
                Dim Cnpj As String() = cert.Subject.Split(","c)(0).Split(":"c)
                ' An empty Token box is set to "000001" before it is copied into the entry.
                If Token.Text.Length = 0 Then
                    Token.Text = "000001"
                End If
                ' Only the first entry is ever updated or created, so ListaCertificado holds at
                ' most the one certificate set here.
                If ListaCertificado.Count > 0 Then
                    ListaCertificado(0).Serie = cert.SerialNumber
                    ' The expiry text comes from GetExpirationDateString, in local time and
                    ' current culture, which is the text CmdSalvaCertificado_Click later parses
                    ' with IsDate and CDate.
                    ListaCertificado(0).Vencimento = cert.GetExpirationDateString
                    ' NotAfter is formatted as a 24-hour time, so an expiry at 11:59:59 PM is
                    ' stored as "23:59:59".
                    ListaCertificado(0).Hora = Format(cert.NotAfter, "HH:mm:ss")
                    ListaCertificado(0).Nome = Cnpj(0).Replace("CN=", "")
                    ListaCertificado(0).CNPJ = Cnpj(1)
                    ListaCertificado(0).Base64 = Base64
                    ListaCertificado(0).CSC = CSC.Text
                    ListaCertificado(0).Token = Token.Text
                    ListaCertificado(0).Senha_Certificado = Senha_Certificado
                Else
                    Dim Item As New BeltaRex.Percistencia.Certificado
                    Item.CSC = CSC.Text
                    Item.Serie = cert.SerialNumber
                    Item.Vencimento = cert.GetExpirationDateString
                    Item.Hora = Format(cert.NotAfter, "HH:mm:ss")
                    Item.Nome = Cnpj(0).Replace("CN=", "")
                    Item.CNPJ = Cnpj(1)
                    Item.Base64 = Base64
                    Item.CSC = CSC.Text
                    Item.Token = Token.Text
                    Item.Senha_Certificado = Senha_Certificado
                    ListaCertificado.Add(Item)
                End If
                ' The form is updated from the stored entry rather than from cert, so the boxes
                ' show exactly what Salva_Certificado receives.
                Me.CNPJ.Text = ListaCertificado(0).CNPJ
                CboNome.Text = ListaCertificado(0).Nome
                SerieCertificado.Text = ListaCertificado(0).Serie
                Vencimento.Text = ListaCertificado(0).Vencimento
                Hora.Text = ListaCertificado(0).Hora
                CalculaDias()
                Salva_Certificado(ListaCertificado(0))

            End If



        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
