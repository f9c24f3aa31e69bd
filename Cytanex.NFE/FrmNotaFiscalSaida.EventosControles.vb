' Event handlers for the outgoing-invoice form: they react to button clicks, field focus changes
' and events raised by the data-access and transmission objects, then hand the work to helper
' routines of the same class. Edits to the discount, freight, insurance and other-expense fields
' recalculate the totals on each keystroke; when focus leaves the field, the amount is first
' spread across the items and then the invoice values are recalculated. Events from the save and
' transmission objects write the code, number, access key, status, protocol and receipt back into
' the form's fields. Several handlers read the shared configuration in
' BeltaRex.Variaveis.ConfigSoma, and some reload it first through UtilNFe.LeConfiguracaoSomaNFE.
' Direct transmission, as set by Variaveis.Transmissao_Direta, selects different file locations
' and status checks.
Imports BeltaRex
Imports Cytanex.NFE.Banco.Nota_Fiscal
Imports System.IO
Imports ZEN.Barcode
Imports BeltaRex.ConfiguracaoSomaNFE

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts a new invoice by clearing the form; any exception is caught and discarded, so the
    ''' click shows no message.
    ''' </summary>
    Private Sub CmdNovo_Click(sender As System.Object, e As System.EventArgs) Handles CmdNovo.Click
        Try
            LimpaFormuario()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub FormaEmissao_LostFocus(sender As Object, e As System.EventArgs) Handles FormaEmissao.LostFocus

        ' Leaving the emission-type combo reapplies the parameters that depend on it through
        ' SetaParametrosUnife.
        SetaParametrosUnife()
    End Sub

    Private Sub FormaEmissao_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles FormaEmissao.SelectedIndexChanged
    End Sub

    Private Sub SomasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SomasToolStripMenuItem.Click
        Try
            ' Opens the totals configuration form without blocking, owned by this form so it stays
            ' on top of it.
            Dim Frm As New FRMConfiguracaoNFE
            Frm.Show(Me)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Raised once the invoice is stored, so the form shows the generated internal code, invoice
    ''' number and access key.
    ''' </summary>
    Private Sub Dao_NotaFiscal_NotaSalva(ByVal Codigo As Long, ByVal Numero_Nota As String, ByVal Chave_Acesso As String) Handles Dao_NotaFiscal.NotaSalva
        CodigoNota.Text = Codigo
        NumeroNota.Text = Numero_Nota
        ChaveAcesso.Text = Chave_Acesso
    End Sub

    ''' <summary>
    ''' Receives the transmission outcome and copies status, number, key, protocol and receipt into
    ''' the form.
    ''' </summary>
    Private Sub LcDadosTransp_Dados_XML(ByVal Chave As String, ByVal Status As String, ByVal NumeroNota As String, ByVal NProtocolo As String, ByVal NRecibo As String) Handles LcDadosTransp.Dados_XML
        TxtStatus.Text = Status
        Me.NumeroNota.Text = NumeroNota
        ChaveAcesso.Text = Chave
        Protocolo.Text = NProtocolo
        Recibo.Text = NRecibo
        ' DoEvents lets the new values repaint while the transmission is still running.
        System.Windows.Forms.Application.DoEvents()
    End Sub

