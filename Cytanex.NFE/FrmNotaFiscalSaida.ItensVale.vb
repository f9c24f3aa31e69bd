' Adds items from vouchers to the outgoing invoice form and handles a set of its field events. Two
' entry points turn voucher items into NotaFiscalDados lines. Each line takes its fiscal class and
' unit from the product record and its CFOP, CST, PIS, COFINS and ICMS-ST data from the product's
' ICMS rows for the client's state. Both append to the shared List_NotaDados and then redraw the
' grid, apportion discount, expenses, freight and insurance, and recompute the totals, in that
' order. The remaining handlers gate manual ICMS entry, DIFAL enabling, key filtering,
' service-type checks, lock status posted back to the UI thread, and a certificate expiry warning.
Imports System.Resources
Imports System.Threading
Imports System.Data.SqlClient

Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms

Imports BeltaRex
Imports BeltaRex.UtilNFe
Imports BeltaRex.XmlDeserializarNota
Imports MySql.Data.MySqlClient
Imports AcessoDados
Imports ComunicaoSefaz
Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Merges the given items into List_NotaDados by product code. A product that is already on the
    ''' note only gets its quantity and total updated, and a new product becomes a new line with tax
    ''' data taken from its ICMS rows for the client's state. Any exception is shown in a message
    ''' box.
    ''' </summary>
    Public Sub Acrescentaitens(Lista_ITens As List(Of ValeItens))
        Try
            Dim I, J, Referencia As Integer
            Dim Achei As Boolean
            Dim Cst, Cfop, Logx As String
            Dim Posx, indice As Integer

            Dim AliquotaIcms As Decimal
            Dim PercentualValorAgregado As Decimal
            Dim ReducaoBase As Decimal
            Logx = ""
            Cst = ""
            Cfop = ""
            indice = 0
            For I = 0 To Lista_ITens.Count - 1

                Achei = False
                ' Only the first line with the same product code is updated, and the exit stops
                ' the search there.
                For J = 0 To List_NotaDados.Count - 1

                    If List_NotaDados(J).CodProduto = Lista_ITens(I).CodProduto Then
                        Achei = True
                        ' The voucher's quantity is added to the line, but its unit price and
                        ' total are ignored. For example, 3 units already at 10.00 plus 2 more
                        ' gives 5 × 10.00 = 50.00.
                        List_NotaDados(J).Quantidade += Lista_ITens(I).Quantidade

                        List_NotaDados(J).ValorTotal = List_NotaDados(J).Quantidade * List_NotaDados(J).ValorUnitario
                        Exit For
                    End If
                Next
                Dim XLista As List(Of Produto)
                If Not Achei Then
                    ' An empty product result makes XLista(0) below throw. The catch then shows
                    ' the message, and lines added for earlier items stay in the list without the
                    ' grid or totals being refreshed.
                    XLista = New DAOProduto().PesquisaProdutos_Codigo(Lista_ITens(I).CodProduto)
                    Dim X_Dados As New NotaFiscalDados()
                    If Not List_NotaDados Is Nothing Then
                        ' Item numbers are the list's position plus one, so a note with 4 lines
                        ' gives the new line number 5.
                        X_Dados.Item = (List_NotaDados.Count + 1)
                    Else
                        X_Dados.Item = 1
                        List_NotaDados = New List(Of NotaFiscalDados)()
                    End If
                    ' A new line keeps the voucher's own total and unit price and does not
                    ' multiply quantity by price again.
                    X_Dados.ValorTotal = Lista_ITens(I).Total
                    X_Dados.ValorUnitario = Lista_ITens(I).Unitario
                    X_Dados.ClassificacaoFiscal = XLista(0).ClassificacaoFiscal
                    X_Dados.Codigo = 0
                    X_Dados.CodigoUsuario = Lista_ITens(I).CodProduto
                    X_Dados.Codigo_Nota_Fiscal = 0
                    X_Dados.CodProduto = Lista_ITens(I).CodProduto
                    X_Dados.Com = Lista_ITens(I).Com
                    X_Dados.Desconto = 0
                    X_Dados.Frete = 0
                    X_Dados.ItemBaixo = False
                    X_Dados.NomeProduto = Lista_ITens(I).Nomeproduto
                    X_Dados.NumeroOrdemCompra = ""
                    X_Dados.OrdemCompra = ""
                    X_Dados.Outras = 0
                    X_Dados.Quantidade = Lista_ITens(I).Quantidade
                    X_Dados.Unidade = XLista(0).Unidade

                    ' The ICMS rows are looked up per product for the destination client's state,
                    ' so List_Client must already hold the client.
                    List_Cfop = Dao_PRoduto.Lista_IcmsProduto(Lista_ITens(I).CodProduto, List_Cliente(0).Estado, 0, "", "", "")


                    If List_Cfop.Count = 0 Then
                        ' Missing-tax messages are joined with a carriage return, one per product
                        ' that has no ICMS row.
                        If Logx.Length > 0 Then
                            Logx &= vbCr
                        End If
                        Logx &= "Imposto não cadastrado para o Produto:" & Lista_ITens(I).Nomeproduto
                    End If

                    If List_Cfop.Count > 0 Then
                        ' CST and CFOP always come from the first ICMS row returned.
                        Cst = List_Cfop(0).CST
                        PercentualValorAgregado = List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao
                        ReducaoBase = List_Cfop(0).PercentualReducaoBaseCalculo
                        Cfop = List_Cfop(0).CFOP
                        AliquotaIcms = List_Cfop(0).AliquotaICMS
                        X_Dados.CFOP = Cfop
                        X_Dados.CST = Cst
                    End If

                    'Posição dos Impostos..
                    For ix As Integer = 0 To List_Cfop.Count - 1
                        If List_Cfop(ix).CFOP = X_Dados.CFOP Then
                            Posx = ix
                            Exit For
                        End If
                    Next

                    'ListaIcms
                    X_Dados.Icms = If(List_Cfop.Count > 0, List_Cfop(Posx).AliquotaICMS, 0)

                    If List_Cfop.Count > 0 Then
                        ' IIf evaluates both of its branches, and the outer Count > 0 check is
                        ' what keeps List_Cfop(Posx) from being read on an empty list.
                        X_Dados.Pis = IIf(List_Cfop.Count > 0, List_Cfop(Posx).AliquotaPis, 0)
                        X_Dados.confins = IIf(List_Cfop.Count > 0, List_Cfop(Posx).AliquotaConfins, 0)
                        X_Dados.PercentualValorAgregado = IIf(List_Cfop.Count > 0, List_Cfop(Posx).PercentualMargemvalorAgregadoIcmsSubstituicao, 0)
                        X_Dados.ReducaoBase = IIf(List_Cfop.Count > 0, List_Cfop(Posx).PercentualReducaoBaseCalculo, 0)
                    Else
                        X_Dados.Pis = 0
                        X_Dados.confins = 0
                        X_Dados.PercentualValorAgregado = 0
                        X_Dados.ReducaoBase = 0
                    End If


                    X_Dados.AliquotaICMSST = If(List_Cfop.Count > 0, List_Cfop(Posx).AliquotaIcmsSubstituicao, 0)

                    ' The ST base is set only when the ST rate is positive, as the total plus the
                    ' value-added margin. For example, a total of 100.00 with a 40% margin gives
                    ' 140.00 before it goes to AcertaNumero with 2 decimals.
                    If List_Cfop.Count > 0 AndAlso List_Cfop(Posx).AliquotaIcmsSubstituicao > 0 Then X_Dados.BaseCalculoICMSST = AcertaNumero(X_Dados.ValorTotal + (X_Dados.ValorTotal * (X_Dados.PercentualValorAgregado / 100)), 2)
                    ' Appending "" turns a Nothing code into an empty string before Trim. Only the
                    ' first two characters are kept, so " 01 - x" becomes "01".
                    X_Dados.CstCofins = If(List_Cfop.Count > 0, Microsoft.VisualBasic.Left((List_Cfop(Posx).SituacaoTributariaConfins & "").Trim(), 2), "")
                    X_Dados.CstPis = If(List_Cfop.Count > 0, Microsoft.VisualBasic.Left((List_Cfop(Posx).SituacaoTributariaPIS & "").Trim(), 2), "")

                    ' The PIS base is the full line total. For example, 100.00 at 1.65% gives
                    ' 1.65.
                    If X_Dados.Pis > 0 Then
                        X_Dados.BasePis = X_Dados.ValorTotal
                        X_Dados.ValorPis = AcertaNumero(X_Dados.BasePis * (X_Dados.Pis / 100), 2)
                    End If

                    ' COFINS follows the same rule as PIS. For example, 100.00 at 7.6% gives 7.60.
                    If X_Dados.confins > 0 Then
                        X_Dados.BaseCofins = X_Dados.ValorTotal
                        X_Dados.ValorCofins = AcertaNumero(X_Dados.BaseCofins * (X_Dados.confins / 100), 2)
                    End If

                    '************************
                    '(29/06/2016) Valor dos itens pode ser Negativo
                    '************************

                    List_NotaDados.Add(X_Dados)

                End If
            Next

            ' These run once, after every item is in the list, so the apportioning and the note
            ' totals see the complete set of lines.
            Preenchegrid()

            RateiaDesconto()
            RateiaDespesasAcessorias()
            RateiaFrete()
            RateiaSeguro()
            CalculaValoresNota()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' Fills the note header from the first voucher found for Numero_Vales and from the client
    ''' Cod_Cliente, then appends one line per item. Unlike Acrescentaitens, it never merges a
    ''' product that is already on the note into an existing line. Nothing changes if no voucher is
    ''' found. A client code with no match makes List_Cliente(0) throw, and the catch shows the
    ''' message.
    ''' </summary>
    Public Sub AcrescentaItensVale(Lista_ITens As List(Of ValeItens), Numero_Vales As String, Cod_Cliente As String)
        Try
            Dim I As Integer

            Dim logx, Cst, cfop As String
            Dim posx As Integer
            logx = ""
            Cst = ""
            cfop = ""
            Dim DaoVale As New DaoVales
            Dim ListaVale As List(Of Vales)
            ' The second filter argument is passed as empty, so only the voucher numbers select
            ' the result.
            ListaVale = DaoVale.Lista(Numero_Vales, "")
            List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(Cod_Cliente)


            If ListaVale.Count > 0 Then

                ' Issue and exit dates are both today, written as two-digit-year text such as
                ' "05/03/24".
                Emissao.Text = Format(DateTime.Now, "dd/MM/yy")
                SaidaData.Text = Format(DateTime.Now, "dd/MM/yy")
                ' The seller code comes from the first voucher only, even when several vouchers
                ' are listed.
                CodVendedor.Text = ListaVale(0).Codvendedor
                Dao_Vendedor.MostraNomePeloCodigo(NomeVendedor, CodVendedor)
                ' The NFe settings are reloaded before the nature and operation lookups that
                ' follow.
                BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()

                ' Every branch writes the same nature text, so the result does not depend on
                ' SistemaImplementado.
                If SistemaImplementado.ToUpper() = "SELVINIX" Then

                    Natureza.Text = "VENDA NO ESTADO"

                Else

                    If AcessoDados.Utilitarios.SistemaImplementado.ToUpper() = "AUTOPECAS" Then

                        Natureza.Text = "VENDA NO ESTADO"

                    Else

                        Natureza.Text = "VENDA NO ESTADO"

                    End If

                End If


                ' Runs after the nature text is set, so the lookup uses "VENDA NO ESTADO".
                BuscaOperacaoNatureza()

                If NomeVendedor.Text.Length = 0 Then

                    VendedorImprimir.Text = NomeVendedor.Text

                Else

                    VendedorImprimir.Text = NomeVendedor.Text

                End If

                ' The client fields are written before the destination check, which reads the same
                ' List_Cliente(0).
                CodCliente.Text = List_Cliente(0).Codigo
                NomeCliente.Text = List_Cliente(0).Nome

                Dim DAOEmitente As New DAOEmitente()

                DAOEmitente.Nome_Projeto = AcessoDados.Utilitarios.NomeProjeto
                DAOEmitente.Sistema_Implementado = AcessoDados.Utilitarios.SistemaImplementado

                List_Emitente = DAOEmitente.RecuperaDadosEmitente()

                ' The destination and the compatible natures are updated only when emitter data
                ' exists. Otherwise DestinoOperacao keeps its previous value.
                If List_Emitente.Count > 0 Then

                    ' A foreign client takes priority. Otherwise the states are compared
                    ' case-insensitively, so "sp" and "SP" count as internal.
                    If ClienteDoExterior(List_Cliente(0)) Then

                        DestinoOperacao.Text = "3 - Operação com Exterior"

                    Else

                        If List_Emitente(0).Estado.ToUpper = List_Cliente(0).Estado.ToUpper() Then
                            DestinoOperacao.Text = "1 - Operação Interna"

                        Else
                            DestinoOperacao.Text = "2 - Operação Interestadual"

                        End If

                    End If

                    ' Called directly because DestinoOperacao_SelectedIndexChanged only refreshes
                    ' natures when the combo has focus, and a change made in code here does not.
                    AtualizaNaturezasCompativeis(True)

                End If
                Dao_Vendedor.MostraNomePeloCodigo(NomeVendedor, CodVendedor)

                For I = 0 To Lista_ITens.Count - 1

                    Dim XLista As List(Of Produto)
                    ' Each voucher item becomes a new line, even if its product code already
                    ' appears on the note.
                    XLista = New DAOProduto().PesquisaProdutos_Codigo(Lista_ITens(I).CodProduto)
                    Dim X_Dados As New NotaFiscalDados()
                    If Not List_NotaDados Is Nothing Then
                        X_Dados.Item = (List_NotaDados.Count + 1)
                    Else
                        X_Dados.Item = 1
                        List_NotaDados = New List(Of NotaFiscalDados)()
                    End If
                    X_Dados.ValorTotal = Lista_ITens(I).Total
                    X_Dados.ValorUnitario = Lista_ITens(I).Unitario
                    X_Dados.ClassificacaoFiscal = XLista(0).ClassificacaoFiscal
                    X_Dados.Codigo = 0
                    X_Dados.CodigoUsuario = Lista_ITens(I).CodProduto
                    X_Dados.Codigo_Nota_Fiscal = 0
                    X_Dados.CodProduto = Lista_ITens(I).CodProduto
                    X_Dados.Com = Lista_ITens(I).Com
                    X_Dados.Desconto = 0
                    X_Dados.Frete = 0
                    X_Dados.ItemBaixo = False
                    X_Dados.NomeProduto = Lista_ITens(I).Nomeproduto
                    X_Dados.NumeroOrdemCompra = ""
                    X_Dados.OrdemCompra = ""
                    X_Dados.Outras = 0
                    X_Dados.Quantidade = Lista_ITens(I).Quantidade
                    X_Dados.Unidade = XLista(0).Unidade


                    ' From here to the Add, the tax fill follows the same rules as
                    ' Acrescentaitens: CFOP and CST come from the first ICMS row, and PIS, COFINS
                    ' and ST use that row.
                    List_Cfop = Dao_PRoduto.Lista_IcmsProduto(Lista_ITens(I).CodProduto, List_Cliente(0).Estado, 0, "", "", "")


                    If List_Cfop.Count = 0 Then
                        If logx.Length > 0 Then
                            logx &= vbCr
                        End If
                        logx &= "Imposto não cadastrado para o Produto:" & Lista_ITens(I).Nomeproduto
                    End If

                    If List_Cfop.Count > 0 Then
                        Cst = List_Cfop(0).CST
                        ' These locals exist only inside this If block and are not read again.
                        Dim PercentualValorAgregado As Decimal = List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao
                        Dim ReducaoBase As Decimal = List_Cfop(0).PercentualReducaoBaseCalculo
                        cfop = List_Cfop(0).CFOP
                        Dim AliquotaIcms As Decimal = List_Cfop(0).AliquotaICMS
                        X_Dados.CFOP = cfop
                        X_Dados.CST = Cst
                    End If

                    'Posição dos Impostos..
                    For ix As Integer = 0 To List_Cfop.Count - 1
                        If List_Cfop(ix).CFOP = X_Dados.CFOP Then
                            posx = ix
                            Exit For
                        End If
                    Next

                    'ListaIcms
                    X_Dados.Icms = If(List_Cfop.Count > 0, List_Cfop(posx).AliquotaICMS, 0)


                    If List_Cfop.Count > 0 Then
                        X_Dados.Pis = IIf(List_Cfop.Count > 0, List_Cfop(posx).AliquotaPis, 0)
                        X_Dados.confins = IIf(List_Cfop.Count > 0, List_Cfop(posx).AliquotaConfins, 0)
                        X_Dados.PercentualValorAgregado = IIf(List_Cfop.Count > 0, List_Cfop(posx).PercentualMargemvalorAgregadoIcmsSubstituicao, 0)
                        X_Dados.ReducaoBase = IIf(List_Cfop.Count > 0, List_Cfop(posx).PercentualReducaoBaseCalculo, 0)
                    Else
                        X_Dados.Pis = 0
                        X_Dados.confins = 0
                        X_Dados.PercentualValorAgregado = 0
                        X_Dados.ReducaoBase = 0
                    End If


                    X_Dados.AliquotaICMSST = If(List_Cfop.Count > 0, List_Cfop(posx).AliquotaIcmsSubstituicao, 0)

                    If List_Cfop.Count > 0 AndAlso List_Cfop(posx).AliquotaIcmsSubstituicao > 0 Then X_Dados.BaseCalculoICMSST = AcertaNumero(X_Dados.ValorTotal + (X_Dados.ValorTotal * (X_Dados.PercentualValorAgregado / 100)), 2)
                    X_Dados.CstCofins = If(List_Cfop.Count > 0, Microsoft.VisualBasic.Left((List_Cfop(posx).SituacaoTributariaConfins & "").Trim(), 2), "")
                    X_Dados.CstPis = If(List_Cfop.Count > 0, Microsoft.VisualBasic.Left((List_Cfop(posx).SituacaoTributariaPIS & "").Trim(), 2), "")

                    If X_Dados.Pis > 0 Then
                        X_Dados.BasePis = X_Dados.ValorTotal
                        X_Dados.ValorPis = AcertaNumero(X_Dados.BasePis * (X_Dados.Pis / 100), 2)
                    End If


                    If X_Dados.confins > 0 Then
                        X_Dados.BaseCofins = X_Dados.ValorTotal
                        X_Dados.ValorCofins = AcertaNumero(X_Dados.BaseCofins * (X_Dados.confins / 100), 2)
                    End If


                    List_NotaDados.Add(X_Dados)

                Next

                ' Same post-processing order as Acrescentaitens, run only when vouchers were
                ' found.
                Preenchegrid()

                RateiaDesconto()
                RateiaDespesasAcessorias()
                RateiaFrete()
                RateiaSeguro()
                CalculaValoresNota()

            End If


        Catch ex As Exception
            MsgBox(ex.Message)


        End Try

    End Sub

    Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click

    End Sub

    Private Sub FRM_PesquiaLajes_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles FRM_PesquiaLajes.PreviewKeyDown

    End Sub

    ''' <summary>
    ''' DIFAL calculated inside the price is only available for a final consumer in an interstate
    ''' operation. The checkbox is disabled first, so any other combination leaves it off.
    ''' </summary>
    Private Sub Consumidor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Consumidor.SelectedIndexChanged
        CalculaDifalPorDentro.Enabled = False
        If Consumidor.Text = "1 - Sim" Then

            If DestinoOperacao.Text = "2 - Operação Interestadual" Then
                CalculaDifalPorDentro.Enabled = True
            End If
            ' Totals are recomputed only when the consumer is "1 - Sim". Switching to another
            ' value only disables the checkbox.
            CalculaValoresNota()
        End If
    End Sub

    Private Sub CodProduto_TextChanged(sender As Object, e As EventArgs) Handles CodProduto.TextChanged

    End Sub

    Private Sub FormaEmissao_Click(sender As Object, e As EventArgs) Handles FormaEmissao.Click

        ' The checks match substrings case-insensitively, so any status containing authorized,
        ' denied or cancelled text stops the handler.
        If TxtStatus.Text.ToUpper.Contains("Autorizado".ToUpper) Then Exit Sub
        If TxtStatus.Text.ToUpper.Contains("Deneg".ToUpper) Then Exit Sub
        If TxtStatus.Text.ToUpper.Contains("CANCELAD".ToUpper) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Checks the lock state and sends every UI change through m_SyncContext.Post, which queues the
    ''' callbacks asynchronously on the captured context. This lets the method run off the UI
    ''' thread. Any exception is swallowed, so a failed check leaves the title and controls
    ''' unchanged.
    ''' </summary>
    Public Sub VerBloqueio()
        Try
            Dao_NotaFiscal = New BeltaRex.DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
            Dim xbloqueio As New ControleBloqueioNFe(Dao_NotaFiscal)
            xbloqueio.VerificaBloqueio()
            If xbloqueio.Caption.Length > 0 Then
                ' The lock caption, when present, is appended to the fixed window title.
                m_SyncContext.Post(New SendOrPostCallback(AddressOf UpdateTitulo), "Nota Fiscal - Saída 6.01.10 - " & xbloqueio.Caption)
            Else
                m_SyncContext.Post(New SendOrPostCallback(AddressOf UpdateTitulo), "Nota Fiscal - Saída 6.01.10")
            End If
            ' Controls are disabled only when the web service is reported active and the system is
            ' locked. In that case Not SistemaBloquado is False, so the menu, buttons and access
            ' fields all get False.
            If xbloqueio.WebServiceNaoAtivo = False Then

                If xbloqueio.SistemaBloquado Then

                    m_SyncContext.Post(New SendOrPostCallback(AddressOf LiberaMenu), Not xbloqueio.SistemaBloquado)
                    m_SyncContext.Post(New SendOrPostCallback(AddressOf BloqueiaBotao), Not xbloqueio.SistemaBloquado)
                    m_SyncContext.Post(New SendOrPostCallback(AddressOf AtivabloqueiaCamposAcesso), Not xbloqueio.SistemaBloquado)
                    Exit Sub
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Receives the boxed value posted by VerBloqueio and always passes True as the second
    ''' argument.
    ''' </summary>
    Private Sub AtivabloqueiaCamposAcesso(bloqueado As Object)

        bloqueiaCamposAcesso(bloqueado, True)

    End Sub

    ''' <summary>
    ''' Liberacao arrives as Object from Post and is converted to Boolean when assigned to Enabled.
    ''' </summary>
    Private Sub BloqueiaBotao(Liberacao As Object)
        CmdNovo.Enabled = Liberacao
        CmdConfirmaNota.Enabled = Liberacao
        CmdBuscaPedido.Enabled = Liberacao
    End Sub
    Private Sub LiberaMenu(Liberacao As Object)
        ConfiguraçãoToolStripMenuItem.Enabled = Liberacao
    End Sub

    ''' <summary>
    ''' Values that are not strings are ignored, so a wrong post cannot replace the window title.
    ''' </summary>
    Private Sub UpdateTitulo(Texto As Object)
        If TypeOf Texto Is String Then Text = Texto
    End Sub

    Private Sub FRM_PesquisaNotaSaida_MouseUp(sender As Object, e As MouseEventArgs) Handles FRM_PesquisaNotaSaida.MouseUp
    End Sub

    Private Sub TxtBaseCalculoIcms_TextChanged(sender As Object, e As EventArgs) Handles TxtBaseCalculoIcms.TextChanged

    End Sub

    Private Sub TxtBaseCalculoIcms_LostFocus(sender As Object, e As EventArgs) Handles TxtBaseCalculoIcms.LostFocus

        ' Manual ICMS base is accepted only for complementary or adjustment notes, or when the
        ' settings allow simple ICMS calculation, and only for a positive number.
        If (FinalidadeEmissao.Text = "2- NF-e complementar" Or FinalidadeEmissao.Text = "3- NF-e de ajuste" Or Variaveis.ConfigSoma.PermiteCalculoICMSSimples) AndAlso IsNumeric(TxtBaseCalculoIcms.Text) AndAlso CDec(TxtBaseCalculoIcms.Text) > 0 Then

            If List_NotaDados.Count > 0 Then

                ' Only the first item receives the typed base, whatever the number of lines.
                List_NotaDados(0).BaseIcms = CDec(TxtBaseCalculoIcms.Text)
                If List_NotaDados(0).Icms > 0 Then

                    ' The value is recomputed only when that item has an ICMS rate. For example, a
                    ' base of 1000.00 at 18% gives 180.00. Math.Round uses banker's rounding here,
                    ' so 0.125 becomes 0.12.
                    List_NotaDados(0).ValorIcms = System.Math.Round(CDec(TxtBaseCalculoIcms.Text) * (List_NotaDados(0).Icms / 100), 2)
                    TxtValorIcms.Text = CStr(List_NotaDados(0).ValorIcms)

                End If

            Else

                MsgBox("Selecione o Produto antes de Informar a Base de Calculo", MsgBoxStyle.Information, "Aviso")

            End If

        End If

    End Sub

    Private Sub TxtValorIcms_TextChanged(sender As Object, e As EventArgs) Handles TxtValorIcms.TextChanged

    End Sub

    Private Sub TxtValorIcms_LostFocus(sender As Object, e As EventArgs) Handles TxtValorIcms.LostFocus

        ' Uses the same gate as the base field: complementary or adjustment note, or simple ICMS
        ' allowed, and a positive number.
        If (FinalidadeEmissao.Text = "2- NF-e complementar" Or FinalidadeEmissao.Text = "3- NF-e de ajuste" Or Variaveis.ConfigSoma.PermiteCalculoICMSSimples) AndAlso IsNumeric(TxtValorIcms.Text) AndAlso CDec(TxtValorIcms.Text) > 0 Then

            If List_NotaDados.Count > 0 Then

                ' Overwrites the first item's ICMS value directly, without checking it against the
                ' base or rate.
                List_NotaDados(0).ValorIcms = CDec(TxtValorIcms.Text)

            Else

                MsgBox("Selecione o Produto antes de Informar a Base de Calculo", MsgBoxStyle.Information, "Aviso")

            End If

        End If

    End Sub

    Private Sub Itens_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellContentClick

    End Sub
    Private Sub TipoAtendimento_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoAtendimento.SelectedIndexChanged

    End Sub

    Private Sub TipoAtendimento_LostFocus(sender As Object, e As EventArgs) Handles TipoAtendimento.LostFocus

        ' The settings are reread on each focus loss, so a version changed elsewhere takes effect
        ' at once.
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim versao As String = Variaveis.ConfigSoma.VersaoXML

        ' A service type starting with "5" is rejected unless the XML version is exactly "4.00".
        ' Focus then returns to the field.
        If Microsoft.VisualBasic.Left(TipoAtendimento.Text, 1) = "5" And versao <> "4.00" Then

            MsgBox("Tipo de atendimento disponivel somente na verão 4.00", MsgBoxStyle.Information, "Aviso")
            TipoAtendimento.Focus()

        End If

    End Sub

    Private Sub Label29_Click(sender As Object, e As EventArgs) Handles Label29.Click

    End Sub

    Private Sub Label47_Click(sender As Object, e As EventArgs) Handles Label47.Click

    End Sub

    Private Sub IPIDevolucao_TextChanged(sender As Object, e As EventArgs) Handles IPIDevolucao.TextChanged

    End Sub

    Private Sub IPIDevolucao_KeyPress(sender As Object, e As KeyPressEventArgs) Handles IPIDevolucao.KeyPress

        ' Apenso números no campo 
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then

            ' Besides digits and control keys such as Backspace, only the comma is let through, as
            ' the decimal separator.
            If e.KeyChar.ToString() <> "," Then

                e.Handled = True

            End If

        End If

    End Sub

    Private Sub ItemOC_TextChanged(sender As Object, e As EventArgs) Handles ItemOC.TextChanged

    End Sub

    Private Sub ItemOC_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ItemOC.KeyPress

        Try

            ' Apena numeros no campo
            If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
                ' Only digits and control keys reach the field.
                e.Handled = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CalculaDifalPorDentro_CheckedChanged(sender As Object, e As EventArgs) Handles CalculaDifalPorDentro.CheckedChanged
        Try
            Try
                ' The flag is copied to the note only when one exists. The totals are recomputed
                ' either way, and errors are swallowed.
                If Not Nota_Fiscal Is Nothing Then
                    Nota_Fiscal.CalculaDifalPorDentro = CalculaDifalPorDentro.Checked
                End If
                CalculaValoresNota()

            Catch exi As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DestinoOperacao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DestinoOperacao.SelectedIndexChanged
        ' The DIFAL checkbox state is refreshed on every change, including changes made in code.
        HabiltaDifaldetro()
        ' Focused is true only when the user changed the combo, so changes set in code do not
        ' rebuild the nature list here.
        If DestinoOperacao.Focused Then

            AtualizaNaturezasCompativeis(True)

        End If
        ' CFOPs are pushed to the items only when the CFOP is not being asked for, the nature is
        ' being asked for, and a nature is filled in.
        If Not PerguntaCfop AndAlso PerguntaNatureza AndAlso Natureza.Text.Length > 0 Then

            AplicaCfopDaNaturezaNosItens()

        End If

    End Sub
    ''' <summary>
    ''' Applies the same final-consumer and interstate rule as Consumidor_SelectedIndexChanged,
    ''' without recomputing totals.
    ''' </summary>
    Public Sub HabiltaDifaldetro()
        CalculaDifalPorDentro.Enabled = False
        If Consumidor.Text = "1 - Sim" Then
            If DestinoOperacao.Text = "2 - Operação Interestadual" Then
                CalculaDifalPorDentro.Enabled = True
            End If
        End If
    End Sub
    Private Sub TxtCom_TextChanged(sender As Object, e As EventArgs) Handles TxtCom.TextChanged

    End Sub

    Private Sub UsarPrecoCusto_CheckedChanged(sender As Object, e As EventArgs) Handles UsarPrecoCusto.CheckedChanged

        AcertaPreco()

    End Sub
    Sub Verifica_Validade_Certificado()
        Try
            ' An empty third argument is passed to TransmissaoNFe.
            Dim xx = New TransmissaoNFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            Dim validade As String
            validade = xx.Retorna_Validade_Certificado()
            If validade.Length > 0 Then
                ' Only the first ten characters are parsed as a date. IsDate and CDate follow the
                ' current culture.
                Dim TextoData As String = Mid(validade, 1, 10)
                If IsDate(TextoData) Then
                    ' The number of days is the expiry date minus today, so a certificate expiring
                    ' in 12 days gives 12 and one that expired 5 days ago gives -5.
                    Dim dias As Integer = DateDiff(DateInterval.Day, Date.Today, CDate(TextoData))
                    ' The warning appears when fewer than 30 days remain, including after expiry.
                    ' Exactly 30 days shows nothing.
                    If dias < 30 Then
                        Using frmValidade As New FrmCertificadoValidade
                        With frmValidade
                            .LbValidade.Text = validade
                            ' A negative count is shown as positive after "Vencido á:", so -5
                            ' becomes "Vencido á: 5 dia(s)".
                            .LbResto.Text = CStr(IIf(dias < 0, "Vencido á: " & (dias * -1) & " dia(s)", dias & " dia(s)"))
                            .ShowDialog()
                        End With
                        End Using

                    End If

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub FrmNfRef_Activated(sender As Object, e As EventArgs) Handles FrmNfRef.Activated

    End Sub
End Class
