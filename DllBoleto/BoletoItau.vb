' Builds printable boletos. GeraBoleto copies each input PBoleto into a display record: it formats
' documents, dates and amounts, derives the nosso número check digit, the barcode and the typed
' line, and packs up to four instructions into the free slots. It then binds the records to a
' Crystal report shown in a modal dialog. Inside the loop the order matters: FormataNossoNumero
' runs before GeraCodigoBarra, and GeraLinhaDigitavel reads its general digit back out of that
' barcode. Mod10 serves the nosso número and the typed-line fields, and FatorVencimento feeds both
' barcode and typed line.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel
Public Class BoletoItau
    Public Property _NomeArquivo As String
    Dim _Lista As New ArrayList
    Public Event DescricaoProcessamento(ByVal Descricao As String)  'Campo e Descrição que permite ter resposta    
    ''' <summary>
    ''' Para fins de impressão do Boleto
    ''' Objeto que recupera todos os boletos simplificados
    ''' </summary>
    Public Property Lista_de_Boleto As List(Of PBoleto)
    ''' <summary>
    ''' Any exception from one entry ends the whole batch in the message box below, including those
    ''' rethrown by GeraCodigoBarra and GeraLinhaDigitavel. In that case no report is shown and
    ''' Lista_de_Boleto keeps its previous value. Each entry needs Lista_Emitente and Lista_Pagador
    ''' set and non-null instruction texts, because their lengths are read directly.
    ''' </summary>
    Public Sub GeraBoleto(ByVal ListaBoletoGerar As List(Of PBoleto))
        Try
            Dim LcBol As New PBoleto
            Dim rpt As New CryItauBoleto
            Dim Exib As New ExibeRel
            Dim L_Bol As New List(Of PBoleto)
            Dim Seq As Integer = 1
            For i As Integer = 0 To ListaBoletoGerar.Count - 1
                LcBol = New PBoleto
                LcBol.Aceite = ListaBoletoGerar(i).Aceite
                ' Printed as agency/account-digit: agency 1234, account 56789 and digit 0 give
                ' "1234/56789-0".
                LcBol.AgenciaCodBeneficiario = ListaBoletoGerar(i).Lista_Emitente.Agencia & "/" & ListaBoletoGerar(i).Lista_Emitente.Conta & "-" & ListaBoletoGerar(i).Lista_Emitente.DigitoConta
                LcBol.Beneficiario = ListaBoletoGerar(i).Lista_Emitente.Nome_Emitente
                LcBol.Carteira = ListaBoletoGerar(i).Lista_Emitente.Carteira
                LcBol.CNPJCPFPagador = formataCPFCNPJ(ListaBoletoGerar(i).Lista_Pagador.CPF_CNPJ_Pagador)
                ' Codigo numbers the output records 1, 2, 3… in input order.
                LcBol.Codigo = Seq
                ' The label comes from the length without punctuation: exactly 11 characters gives
                ' "CPF: ", any other length gives "CNPJ: ".
                LcBol.CPFCNPJBeneficiario = IIf(ListaBoletoGerar(i).Lista_Emitente.CPF_CNPJ.Replace(",", "").Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "").Length = 11, "CPF: ", "CNPJ: ") & formataCPFCNPJ(ListaBoletoGerar(i).Lista_Emitente.CPF_CNPJ)
                ' CDate parses the stored text with the current culture before it is reformatted
                ' as day/month/year. An unparsable date throws and aborts the batch.
                LcBol.DataDoc = Format(CDate(ListaBoletoGerar(i).DataDoc), "dd/MM/yyyy")
                LcBol.DataProcess = Format(Date.Today, "dd/MM/yyyy")
                LcBol.EnderecoBeneficiario = ListaBoletoGerar(i).Lista_Emitente.Endereco
                LcBol.EnderecoPagador = ListaBoletoGerar(i).Lista_Pagador.Endereco_Pagador & " - B.: " & ListaBoletoGerar(i).Lista_Pagador.Bairro_Pagador & " - " & ListaBoletoGerar(i).Lista_Pagador.Cidade_Pagador & "/" & ListaBoletoGerar(i).Lista_Pagador.Estado_Pagador & "  CEP.: " & ListaBoletoGerar(i).Lista_Pagador.CEP_Pagador
                LcBol.Especie = ListaBoletoGerar(i).Lista_Emitente.EspecieDoc
                LcBol.EspecieMoeda = "R$"
                LcBol.MoraMulta = ""
                LcBol.Vencimento = Format(CDate(ListaBoletoGerar(i).Vencimento), "dd/MM/yyyy")
                ' Util.AcertaNumero is applied with width 8, then FormataNossoNumero appends "-"
                ' and its Mod10 digit, so "00001234" becomes "00001234-7" when the digit is 7. The
                ' last character is kept apart as the DAC that the barcode and typed line embed.
                LcBol.NossoNumero = Util.AcertaNumero(ListaBoletoGerar(i).NossoNumero, 8, 0)
                LcBol.NossoNumero = FormataNossoNumero(ListaBoletoGerar(i), LcBol.NossoNumero)
                LcBol.DacNossoNumero = Mid(LcBol.NossoNumero, LcBol.NossoNumero.Length, 1)

                LcBol.NumeroDoc = ListaBoletoGerar(i).NumeroDoc
                LcBol.Pagador = ListaBoletoGerar(i).Lista_Pagador.Nome_Pagador
                LcBol.ValorDocumento = "R$ " & FormatNumber(ListaBoletoGerar(i).ValorDocumento, 2)
                LcBol.Lista_Emitente = ListaBoletoGerar(i).Lista_Emitente
                LcBol.Lista_Pagador = ListaBoletoGerar(i).Lista_Pagador
                ' GeraCodigoBarra reads NossoNumero, DacNossoNumero, Vencimento and ValorDocumento
                ' from LcBol, so they must be filled first. The typed line takes its general digit
                ' from Barra, so it comes after.
                LcBol.Barra = GeraCodigoBarra(LcBol)
                LcBol.LocalImagem = Util.GeraImagem_Boleto(LcBol.Barra)
                LcBol.LinhaDigitavel = GeraLinhaDigitavel(LcBol, LcBol.Barra)

                Dim LcTextoInstr As String = ""
                ' CodInstrucao1 selects the wording: Instrucao1 from its fourth character on,
                ' followed by the daily amount or the monthly rate in two decimals. "0-Isento" and
                ' unknown codes leave it empty.
                If LcBol.Lista_Emitente.CodInstrucao1.Length > 0 Then
                    Select Case LcBol.Lista_Emitente.CodInstrucao1
                        Case "0-Isento" : LcTextoInstr = ""
                        Case "1-Valor por dia"
                            LcTextoInstr = Mid(LcBol.Lista_Emitente.Instrucao1, 4, 300)
                            LcTextoInstr &= " - Valor ao dia  R$ " & FormatNumber(LcBol.Lista_Emitente.ValorInstrucao1, 2)


                        Case "2-Taxa Mensal"
                            LcTextoInstr = Mid(LcBol.Lista_Emitente.Instrucao1, 4, 300)
                            LcTextoInstr &= " - Taxa ao mês " & FormatNumber(LcBol.Lista_Emitente.ValorInstrucao1, 2) & " (%)"

                        Case Else : LcTextoInstr = ""

                    End Select

                End If
                ' Only non-empty text is stored, so Instrucao1 stays Nothing without an interest
                ' instruction, which the slot logic below tests.
                If LcTextoInstr.Length > 0 Then LcBol.Instrucao1 = LcTextoInstr

                LcTextoInstr = ""
                If LcBol.Lista_Emitente.instrucao2.Length > 0 Then
                    LcTextoInstr = Mid(LcBol.Lista_Emitente.instrucao2, 4, 300)
                    LcTextoInstr = LcTextoInstr.Replace("[DIAS]", LcBol.Lista_Emitente.DiasInstrucao2).Replace("[XX]", LcBol.Lista_Emitente.DiasInstrucao2)
                End If


                ' Instructions 2, 3 and 4 each go into the lowest empty slot, so printed lines
                ' have no gaps. With no interest text and only Instrucao3 set, for example, it
                ' lands in Instrucao1.
                If LcTextoInstr.Length > 0 Then
                    If (LcBol.Instrucao1) IsNot Nothing Then
                        If LcBol.Instrucao1.Length > 0 Then
                            LcBol.Instrucao2 = LcTextoInstr
                        Else
                            LcBol.Instrucao1 = LcTextoInstr
                        End If
                    Else
                        LcBol.Instrucao1 = LcTextoInstr
                    End If
                End If

                If LcBol.Lista_Emitente.Instrucao3.Length > 0 Then
                    If Not String.IsNullOrEmpty(LcBol.Instrucao1) Then
                        ' Turning Nothing into "" lets the length test run without throwing.
                        If LcBol.Instrucao2 Is Nothing Then
                            LcBol.Instrucao2 = ""
                        End If
                        If LcBol.Instrucao2.Length > 0 Then
                            LcBol.Instrucao3 = LcBol.Lista_Emitente.Instrucao3
                        Else
                            LcBol.Instrucao2 = LcBol.Lista_Emitente.Instrucao3
                        End If
                    Else
                        LcBol.Instrucao1 = LcBol.Lista_Emitente.Instrucao3
                    End If

                End If

                If LcBol.Lista_Emitente.Instrucao4.Length > 0 Then
                    If Not String.IsNullOrEmpty(LcBol.Instrucao1) Then
                        If Not String.IsNullOrEmpty(LcBol.Instrucao2) Then
                            If LcBol.Instrucao3 Is Nothing Then
                                LcBol.Instrucao3 = ""
                            End If
                            If LcBol.Instrucao3.Length > 0 Then
                                LcBol.Instrucao4 = LcBol.Lista_Emitente.Instrucao4
                            Else
                                LcBol.Instrucao3 = LcBol.Lista_Emitente.Instrucao4
                            End If
                        Else
                            LcBol.Instrucao2 = LcBol.Lista_Emitente.Instrucao4
                        End If
                    Else
                        LcBol.Instrucao1 = LcBol.Lista_Emitente.Instrucao4
                    End If
                End If

                L_Bol.Add(LcBol)
                Seq += 1
            Next
            ' Published before the report is bound, so it is set even if binding or showing then
            ' throws.
            Lista_de_Boleto = L_Bol
            ' An empty input skips the report. ShowDialog blocks until the viewer closes, and only
            ' then are form and report disposed.
            If L_Bol.Count > 0 Then
                rpt = New CryItauBoleto
                Exib = New ExibeRel
                rpt.SetDataSource(L_Bol)
                Exib.Crystal.ReportSource = rpt
                Exib.ShowDialog()
                Exib.Dispose()
                rpt.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Assembles, in fixed order: bank and currency, due-date factor, amount, portfolio code, 8
    ''' nosso número digits, DAC, agency padded to 4, account padded to 5, account digit and "000".
    ''' It then inserts a modulo-11 check digit as the fifth character. Right keeps the last 4 or 5
    ''' characters, so a longer agency or account is cut from the left. A non-digit anywhere makes
    ''' Int throw, which reaches GeraBoleto.
    ''' </summary>
    Public Function GeraCodigoBarra(ByVal L As PBoleto) As String
        Dim LcCodigoBarra As String = ""
        Try
            LcCodigoBarra = "3419" ' Banco 341 · Código da moeda R$ = 9

            LcCodigoBarra = LcCodigoBarra & FatorVencimento(CDate(L.Vencimento))
            LcCodigoBarra = LcCodigoBarra & Util.AcertaNumero(L.ValorDocumento, 10, 2)

            LcCodigoBarra = LcCodigoBarra & L.Lista_Emitente.CodigoCarteira
            LcCodigoBarra = LcCodigoBarra & Mid(L.NossoNumero, 1, 8)
            LcCodigoBarra = LcCodigoBarra & L.DacNossoNumero
            LcCodigoBarra = LcCodigoBarra & Right("0000" & L.Lista_Emitente.Agencia, 4)
            LcCodigoBarra = LcCodigoBarra & Right("00000" & L.Lista_Emitente.Conta, 5)

            LcCodigoBarra = LcCodigoBarra & L.Lista_Emitente.DigitoConta

            LcCodigoBarra = LcCodigoBarra & "000"


            ' Weights run 2 to 9 from the rightmost digit, then restart at 2.
            Dim LcBase As Integer = 2
            Dim LcSoma As Integer = 0
            Dim LcAux As Integer = 0
            Dim LcDig As Integer = 0
            Dim LcQtd As Integer = LcCodigoBarra.Length
            For i As Integer = LcQtd To 1 Step -1
                LcDig = Int(Mid(LcCodigoBarra, i, 1))
                LcAux = LcDig * LcBase
                LcBase += 1
                LcSoma += LcAux
                If LcBase > 9 Then
                    LcBase = 2
                End If
            Next
            ' A remainder of 0 or 1 gives 1, otherwise 11 minus it, so the digit is always 1 to 9.
            ' A sum of 101 leaves 2 and gives 9.
            LcSoma = LcSoma Mod 11

            If LcSoma > 1 Then
                LcSoma = 11 - LcSoma
            Else
                LcSoma = 1
            End If

            ' Mid(…, 5, 43) is everything after the first four characters, so the digit sits
            ' between currency code and due-date factor.
            LcCodigoBarra = Mid(LcCodigoBarra, 1, 4) & LcSoma & Mid(LcCodigoBarra, 5, 43)

        Catch ex As Exception
            Throw
        End Try
        Return LcCodigoBarra

    End Function
    ''' <summary>
    ''' Rebuilds the typed line from the fields rather than slicing the barcode. Field 1 is "3419",
    ''' the portfolio code and nosso número digits 1–2. Field 2 is digits 3–8, the DAC and agency
    ''' digits 1–3. Field 3 is agency digit 4, account, account digit and "000". Each field is
    ''' closed by Mod10, then come the barcode's general digit and factor plus amount.
    ''' </summary>
    Public Function GeraLinhaDigitavel(ByVal L As PBoleto, CodigoBarra As String) As String
        GeraLinhaDigitavel = ""
        Dim DigitoCodigo As Integer = 0
        Try
            '21290001192300924610331091007712488440000010450 - Exemplo de Barcode
            '21.29000 11923.009246 10331.091007 7 12488440000010450 - Exemplo de Linha Digitável

            Dim LcCodigoBarra As String = ""
            LcCodigoBarra = "3419" ' Banco 341 · Código da moeda R$ = 9

            LcCodigoBarra = LcCodigoBarra & L.Lista_Emitente.CodigoCarteira
            LcCodigoBarra = LcCodigoBarra & Mid(L.NossoNumero, 1, 2)
            Dim Mod10 As Integer = 0
            Mod10 = Me.Mod10(LcCodigoBarra)

            Dim BarraTmp As String = LcCodigoBarra & Mod10
            Dim Linha2 As String = ""


            Linha2 = Mid(L.NossoNumero, 3, 6)
            Linha2 = Linha2 & L.DacNossoNumero
            Linha2 = Linha2 & Mid(L.Lista_Emitente.Agencia, 1, 3)

            Dim Mod10B As Integer = 0
            Mod10B = Me.Mod10(Linha2)


            Dim Barra2 As String = Linha2 & Mod10B
            Dim Linha3 As String
            Linha3 = Mid(L.Lista_Emitente.Agencia, 4, 1)
            Linha3 = Linha3 & L.Lista_Emitente.Conta
            Linha3 = Linha3 & L.Lista_Emitente.DigitoConta
            Linha3 = Linha3 & "000"

            Dim Mod10C As Integer = 0
            Mod10C = Me.Mod10(Linha3)

            Dim Barra3 As String = Linha3 & Mod10C

            ' Substring is zero-based, so index 4 is the fifth character where GeraCodigoBarra put
            ' its digit. An empty barcode throws here.
            DigitoCodigo = CInt(CodigoBarra.Substring(4, 1))
            Dim Dig As String = DigitoCodigo
            Dim DatValor As String

            DatValor = FatorVencimento(CDate(L.Vencimento))

            DatValor = DatValor & Util.AcertaNumero(L.ValorDocumento, 10, 2)


            ' The split points assume fixed lengths: 5.5 for field 1 and 5.6 for fields 2 and 3.
            ' That holds with a 3-digit portfolio, 4-digit agency and 5-digit account; Conta
            ' enters unpadded here, so it must already have 5 digits.
            GeraLinhaDigitavel = Mid(BarraTmp, 1, 5) & "." & Mid(BarraTmp, 6, 5) & " "
            GeraLinhaDigitavel = GeraLinhaDigitavel & Mid(Barra2, 1, 5) & "." & Mid(Barra2, 6, 6) & " "
            GeraLinhaDigitavel = GeraLinhaDigitavel & Mid(Barra3, 1, 5) & "." & Mid(Barra3, 6, 6) & " "
            GeraLinhaDigitavel = GeraLinhaDigitavel & Dig & " " & DatValor
        Catch ex As Exception
            Throw
        End Try
        Return GeraLinhaDigitavel

    End Function
    ''' <summary>
    ''' Runs Mod10 over agency (4), account (5), portfolio (3) and sequence (8), each left-padded
    ''' with zeros; a longer value is appended whole. CInt drops the sequence's own leading zeros
    ''' before re-padding. On any exception, such as a non-numeric sequence, the result is "".
    ''' </summary>
    Public Function FormataNossoNumero(ByVal L As PBoleto, LcSeq As String) As String
        FormataNossoNumero = ""
        Try

            Dim Calc As Integer = 0
            Dim DigitoN As Integer = 0
            Dim DigitoB As Integer = 0
            Dim BaseCode As String = "00571234511012345678"
            Dim Agencia = L.Lista_Emitente.Agencia
            Dim Conta = L.Lista_Emitente.Conta
            Dim Carteira = L.Lista_Emitente.Carteira
            Dim Nosso = LcSeq
            Dim LcAgCod As New StringBuilder()
            For i As Integer = 0 To 4 - Agencia.Length - 1
                LcAgCod.Append("0")
            Next
            LcAgCod.Append(Agencia)
            For i As Integer = 0 To 5 - Conta.Length - 1
                LcAgCod.Append("0")
            Next
            LcAgCod.Append(Conta)
            For i As Integer = 0 To 3 - Carteira.Length - 1
                LcAgCod.Append("0")
            Next
            LcAgCod.Append(Carteira)
            Nosso = CInt(Nosso)
            For i As Integer = 0 To 8 - Nosso.Length - 1
                LcAgCod.Append("0")
            Next
            LcAgCod.Append(Nosso)

            DigitoN = Me.Mod10(LcAgCod.ToString)

            ' Str puts a space before a non-negative number ("00001234- 7"); the Replace below
            ' removes it.
            FormataNossoNumero = LcSeq & "-" & Str(DigitoN)


        Catch ex As Exception

        End Try

        FormataNossoNumero = FormataNossoNumero.Replace(" ", "").Trim

    End Function

    ''' <summary>
    ''' After stripping commas, dots, slashes, hyphens and spaces, 11 characters get the CPF mask:
    ''' "12345678901" becomes "123.456.789-01". Any other length gets the 2.3.3/4-2 CNPJ mask, and a
    ''' short value leaves trailing separators because Mid returns "" past the end. A Nothing input
    ''' throws inside Try and yields "".
    ''' </summary>
    Private Function formataCPFCNPJ(ByVal LcCNPJCPF As String) As String
        formataCPFCNPJ = ""
        Try
            LcCNPJCPF = LcCNPJCPF.Replace(",", "").Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
            If LcCNPJCPF.Length = 11 Then
                formataCPFCNPJ = Mid(LcCNPJCPF, 1, 3) & "." & Mid(LcCNPJCPF, 4, 3) & "." & Mid(LcCNPJCPF, 7, 3) & "-" & Mid(LcCNPJCPF, 10, 2)
            Else
                formataCPFCNPJ = Mid(LcCNPJCPF, 1, 2) & "." & Mid(LcCNPJCPF, 3, 3) & "." & Mid(LcCNPJCPF, 6, 3) & "/" & Mid(LcCNPJCPF, 9, 4) & "-" & Mid(LcCNPJCPF, 13, 2)
            End If


        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Adds 1000 to the days counted from one of two base dates. Due dates on or after the newer
    ''' base count from it and earlier ones from the older base, so 10 days after the newer base
    ''' gives 1010. It is concatenated unpadded, and the barcode layout relies on four digits.
    ''' Errors return 0.
    ''' </summary>
    Private Function FatorVencimento(ByVal LcVencimento As Date) As Long
        FatorVencimento = 0
        Try
            Dim DataBase As New Date(2025, 2, 22)
            Dim DataBasePer2 As New Date(2000, 7, 3)
            If LcVencimento >= DataBase Then
                FatorVencimento = DateDiff(DateInterval.Day, DataBase, LcVencimento) + 1000 'a partir de 22/02/2025 o fator reinicia em 1000
            Else
                FatorVencimento = DateDiff(DateInterval.Day, DataBasePer2, LcVencimento) + 1000

            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Modulo-11 digit with weights 2 to 7 cycling from the right; Val turns non-digits into 0.
    ''' Remainders 0 and 1 give "0", otherwise 11 minus the remainder, with the leading space Str
    ''' adds: remainder 3 gives " 8". The return type is Object because no As clause is given.
    ''' </summary>
    Public Function CalcDVNossoNumero(ByVal strSequencia)
        Dim Contador As Integer
        Dim PesoMultiplicador As Integer
        Dim Multiplicacao As Integer
        Dim soma As Integer
        PesoMultiplicador = 2
        For Contador = Len(strSequencia) To 1 Step -1
            Multiplicacao = Val(Mid(strSequencia, Contador, 1))
            Multiplicacao = Multiplicacao * PesoMultiplicador
            soma = soma + Multiplicacao

            If PesoMultiplicador = 2 Then
                PesoMultiplicador = 3
            ElseIf PesoMultiplicador = 3 Then
                PesoMultiplicador = 4
            ElseIf PesoMultiplicador = 4 Then
                PesoMultiplicador = 5
            ElseIf PesoMultiplicador = 5 Then
                PesoMultiplicador = 6
            ElseIf PesoMultiplicador = 6 Then
                PesoMultiplicador = 7
            ElseIf PesoMultiplicador = 7 Then
                PesoMultiplicador = 2
            End If
        Next
        If soma Mod 11 = 0 Then
            CalcDVNossoNumero = "0"
        ElseIf soma Mod 11 = 1 Then
            CalcDVNossoNumero = "0"
        Else
            CalcDVNossoNumero = Str(11 - (soma Mod 11))
        End If
    End Function
    ''' <summary>
    ''' Weights alternate 2, 1 from the right, and a two-digit product counts as its digit sum
    ''' (7×2=14 counts 5). The result is the distance up to the next multiple of 10; a sum already
    ''' on one gives 10, mapped to 0. So "12" sums 5 and gives 5, while "123" sums 10 and gives 0.
    ''' </summary>
    Public Function Mod10(ByVal Seq As String) As Integer
        Dim Dif As Integer, Res As Integer
        Dim Peso As Integer, i As Integer
        Dim soma As Integer

        Mod10 = 0
        Peso = 2
        For i = Len(Seq) To 1 Step -1
            Res = Val(Mid(Seq, i, 1))
            Res = Res * Peso
            If Res > 9 Then
                Res = Val(Left(Res, 1)) + Val(Right(Res, 1))

            End If
            soma += Res
            If Peso = 2 Then Peso = 1 Else Peso = 2
        Next
        Dif = soma
        Dif = Dif + (10 - (Dif Mod 10))

        Mod10 = Dif - soma
        If Mod10 = &HA Then Mod10 = 0
    End Function
    ''' <summary>
    ''' Unlike GeraCodigoBarra, weighting starts at the first character. Remainders 0 and 1 make 11
    ''' or 10, both mapped to 0. A non-digit makes Int throw to the caller.
    ''' </summary>
    Public Function Mod11(ByVal seq As String) As Integer
        Dim strDiff As Integer
        Dim totalVal As Integer = 0
        'calcula o mod 11 padrao
        '2,3,4,5,6,7,8,9,2,3,4...
        ' da esquerda para a direita
        Dim mult As Integer = 2
        Dim limite As Integer = 9

        For count As Integer = 1 To seq.Length
            totalVal += Int(Mid(seq, count, 1)) * mult
            If mult < limite Then mult += 1 Else mult = 2
        Next
        strDiff = 11 - (totalVal Mod 11)
        If strDiff > 9 Then
            strDiff = 0
        End If
        Return strDiff
    End Function

    ''' <summary>
    ''' Multiplies each of the 44 positions except the fifth, where the check digit sits, by the
    ''' digit at the same position of LcSequenciaBarra. The result is 11 minus the sum modulo 11,
    ''' with 10 and 11 becoming 1. A shorter or non-numeric barcode makes CDbl fail, and the
    ''' function returns 0.
    ''' </summary>
    Public Function DigitoCodigoBarra(ByVal LcBarra As String) As Integer
        Dim LcSequenciaBarra As String = "43290876543298765432987654329876543298765432"
        DigitoCodigoBarra = 0
        Try
            Dim soma As Integer
            soma = 0


            For i As Integer = 1 To 44
                If i = 5 Then
                Else
                    soma = soma + CDbl(Mid(LcBarra, i, 1)) * CDbl(Mid(LcSequenciaBarra, i, 1))
                End If
            Next
            DigitoCodigoBarra = 11 - (soma Mod 11)

            If DigitoCodigoBarra <= 1 Or DigitoCodigoBarra > 9 Then
                DigitoCodigoBarra = 1
            End If
        Catch ex As Exception

        End Try


    End Function


End Class
''' <summary>
''' Typed wrapper for the embedded report DllBoleto.CryCaixaBoleto.rpt. The resource-name setters
''' ignore assignments, and each section property returns the definition's section at a fixed index
''' 0 to 6, so the report must keep that section order.
''' </summary>
Public Class CryCaixaBoleto
    Inherits ReportClass

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Property ResourceName As String
        Get
            Return "CryCaixaBoleto.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName As String
        Get
            Return "DllBoleto.CryCaixaBoleto.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property

End Class