#Region "Grid Produros"
    ''' <summary>
    ''' Loads the double-clicked item row into the item editing fields; the grid's current row is
    ''' used, not e.RowIndex.
    ''' </summary>
    Private Sub Itens_CellDoubleClick(sender As System.Object, e As DataGridViewCellEventArgs) Handles Itens.CellDoubleClick


        Dim LcIndice As Int16
        LcIndice = CType(Itens.CurrentCell.RowIndex, Int16)

        If LcIndice >= 0 Then
            ' Reloads the configuration so CodigoManual reflects the saved setting before choosing
            ' which product code to show.
            UtilNFe.LeConfiguracaoSomaNFE()
            If BeltaRex.Variaveis.ConfigSoma.CodigoManual Then
                CodProduto.Text = Itens.Rows(LcIndice).Cells("CodUsuario").Value
            Else
                CodProduto.Text = Itens.Rows(LcIndice).Cells("CodigoProduto").Value
            End If

            ' CodPro always keeps the internal product code, even when CodProduto shows the
            ' user-facing code.
            CodPro.Text = Itens.Rows(LcIndice).Cells("CodigoProduto").Value
            preencheCFOP()
            Unidade.Text = Itens.Rows(LcIndice).Cells("un").Value
            IPIDevolucao.Text = Itens.Rows(LcIndice).Cells("Txt_IPI_Devolucao").Value
            NomeProduto.Text = Itens.Rows(LcIndice).Cells("Descricao").Value
            TxtCom.Text = Itens.Rows(LcIndice).Cells("com").Value
            TxtQuantidade.Text = Itens.Rows(LcIndice).Cells("Quantidade").Value
            TxtValorUnitario.Text = Itens.Rows(LcIndice).Cells("ValorUnitario").Value
            TxtValorTotal.Text = Itens.Rows(LcIndice).Cells("Txt_ValorTotal").Value
            OC.Text = Itens.Rows(LcIndice).Cells("TxOrdemCompra").Value
            ItemOC.Text = Itens.Rows(LcIndice).Cells("TxItemOC").Value
            Codigo_Imposto.Text = Itens.Rows(LcIndice).Cells("TCodigoImposto").Value
            Dim ListaCFOP As New List(Of IcmsProduto)
            ' A tax code is only looked up when it is numeric and greater than zero; otherwise
            ' ListaCFOP stays empty and the grid's own CFOP is used.
            If IsNumeric(Codigo_Imposto.Text) Then
                If Codigo_Imposto.Text > 0 Then
                    ListaCFOP = Dao_PRoduto.Lista_IcmsProduto(Nothing, "", Codigo_Imposto.Text, "", "", "")

                End If
            End If


            ' Prefers the CFOP from the tax record, formatted as "code - description"; for example
            ' CFOP 5102 with its description becomes "5102 - <description>".
            If ListaCFOP.Count > 0 Then
                TxtCfop.Text = ListaCFOP(0).CFOP & " - " & ListaCFOP(0).DescricaoCFOP
            Else
                TxtCfop.Text = Itens.Rows(LcIndice).Cells("cfop").Value
            End If

            LinhaAtual.Text = Itens.Rows(LcIndice).Cells("item").Value

            ' Only a double-click on a read-only column opens the full item editor; editable cells
            ' just load the fields above.
            If Itens.Columns(e.ColumnIndex).ReadOnly Then
                AbreItem(IndiceDoItemNaLinha(LcIndice))
            End If
        End If
    End Sub

