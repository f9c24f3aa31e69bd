' Computes the totals of an outgoing fiscal note form and the per-item ICMS and ICMS ST figures,
' with every percentage rounded to two places. Per-item tax values live in two places, the Itens
' grid rows and the List_NotaDados entries, and AtualizarGrid and AtualizarLista each update only
' one of them. CalcularTotais reads only the grid, while RecalculaBaseIcms works only on the list.
' The form reset replaces the item list and refills the grid. The nature-of-operation combo
' refresh uses the AtualizandoNaturezas flag to ignore calls made while it rebinds the combo.
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports System.Web
Imports BeltaRex

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each total adds a row's cell only when IsNumeric accepts it, so empty or non-numeric cells
    ''' count as zero instead of raising an error.
    ''' </summary>
    Public Sub CalcularTotais()

        Dim Total_Desconto As Decimal = 0
        Dim TotalBaseIcms As Decimal = 0
        Dim TotalIcms As Decimal = 0
        Dim TotalBaseIcmsSubst As Decimal = 0
        Dim TotalIcmsSubst As Decimal = 0
        Dim Total_Frete As Decimal = 0
        Dim Total_Seguro As Decimal = 0
        Dim Total_outras As Decimal = 0
        Dim Total_ipi As Decimal = 0
        Dim Total_Ipi_Devolucao As Decimal = 0
        Dim Total_Produtos As Decimal = 0
        Dim Total_Nota As Decimal = 0

        For Each Campo_Soma In Itens.Rows
            If IsNumeric(Campo_Soma.Cells("Txt_Desconto").Value) Then
                Total_Desconto = Total_Desconto + Campo_Soma.Cells("Txt_Desconto").Value
            End If
            If IsNumeric(Campo_Soma.Cells("txt_frete").Value) Then
                Total_Frete = Total_Frete + Campo_Soma.Cells("txt_frete").Value
            End If
            If IsNumeric(Campo_Soma.Cells("Txt_Seguro").Value) Then
                Total_Seguro = Total_Seguro + Campo_Soma.Cells("Txt_Seguro").Value
            End If
            If IsNumeric(Campo_Soma.Cells("Txt_outras").Value) Then
                Total_outras = Total_outras + Campo_Soma.Cells("Txt_outras").Value
            End If
            If IsNumeric(Campo_Soma.Cells("TxT_BaseCalculoIcms").Value) Then
                TotalBaseIcms = TotalBaseIcms + Campo_Soma.Cells("TxT_BaseCalculoIcms").Value
            End If
            If IsNumeric(Campo_Soma.Cells("Txt_ValIcms").Value) Then
                TotalIcms = TotalIcms + Campo_Soma.Cells("Txt_ValIcms").Value
            End If
            If IsNumeric(Campo_Soma.Cells("Txt_BaseIcmsST").Value) Then
                TotalBaseIcmsSubst = TotalBaseIcmsSubst + Campo_Soma.Cells("Txt_BaseIcmsST").Value
            End If
            If IsNumeric(Campo_Soma.Cells("Txt_IcmsST").Value) Then
                TotalIcmsSubst = TotalIcmsSubst + Campo_Soma.Cells("Txt_IcmsST").Value
            End If
            If IsNumeric(Campo_Soma.Cells("Txt_Valor_IPI").Value) Then
                Total_ipi = Total_ipi + Campo_Soma.Cells("Txt_Valor_IPI").Value
            End If
            If IsNumeric(Campo_Soma.Cells("Txt_IPI_Devolucao").Value) Then
                Total_Ipi_Devolucao = Total_Ipi_Devolucao + Campo_Soma.Cells("Txt_IPI_Devolucao").Value
            End If
            If IsNumeric(Campo_Soma.Cells("Txt_ValorTotal").Value) Then
                Total_Produtos = Total_Produtos + Campo_Soma.Cells("Txt_ValorTotal").Value
            End If
        Next

        ' ICMS and both base totals are shown but not added to the note total. Example: products
        ' 1000, discount 50, ICMS ST 30, freight 20, IPI 100, others 0 gives 950 + 30 + 20 + 100 =
        ' 1100.
        Total_Nota = (Total_Produtos - Total_Desconto) + TotalIcmsSubst + Total_Frete + Total_Seguro + Total_outras + Total_ipi + Total_Ipi_Devolucao

        ' FormatNumber with 2 decimals formats by the current culture, so these boxes hold display
        ' strings rather than raw numbers.
        TxtDescontos.Text = FormatNumber(Total_Desconto, 2)
        TxtBaseCalculoIcms.Text = FormatNumber(TotalBaseIcms, 2)
        TxtValorIcms.Text = FormatNumber(TotalIcms, 2)
        TxtBaseCalculoIcms.Text = FormatNumber(TotalBaseIcms, 2)
        TxtBaseCalculoSubst.Text = FormatNumber(TotalBaseIcmsSubst, 2)
        TxtValorIcmsSubst.Text = FormatNumber(TotalIcmsSubst, 2)
        Frete.Text = FormatNumber(Total_Frete, 2)
        Seguro.Text = FormatNumber(Total_Seguro, 2)
        OutrasDespesas.Text = FormatNumber(Total_outras, 2)
        totalipi.Text = FormatNumber(Total_ipi, 2)
        TotalIPDevolucao.Text = FormatNumber(Total_Ipi_Devolucao, 2)
        TxtTotalProdutos.Text = FormatNumber(Total_Produtos, 2)
        TxtTotalNota.Text = FormatNumber(Total_Nota, 2)
    End Sub


    ''' <summary>
    ''' Writes the four ICMS values into the named cells of one row and does not recompute the
    ''' footer totals. If a cell assignment fails, the cells already written keep their new values
    ''' and a message is shown.
    ''' </summary>
    Public Sub AtualizarGrid(ByVal linha As DataGridViewRow, ByVal V_Base_Icms As Decimal, _
                            ByVal V_Icms As Decimal, ByVal V_BaseIcmsST As Decimal, ByVal V_Valor_Icms_ST As Decimal)
        Try
            linha.Cells("TxT_BaseCalculoIcms").Value = V_Base_Icms
            linha.Cells("Txt_ValIcms").Value = V_Icms
            linha.Cells("Txt_BaseIcmsST").Value = V_BaseIcmsST
            linha.Cells("Txt_IcmsST").Value = V_Valor_Icms_ST
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Atualizando o Grid :" + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Searches List_NotaDados linearly by Codigo and overwrites the tax, expense and percentage
    ''' fields of the first match. If no entry matches, nothing changes and no message appears. If
    ''' the list is Nothing, the resulting exception ends up in the message box.
    ''' </summary>
    Public Sub AtualizarLista(ByVal codigo As Int32, ByVal V_Base_Icms As Decimal, ByVal V_Icms As Decimal, ByVal V_BaseIcmsST As Decimal, _
                            ByVal V_Valor_Icms_ST As Decimal, ByVal V_Desconto As Decimal, ByVal V_Frete As Decimal, ByVal V_Seguro As Decimal, _
                            ByVal V_outras As Decimal, ByVal V_IPI As Decimal, ByVal V_IPI_Devolucao As Decimal, _
                            ByVal V_ReducaoBase As Decimal, _
                            ByVal Per_Icms As Decimal, ByVal Per_MVA As Decimal, ByVal Per_Aliquota_Icms_ST As Decimal)
        Try
            For Cont As Integer = 0 To List_NotaDados.Count - 1
                If List_NotaDados(Cont).Codigo = codigo Then
                    List_NotaDados(Cont).BaseIcms = V_Base_Icms
                    List_NotaDados(Cont).ValorIcms = V_Icms
                    List_NotaDados(Cont).BaseCalculoICMSST = V_BaseIcmsST
                    List_NotaDados(Cont).ValorIcmsST = V_Valor_Icms_ST
                    List_NotaDados(Cont).Desconto = V_Desconto
                    List_NotaDados(Cont).Frete = V_Frete
                    List_NotaDados(Cont).Seguro = V_Seguro
                    List_NotaDados(Cont).Outras = V_outras
                    List_NotaDados(Cont).ValorIPi = V_IPI
                    List_NotaDados(Cont).IPI_Devolucao = V_IPI_Devolucao
                    List_NotaDados(Cont).ReducaoBase = V_ReducaoBase
                    List_NotaDados(Cont).Icms = Per_Icms
                    List_NotaDados(Cont).PercentualValorAgregado = Per_MVA
                    List_NotaDados(Cont).AliquotaICMSST = Per_Aliquota_Icms_ST

                    ' Because of Exit For, any later entries with the same code keep their old
                    ' values.
                    Exit For
                End If

            Next
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Atualizando a Lista de Produtos :" + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Percentual is a whole-number percentage, so base 1000 at 18 gives 180.00. On an exception
    ''' the message is shown and 0 is returned.
    ''' </summary>
    Public Function CalculoICMS(ByVal BaseCalculo As Decimal, ByVal Percentual As Decimal) As Decimal

        Dim RetornoValor As Decimal = 0
        Try
            RetornoValor = UtilNFe.ArredondaValor(BaseCalculo * (Percentual / 100), 2)

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Calculando o ICMS :" + ex.Message)
        End Try
        Return RetornoValor
    End Function


    ''' <summary>
    ''' Only the MVA portion is rounded before being added. Example: base 1000 with MVA 40 gives
    ''' 400.00, so the ST base is 1400.00. An exception yields 0.
    ''' </summary>
    Public Function CalcularBaseIcmsST(ByVal BaseIcms As Decimal, ByVal MVA As Decimal) As Decimal
        Dim RetornoValor As Decimal = 0
        Try
            Dim VAlormva As Decimal
            VAlormva = UtilNFe.ArredondaValor(BaseIcms * (MVA / 100), 2)
            RetornoValor = BaseIcms + VAlormva
        Catch ex As Exception
            MsgBox("Erro encontrado calculando a Base ICMS ST : " + ex.Message)
        End Try
        Return RetornoValor
    End Function

    ''' <summary>
    ''' The rounded ST tax minus the note's own ICMS is clamped at zero. Example: 1400 at 18 gives
    ''' 252.00, and minus 180 that leaves 72.00. If own ICMS were 300, the result would be 0.
    ''' </summary>
    Public Function CalcularIcmsST(ByVal BaseIcmsST As Decimal, ByVal AliquotaIcmsST As Decimal, ByVal ValorIcms As Decimal) As Decimal
        Dim RetornoValor As Decimal = 0
        Try
            RetornoValor = UtilNFe.ArredondaValor(BaseIcmsST * (AliquotaIcmsST / 100), 2) - ValorIcms
            If RetornoValor < 0 Then
                RetornoValor = 0
            End If
        Catch ex As Exception
            MsgBox("Erro encontrado calculando o valor ICMS ST : " + ex.Message)
        End Try
        Return RetornoValor
    End Function


    ''' <summary>
    ''' Resets the header controls and the seller fields, then clears the note and the current item.
    ''' The item list is replaced by a new empty list before Preenchegrid, so the grid refills from
    ''' empty data. List_Cliente and List_Produto are left as Nothing rather than recreated.
    ''' </summary>
    Public Sub LimpaFormuario()
        FinalidadeEmissao.Enabled = True
        FormaEmissao.Enabled = True
        DestinoOperacao.Enabled = True
        Lc_Gerando_NFe_Devolucao_Modo_Automatio = False
        Natureza.Enabled = True
        Frete.Enabled = True
        Seguro.Enabled = True
        OutrasDespesas.Enabled = True
        CodVendedor.Text = ""
        NomeVendedor.Text = ""
        VendedorImprimir.Text = ""
        limpanota()
        LimpaItem()
        List_Cliente = Nothing
        List_NotaDados = Nothing
        List_Produto = Nothing
        List_Nota = New List(Of BeltaRex.Percistencia.NotaFiscal)
        List_NotaDados = New List(Of BeltaRex.NotaFiscalDados)
        Preenchegrid()

        If FinalidadeEmissao.Text IsNot Nothing Then
            ' The IPI return field is enabled only when the finalidade text starts with 4.
            If Strings.Left(FinalidadeEmissao.Text, 1) = 4 Then
                IPIDevolucao.Enabled = True
            Else
                IPIDevolucao.Enabled = False
            End If
        End If

        ' For the AUTOPECAS system setting, bloqueiaCampos(True, False) runs after the reset has
        ' re-enabled the fields.
        If AcessoDados.Utilitarios.SistemaImplementado.ToUpper() = "AUTOPECAS" Then
            bloqueiaCampos(True, False)
        End If
    End Sub

    ''' <summary>
    ''' Only entries with a positive ST base are recomputed. The new value is round(ST base × rate)
    ''' − round(ValorTotal × Icms%), using Variaveis.Arredonda and with no clamp at zero, unlike
    ''' CalcularIcmsST. Example: ST base 1400, rate 18, ValorTotal 1000 and Icms 12 give 252 − 120 =
    ''' 132.
    ''' </summary>
    Public Sub RecalculaBaseIcms()
        If List_NotaDados IsNot Nothing Then
            For Cont As Integer = 0 To List_NotaDados.Count - 1
                If List_NotaDados(Cont).BaseCalculoICMSST > 0 Then
                    ' When AlteraBase is checked, a fixed 0.18 multiplier replaces the entry's own
                    ' AliquotaICMSST.
                    If AlteraBase.Checked Then
                        Dim BCCalculadaIcmst As Decimal = Variaveis.Arredonda(List_NotaDados(Cont).BaseCalculoICMSST * 0.18, 2)
                        Dim ValorCalculadoIcms As Decimal = Variaveis.Arredonda(List_NotaDados(Cont).ValorTotal * (List_NotaDados(Cont).Icms / 100), 2)
                        List_NotaDados(Cont).ValorIcmsST = Variaveis.Arredonda(BCCalculadaIcmst - ValorCalculadoIcms, 2)

                    Else
                        Dim BCCalculadaIcmst As Decimal = Variaveis.Arredonda(List_NotaDados(Cont).BaseCalculoICMSST * (List_NotaDados(Cont).AliquotaICMSST / 100), 2)
                        Dim ValorCalculadoIcms As Decimal = Variaveis.Arredonda(List_NotaDados(Cont).ValorTotal * (List_NotaDados(Cont).Icms / 100), 2)
                        List_NotaDados(Cont).ValorIcmsST = Variaveis.Arredonda(BCCalculadaIcmst - ValorCalculadoIcms, 2)
                    End If


                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' The parameter is untyped, so only String values reach OperacaoNatureza and anything else is
    ''' ignored.
    ''' </summary>
    Private Sub AtualizaNaturezaOperacao(texto)
        If TypeOf texto Is String Then
            OperacaoNatureza.Text = texto
        End If
    End Sub

    ''' <summary>
    ''' Looks the nature up by the combo text and uses only the first result. It fills
    ''' OperacaoNatureza from Origem and sets PesquisarFornecedor and, when a note exists,
    ''' Nota_Fiscal.efornecedor. CFOPPadrao is cleared here and not refilled.
    ''' </summary>
    Public Sub BuscaOperacaoNatureza()
        Dim Operacao As New NaturezaOperacao
        Dim List_Natureza As New List(Of NaturezaOperacao)
        Dim DaoOperacao As DAONatureza = New DAONatureza()
        CFOPPadrao.Text = ""
        OperacaoNatureza.Text = ""

        ' On any exception a message is shown, leaving CFOPPadrao and OperacaoNatureza cleared.
        Try
            If Natureza.Text.Length > 0 Then
                List_Natureza = DaoOperacao.PesquisaNatureza_Nome(Natureza.Text)
                ' With no match, both cleared fields stay empty and PesquisarFornecedor keeps its
                ' previous value.
                If List_Natureza.Count > 0 Then
                    OperacaoNatureza.Text = List_Natureza(0).Origem
                    If List_Natureza(0).UsarFornecedor = True Then
                        PesquisarFornecedor.Text = "SIM"
                        If Nota_Fiscal IsNot Nothing Then
                            Nota_Fiscal.efornecedor = True
                        End If
                    Else
                        PesquisarFornecedor.Text = "NAO"
                        If Nota_Fiscal IsNot Nothing Then
                            Nota_Fiscal.efornecedor = False
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Pesquisando a Natureza de Operação :" + ex.Message)
        End Try
    End Sub


    ' Atualizzar combobox de naturezas e se possivel selecionar naturesas compativeis com os parametros
    ' passados
    Public Sub AtualizaNaturezasCompativeis(Optional Escolher As Boolean = True)
        ' Rebinding DataSource and setting Text can raise combo events that call back into this
        ' method, and the flag makes those nested calls return at once.
        If (AtualizandoNaturezas) Then Return

        Dim naturezaSel As String = Natureza.Text
        Dim txtQueVaiFicar As String = naturezaSel
        Try
            ' The compatible list is fetched before the flag is set, so a lookup failure skips the
            ' rebinding. The Finally block still clears the flag.
            Dim list As List(Of NaturezaOperacao) = Dao_Natureza.ListaCompativel(TipoOperacao.Text, DestinoOperacao.Text, FinalidadeEmissao.Text)
            AtualizandoNaturezas = True

            Natureza.DataSource = Nothing ' Quebra ligações antes para evitar efeito side side effects
            Natureza.ValueMember = "Codigo"
            Natureza.DisplayMember = "Nome"
            Natureza.DataSource = list
            Natureza.Text = naturezaSel ' Selecionar o ultimo que tinha selecionado para evitar perder 

            If Escolher Then
                ' Only when Escolher is True does NaturezaParaANota decide the text that will be
                ' kept. Otherwise the previous selection stays.
                txtQueVaiFicar = NaturezaParaANota(list, naturezaSel)
            End If
        Catch ex As Exception
            ' Pode dar uma excessão de system.ArgumentNullException : O item tem o valor padrão null (Nothing em Visual Basic).
        Finally
            ' Clearing the flag in Finally means an exception cannot block later refreshes.
            AtualizandoNaturezas = False
        End Try
        ' This runs after the flag is cleared, so the events raised by setting Text are handled
        ' normally. BuscaOperacaoNatureza is called only when the chosen text differs, and an
        ' earlier exception leaves the texts equal, so nothing changes.
        If txtQueVaiFicar <> naturezaSel Then
            Natureza.Text = txtQueVaiFicar
            BuscaOperacaoNatureza()
        End If
    End Sub
End Class
