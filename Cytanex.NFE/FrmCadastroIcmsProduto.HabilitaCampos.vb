Partial Public Class FrmCadastroIcmsProduto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows, hides, relabels and refills the ICMS fields to fit the code in TxtCST, then calls
    ''' zeraValores. The result depends on the controls' current state, because only part of that
    ''' state is reset first.
    ''' </summary>
    Public Sub HabilitaCampos()
        ' This baseline runs before every branch, so controls that only some branches change don't
        ' carry over from the last code. These are ModalidadeST, Label33, IcmsDesoneracao,
        ' MotivoDesoneracao and the Label5, Label6 and Label32 captions. The Label8, Label9 and
        ' Label10 captions, Label32 visibility and the Left positions are not part of it and keep
        ' what the last branch set.
        ModalidadeST.Visible = False
        ' ModalidadeBcST is the one control the baseline makes visible instead of hiding. Both the
        ' 900 branch, which never sets its visibility, and text that matches no Case leave it
        ' shown. Every other branch sets it explicitly, to True or False.
        ModalidadeBcST.Visible = True
        ' Label33 goes with ModalidadeST. Each branch that shows one also shows the other, and
        ' this reset hides both before the Select runs.
        Label33.Visible = False

        ' Branches 101, 500, 40, 41, 50 and 900 overwrite this caption. For example, choosing 500
        ' and then 00 puts TxtAliquotaICMS back under this interstate caption, because 00 sets no
        ' caption of its own.
        Label5.Text = "Aliquota de ICMS - Interestadual"
        ' Only 10, 40, 41 and 50 change this caption. So 70 and 90 show the basis list under this
        ' text, even though 10 labels the same list "Modalidade ICMS".
        Label32.Text = "Mod.Det.BC. ICMS ST"
        ' Only 201, 202 and 203 give Label6 a different caption. 900 writes this same text again,
        ' so its Label6 reads the same as the baseline.
        Label6.Text = "Percentual de Redução da Base de Calculo"
        ' IcmsDesoneracao and MotivoDesoneracao are shown only in 40, 41 and 50. These two lines
        ' change only visibility, not what the controls hold, so a reason picked under 40 is still
        ' in MotivoDesoneracao after switching to another code.
        IcmsDesoneracao.Visible = False
        MotivoDesoneracao.Visible = False

        ' Each Case label must match the text of its TxtCST entry exactly, spelling included. Text
        ' that matches no Case gets only the baseline above and zeraValores, so every other field
        ' keeps the state the previous code left.
        Select Case TxtCST.Text
            ' 101 hides the basis list and its caption. Of the six rate fields it shows only
            ' TxtAliquotaICMS.
            Case "ICMS 101 - Tributada COM permissao de credito"
                ' The list is hidden without clearing its items, so it still holds the last list
                ' loaded.
                ModalidadeBcST.Visible = False

                ' The baseline does not reset Label32 visibility. Every branch except 900
                ' therefore sets it, always to the same value as ModalidadeBcST, so the caption
                ' and the list appear and disappear together.
                Label32.Visible = False
                ' TxtAliquotaICMS is set to 0 only in branches that hide it. Where it is shown, as
                ' here, the rate already typed survives the switch.
                TxtAliquotaICMS.Visible = True
                ' Label5 and TxtAliquotaICMS get the same visibility in every branch except 40, 41
                ' and 50.
                Label5.Visible = True
                ' In 101 TxtAliquotaICMS is shown under the credit-rate caption, and its value is
                ' kept, not zeroed.
                Label5.Text = "Aliquota Calc. Credito"
                ' TxtAliquotaConsumidor and Label12 are set side by side in every branch and
                ' always get the same visibility.
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                ' Text is a String, so assigning the Integer 0 relies on implicit conversion with
                ' Option Strict Off and stores "0". Every matched branch zeroes
                ' TxtAliquotaConsumidor, TxtReducaoBaseCalculo, TxtMargemValorAgregadoST and
                ' TxtReducaoBaseCalculoST, shown or hidden, so switching code drops what was typed
                ' in them.
                TxtAliquotaConsumidor.Text = 0
                ' The four field and label pairs that follow appear in this same order in every
                ' branch: TxtReducaoBaseCalculo with Label6, TxtAliquotaIcmsST with Label9,
                ' TxtMargemValorAgregadoST with Label10, and TxtReducaoBaseCalculoST with Label8.
                ' Within a branch, each field and its label always get the same visibility.
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                ' Here the hidden ST rate is zeroed. 102, 103, 300, 400, 500 and 60 do the same.
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtAliquotaIcmsST.Text = 0
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 102 hides the basis list and every rate field, and zeroes all six rate fields:
            ' TxtAliquotaICMS, TxtAliquotaConsumidor, TxtReducaoBaseCalculo, TxtAliquotaIcmsST,
            ' TxtMargemValorAgregadoST and TxtReducaoBaseCalculoST. 103, 300, 400 and 60 match it
            ' line for line, so changing one of these five branches leaves the other four as they
            ' were.
            Case "ICMS 102 - Tributada SEM permissao de credito"
                ' With the list hidden, the basis that was last selected stays in ModalidadeBcST,
                ' because this branch neither clears nor refills it.
                ModalidadeBcST.Visible = False

                Label32.Visible = False
                TxtAliquotaICMS.Visible = False
                TxtAliquotaICMS.Text = 0
                Label5.Visible = False
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtAliquotaIcmsST.Text = 0
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' Same as 102, with every rate field hidden and zeroed.
            Case "ICMS 103 - Isencao do ICMS para faixa de receita Bruta"
                ModalidadeBcST.Visible = False

                Label32.Visible = False
                TxtAliquotaICMS.Visible = False
                TxtAliquotaICMS.Text = 0
                Label5.Visible = False
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtAliquotaIcmsST.Text = 0
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 201 shows the basis list, the ICMS rate, the base reduction under its ST caption,
            ' the ST rate and the margin. It hides only the consumer rate and the ST base
            ' reduction. 202 and 203 repeat these steps exactly.
            Case "ICMS 201 - Tributada COM permissão de credito e com cobranca do ICMS por ST"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ' The list is cleared before refilling so choosing a code again doesn't append the
                ' six entries twice. Clearing also drops the current selection, so the basis must
                ' be picked again after every code change.
                ModalidadeBcST.Items.Clear()
                ' In this six-item list each entry sits at the index equal to its leading digit,
                ' so SelectedIndex equals the code. For example, "4 - Margem Valor Agregado %" is
                ' at index 4. The four-item list in 51 breaks this match.
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")

                ' The ICMS rate is shown and not zeroed, so a rate typed under another code is
                ' still there after switching to 201.
                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                ' The baseline resets this caption on the next call, so codes that show Label6
                ' without setting its text get the baseline caption.
                Label6.Text = "% Redução BC Icms ST"
                ' Base reduction is zeroed even though it is shown. Switching from 20 to 201,
                ' where the field is visible in both, still clears what was typed.
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = True
                Label9.Visible = True
                ' Only 201, 202 and 203 set Label9's caption, and all three set this text. Once
                ' any of them has run, every later code that shows Label9 (10, 70, 90 and 900)
                ' shows this caption too.
                Label9.Text = "Aliquota ICMS ST"

                ' The margin is shown and zeroed. The ST rate above is shown but its text is left
                ' as it was.
                TxtMargemValorAgregadoST.Visible = True
                Label10.Visible = True
                ' Label10's caption works the same way. Only 201, 202 and 203 set it, always to
                ' this text, and it stays for later codes that show Label10.
                Label10.Text = "% Margem Valor Agregado ICMS ST"
                TxtMargemValorAgregadoST.Text = 0
                ' The ST base reduction stays hidden for 201, 202 and 203 and is still zeroed, so
                ' it is 0 whichever of the three is chosen.
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False

                TxtReducaoBaseCalculoST.Text = 0
            ' Identical to 201: same list, captions, visibility and zeroing.
            Case "ICMS 202 - Tributada SEM permissão de credito e com cobranca do ICMS por ST"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")

                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                Label6.Text = "% Redução BC Icms ST"
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = True
                Label9.Visible = True
                Label9.Text = "Aliquota ICMS ST"

                TxtMargemValorAgregadoST.Visible = True
                Label10.Visible = True
                Label10.Text = "% Margem Valor Agregado ICMS ST"
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False

                TxtReducaoBaseCalculoST.Text = 0
            ' Identical to 201 and 202. The Case text must equal the TxtCST entry exactly,
            ' including its doubled space.
            Case "ICMS 203 - Isencao do ICMS para faixa ded receita bruta  e com cobranca do ICMS por ST"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")

                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                Label6.Text = "% Redução BC Icms ST"
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = True
                Label9.Visible = True
                Label9.Text = "Aliquota ICMS ST"

                TxtMargemValorAgregadoST.Visible = True
                Label10.Visible = True
                Label10.Text = "% Margem Valor Agregado ICMS ST"
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False

                TxtReducaoBaseCalculoST.Text = 0
            ' 300 hides and zeroes everything, the same as 102.
            Case "ICMS 300 - Imune"
                ModalidadeBcST.Visible = False

                Label32.Visible = False
                TxtAliquotaICMS.Visible = False
                TxtAliquotaICMS.Text = 0
                Label5.Visible = False
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtAliquotaIcmsST.Text = 0
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 400 hides and zeroes everything, the same as 102.
            Case "ICMS 400 - Nao Triburada"
                ModalidadeBcST.Visible = False

                Label32.Visible = False
                TxtAliquotaICMS.Visible = False
                TxtAliquotaICMS.Text = 0
                Label5.Visible = False
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtAliquotaIcmsST.Text = 0
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 500 hides the basis list and keeps TxtAliquotaICMS shown with its value. It zeroes
            ' the other five rate fields, including the ST rate, which this branch also hides.
            Case "ICMS 500 - ICMS cobrado anterirmente por ST ou por antecipacao"
                ModalidadeBcST.Visible = False

                Label32.Visible = False
                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                ' In 500 TxtAliquotaICMS is the only rate field shown, under this caption, and its
                ' typed value is kept.
                Label5.Text = "Aliq. Suportada pelo Cons. Final (ST + FCP)"
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtAliquotaIcmsST.Text = 0
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 00 shows the basis list and the ICMS rate only. Base reduction, consumer rate and
            ' every ST field are hidden.
            Case "ICMS 00 - Tributada integralmente"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ' Cleared and refilled with the same six entries as 201, so index and code match
                ' here too.
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")

                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                ' Base reduction is hidden and zeroed here. In 20, the only other difference from
                ' 00, the same field is shown.
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                ' TxtAliquotaIcmsST is hidden here but this Select leaves its text as it was. The
                ' same holds in 20, 30, 40, 41, 50 and 51.
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 10 shows all six rate fields, both basis lists and their captions. 70, 90 and 900
            ' are the other branches that show the consumer rate and the ST base reduction.
            Case "ICMS 10 - Tributada com cobrança do ICMS por substituição Tributária"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ' Here and in 900, ModalidadeBcST is filled by CarregaModBC instead of the inline
                ' six-item list the other branches use. What its entries are and what an index
                ' means in these two codes come from that method.
                CarregaModBC()
                ' The Label32 caption set here is replaced by the baseline on the next call.
                Label32.Text = "Modalidade ICMS"
                ModalidadeST.Visible = True
                Label33.Visible = True
                ' ModalidadeST is cleared before refilling for the same reason as ModalidadeBcST.
                ' Choosing 10 twice would otherwise hold twelve entries, and the clear also drops
                ' whatever modality was selected.
                ModalidadeST.Items.Clear()
                ModalidadeST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeST.Items.Add("5 - Pauta(Valor)")

                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                ' TxtAliquotaConsumidor and Label12 are shown only for 10, 70, 90 and 900, and
                ' every other branch hides them.
                TxtAliquotaConsumidor.Visible = True
                Label12.Visible = True
                TxtAliquotaConsumidor.Text = 0
                ' In 10 base reduction is shown and zeroed, like the consumer rate above and the
                ' margin and ST reduction below.
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                TxtReducaoBaseCalculo.Text = 0
                ' The ST rate is shown without being zeroed, as in 70, 90 and 900, so a value
                ' entered earlier stays.
                TxtAliquotaIcmsST.Visible = True
                Label9.Visible = True
                TxtMargemValorAgregadoST.Visible = True
                Label10.Visible = True
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = True
                Label8.Visible = True
                TxtReducaoBaseCalculoST.Text = 0
            ' 20 shows the basis list, the ICMS rate and the base reduction. The consumer rate and
            ' all three ST fields are hidden.
            Case "ICMS 20 - Com Redução da Base de Calculo"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")
                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                TxtReducaoBaseCalculo.Text = 0
                ' Hidden without zeroing, so an ST rate from a code such as 10 stays in the field
                ' unseen.
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 30 differs from 20 in one way only: it shows the margin field and Label10 as well.
            Case "ICMS 30 - Isenta ou não Tributada e com Cobrança do ICMS por Substituição Tributária"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")
                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                ' The margin is shown and zeroed while the ST rate beside it stays hidden.
                TxtMargemValorAgregadoST.Visible = True
                Label10.Visible = True
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 40 hides all six rate fields. It still fills and shows ModalidadeBcST, alongside
            ' MotivoDesoneracao and IcmsDesoneracao, with Label32 carrying the reason caption. 41
            ' and 50 repeat these steps exactly.
            Case "ICMS 40 - Isenta"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")
                ' In 40, 41 and 50, Label5 and Label32 get new captions and stay shown while
                ' TxtAliquotaICMS is hidden and zeroed. The baseline puts both captions back on
                ' the next call.
                Label5.Text = "% ICMS desonerado"
                Label32.Text = "Mot. Deson. ICMS"
                ' Label5 is made visible again below even though TxtAliquotaICMS is hidden,
                ' because IcmsDesoneracao now shows under that caption.
                IcmsDesoneracao.Visible = True
                Label5.Visible = True
                Label32.Visible = True
                ' The reason list is cleared first so that choosing 40, 41 or 50 again doesn't
                ' duplicate its nine entries. Clearing also drops the reason that was selected, so
                ' it must be picked again after each code change.
                MotivoDesoneracao.Items.Clear()
                ' The empty first entry gives a selectable "no reason" choice at index 0.
                MotivoDesoneracao.Items.Add("")
                MotivoDesoneracao.Items.Add("1 - Taxi")
                MotivoDesoneracao.Items.Add("2 - Deficiente Fisico")
                MotivoDesoneracao.Items.Add("3 - Produto Agropecuario")
                MotivoDesoneracao.Items.Add("4 - Frotista/Locadora")
                MotivoDesoneracao.Items.Add("5 - Diplomatico/Consular")
                MotivoDesoneracao.Items.Add("6 - Utilitários e Motocicletas da Amazônia Ocidental e Áreas de Livre Comércio (Resolução 714/88 e 790/94 – CONTRAN e suas alterações)")
                MotivoDesoneracao.Items.Add("7 - SUFRAMA")
                ' Index and code differ. Index 0 is the empty "no reason" entry and indexes 1 to 7
                ' hold codes 1 to 7. No code 8 is listed, so index 8 holds code 9. Take the code
                ' from the item's leading digits, not from SelectedIndex.
                MotivoDesoneracao.Items.Add("9 - Outros")

                ' Shown only in 40, 41 and 50. Every other code leaves it hidden by the baseline.
                MotivoDesoneracao.Visible = True
                TxtAliquotaICMS.Visible = False
                TxtAliquotaICMS.Text = 0
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False

                TxtReducaoBaseCalculoST.Text = 0
            ' Identical to 40: same lists, captions, visibility and zeroing.
            Case "ICMS 41 - Não Tributada"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")
                Label5.Text = "% ICMS desonerado"
                Label32.Text = "Mot. Deson. ICMS"
                IcmsDesoneracao.Visible = True
                Label5.Visible = True
                Label32.Visible = True
                MotivoDesoneracao.Items.Clear()
                MotivoDesoneracao.Items.Add("")
                MotivoDesoneracao.Items.Add("1 - Taxi")
                MotivoDesoneracao.Items.Add("2 - Deficiente Fisico")
                MotivoDesoneracao.Items.Add("3 - Produto Agropecuario")
                MotivoDesoneracao.Items.Add("4 - Frotista/Locadora")
                MotivoDesoneracao.Items.Add("5 - Diplomatico/Consular")
                MotivoDesoneracao.Items.Add("6 - Utilitários e Motocicletas da Amazônia Ocidental e Áreas de Livre Comércio (Resolução 714/88 e 790/94 – CONTRAN e suas alterações)")
                MotivoDesoneracao.Items.Add("7 - SUFRAMA")
                MotivoDesoneracao.Items.Add("9 - Outros")

                MotivoDesoneracao.Visible = True
                TxtAliquotaICMS.Visible = False
                TxtAliquotaICMS.Text = 0
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' Identical to 40 and 41.
            Case "ICMS 50 - Suspensão"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")
                Label5.Text = "% ICMS desonerado"
                Label32.Text = "Mot. Deson. ICMS"
                IcmsDesoneracao.Visible = True
                Label5.Visible = True
                Label32.Visible = True
                MotivoDesoneracao.Items.Clear()
                MotivoDesoneracao.Items.Add("")
                MotivoDesoneracao.Items.Add("1 - Taxi")
                MotivoDesoneracao.Items.Add("2 - Deficiente Fisico")
                MotivoDesoneracao.Items.Add("3 - Produto Agropecuario")
                MotivoDesoneracao.Items.Add("4 - Frotista/Locadora")
                MotivoDesoneracao.Items.Add("5 - Diplomatico/Consular")
                MotivoDesoneracao.Items.Add("6 - Utilitários e Motocicletas da Amazônia Ocidental e Áreas de Livre Comércio (Resolução 714/88 e 790/94 – CONTRAN e suas alterações)")
                MotivoDesoneracao.Items.Add("7 - SUFRAMA")
                MotivoDesoneracao.Items.Add("9 - Outros")

                MotivoDesoneracao.Visible = True
                TxtAliquotaICMS.Visible = False
                TxtAliquotaICMS.Text = 0
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 51 shows the same fields as 20: the basis list, the ICMS rate and the base
            ' reduction, with the ST fields hidden. Only the list contents differ.
            Case "ICMS 51 - Diferimento"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ' This branch loads its own four-item list, so an index means a different basis
                ' here. Index 0 is "Margem Valor Agregado", while in the six-item list the other
                ' branches use, index 0 is "Preco Tabelado" and the margin is index 4.
                ModalidadeBcST.Items.Add("0 - Margem Valor Agregado")
                ModalidadeBcST.Items.Add("1 - Pauta (Valor)")
                ModalidadeBcST.Items.Add("2 - Preço Tabelado Max. (Valor)")
                ModalidadeBcST.Items.Add("3 - Valor da Operação")

                ' The ICMS rate is shown and kept, and base reduction is shown and zeroed, as in
                ' 20.
                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 60 hides and zeroes everything, the same as 102.
            Case "ICMS 60 - Cobrado anteriormente por substituição Tributária"
                ModalidadeBcST.Visible = False

                Label32.Visible = False
                TxtAliquotaICMS.Visible = False
                TxtAliquotaICMS.Text = 0
                Label5.Visible = False
                TxtAliquotaConsumidor.Visible = False
                Label12.Visible = False
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = False
                Label6.Visible = False
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = False
                Label9.Visible = False
                TxtAliquotaIcmsST.Text = 0
                TxtMargemValorAgregadoST.Visible = False
                Label10.Visible = False
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = False
                Label8.Visible = False
                TxtReducaoBaseCalculoST.Text = 0
            ' 70 shows the same fields as 10. It differs in three ways: it fills ModalidadeBcST
            ' with the inline six-item list, it leaves Label32 at the baseline caption, and it
            ' keeps ModalidadeST hidden.
            Case "ICMS 70 - Com Redução da Base de Calculo e cobrança por substituição Tributaria"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")

                ' All six rate fields are shown. Four of them are zeroed, while TxtAliquotaICMS
                ' and the ST rate keep their text.
                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = True
                Label12.Visible = True
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = True
                Label9.Visible = True
                TxtMargemValorAgregadoST.Visible = True
                Label10.Visible = True
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = True
                Label8.Visible = True
                TxtReducaoBaseCalculoST.Text = 0
            ' 90 matches 70 step for step and then also shows and fills ModalidadeST with Label33.
            Case "ICMS 90 - Outras"
                ModalidadeBcST.Visible = True

                Label32.Visible = True
                ModalidadeBcST.Items.Clear()
                ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeBcST.Items.Add("5 - Pauta(Valor)")

                ' As in 70, the ICMS rate and the ST rate are shown without being zeroed.
                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                TxtAliquotaConsumidor.Visible = True
                Label12.Visible = True
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                TxtReducaoBaseCalculo.Text = 0
                TxtAliquotaIcmsST.Visible = True
                Label9.Visible = True
                TxtMargemValorAgregadoST.Visible = True
                Label10.Visible = True
                TxtMargemValorAgregadoST.Text = 0
                TxtReducaoBaseCalculoST.Visible = True
                Label8.Visible = True
                TxtReducaoBaseCalculoST.Text = 0

                ' Only 10, 90 and 900 show ModalidadeST. Here it gets the same six items as
                ' ModalidadeBcST, so an index means the same modality in both lists.
                ModalidadeST.Visible = True
                Label33.Visible = True
                ModalidadeST.Items.Clear()
                ModalidadeST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeST.Items.Add("5 - Pauta(Valor)")

            ' 900 shows all six rate fields and both basis lists, like 10. It also sets the
            ' Label5, Label6 and Label8 captions and moves two controls.
            Case "ICMS 900 - outros"
                ' This branch never touches Label32, which keeps its previous visibility. The list
                ' stays visible from the baseline and is refilled here.
                CarregaModBC()
                ' ModalidadeST gets the same six entries as in 10 and 90, after a clear that drops
                ' its selection.
                ModalidadeST.Visible = True
                Label33.Visible = True
                ModalidadeST.Items.Clear()
                ModalidadeST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
                ModalidadeST.Items.Add("1 - Lista(Negativa(Valor)")
                ModalidadeST.Items.Add("2 - Lista(Positiva(Valor)")
                ModalidadeST.Items.Add("3 - Lista(Neutra(Valor)")
                ModalidadeST.Items.Add("4 - Margem Valor Agregado %")
                ModalidadeST.Items.Add("5 - Pauta(Valor)")

                TxtAliquotaICMS.Visible = True
                Label5.Visible = True
                ' This overrides the baseline Label5 caption. The Label8 caption set in this
                ' branch carries into later codes, because the baseline doesn't reset it.
                Label5.Text = "Aliquota de ICMS"
                Label6.Text = "Percentual de Redução da Base de Calculo"
                ' The consumer rate is shown and zeroed, as in 10, 70 and 90.
                TxtAliquotaConsumidor.Visible = True
                Label12.Visible = True
                TxtAliquotaConsumidor.Text = 0
                TxtReducaoBaseCalculo.Visible = True
                Label6.Visible = True
                TxtReducaoBaseCalculo.Text = 0
                ' The ST rate is shown and keeps its text, as in the other branches that show it.
                TxtAliquotaIcmsST.Visible = True
                Label9.Visible = True
                TxtMargemValorAgregadoST.Visible = True
                Label10.Visible = True
                TxtMargemValorAgregadoST.Text = 0
                ' Only this branch moves Label10 and TxtMargemValorAgregadoST, and nothing in this
                ' method moves them back. The shifted layout therefore stays for every code chosen
                ' later while the form is open.
                Label10.Left = Label2.Left

                TxtReducaoBaseCalculoST.Visible = True
                Label8.Visible = True
                ' Only this branch sets Label8's caption. Codes 10, 70 and 90 show Label8 without
                ' setting its text, so after 900 they display this caption.
                Label8.Text = "Percentual de Red. da Base de Calculo ST"
                TxtReducaoBaseCalculoST.Text = 0
                ' The margin field takes TxtAliquotaICMS's Left and Label10 takes Label2's. For
                ' example, choosing 900 and then 30 shows the margin field and Label10 at these
                ' moved positions.
                TxtMargemValorAgregadoST.Left = TxtAliquotaICMS.Left
        End Select
        ' This runs after the Select for every TxtCST value, including text that matches no Case,
        ' and only after visibility and captions are set.
        zeraValores()
    End Sub
End Class