#End Region
    Private Sub NomeCliente_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NomeCliente.TextChanged
    End Sub
    Private Sub LcDadosTransp_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LcDadosTransp.DragEnter

    End Sub


    Private Sub LcDadosTransp_GeradoCodNota(ByVal CodNota As Long) Handles LcDadosTransp.GeradoCodNota
        Try
            CodigoNota.Text = CodNota
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Raised by the transmission object to reset the form: clears the invoice and item fields,
    ''' drops the cached client, invoice and product lists, and rebuilds the grid from the now empty
    ''' data.
    ''' </summary>
    Private Sub LcDadosTransp_LimpaNota() Handles LcDadosTransp.LimpaNota
        limpanota()
        LimpaItem()
        List_Cliente = Nothing
        List_NotaDados = Nothing
        List_Produto = Nothing
        Preenchegrid()

    End Sub


    Private Sub FrmNotaFiscalSaida_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus

    End Sub

#Region "Numero Nota"
    Private Sub NumeroNota_KeyPress(sender As Object, e As KeyPressEventArgs) Handles NumeroNota.KeyPress
        ' Blocks typing in the invoice number when BloqueiaNNF is set; it uses the configuration
        ' as last loaded and does not reload it.
        e.Handled = BeltaRex.Variaveis.ConfigSoma.BloqueiaNNF
    End Sub

    Private Sub NumeroNota_TextChanged(sender As Object, e As EventArgs) Handles NumeroNota.TextChanged
        On Error Resume Next
        ' The access key embeds the invoice number, so any change to the number makes the
        ' displayed key obsolete and it is cleared.
        ChaveAcesso.Text = ""
    End Sub
#End Region

    Private Sub CodCliente_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCliente.TextChanged

    End Sub

#Region "Desconto"

    ''' <summary>
    ''' Spreads the discount over the items before recalculating, so the invoice values include each
    ''' item's share.
    ''' </summary>
    Private Sub TxtDescontos_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDescontos.LostFocus

        RateiaDesconto()
        CalculaValoresNota()
    End Sub
    Private Sub TxtDescontos_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDescontos.TextChanged
        ' Only recalculates the totals while typing; the spread over the items waits for
        ' LostFocus.
        CalculaTotais()
    End Sub
#End Region

    Private Sub Emissao_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Emissao.LostFocus

        ' Reloads the configuration, then fills an invalid or empty exit date and time with the
        ' current moment unless exit-date printing is turned off.
        UtilNFe.LeConfiguracaoSomaNFE()
        If Not BeltaRex.Variaveis.ConfigSoma.Naoimprimedatasaida Then
            If Not IsDate(SaidaData.Text) Then
                SaidaData.Text = Format(Now, "dd/MM/yy")
            End If
            If Not IsDate(SaidaHora.Text) Then
                ' Seconds are written as "00", so an exit time of 14:37:52 becomes 14:37:00.
                SaidaHora.Text = Format(Now, "HH:mm:00")
            End If
        End If
    End Sub

    Private Sub Emissao_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Emissao.ValueChanged
    End Sub

    Private Sub CmdHistoricoNFE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHistoricoNFE.Click
        On Error Resume Next
        Dim FRMHistorico As New FrmHistoricoNota
        FRMHistorico.Show(Me)

    End Sub

    ''' <summary>
    ''' Opens the query form prefilled with this invoice's data; it requires an access key.
    ''' </summary>
    Private Sub CMDConsultaNfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDConsultaNfe.Click
        Dim LcFormConsulta As New FrmConsultaNFE
        LcFormConsulta.NumeroNota.Text = NumeroNota.Text
        LcFormConsulta.DataNota.Text = Emissao.Text
        LcFormConsulta.Chave.Text = ChaveAcesso.Text
        LcFormConsulta.Cliente.Text = NomeCliente.Text
        LcFormConsulta.Protocolo.Text = Protocolo.Text
        If ChaveAcesso.TextLength > 0 Then
            If Variaveis.Transmissao_Direta Then
                ' Index 34 is the 35th character, the emission-type digit in the NF-e access-key
                ' layout; "6" marks SVC-AN contingency, so the contingency box is shown and ticked
                ' only for direct transmission of such keys.
                If ChaveAcesso.Text.Substring(34, 1) = "6" Then
                    LcFormConsulta.CHContigencia.Visible = True
                    LcFormConsulta.CHContigencia.Checked = True
                Else
                    LcFormConsulta.CHContigencia.Visible = False
                    LcFormConsulta.CHContigencia.Checked = False
                End If
            Else
                LcFormConsulta.CHContigencia.Visible = False
                LcFormConsulta.CHContigencia.Checked = False
            End If

            ' Gives the query form a reference back to this form.
            LcFormConsulta.FrmSaida = Me
            LcFormConsulta.Show(Me)
        Else
            MsgBox("Chave de acesso não encontrada para a pesquisa", MsgBoxStyle.Information, "Aviso")
        End If


    End Sub

#Region "Valores e Frete"
    ''' <summary>
    ''' Distributes the freight across the items and then recalculates the invoice values.
    ''' </summary>
    Private Sub Frete_LostFocus(sender As Object, e As EventArgs) Handles Frete.LostFocus
        RateiaFrete()
        CalculaValoresNota()
    End Sub

    Private Sub Frete_TextChanged(sender As Object, e As EventArgs) Handles Frete.TextChanged
        CalculaTotais()
    End Sub

    ''' <summary>
    ''' Same order as freight: distribute the insurance first, then recalculate.
    ''' </summary>
    Private Sub Seguro_LostFocus(sender As Object, e As EventArgs) Handles Seguro.LostFocus

        RateiaSeguro()
        CalculaValoresNota()

    End Sub

    Private Sub Seguro_TextChanged(sender As Object, e As EventArgs) Handles Seguro.TextChanged
        CalculaTotais()
    End Sub

    ''' <summary>
    ''' Other accessory expenses follow the same distribute-then-recalculate order.
    ''' </summary>
    Private Sub OutrasDespesas_LostFocus(sender As Object, e As EventArgs) Handles OutrasDespesas.LostFocus

        RateiaDespesasAcessorias()
        CalculaValoresNota()

    End Sub

    Private Sub OutrasDespesas_TextChanged(sender As Object, e As EventArgs) Handles OutrasDespesas.TextChanged
        CalculaTotais()
    End Sub

    ''' <summary>
    ''' The substitution tax base has no distribution step and only refreshes the totals.
    ''' </summary>
    Private Sub TxtBaseCalculoSubst_TextChanged(sender As Object, e As EventArgs) Handles TxtBaseCalculoSubst.TextChanged
        CalculaTotais()
    End Sub


