' Turns a list of boleto records into printable Sicoob payment slips and shows them in a report.
' GeraBoleto copies each input into a new PBoleto with display-ready text and appends the nosso
' número check digit through FormataNossoNumero. It then builds the 44-digit barcode with
' GeraCodigoBarra, renders its image and derives the typed line from that barcode, so these three
' calls must run in that order. Mod10 and FatorVencimento feed both the typed line and the
' barcode, and the zero-padding helpers come from Util. The finished list is stored in
' Lista_de_Boleto before the report opens.
Imports VB = Microsoft.VisualBasic
Imports BarcodeLib

Public Class BoletoSicoob

    Public Property _NomeArquivo As String
    Private _Lista As New ArrayList

    Public Event DescricaoProcessamento(Descricao As String)

    ''' <summary>
    ''' Holds the slips built by the latest GeraBoleto call, assigned after the loop even when the
    ''' list is empty.
    ''' </summary>
    Public Property Lista_de_Boleto As List(Of PBoleto)

    ''' <summary>
    ''' Inputs are processed in order, and each slip's Codigo is numbered from 1. The report opens
    ''' modally, so the call returns only after it is closed, and no report is shown for an empty
    ''' list or when an exception ends the loop.
    ''' </summary>
    Sub GeraBoleto(ListaBoletoGerar As List(Of PBoleto))
        Try

            Dim L As New PBoleto
            Dim CrySicoobBoleto As New CrySicoobBoleto()
            Dim objrel As New ExibeRel()
            Dim ListaBoleto As New List(Of PBoleto)
            Dim contador As Integer = 1

            For x As Integer = 0 To ListaBoletoGerar.Count - 1
                L = New PBoleto

                L.Aceite = ListaBoletoGerar(x).Aceite
                ' Agency, a slash, then CodConvenio split before its last character, with the
                ' front part zero-padded to 5 and the last character placed after a hyphen. Agency
                ' 3069 with convenio 1234 gives 3069/00123-4.
                L.AgenciaCodBeneficiario = ListaBoletoGerar(x).Lista_Emitente.Agencia &
                    "/" & Right("00000" &
                     Mid(ListaBoletoGerar(x).Lista_Emitente.CodConvenio, 1, (ListaBoletoGerar(x).Lista_Emitente.CodConvenio.ToString).Length - 1), 5) &
                    "-" & Mid(ListaBoletoGerar(x).Lista_Emitente.CodConvenio,
                     (ListaBoletoGerar(x).Lista_Emitente.CodConvenio.ToString()).Length, 1)
                L.Beneficiario = ListaBoletoGerar(x).Lista_Emitente.Nome_Emitente
                L.Carteira = ListaBoletoGerar(x).Lista_Emitente.Carteira
                L.CNPJCPFPagador = formataCPFCNPJ(ListaBoletoGerar(x).Lista_Pagador.CPF_CNPJ_Pagador)
                L.Codigo = contador
                ' The label is chosen from the raw length before formatting: exactly 11 characters
                ' gives CPF, and any other length gives CNPJ.
                L.CPFCNPJBeneficiario = IIf(ListaBoletoGerar(x).Lista_Emitente.CPF_CNPJ.Length = 11, "CPF: ", "CNPJ: ") &
                    formataCPFCNPJ(ListaBoletoGerar(x).Lista_Emitente.CPF_CNPJ)
                L.DataDoc = Format(CDate(ListaBoletoGerar(x).DataDoc), "dd/MM/yyyy")
                L.DataProcess = Format(Date.Today, "dd/MM/yyyy")
                L.EnderecoBeneficiario = ListaBoletoGerar(x).Lista_Emitente.Endereco
                L.EnderecoPagador = ListaBoletoGerar(x).Lista_Pagador.Endereco_Pagador & " - B.: " &
                    ListaBoletoGerar(x).Lista_Pagador.Bairro_Pagador & " - " & ListaBoletoGerar(x).Lista_Pagador.Cidade_Pagador &
                    "/" & ListaBoletoGerar(x).Lista_Pagador.Estado_Pagador & "  CEP.: " &
                    ListaBoletoGerar(x).Lista_Pagador.CEP_Pagador
                L.Especie = ListaBoletoGerar(x).CodigoEspecie
                L.EspecieMoeda = ListaBoletoGerar(x).Especie
                L.MoraMulta = ""
                L.Vencimento = Format(CDate(ListaBoletoGerar(x).Vencimento), "dd/MM/yyyy")
                ' First zero-padded to 8 digits, then FormataNossoNumero appends a hyphen and
                ' check digit. For example, 1234 becomes 00001234 and then 00001234-7 when the
                ' digit is 7. The last character is then taken as DacNossoNumero.
                L.NossoNumero = AcertaNumero(ListaBoletoGerar(x).NossoNumero, 8, 0)
                L.NossoNumero = FormataNossoNumero(ListaBoletoGerar(x), L.NossoNumero)
                L.DacNossoNumero = Mid(L.NossoNumero, L.NossoNumero.Length, 1)
                L.NumeroDoc = ListaBoletoGerar(x).NumeroDoc
                L.Pagador = ListaBoletoGerar(x).Lista_Pagador.Nome_Pagador
                L.ValorDocumento = "R$ " &
                        FormatNumber(ListaBoletoGerar(x).ValorDocumento, 2)

                L.Lista_Emitente = ListaBoletoGerar(x).Lista_Emitente
                L.Lista_Pagador = ListaBoletoGerar(x).Lista_Pagador

                ' Barra must be set first, because the image file is named after it and the typed
                ' line reads its check digit from the fifth character.
                L.Barra = GeraCodigoBarra(L)
                ' LocalImagem receives the path of the PNG written for this barcode.
                L.LocalImagem = GeraImagem_Boleto(L.Barra)
                L.LinhaDigitavel = GeraLinhaDigitavel(L, L.Barra)

                ' The issuer's instruction texts are packed into Instrucao1 to Instrucao4 so that
                ' each one fills the first empty slot, leaving no gaps on the printed slip.
                Dim Instrucao As String = ""

                If L.Lista_Emitente.CodInstrucao1.Length > 0 Then
                    Dim lcInstrucao As String = L.Lista_Emitente.CodInstrucao1

                    ' Only the two listed codes produce a first instruction. Mid from position 4
                    ' drops the first three characters of the stored text before the value is
                    ' appended.
                    Select Case lcInstrucao

                        Case "0-Isento"

                            Instrucao = ""

                        Case "1-Valor por dia"

                            Instrucao = Mid(L.Lista_Emitente.Instrucao1, 4, 300)

                            Instrucao &= " - Valor ao dia  R$ " & FormatNumber(L.Lista_Emitente.ValorInstrucao1, 2)
                        Case "2-Taxa Mensal"
                            Instrucao = Mid(L.Lista_Emitente.Instrucao1, 4, 300)
                            Instrucao &= " - Taxa ao mês " & FormatNumber(L.Lista_Emitente.ValorInstrucao1, 2) & " (%)"
                        Case Else
                            Instrucao = ""
                    End Select
                End If

                If Instrucao.Length > 0 Then
                    L.Instrucao1 = Instrucao
                End If
                Instrucao = ""
                ' The second instruction also loses its first three characters, and its [DIAS]
                ' placeholder is replaced by the configured day count.
                If L.Lista_Emitente.instrucao2.Length > 0 Then
                    Instrucao = Mid(L.Lista_Emitente.instrucao2, 4, 300)
                    Instrucao = Instrucao.Replace("[DIAS]", CType(L.Lista_Emitente.DiasInstrucao2, String))
                End If

                ' When Instrucao1 is still unset, it takes the second text even if that text is
                ' empty, which leaves it a non-null string for the checks below.
                If L.Instrucao1 IsNot Nothing Then
                    If Instrucao.Length > 0 Then

                        If L.Instrucao1.Length > 0 Then
                            L.Instrucao2 = Instrucao
                        Else
                            L.Instrucao1 = Instrucao
                        End If
                    End If
                Else
                    L.Instrucao1 = Instrucao
                End If

                ' A null third instruction is copied as null. A non-empty one goes to the first
                ' free slot, with Len treating an unset Instrucao2 as length 0.
                If L.Lista_Emitente.Instrucao3 IsNot Nothing Then
                    If L.Lista_Emitente.Instrucao3.Length > 0 Then
                        If L.Instrucao1.Length > 0 Then
                            If Len(L.Instrucao2) > 0 Then
                                L.Instrucao3 = L.Lista_Emitente.Instrucao3
                            Else
                                L.Instrucao2 = L.Lista_Emitente.Instrucao3
                            End If
                        Else
                            L.Instrucao1 = L.Lista_Emitente.Instrucao3
                        End If
                    End If
                Else
                    L.Instrucao3 = L.Lista_Emitente.Instrucao3

                End If

                ' The fourth instruction follows the same first-free-slot rule across all three
                ' earlier slots.
                If L.Lista_Emitente.Instrucao4.Length > 0 Then
                    If L.Instrucao1.Length > 0 Then
                        If Len(L.Instrucao2) > 0 Then
                            If Len(L.Instrucao3) > 0 Then
                                L.Instrucao4 = L.Lista_Emitente.Instrucao4
                            Else
                                L.Instrucao3 = L.Lista_Emitente.Instrucao4
                            End If
                        Else
                            L.Instrucao2 = L.Lista_Emitente.Instrucao4
                        End If
                    Else
                        L.Instrucao1 = L.Lista_Emitente.Instrucao4
                    End If
                End If

                ListaBoleto.Add(L)

                contador = contador + 1
            Next

            Lista_de_Boleto = ListaBoleto

            ' The list becomes the report's data source, and the viewer form is shown modally.
            If ListaBoleto.Count > 0 Then
                CrySicoobBoleto = New CrySicoobBoleto()
                objrel = New ExibeRel

                CrySicoobBoleto.SetDataSource(ListaBoleto)
                objrel.Crystal.ReportSource = CrySicoobBoleto
                objrel.ShowDialog()

            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Layout before the check digit is bank and currency 4, factor 4, value 10, carteira 1, agency
    ''' 4, modality 2, convenio 7, nosso número 8 and parcel 3, which makes 43 characters. Agencia
    ''' is appended unpadded, so it must already have 4 digits for the later fields to land in
    ''' place. FormataString drops the hyphen and keeps the rightmost 8 characters, so 00001234-7
    ''' becomes 00012347.
    ''' </summary>
    Function GeraCodigoBarra(L As PBoleto) As String

        Dim LcBarra As String = ""

        ' A non-digit character makes Int throw inside the loop, and the catch then returns the 43
        ' characters built so far.
        Try
            '/* Definição do Código de Barras */
            LcBarra = "7569"
            '/* Número do Banco (3 posições) ( Fixo Sicoob = 756 )*/
            '/* Moeda (1 posição)            ( Fixo 9 Real )*/
            '/* FATOR DE VENCIMENTO (4 POSIÇÕES) */
            LcBarra &= FatorVencimento(L.Vencimento)

            '/* VALOR DOCUMENTO (10 POSIÇÕES) */
            LcBarra &= AcertaNumero(L.ValorDocumento, 10, 2)

            '/* CAMPO LIVRE (25 posições)
            '/* Sicoob - Núm. Carteira (1 posição) */
            LcBarra &= Mid(L.Lista_Emitente.CodigoCarteira, 1, 1)

            '/* Sicoob - Agência (4 posições */
            LcBarra &= L.Lista_Emitente.Agencia

            '/* Sicoob - Código Modalidade (2 posições fixo 01 */
            LcBarra &= "01"

            '/* Código Cedente (7 posições) */
            LcBarra &= AcertaNumero(L.Lista_Emitente.CodConvenio, 7, 0)

            '/* Nosso Número (sem dígito) (8 posições) */
            LcBarra &= FormataString(L.NossoNumero, 8, "0")

            '/* Sicoob - Número parcela (3 posições) */
            LcBarra &= "001"

            '/* Geração do Dígito de Conferência (dígito verificador) */
            Dim lcMult As Integer = 2
            Dim LcTot As Integer = 0
            Dim LcRes As Integer = 0
            Dim LcNum As Integer = 0
            Dim i As Integer = 0


            ' Walks from the rightmost character leftwards with weights 2, 3 and up to 9, then 2
            ' again. The last digit and the ninth from the right are therefore both multiplied by
            ' 2.
            For i = LcBarra.Length To 1 Step -1

                LcNum = Int(Mid(LcBarra, i, 1)) 'Caracter a caracter
                LcRes = LcNum * lcMult       'Multiplica

                lcMult = lcMult + 1            'Incrementa Multiplicador
                LcTot += LcRes               'Soma para totalizar

                If lcMult > 9 Then          'Volta Multiplicador para 2
                    lcMult = 2
                End If
            Next

            ' Remainders 0 and 1 give 1, as the barcode's general digit is never 0; otherwise 11 -
            ' remainder. Example: sum mod 11 = 3 gives 8. The result is always a single digit.
            LcTot = (LcTot Mod 11)     'Resto da Divisão
            If LcTot > 1 Then      'Calcula resto
                LcTot = 11 - LcTot
            Else
                LcTot = 1
            End If

            ' Splices the check digit in after the bank and currency prefix. Mid with length 43
            ' just takes the remaining 39 characters.
            LcBarra = Mid(LcBarra, 1, 4) & LcTot & Mid(LcBarra, 5, 43)

        Catch ex As Exception

        End Try

        Return LcBarra

    End Function
    ''' <summary>
    ''' Builds the typed line from five fields. Fields 1 to 3 each end in a Mod10 digit and are
    ''' printed split by a dot, field 1 as 5.5 and fields 2 and 3 as 5.6. Field 4 is the barcode
    ''' check digit, and field 5 is the due-date factor followed by the 10-digit value. Field 3
    ''' holds nosso número characters 2 to 8 plus the fixed parcel 001, matching the barcode's tail.
    ''' </summary>
    Function GeraLinhaDigitavel(L As PBoleto, CodigoBarra As String) As String


        Dim LcDado As String = ""
        Dim LcDac As Integer = 0

        Try
            '/* Código Sicoob*/

            '/* CAMPO 1 */
            '/* Definição do Código de Barras */
            Dim LcCampo As String = "7569"

            '/* ORD. Sicoob */
            LcCampo &= Mid(L.Lista_Emitente.CodigoCarteira, 1, 1)

            '/* Ag Sicoob */
            LcCampo &= AcertaNumero(L.Lista_Emitente.Agencia, 4, 0)

            '/* Cálculo do DAC */
            Dim LcDac1 As Integer = 0
            LcDac1 = Mod10(LcCampo)    'Cálculo do DAC
            LcCampo = LcCampo & LcDac1
            '/* FIM - Campo 01 */

            '/* CAMPO 2
            '/* CÓDIGO OPERAÇÃO
            Dim LcCampo2 As String = "01"
            '/* CODIGO CEDENTE
            LcCampo2 &= AcertaNumero(L.Lista_Emitente.CodConvenio, 7, 0)
            '/* Nosso Número
            LcCampo2 &= (Mid(FormataString(L.NossoNumero, 8, "0"), 1, 1))
            '/* Cálculo do DAC
            Dim LcDac2 As Integer = 0
            LcDac2 = Mod10(LcCampo2)    'Cálculo do DAC
            LcCampo2 = LcCampo2 & LcDac2
            '/* FIM - Campo 02 */


            '/* CAMPO 3
            Dim LcCampo3 As String = ""
            '/* NOSSO NUMERO
            LcCampo3 = Mid(FormataString(L.NossoNumero, 8, "0"), 2, 8)
            '/* NUMERO DA PARCELA
            LcCampo3 &= "001"
            '/* CALCULO DO DAC
            Dim LcDac3 As Integer = 0
            LcDac3 = Mod10(LcCampo3)
            LcCampo3 &= LcDac3
            '/* FIM - CAMPO 03 */

            '/* CAMPO 4 E 5
            '/* Posição do DV do Codigo de Barra
            Dim LcCampo4 As Integer = 0
            ' Substring is zero-based, so index 4 is the fifth character, where GeraCodigoBarra
            ' placed the check digit.
            LcCampo4 = CodigoBarra.Substring(4, 1)

            '/* FATOR DE VENCIMENTO
            Dim LcCampo5 As String = FatorVencimento(L.Vencimento)

            '/* VALOR
            LcCampo5 &= AcertaNumero(L.ValorDocumento, 10, 2)

            'FIM Campo 4 e 5 */

            LcDado = Mid(LcCampo, 1, 5) & "." & Mid(LcCampo, 6, 5) & " "
            LcDado &= Mid(LcCampo2, 1, 5) & "." & Mid(LcCampo2, 6, 6) & " "
            LcDado &= Mid(LcCampo3, 1, 5) & "." & Mid(LcCampo3, 6, 6) & " "
            LcDado &= LcCampo4 & " " & LcCampo5

        Catch ex As Exception

        End Try

        GeraLinhaDigitavel = LcDado

    End Function
    ''' <summary>
    ''' Computes the check digit over a 21-digit string made of the agency padded to 4, CodConvenio
    ''' padded to 10 and the sequence padded to 7. That string is weighted left to right by 3, 1, 9,
    ''' 7 repeating.
    ''' </summary>
    Function FormataNossoNumero(L As PBoleto, LcSeq As String) As String

        Dim LcDac As String = ""

        '/* calculo do dac */
        Dim i As Integer = 0
        Dim LcTot As Integer = 0
        Dim LcNumSeq As Integer = 0
        Dim LcRes As Integer = 0


        Try
            '/* CÁLCULO DV NOSSO NÚMERO - sicoob */
            '/* Dados devem ser preenchidos da esquerda para direita */
            Dim lcPeso As String = "319731973197319731973" '   ' Peso de cada posição
            Dim lcAgencia As String = L.Lista_Emitente.Agencia
            Dim lcCodigoCedente As String = CType(L.Lista_Emitente.CodConvenio, String)
            Dim lcSequencia As String = LcSeq

            Dim sb As New Text.StringBuilder
            Dim max As Integer = 0


            For max = 0 To (4 - lcAgencia.Length) - 1
                sb.Append("0")
            Next
            sb.Append(lcAgencia)

            For max = 0 To (10 - lcCodigoCedente.Length) - 1
                sb.Append("0")
            Next

            sb.Append(lcCodigoCedente)

            ' Round-tripping through Integer strips leading zeros so the loop below can re-pad to
            ' exactly 7, turning 00001234 into 1234 and then 0001234.
            lcSequencia = CType(lcSequencia, Integer)
            For max = 0 To (7 - lcSequencia.Length) - 1
                sb.Append("0")
            Next

            sb.Append(lcSequencia)

            For LcNumSeq = 1 To 21
                ' Only the first 21 characters are weighted, so any padding beyond 21 is ignored.
                LcTot = LcTot + (Int(Mid(sb.ToString, LcNumSeq, 1)) * Int(Mid(lcPeso, LcNumSeq, 1)))
            Next

            LcRes = LcTot Mod 11    'Resto da Divisão

            ' Remainders 0 and 1 give 0, and any other remainder gives 11 minus it. For example, a
            ' sum of 150 leaves 7 and gives 4.
            If LcRes = 1 Or LcRes = 0 Then
                i = 0
            Else
                i = 11 - LcRes
            End If


            ' Str puts a leading space before a non-negative number, which the Replace at the
            ' return removes. If anything above throws, an empty string is returned.
            LcDac = LcSeq & "-" & Str(i)

        Catch ex As Exception

        End Try

        Return LcDac.Replace(" ", "").Trim
    End Function
    ''' <summary>
    ''' Strips separators and applies the CPF mask to exactly 11 digits, so 12345678901 becomes
    ''' 123.456.789-01. Any other length gets the 14-digit CNPJ mask, and Mid yields empty pieces
    ''' where digits are missing.
    ''' </summary>
    Private Function formataCPFCNPJ(ByVal LcCNPJCPF As String) As String

        Dim LcDado As String = ""

        Try

            LcCNPJCPF = LcCNPJCPF.Replace(",", "").Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")

            If LcCNPJCPF.Length = 11 Then
                LcDado = Mid(LcCNPJCPF, 1, 3) & "." & Mid(LcCNPJCPF, 4, 3) & "." & Mid(LcCNPJCPF, 7, 3) & "-" & Mid(LcCNPJCPF, 10, 2)
            Else
                LcDado = Mid(LcCNPJCPF, 1, 2) & "." & Mid(LcCNPJCPF, 3, 3) & "." & Mid(LcCNPJCPF, 6, 3) & "/" & Mid(LcCNPJCPF, 9, 4) & "-" & Mid(LcCNPJCPF, 13, 2)
            End If

        Catch ex As Exception

        End Try

        formataCPFCNPJ = LcDado


    End Function
    ''' <summary>
    ''' Days since 2000-07-03 plus 1000, so 2000-07-04 gives 1001. From 2025-02-22 the count
    ''' restarts at 1000, keeping the 4 digits of the barcode.
    ''' </summary>
    Private Function FatorVencimento(LcVencimento As Date) As Long

        Dim LcDado As Long = 0
        Try
            Dim DataBase As New DateTime(2000, 7, 3, 0, 0, 0)
            If LcVencimento >= New DateTime(2025, 2, 22) Then DataBase = New DateTime(2025, 2, 22)

            LcDado = DateDiff(DateInterval.Day, DataBase, LcVencimento) + 1000

        Catch ex As Exception

        End Try

        FatorVencimento = LcDado

    End Function
    ''' <summary>
    ''' Mod-11 digit with weights 2 to 7 cycling from the rightmost digit. Remainders 0 and 1 give
    ''' "0", and any other remainder gives 11 minus it through Str, which adds a leading space, so
    ''' remainder 6 gives " 5". The parameter and result are untyped and so are Object.
    ''' </summary>
    Function CalcDVNossoNumero(ByVal strSequencia)

        Dim intPeso As Integer
        Dim intResultado_Mult As Integer
        Dim intResultado_Total As Integer
        Dim intContador As Integer

        Dim intTamanho As Integer

        intPeso = 2

        intTamanho = Len(strSequencia)

        For intContador = intTamanho To 1 Step -1

            intResultado_Mult = Val(Mid(strSequencia, intContador, 1))

            intResultado_Mult = intResultado_Mult * intPeso

            intResultado_Total = intResultado_Total + intResultado_Mult

            If intPeso = 2 Then

                intPeso = 3

            ElseIf intPeso = 3 Then

                intPeso = 4

            ElseIf intPeso = 4 Then

                intPeso = 5

            ElseIf intPeso = 5 Then

                intPeso = 6

            ElseIf intPeso = 6 Then

                intPeso = 7

            ElseIf intPeso = 7 Then

                intPeso = 2

            End If


        Next

        If intResultado_Total Mod (11) = 0 Then

            CalcDVNossoNumero = "0"

        ElseIf (intResultado_Total Mod 11) = 1 Then

            CalcDVNossoNumero = "0"

        Else

            CalcDVNossoNumero = Str(11 - (intResultado_Total Mod 11))

        End If

    End Function
    ''' <summary>
    ''' Mod-10 digit: weights 2 and 1 alternate from the rightmost digit, and two-digit products are
    ''' reduced to the sum of their digits. The digit is the gap to the next multiple of 10. For
    ''' 7569 the products reduce to 9, 6, 1 and 7, which sum to 23 and give digit 7.
    ''' </summary>
    Function Mod10(Seq As String) As Integer

        Dim LcMod10 As Integer = 0
        Dim i As Integer = 0
        Dim LcTotal As Integer = 0
        Dim LcSoma As Integer = 0
        Dim LcOperador As Integer = 2
        Dim LcResultadoFinal As Integer = 0

        '/* Definindo o peso padrão para mod. 10 */
        '/* Dados devem ser preenchidos da direita para a esquerda */
        For i = Len(Seq) To 1 Step -1

            LcTotal = Val(Mid(Seq, i, 1))      'Mid(Seq,i,1)~ 1 parâmetro é a seq. 2. posição, 3.buscar só 1 caracter
            LcTotal = LcTotal * LcOperador

            If LcTotal > 9 Then
                LcTotal = Val(Left(LcTotal, 1)) + Val(Right(LcTotal, 1))   'Transforma a coluna em linha, somando os valores. Ex: 8*2 = 16 -> 1+6 = 7
            End If

            LcSoma = LcSoma + LcTotal

            If LcOperador = 2 Then                  'Define o próximo multiplicador
                LcOperador = 1
            Else
                LcOperador = 2
            End If

        Next

        '//// fórmula para obter o proximo multiplo de 10 superior
        LcResultadoFinal = LcSoma
        ' When the sum is already a multiple of 10 this adds a full 10, which the check below
        ' turns into 0.
        LcResultadoFinal = LcResultadoFinal + ((10 - (LcResultadoFinal Mod 10)))

        '//// retorna o DV
        LcMod10 = LcResultadoFinal - LcSoma

        If LcMod10 = 10 Then
            LcMod10 = 0
        End If
        Mod10 = LcMod10
    End Function

    ''' <summary>
    ''' Mod-11 digit with weights 2 to 9 starting from the leftmost digit and repeating. It uses 11
    ''' minus the remainder, and results of 10 and 11 become 0.
    ''' </summary>
    Public Function Mod11(seq As String) As Integer
        Dim resto2 As Integer = 0
        Dim Mult As Integer = 0
        Dim Soma As Integer = 0

        Dim Mult_Inicial As Integer = 2
        Dim Mult_Final As Integer = 9

        Soma = 0

        For i As Integer = 1 To seq.Length
            Mult = Int(Mid(seq, i, 1)) * Mult_Inicial
            Soma = Soma + Mult
            If Mult_Inicial < Mult_Final Then
                Mult_Inicial = Mult_Inicial + 1
            Else
                Mult_Inicial = 2
            End If
        Next

        resto2 = 11 - (Soma Mod 11)
        If resto2 > 9 Then
            resto2 = 0
        End If
        Return resto2
    End Function
    ''' <summary>
    ''' Check digit of a 44-character barcode that already has a placeholder at position 5. Every
    ''' other digit is multiplied by the weight at the same position in LcSeq, and 11 minus the
    ''' total mod 11 is used, with 10 and 11 becoming 1. A non-digit makes CDbl throw inside the
    ''' loop, and 0 is then returned.
    ''' </summary>
    Function DigitoCodigoBarra(LcBarra As String) As Integer

        '/* Calculo do DAC do Codigo de Barra*/
        Dim LcSeq As String = "43290876543298765432987654329876543298765432"

        Dim Total As Integer = 0
        Dim Resto As Integer = 0
        Dim i As Integer = 0

        Try
            For i = 1 To 44
                If i <> 5 Then
                    Total = Total + (CDbl(Mid(LcBarra, i, 1)) * CDbl(Mid(LcSeq, i, 1)))
                End If
            Next

            Resto = 11 - (Total Mod 11)

            If Resto <= 1 Or Resto > 9 Then
                Resto = 1
            End If

        Catch ex As Exception

        End Try


        DigitoCodigoBarra = Resto

    End Function

End Class
