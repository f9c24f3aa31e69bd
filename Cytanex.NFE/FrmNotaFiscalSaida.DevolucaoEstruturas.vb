' Holds part of the NF-e issue form: automatic filling of a return invoice from a supplier
' invoice, the DIFAL summary window, menu actions, the NCM/CEST table expiry check, the
' nature-of-operation focus handler and the copying of the IBPT configuration file. The return
' fill drives the form's own fields and helper methods in the same order a user would: header,
' nature, recipient, then one item at a time, each through Lanca_Item, and finally a reference to
' the source invoice in List_NotaRef. The DIFAL and NCM routines read stored configuration first
' and then open dialogs owned by this form. The enum and structures at the end group values used
' elsewhere in the form.
Imports System.IO
Imports Decisao
Imports Decisao.DAO
Imports Decisao.Telas
Imports Decisao.Telas.Configuracoes

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills the screen as a return NF-e from the supplier invoice in Lista. It sets the header
    ''' fields, picks a return nature, sets the supplier as recipient, launches each item and adds a
    ''' reference to the supplier's invoice. Any exception stops the fill where it happened and its
    ''' message is shown; the fields and items already set stay on the screen.
    ''' </summary>
    Private Function Lanca_Itens_Devolucao_Automatico(Lista As BeltaRex.Percistencia.PDevolucaoNFe) As Boolean
        Dim Cp_retorno As Boolean = False
        Lc_Gerando_NFe_Devolucao_Modo_Automatio = True
        Try

            Modelo.Text = "55 - NF-e"
            FormaEmissao.Text = "1- Normal"
            FinalidadeEmissao.Text = "4- Devolução/Retorno"
            Consumidor.Text = "0 - Não"
            TipoOperacao.Text = "1 - Saida"
            PesquisarFornecedor.Text = "SIM"
            Dim Uf As String
            Uf = Lista.UF.Trim.ToUpper
            Dim UfEmitente As String
            UfEmitente = List_Emitente(0).Estado.Trim.ToUpper
            ' Both states are trimmed and upper-cased before comparing, so a supplier UF of " sp"
            ' against an issuer state of "SP" gives an internal operation, while "MG" against "SP"
            ' gives an interstate one. List_Emitente must hold at least one issuer; otherwise the
            ' indexer throws and the catch shows the message.
            If Uf <> UfEmitente Then
                DestinoOperacao.Text = "2 - Operação Interestadual"
            Else
                DestinoOperacao.Text = "1 - Operação Interna"
            End If


            ' The nature list is refreshed for the header values just set before it is searched.
            AtualizaNaturezasCompativeis(False)

            ' Items are late-bound, so the DataSource rows only need a NOME member. The first name
            ' whose upper-case form starts with "DEVOLU" is chosen. If no name matches, Natureza
            ' keeps its previous text.
            For Each item As Object In Natureza.DataSource
                If item.NOME.ToUpper Like "DEVOLU*" Then
                    Natureza.Text = item.NOME
                    Exit For
                End If
            Next


            ' The supplier's id is entered as the client code, which makes the supplier the
            ' recipient when PreencheDadosCliente loads it.
            CodCliente.Text = Lista.IdFornecedor
            PesquisarFornecedor.Text = "SIM"
            PreencheDadosCliente(False)

            For Each item As Object In Lista.Itens
                PesquisarFornecedor.Text = "SIM"
                ' PreencheDadosProduto runs first and the values from the supplier invoice are
                ' written afterwards, so they replace whatever the product lookup filled. For
                ' example, a quantity of 2.123456 shows as 2.1235, and the unit value keeps up to
                ' 10 decimals.
                CodProduto.Text = item.CodMercadoria
                PreencheDadosProduto()
                TxtQuantidade.Text = Math.Round(item.Quantidade, 4)
                TxtValorUnitario.Text = Math.Round(item.ValorUnitario, 10)
                TxtValorTotal.Text = BeltaRex.Variaveis.acertaNumero(item.ValorTotal, 2)
                TxtCfop.Text = item.CFOP & " - "
                IPIDevolucao.Text = BeltaRex.Variaveis.acertaNumero(item.ValorIPI, 2)
                ' Before each launch, List_Cfop is replaced with the ICMS rows for this product,
                ' the supplier UF, the item's tax id and its CFOP, so Lanca_Item(True) sees the
                ' rates for this item only.
                List_Cfop = New List(Of BeltaRex.IcmsProduto)
                PesquisarFornecedor.Text = "SIM"
                List_Cfop = Dao_PRoduto.Lista_IcmsProduto(item.CodMercadoria, Uf, item.IdImposto, "", item.CFOP, "")
                PesquisarFornecedor.Text = "SIM"
                Lanca_Item(True)

            Next
            ' A single reference to the supplier's invoice is added after all items, built from
            ' its access key, number and the supplier UF.
            Dim NotaRef As New BeltaRex.NotaReferencia
            NotaRef.UF = Uf
            NotaRef.ChaveAcesso = Lista.ChaveAcesso
            NotaRef.Numero = Lista.NumeroNota
            NotaRef.Modelo = "01"
            NotaRef.Tipo = "NFe"
            List_NotaRef.Add(NotaRef)
            PesquisarFornecedor.Text = "SIM"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erros Encontrados.")
        End Try
        Return Cp_retorno
    End Function

    Private Sub CmdDevolucaoXML_Click(sender As Object, e As EventArgs) Handles CmdDevolucaoXML.Click
        FrmDev = New ComunicaoSefaz.FrmGera_Itens_Devolucao_NFE(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
        FrmDev.ShowDialog()
    End Sub
    ''' <summary>
    ''' Declared WithEvents so this form can handle events raised by the return-items dialog.
    ''' </summary>
    Private WithEvents FrmDev As ComunicaoSefaz.FrmGera_Itens_Devolucao_NFE
#Region "Cardadstro Difal"
    Private Sub CmdVerDifal_Click(sender As Object, e As EventArgs) Handles CmdVerDifal.Click

        GeraMostraDifal()

    End Sub

    Public Sub GeraMostraDifal()
        Dim Tela As New FrmMostraConfDifal
        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        BeltaRex.UtilNFe.LeXMLConfiguracao()
        ' Without a loaded client there is nothing to compare, so no window is shown.
        If List_Cliente Is Nothing Then
            Exit Sub
        End If

        Dim Crt As String
        Dim Emitente_crt As Integer = 0
        Crt = BeltaRex.Variaveis.ConfigSoma.CRT
        Dim DestinoEntrega As Boolean = False
        ' Only the first character of the CRT is used: "3..." sets 3 and shows "Não" for Simples.
        ' Any other digit shows "Sim", and so does a non-numeric first character, because the
        ' value stays 0.
        If IsNumeric(Crt.Substring(0, 1)) Then Emitente_crt = Crt.Substring(0, 1)
        'Simples 
        Tela.EmitenteSimples.Text = IIf(Emitente_crt = 3, "Não", "Sim")


        'Consumidor Final
        Tela.ConsumidorFinal.Text = IIf(Microsoft.VisualBasic.Left(List_Cliente(0).TipoContribuinte, 1) = "9", "Sim", "Não")

        'Sistema Gera Difal
        Tela.SistemaGeraDifal.Text = IIf(BeltaRex.Variaveis.ConfigSoma.NaoCalculaDifal, "Não", "Sim")


        'Cliente em Outro Estado
        Tela.ClienteOutroEstado.Text = IIf(List_Cliente(0).Estado <> List_Emitente(0).Estado, "Sim ", "Não ") & Chr(34) & List_Cliente(0).Estado & Chr(34)


        'Entrega em Outro Estado
        Tela.EntregaNoEstado.Text = IIf(DestinoEntrega = True, "Sim", "Não")

        ' Red marks each condition shown in the window: a Simples issuer, a client that is not a
        ' final consumer, DIFAL calculation turned off, a client in the issuer's own state, and
        ' delivery in another state.
        If Tela.EmitenteSimples.Text = "Sim" Then
            Tela.EmitenteSimples.ForeColor = Drawing.Color.Red
        End If
        If Tela.ConsumidorFinal.Text = "Não" Then
            Tela.ConsumidorFinal.ForeColor = Drawing.Color.Red
        End If
        If Tela.SistemaGeraDifal.Text = "Não" Then
            Tela.SistemaGeraDifal.ForeColor = Drawing.Color.Red
        End If
        If Tela.ClienteOutroEstado.Text.StartsWith("Não") Then
            Tela.ClienteOutroEstado.ForeColor = Drawing.Color.Red
        End If
        If Tela.EntregaNoEstado.Text = "Sim" Then
            Tela.EntregaNoEstado.ForeColor = Drawing.Color.Red
        End If

        Tela.ShowDialog(Me)
    End Sub
    Private Sub CadastroCFOPDIFALPadrãoToolStripMenuItem_Click()

        Dim tela As New FrmDifalPadrao()
        tela.ShowDialog(Me)

    End Sub
    Private Sub CadastroCFOPDIFALPadrãoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CadastroCFOPDIFALPadrãoToolStripMenuItem.Click

        Dim tela As New FrmDifalPadrao()
        tela.ShowDialog(Me)
    End Sub
#End Region

#Region "Menu e Início"
    Private Sub ImpostoGeralToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImpostoGeralToolStripMenuItem.Click
        Using tela As New FrmImpostoGeral()
            tela.ShowDialog(Me)
        End Using
    End Sub

    Private Sub AtualizaNcmCestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AtualizaNcmCestToolStripMenuItem.Click
        Using tela As New FrmAtualizaNcmCest()
            tela.ShowDialog(Me)
        End Using
    End Sub

    Private Sub AvisarTabelaNcmVencida()
        ' Checa se a tabela de NCM/CEST ya venceu. Se sí y aun no ofrecimos
        ' la actualización hoy, ofrece (tentar) la baixa automaticamente.
        Try
            Dim ado As New BeltaRex.AdoNcmCest()
            Dim vigencia = ado.Vigencia()
            If Not vigencia.Vencida Then Return

            Dim cfg = ComunicaoSefaz.ConfiguracaoIbpt.Ler()
            ' The offer is made at most once per day. The date is saved before any download is
            ' attempted, so a failed or cancelled attempt is not offered again until the next day.
            If cfg.UltimoAviso.HasValue Then
                If cfg.UltimoAviso.Value.Date = DateTime.Today Then Return
            End If
            cfg.UltimoAviso = DateTime.Today
            cfg.Salvar()

            ' When IBPT access is configured and the company UF is known, the download runs
            ' directly with the stored token and CNPJ, and the method ends after reporting the
            ' result, whether it succeeded or failed. Otherwise it falls through to asking the
            ' user.
            If cfg.Configurado Then
                Dim uf = ConsultaCnpjCadastro.UfDaEmpresa()
                If uf.Length > 0 Then
                    Dim res As ComunicaoSefaz.ResultadoAtualizacaoIbpt =
                        FrmProgressoIbpt.Executar(Me, cfg.Token, cfg.CNPJ, uf)
                    If res IsNot Nothing AndAlso res.Concluido Then
                        MsgBox("Tabela de NCM atualizada automaticamente." & vbCrLf &
                               FrmProgressoIbpt.TextoResultado(res),
                               MsgBoxStyle.Information, "Tabela de NCM")
                    Else
                        MsgBox(FrmProgressoIbpt.TextoResultado(res) & vbCrLf & vbCrLf &
                               "Você pode tentar de novo em Menu > Atualizar tabelas de NCM e CEST.",
                               MsgBoxStyle.Exclamation, "Tabela de NCM")
                    End If
                    Return
                End If
            End If

            ' Only a Yes answer opens the manual update screen. Any exception in this routine ends
            ' it silently, with no message.
            If MsgBox("A tabela de NCM do sistema está desatualizada." & vbCrLf &
                        FrmAtualizaNcmCest.TextoSituacao(vigencia) & vbCrLf & vbCrLf &
                        "Quer atualizar agora?",
                        MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question,
                        "Tabela de NCM") = MsgBoxResult.Yes Then
                Using tela As New FrmAtualizaNcmCest()
                    tela.ShowDialog(Me)
                End Using
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CadastroClienteSefazToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CadastroClienteSefazToolStripMenuItem.Click
        Using tela As New FrmConsultaCadastroSefaz()
            tela.ShowDialog(Me)
        End Using
    End Sub
    Private Function ExibirCNPJFormatado(pCnpj As String) As String
        Return BeltaRex.UtilNFe.FormatarCNPJAlfanumerico(pCnpj)
    End Function

#End Region
#Region "Natureza de Operação"

    Private Sub Natureza_LostFocus(sender As Object, e As EventArgs) Handles Natureza.LostFocus
        ' Does nothing while the nature list is being refreshed, so the changes made by a refresh
        ' do not trigger the lookups below.
        If AtualizandoNaturezas Then Exit Sub

        BuscaOperacaoNatureza()
        HabilitaUsarCusto()
        If PerguntaCfop = False Then
            If PerguntaNatureza Then
                ' BeginInvoke runs the CFOP update after the focus change has finished. The update
                ' is queued only when the CFOP prompt is off and the nature prompt is on.
                Me.BeginInvoke(New MethodInvoker(AddressOf AplicaCfopDaNaturezaNosItens))
            End If
        End If

    End Sub
#End Region

    ' Copia el ibpt.config empaquetado con el programa al perfil del usuario.
    Public Sub Copia_Configuracao_IBPT()
        ' The packaged file goes to ApplicationData\DecisaoNFe\ibpt.config. An existing copy is
        ' never overwritten, and a missing source file is skipped without a message; only copy or
        ' folder errors are reported.
        Try
            Dim origem As String = IO.Path.Combine(Application.StartupPath, "ibpt.config")
            Dim pastaDestino As String = IO.Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                "DecisaoNFe")
            Dim destino As String = IO.Path.Combine(pastaDestino, "ibpt.config")

            If IO.File.Exists(destino) Then Exit Sub
            If Not IO.File.Exists(origem) Then Exit Sub

            IO.Directory.CreateDirectory(pastaDestino)
            IO.File.Copy(origem, destino, False)
        Catch ex As Exception
            MessageBox.Show("Não foi possível preparar o arquivo ibpt.config." & Environment.NewLine & ex.Message,
                            "Inicialização do NFe", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Integer values 0 through 10, one for each charge or tax name, from Desconto = 0 to IPI_Devol
    ''' = 10.
    ''' </summary>
    Public Enum Coluna As Integer
        Desconto = 0
        frete = 1
        Seguro = 2
        Outras = 3
        ReducaoBaseIcms = 4
        BcIcms = 5
        ICMS = 6
        MVA = 7
        AliquotaST = 8
        IPI = 9
        IPI_Devol = 10
    End Enum

    ''' <summary>
    ''' Groups a sale's header data (seller, order, volumes) with its totals and the tax bases and
    ''' amounts for ICMS, ICMS-ST, PIS, COFINS and IPI.
    ''' </summary>
    Private Structure DadosDota
        Public VendedorID As Integer
        Public VendedorNome As String
        Public OrdemDeCompra As String
        Public Volume As String
        Public Especie As String
        Public Peso As String
        Public TotalProduto As Decimal
        Public Desconto As Decimal
        Public Acrecimo As Decimal
        Public SubTotal As Decimal
        Public Frete As Decimal
        Public TotalVenda As Decimal
        Public TotalBCIcms As Decimal
        Public ValorIcms As Decimal
        Public BCIcmsST As Decimal
        Public ValorIcmsST As Decimal
        Public BCPis As Decimal
        Public ValorPis As Decimal
        Public BCCofins As Decimal
        Public ValorCofins As Decimal
        Public BCIpi As Decimal
        Public ValorIPI As Decimal
        Public Seguro As Decimal
        Public OutrasDespesas As Decimal
        Public InformacoesComplementares As String
        Public tipoMonetario As String
    End Structure

    ''' <summary>
    ''' Delivery address text fields kept apart from the recipient's own address.
    ''' </summary>
    Private Structure DadosEnderecoEntrega
        Public EnderecoEntrega As String
        Public NumeroEntrega As String
        Public BairroEntrega As String
        Public MunicipioEntrega As String
        Public EstadoEntrega As String
    End Structure

    ''' <summary>
    ''' Carrier identity, address, vehicle plate and state, RNTC, and the place and UF of shipment,
    ''' all kept as text.
    ''' </summary>
    Private Structure DadosTransportadora
        Public TipoTransp As String
        Public Transportadora As String
        Public CNPJTransportadora As String
        Public IETransportadora As String
        Public EndTransportadora As String
        Public BairroTransportadora As String
        Public MunicipioTransportadora As String
        Public EstadoTransportadora As String
        Public Placa As String
        Public EstadoVeiculo As String
        Public RNTC As String
        Public UFEmbarque As String
        Public LocalEmbarque As String
    End Structure

    ''' <summary>
    ''' One federal tax line: Percentual is a Decimal but Valor is a Double, so mixing the two in
    ''' arithmetic needs a conversion.
    ''' </summary>
    Public Structure DadsoImposotosFederais
        Public Descricao As String
        Public Percentual As Decimal
        Public Valor As Double
    End Structure

    ''' <summary>
    ''' One payment installment, with every field stored as text, including the amount and due date.
    ''' </summary>
    Public Structure FPag
        Public Dias As String
        Public Documento As String
        Public Valor As String
        Public Vencimento As String
    End Structure
End Class