#End Region


    Private Sub Assinar_Click(sender As Object, e As EventArgs) Handles Assinar.Click
        Try
            ' Opens the signing form modally, so this form waits until it closes.
            Dim d As New FrmAssina
            d.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub FormaEmissao_TextChanged(sender As Object, e As EventArgs) Handles FormaEmissao.TextChanged

    End Sub

    ''' <summary>
    ''' Checks whether the tax authority service is up, by a different route for each transmission
    ''' mode.
    ''' </summary>
    Private Sub CmdConsultaStatusdoServico_Click(sender As Object, e As EventArgs) Handles CmdConsultaStatusdoServico.Click
        If Not Variaveis.Transmissao_Direta Then
            Dim Componente As New NotaFiscalEletronica
            If Componente.StatusdoServico Then
                MsgBox("SEFAZ em operação.")
            Else
                MsgBox("FALHA na comunicação com a SEFAZ")
            End If
        Else
            ' In direct mode, the SVC-AN contingency server is checked only when the emission type
            ' reads exactly "6 - Contingência SVC-AN"; the message names the server that was
            ' checked.
            Dim desvio = FormaEmissao.Text = "6 - Contingência SVC-AN"
            If Variaveis.Verifica_Status_Direto(desvio) Then
                Dim MsgOk = "SEFAZ em operação."
                If desvio Then MsgOk = "Sefaz SVC-AN em operação"
                MsgBox(MsgOk)
            Else
                Dim MsgErro = "FALHA na comunicação com a SEFAZ."
                If desvio Then MsgErro = "FALHA na comunicação com a SEFAZ SVC-AN"
                MsgBox(MsgErro)
            End If
        End If

    End Sub
#Region "Contigencia"
    Private Sub CmdBuscaContigencia_Click(sender As Object, e As EventArgs) Handles CmdBuscaContigencia.Click

        Try
            ' A new list form is created on each click and stored in FrmCont so its events reach
            ' the handlers below.
            FrmCont = New FrmListaArquivoContigencia
            FrmCont.Show(Me)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FrmCont_Click(sender As Object, e As EventArgs) Handles FrmCont.Click
        BuscaCFOPPadrao()
    End Sub

    ''' <summary>
    ''' Raised when a contingency file is chosen: finds the stored invoice by its access key, loads
    ''' the first match and remembers which file it came from.
    ''' </summary>
    Private Sub FrmCont_NumeroChaveSelecionada(ByVal ChaveAcesso As Object, ByVal LcArquivoContigencia As String) Handles FrmCont.NumeroChaveSelecionada
        Dim Dao As New BeltaRex.DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
        Dim Lista_NF As List(Of BeltaRex.Percistencia.NotaFiscal) = Dao.Pesquisa_ChaveAcesso(ChaveAcesso)

        If Lista_NF.Count > 0 Then
            PesquisaNF(Lista_NF(0).Codigo)
            ' The file path is recorded only after the invoice has loaded successfully.
            ArquivoContigencia.Text = LcArquivoContigencia
        Else
            MsgBox("Nota fiscal com esta chave de acesso não encontrada.", MsgBoxStyle.Information, "Aviso")
        End If

    End Sub

