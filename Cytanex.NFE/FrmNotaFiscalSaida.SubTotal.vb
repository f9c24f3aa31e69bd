' Supports the outgoing invoice form by computing an item's line total, deriving a unit price from
' the loaded product, checking required header fields and preparing totals before they are stored.
' The methods share the form's text boxes and the List_Produto, List_NotaDados and Nota_Fiscal
' data. RecalculaValorUnitario writes the TxtValorUnitario value that CalculasubTotal then reads.
' AjustaValores fills empty numeric fields with 0 before its own CDbl conversions, and its ICMS
' copying runs only for certain emission purposes.
Imports BeltaRex
Imports BeltaRex.Percistencia

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------
    'Variaveis Utilizadas para o Funcionamento da Tela
    '-------------------------------------------------


    Public Sub CalculasubTotal()
        ' Any exception here ends the method with no message and leaves TxtValorTotal unchanged.
        Try
            Dim qtd As Decimal = 0
            Dim vunit As Decimal = 0
            Dim vtotal As Decimal = 0

            ' This block only checks that TxtCom is numeric and puts 1 in it when empty; TxtCom
            ' does not affect the total computed below.
            If TxtCom.Text.Length > 0 Then
                If IsNumeric(TxtCom.Text) Then
                    Dim qtdpc As Decimal = CSng(TxtCom.Text)
                Else
                    MsgBox("A quantidade que possui a unidade deve ser numérica.", vbInformation, "Aviso")
                    TxtCom.Focus()
                    ' Home then Shift+End selects the whole entry so the user can retype it
                    ' directly.
                    SendKeys.Send("{Home}+{End}")
                    Exit Sub
                End If
            Else
                TxtCom.Text = 1
            End If

            ' An empty quantity leaves qtd at 0, so the line total comes out as 0.
            If TxtQuantidade.Text.Length > 0 Then
                If IsNumeric(TxtQuantidade.Text) Then
                    qtd = TxtQuantidade.Text
                Else
                    MsgBox("A quantidade deve ser numérica.", vbInformation, "Aviso")
                    TxtQuantidade.Focus()
                    SendKeys.Send("{Home}+{End}")
                    Exit Sub
                End If
            End If

            If TxtValorUnitario.Text.Length > 0 Then
                If IsNumeric(TxtValorUnitario.Text) Then
                    vunit = TxtValorUnitario.Text
                Else
                    MsgBox("O Valor Unitário deve ser numérico.", vbInformation, "Aviso")
                    TxtValorUnitario.Focus()
                    SendKeys.Send("{Home}+{End}")
                    Exit Sub
                End If
            End If

            ' The product goes through acertaNumero with 2 and is shown with two decimals; for
            ' example, 3 × 2.50 gives 7.50.
            vtotal = qtd * vunit
            vtotal = acertaNumero(vtotal, 2)
            TxtValorTotal.Text = FormatNumber(vtotal, 2)

        Catch ex As Exception

        End Try
    End Sub

    Public Sub RecalculaValorUnitario()
        Try
            Dim Valor_Produto As Decimal
            Dim Quantidade_Produto As Decimal
            Dim Quantidade_Informada As Decimal
            ' compra starts at 1 so the division below still works when List_Produto is Nothing;
            ' then Custo_Medio stays 0 and the result is 0.
            Dim compra As Decimal = 1
            Dim Valor_Total As Decimal
            Dim Custo_Medio As Decimal

            If TxtCom.Text.Length > 0 Then
                If IsNumeric(TxtCom.Text) Then
                    Quantidade_Informada = TxtCom.Text
                Else
                    MsgBox("A quantidade que possui a unidade deve ser numerica.", vbInformation, "Aviso")
                    TxtCom.Focus()
                    SendKeys.Send("{Home}+{End}")
                    Exit Sub
                End If
            Else
                ' An empty quantity-per-unit field is filled with 1, and this call uses that 1.
                TxtCom.Text = 1
                Quantidade_Informada = 1
            End If
            '-------------
            'Carrega o total comprado do produto da nota de entrada
            If Not List_Produto Is Nothing Then
                ' Only the first product in the list is used; the checkbox chooses entry cost or
                ' sale price as the base.
                If UsarPrecoCusto.Checked Then
                    Custo_Medio = List_Produto(0).Custo_NFentrada
                Else
                    Custo_Medio = List_Produto(0).PrecoVenda
                End If
                ' A Com of 0 makes the Decimal division throw, and the catch block shows the
                ' exception text.
                compra = List_Produto(0).Com
            End If
            ' Price per piece times the pieces entered; for example, a price of 12 with Com 6 and
            ' TxtCom 2 gives 12 / 6 * 2 = 4.
            Valor_Total = Custo_Medio / compra * Quantidade_Informada
            ' The Decimal is written as text without rounding, so many decimal places may appear.
            TxtValorUnitario.Text = Valor_Total
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Function Validadados() As Boolean
        Dim ls_msg As String

        ' Every check runs even after one fails, so the user may see several messages, and focus
        ' ends on the last field that failed.
        Validadados = True

        If CodCliente.Text.Length = 0 Then
            ' The wording says supplier when PesquisarFornecedor reads "SIM" (case-insensitive),
            ' and customer otherwise.
            ls_msg = "Escolha o " & IIf(PesquisarFornecedor.Text.ToUpper = "SIM", "Forneccedor", "Cliente") & " para a nota fiscal."
            MsgBox(ls_msg, vbInformation, "Aviso")
            CodCliente.Focus()
            Validadados = False
        End If

        If CodVendedor.Text.Length = 0 Then
            ls_msg = "Escolha o Vendedor Responsável pela nota fiscal."
            MsgBox(ls_msg, vbInformation, "Aviso")
            CodVendedor.Focus()
            Validadados = False
        End If

        If Natureza.Text.Length = 0 Then
            ls_msg = "Informe a natureza de operação da Nota Fiscal."
            MsgBox(ls_msg, vbInformation, "Aviso")
            Natureza.Focus()
            Validadados = False
        End If

    End Function
    ''' <summary>
    ''' Empty fields get 0 so later numeric conversions, including the CDbl calls below, do not fail
    ''' on blank text.
    ''' </summary>
    Public Sub AjustaValores()

        If OutrasDespesas.Text.Length = 0 Then
            OutrasDespesas.Text = 0
        End If

        If TxtBaseCalculoIcms.Text.Length = 0 Then
            TxtBaseCalculoIcms.Text = 0
        End If

        If TxtBaseCalculoSubst.Text.Length = 0 Then
            TxtBaseCalculoSubst.Text = 0
        End If

        If TxtDescontos.Text.Length = 0 Then
            TxtDescontos.Text = 0
        End If

        If TxtValorIcms.Text.Length = 0 Then
            TxtValorIcms.Text = 0
        End If

        If TxtValorIcmsSubst.Text.Length = 0 Then
            TxtValorIcmsSubst.Text = 0
        End If

        If TxtValorTotal.Text.Length = 0 Then
            TxtValorTotal.Text = 0
        End If

        If TxtTotalProdutos.Text.Length = 0 Then
            TxtTotalProdutos.Text = 0
        End If
        If CodigoNota.Text.Length = 0 Then
            CodigoNota.Text = 0
        End If

        If Seguro.Text.Length = 0 Then
            Seguro.Text = 0
        End If

        If Frete.Text.Length = 0 Then
            Frete.Text = 0
        End If

        If OutrasDespesas.Text.Length = 0 Then
            OutrasDespesas.Text = 0
        End If

        If TotalPis.Text.Length = 0 Then
            TotalPis.Text = 0
        End If

        If TotalConfins.Text.Length = 0 Then
            TotalConfins.Text = 0
        End If

        If totalipi.Text.Length = 0 Then
            totalipi.Text = 0
        End If

        If BaseCalculoCofins.Text.Length = 0 Then
            BaseCalculoCofins.Text = 0
        End If

        If BaseCalculoPis.Text.Length = 0 Then
            BaseCalculoPis.Text = 0
        End If

        ' The first character of FinalidadeEmissao is read as the purpose code. Empty text makes
        ' Substring throw, and with no Try here the error goes to the caller.
        If CInt(FinalidadeEmissao.Text.Substring(0, 1)) = 2 Or CInt(FinalidadeEmissao.Text.Substring(0, 1)) = 3 Then
            ' Only values above zero are copied, so a zero leaves the stored ICMS unchanged.
            ' List_NotaDados(0) is always updated, and Nota_Fiscal only when it exists.
            If CDbl(TxtValorIcms.Text) > 0 Then
                List_NotaDados(0).ValorIcms = CDbl(TxtValorIcms.Text)
                If Not Nota_Fiscal Is Nothing Then
                    Nota_Fiscal.ValorIcms = CDbl(TxtValorIcms.Text)
                End If
            End If

            If CDbl(TxtBaseCalculoSubst.Text) > 0 Then
                List_NotaDados(0).BaseCalculoICMSST = CDbl(TxtBaseCalculoSubst.Text)
                If Not Nota_Fiscal Is Nothing Then
                    Nota_Fiscal.BaseCalculoIcmsSubst = CDbl(TxtBaseCalculoSubst.Text)
                End If
            End If

            If CDbl(TxtValorIcmsSubst.Text) > 0 Then
                List_NotaDados(0).ValorIcmsST = CDbl(TxtValorIcmsSubst.Text)
                If Not Nota_Fiscal Is Nothing Then
                    Nota_Fiscal.ValorIcmsSubst = CDbl(TxtValorIcmsSubst.Text)
                End If
            End If

        End If
    End Sub


End Class