#End Region

    Private Sub Natureza_Click(sender As Object, e As EventArgs) Handles Natureza.Click

    End Sub

    ''' <summary>
    ''' Decides whether the cost-price option may be used.
    ''' </summary>
    Private Sub HabilitaUsarCusto()
        Dim LcUsaCusto = False
        Dim Dao_Empresa As New DAOEmitente
        Dim LtsEmiten As List(Of Emitente) = Dao_Empresa.RecuperaDadosEmitente
        If LtsEmiten.Count > 0 Then
            ' The emitter's CNPJ is stripped of dots, slashes, dashes and spaces before the
            ' comparison, so "11.111.111/0001-11" matches the literal.
            If LtsEmiten(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "") = "11111111000111" Then
                LcUsaCusto = True
            End If
        End If

        If LcUsaCusto Then
            UsarPrecoCusto.Enabled = True
        Else
            ' For other emitters, a nature of operation containing "VENDA" (any case) clears and
            ' locks the cost-price option.
            If Natureza.Text.ToUpper.Contains("Venda".ToUpper) Then
                UsarPrecoCusto.Checked = False
                UsarPrecoCusto.Enabled = False
            Else
                UsarPrecoCusto.Enabled = True
            End If
        End If
    End Sub
    Private Sub Natureza_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Natureza.SelectedIndexChanged
        ' AtualizandoNaturezas is set while the nature list is being repopulated, so filling the
        ' combo does not trigger the operation and CFOP lookups.
        If Not AtualizandoNaturezas Then
            BuscaOperacaoNatureza()
            BuscaCFOPPadrao()
        End If

    End Sub
    ''' <summary>
    ''' Reapplies the default CFOP and, if items exist and the invoice is still being entered,
    ''' offers to rewrite the CFOP of every item.
    ''' </summary>
    Private Sub AplicaCfopDaNaturezaNosItens()
        Try
            BuscaCFOPPadrao()
            If List_NotaDados IsNot Nothing Then
                If List_NotaDados.Count = 0 Then
                    Return
                End If

                ' Both the accented and unaccented spellings of the status are accepted, compared
                ' without regard to case.
                If TxtStatus.Text.ToUpper = "Em Lançamento".ToUpper OrElse TxtStatus.Text.ToUpper = "Em Lancamento".ToUpper Then
                    Dim LcResp As MsgBoxResult = MsgBox("Altera o CFOP dos Produtos Lançados?", MsgBoxStyle.YesNo, "Aviso")
                    If LcResp = MsgBoxResult.No Then
                        Exit Sub

                    End If
                    AlteraCfopGrid()
                End If
            End If


        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Stores the outcome of the password form so other routines can check whether the protected
    ''' action was authorised.
    ''' </summary>
    Private Sub FrmSenha_LiberacaoSenha(Liberado As Boolean) Handles FrmSenha.LiberacaoSenha
        SenhaLiberada = Liberado
    End Sub
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    ''' <summary>
    ''' Prepares the correction letter form from this invoice and any letter already stored for it.
    ''' </summary>
    Private Sub CmdCartaCorrecao_Click(sender As Object, e As EventArgs) Handles CmdCartaCorrecao.Click
        Try

            Dim LcFrmCarta As New FrmCartaCorrecaoEletronica
            ' Opens the database connection if it has not been opened yet, so the DAO below has a
            ' connection.
            If ClAcesso Is Nothing OrElse ClAcesso.ConexaoBase Is Nothing Then
                ClAcesso = Variaveis.IniciaBase(ClAcesso, False)
            End If
            Dim Dao_NotaFiscal As New BeltaRex.DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
            Dim LcNota As List(Of BeltaRex.Percistencia.NotaFiscal) = Dao_NotaFiscal.Pesquisa_ChaveAcesso(ChaveAcesso.Text)
            If LcNota.Count > 0 Then
                ' The next event sequence is the last event number plus one, so NumeroEvento 2
                ' gives 3.
                LcFrmCarta.Sequencia.Text = LcNota(0).NumeroEvento + 1

            End If
            LcFrmCarta.Chave.Text = ChaveAcesso.Text
            LcFrmCarta.Protocolo.Text = Protocolo.Text

            ' The letter form's NumeroNota receives the internal code, while its Nfe field
            ' receives the invoice number.
            LcFrmCarta.NumeroNota.Text = CodigoNota.Text
            LcFrmCarta.Nfe.Text = NumeroNota.Text
            LcFrmCarta.CodCliente.Text = CodCliente.Text
            LcFrmCarta.DataNota.Text = Emissao.Text
            LcFrmCarta.Emissao.Text = Emissao.Text

            ' An existing letter for this invoice overrides the fields above, including the
            ' sequence number.
            Dim LtsCarta = Dao_NotaFiscal.BuscaCarta(CodigoNota.Text)
            If LtsCarta.Count > 0 Then
                LcFrmCarta.Ocorrencia.Text = LtsCarta(0).Ocorrencia
                LcFrmCarta.Hora.Text = LtsCarta(0).Hora
                LcFrmCarta.Data.Text = Format(LtsCarta(0).Data, "dd/MM/yy")
                LcFrmCarta.Sequencia.Text = LtsCarta(0).Sequencia
            End If
            LcFrmCarta.Show(Me)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares an email about the cancellation with the recipient's address and the XML file
    ''' attached.
    ''' </summary>
    Private Sub CmdEnviaEmailCancelamento_Click(sender As Object, e As EventArgs) Handles CmdEnviaEmailCancelamento.Click
        Dim ListaDestinatario As New List(Of BeltaRex.Percistencia.Cliente)
        Dim LcCaminhoXml As String = ""
        Dim CaminhoPdf As String = ""
        If IsNumeric(CodCliente.Text) Then
            ' When PesquisarFornecedor is "SIM", the code in CodCliente is looked up as a
            ' supplier; otherwise it is looked up as a client.
            If PesquisarFornecedor.Text.ToUpper = "SIM" Then
                ListaDestinatario = New DAOFornecedor().PesquisaFornecedor_Para_Emissao_Nota(CInt(CodCliente.Text), "")
            Else
                ListaDestinatario = New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).PesquisaCliente_Codigo(CLng(CodCliente.Text))
            End If
        End If


        Dim FrmEnviarEmail As New FRMEnviarEmail
        If ListaDestinatario IsNot Nothing AndAlso ListaDestinatario.Count > 0 Then
            FrmEnviarEmail.Para.Text = ListaDestinatario(0).Email
        End If

        ' Removes characters that are unsafe in file names and turns the listed accented capitals
        ' into plain letters, so "JOÃO-SILVA" becomes "JOAOSILVA".
        Dim NcClienteNF As String = NomeCliente.Text.Replace("*", "").Replace("/", "").Replace("\", "").Replace("-", "").Replace(" ", "")
        NcClienteNF = NcClienteNF.Replace("Ç", "C").Replace("Ã", "A").Replace("Â", "A").Replace("Õ", "O").Replace("É", "E").Replace("Á", "A").Replace("Í", "I").Replace("Ó", "O").Replace("Ú", "U")
        UtilNFe.LeConfiguracaoSomaNFE()
        If Not Variaveis.Transmissao_Direta Then
            Dim Local = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
            If Strings.Right(Local, 1) <> "\" Then
                Local += "\"
            End If
            ' Without direct transmission, the XML is searched in a current-month folder, not the
            ' emission month, for example <Local>\Autorizados\<yyyyMM>\123-Cancelamento.xml.
            Dim Caminho = Local & "Autorizados\" & Format(Now, "yyyyMM") & "\"
            Dim caminhoenviar As String = Caminho & NumeroNota.Text & "-Cancelamento.xml"

            If File.Exists(caminhoenviar) Then
                LcCaminhoXml = caminhoenviar
            Else
                Caminho = Local & "Autorizados\" & Format(Now, "yyyyMM") & "\"

                ' If no cancellation XML exists, the fallback is the authorised XML, named by
                ' access key, under the configured sent-files folder.
                LcCaminhoXml = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados
                If Strings.Right(LcCaminhoXml, 1) <> "\" Then
                    LcCaminhoXml += "\"
                End If

                LcCaminhoXml += "Autorizados\" & Format(Now, "yyyyMM") & "\"
                LcCaminhoXml += ChaveAcesso.Text & "-procNFe.xml"
            End If

            ' A cancelled invoice gives "<number>-Cancelamento.PDF"; otherwise the sanitised
            ' client name follows the dash.
            CaminhoPdf = NumeroNota.Text & "-"
            If TxtStatus.Text = "CANCELADA" Then
                CaminhoPdf = CaminhoPdf & "Cancelamento"
            Else
                CaminhoPdf = CaminhoPdf & NcClienteNF
            End If
            CaminhoPdf = CaminhoPdf & ".PDF"

            CaminhoPdf = "c:\UNIFE\PDF\" & CaminhoPdf
        Else
            ' In direct mode, the XML folder comes from the emission date and the file is named
            ' "<key>-proc-NFe.xml".
            LcCaminhoXml = Variaveis.RecuperaCaminhoXmlGravado(Emissao.Text) & ChaveAcesso.Text & "-proc-NFe.xml"

            CaminhoPdf = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
            If Strings.Right(CaminhoPdf, 1) <> "\" Then
                CaminhoPdf += "\"
            End If

            ' The PDF folder is named by the emission month in MMyyyy order; a cancelled invoice's
            ' name gets "Cancelamento" followed by the client name.
            CaminhoPdf = CaminhoPdf & "\" & Format(CDate(Emissao.Text), "MMyyyy") & "\PDF\"
            CaminhoPdf = CaminhoPdf & NumeroNota.Text & "-"
            If TxtStatus.Text = "CANCELADA" Then
                CaminhoPdf = CaminhoPdf & "Cancelamento"
            End If
            CaminhoPdf = CaminhoPdf & NcClienteNF & ".PDF"

        End If

        ' The XML is attached only if the file actually exists; otherwise the attachment field is
        ' left empty.
        If File.Exists(LcCaminhoXml) Then
            FrmEnviarEmail.Arquivo.Text = LcCaminhoXml
        Else
            FrmEnviarEmail.Arquivo.Text = ""
        End If

        FrmEnviarEmail.Assunto.Text = "Cancelamento da NF-e nº:" & NumeroNota.Text
        FrmEnviarEmail.ShowDialog()
    End Sub

    Private Sub NomeProduto_TextChanged(sender As Object, e As EventArgs) Handles NomeProduto.TextChanged

    End Sub

    ''' <summary>
    ''' Switching the base-change option recalculates the ICMS base first, then the invoice values
    ''' that depend on it.
    ''' </summary>
    Private Sub AlteraBase_CheckedChanged(sender As Object, e As EventArgs) Handles AlteraBase.CheckedChanged

        RecalculaBaseIcms()
        CalculaValoresNota()
    End Sub

    Private Sub ChaveAcesso_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ChaveAcesso.KeyPress
        ' Blocks typing in the access key under the same BloqueiaNNF setting as the invoice
        ' number.
        e.Handled = BeltaRex.Variaveis.ConfigSoma.BloqueiaNNF
    End Sub

    Private Sub ChaveAcesso_TextChanged(sender As Object, e As EventArgs) Handles ChaveAcesso.TextChanged

    End Sub

    Private Sub Label23_Click(sender As Object, e As EventArgs) Handles Label23.Click

    End Sub

    Private Sub FinalidadeEmissao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FinalidadeEmissao.SelectedIndexChanged
        If FinalidadeEmissao.Text IsNot Nothing Then
            ' The first character of the purpose text is the purpose code; code 4 (return) is the
            ' only one that enables the returned-IPI field.
            If Strings.Left(FinalidadeEmissao.Text, 1) = 4 Then
                IPIDevolucao.Enabled = True
            Else
                IPIDevolucao.Enabled = False
            End If
        End If

        ' The list of compatible natures is rebuilt only when the user changed the combo, not when
        ' code set it.
        If FinalidadeEmissao.Focused Then
            AtualizaNaturezasCompativeis(True)
        End If
    End Sub

    Private Sub TipoOperacao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoOperacao.SelectedIndexChanged
        ' Same rule for the operation type: only a change made by the user rebuilds the compatible
        ' natures.
        If TipoOperacao.Focused Then
            AtualizaNaturezasCompativeis(True)
        End If
    End Sub

    Private Sub TxtQuantidade_TextChanged(sender As Object, e As EventArgs) Handles TxtQuantidade.TextChanged

    End Sub

    Private Sub TxtValorUnitario_TextChanged(sender As Object, e As EventArgs) Handles TxtValorUnitario.TextChanged

    End Sub
End Class
