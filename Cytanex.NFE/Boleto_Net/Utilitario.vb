Imports System.IO
Imports DllBoleto

Namespace Boleto_Net
    ''' <summary>
    ''' Rules shared by the Itau and Bradesco slips (ControlaBoleto) and the PDF names of
    ''' BoletosBancario: FEBRABAN barcode and digitable line, the due-date factor, modulo 10 and 11.
    ''' </summary>
    Public NotInheritable Class Utilitario

        Private Sub New()
        End Sub

        ''' <summary>
        ''' File name of a slip's PDF: the document number with "/" turned into "-", then the date,
        ''' so "1234/01" of 05/03/2025 gives "1234-01-05032025.pdf" in the given folder. The part
        ''' before the first dash is the note number that GerarBoletoAutomatico looks for when mailing.
        ''' </summary>
        Public Shared Function NomePdf(Pasta As String, NumeroDocumento As String, Data As Date) As String
            If String.IsNullOrEmpty(Pasta) Then Pasta = Application.StartupPath
            If Not Directory.Exists(Pasta) Then Directory.CreateDirectory(Pasta)
            Dim Nome As String = NumeroDocumento.Replace("/", "-").Replace("\", "-") & "-" & Format(Data, "ddMMyyyy") & ".pdf"
            Return Path.Combine(Pasta, Nome)
        End Function

        Friend Shared Function SoNumeros(Texto As String) As String
            Dim Saida As New System.Text.StringBuilder
            For Each c As Char In If(Texto, "")
                If Char.IsDigit(c) Then Saida.Append(c)
            Next
            Return Saida.ToString
        End Function

        ''' <summary>
        ''' Days since 07/10/1997. After 9999 (21/02/2025) the count starts again at 1000.
        ''' </summary>
        Friend Shared Function FatorVencimento(Vencimento As Date) As Integer
            Dim Dias As Integer = CInt((Vencimento.Date - New Date(1997, 10, 7)).TotalDays)
            If Dias < 1000 Then Return Math.Max(Dias, 0)
            Return ((Dias - 1000) Mod 9000) + 1000
        End Function

        ''' <summary>
        ''' Weights 2,1,2,1... from the right; the digits of each product are summed.
        ''' </summary>
        Friend Shared Function Modulo10(Numero As String) As Integer
            Dim Soma As Integer = 0
            Dim Peso As Integer = 2
            For i As Integer = Numero.Length - 1 To 0 Step -1
                Dim Produto As Integer = CInt(Numero.Substring(i, 1)) * Peso
                Soma += (Produto \ 10) + (Produto Mod 10)
                Peso = If(Peso = 2, 1, 2)
            Next
            Dim Resto As Integer = Soma Mod 10
            Return If(Resto = 0, 0, 10 - Resto)
        End Function

        ''' <summary>
        ''' Remainder of the sum with weights 2 up to PesoMaximo from the right, then back to 2.
        ''' </summary>
        Friend Shared Function RestoModulo11(Numero As String, PesoMaximo As Integer) As Integer
            Dim Soma As Integer = 0
            Dim Peso As Integer = 2
            For i As Integer = Numero.Length - 1 To 0 Step -1
                Soma += CInt(Numero.Substring(i, 1)) * Peso
                Peso = If(Peso = PesoMaximo, 2, Peso + 1)
            Next
            Return Soma Mod 11
        End Function

        ''' <summary>
        ''' 44 digits: bank, currency 9, general digit, due-date factor, value in cents (10), free
        ''' field (25). The general digit is 11 minus the modulo 11 remainder; 0, 10 and 11 give 1.
        ''' </summary>
        Friend Shared Function CodigoBarra(Banco As String, Vencimento As Date, Valor As Decimal, CampoLivre As String) As String
            Dim SemDigito As String = Banco & "9" & Format(FatorVencimento(Vencimento), "0000") &
                                      Format(Math.Round(Valor * 100D, 0, MidpointRounding.AwayFromZero), "0000000000") & CampoLivre
            Dim Digito As Integer = 11 - RestoModulo11(SemDigito, 9)
            If Digito = 0 OrElse Digito > 9 Then Digito = 1
            Return SemDigito.Substring(0, 4) & CStr(Digito) & SemDigito.Substring(4)
        End Function

        ''' <summary>
        ''' Three fields of the free field with their modulo 10 digits, the general digit, then factor
        ''' and value.
        ''' </summary>
        Friend Shared Function LinhaDigitavel(Barra As String) As String
            Dim Campo1 As String = Barra.Substring(0, 4) & Barra.Substring(19, 5)
            Dim Campo2 As String = Barra.Substring(24, 10)
            Dim Campo3 As String = Barra.Substring(34, 10)
            Campo1 &= CStr(Modulo10(Campo1))
            Campo2 &= CStr(Modulo10(Campo2))
            Campo3 &= CStr(Modulo10(Campo3))
            Return Campo1.Substring(0, 5) & "." & Campo1.Substring(5) & " " &
                   Campo2.Substring(0, 5) & "." & Campo2.Substring(5) & " " &
                   Campo3.Substring(0, 5) & "." & Campo3.Substring(5) & " " &
                   Barra.Substring(4, 1) & " " & Barra.Substring(5, 14)
        End Function

        ''' <summary>
        ''' Draws the barcode (Interleaved 2 of 5) into Barras\&lt;code&gt;.png beside the program, as
        ''' DllBoleto does for its slips, and returns the path.
        ''' </summary>
        Friend Shared Function GeraImagemBarra(Barra As String) As String
            Dim Pasta As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Barras")
            If Not Directory.Exists(Pasta) Then Directory.CreateDirectory(Pasta)
            Dim Arquivo As String = Path.Combine(Pasta, Barra & ".png")
            Dim Escritor As New ZXing.BarcodeWriter With {
                .Format = ZXing.BarcodeFormat.ITF,
                .Options = New ZXing.Common.EncodingOptions With {.Width = 1000, .Height = 200, .PureBarcode = True, .Margin = 0}
            }
            Using Imagem As Bitmap = Escritor.Write(Barra)
                Imagem.Save(Arquivo, System.Drawing.Imaging.ImageFormat.Png)
            End Using
            Return Arquivo
        End Function

    End Class

    ''' <summary>
    ''' What the Itau and Bradesco slips share: the fields ControlaBoleto forwards, and GeraBoleto,
    ''' which builds the barcode from the bank's free field, then exports, prints or shows the slip.
    ''' </summary>
    Public MustInherit Class BoletoCarteira

        Public Property Agencia As String = ""
        Public Property Conta As String = ""
        Public Property ContaDigito As String = ""
        Public Property Carteira As String = ""
        Public Property Cedente As String = ""
        Public Property NossoNumero As String = ""
        Public Property DigitoNossoNumero As String = ""
        Public Property NumeroDocumento As String = ""
        Public Property DataDocumento As Date = Date.Today
        Public Property Vencimento As Date
        Public Property Valor As Decimal
        Public Property Especie As String = ""
        Public Property EspecieDoc As String = ""
        Public Property Aceite As String = ""
        Public Property Instrucao1 As String = ""
        Public Property Instrucao2 As String = ""
        Public Property Instrucao3 As String = ""
        Public Property Instrucao4 As String = ""
        Public Property Instrucao5 As String = ""
        Public Property NomeSacado As String = ""
        Public Property EnderecoSacado As String = ""
        Public Property BairroSacado As String = ""
        Public Property CidadeSacado As String = ""
        Public Property CepSacado As String = ""
        Public Property EstadoSacado As String = ""
        Public Property CnpjSacado As String = ""
        Public Property CpfSacado As String = ""
        Public Property IncricaoSacado As String = ""
        Public Property RgSacado As String = ""
        Public Property _CodigoBarra As String = ""
        Public Property linhaDigitavel As String = ""
        Public Property Caminho_ArquivoPDF As String = ""
        Public Property Escolher_Impressora As Boolean
        Public Property So_Exportar As Boolean
        Public Property Nome_Completo_Arquivo_Boleto As String = ""

        Protected MustOverride ReadOnly Property CodigoBanco As String

        ''' <summary>
        ''' Puts NossoNumero in the bank's size, sets DigitoNossoNumero and returns the 25-digit
        ''' free field of the barcode.
        ''' </summary>
        Protected MustOverride Function CampoLivre() As String

        Protected MustOverride Function NovoRelatorio() As CrystalDecisions.CrystalReports.Engine.ReportClass

        ''' <summary>
        ''' A slip without a nosso número takes the next one of the nossonumero table.
        ''' </summary>
        Public Function GeraBoleto(TipoImpressao As ControlaBoleto.Impressora)
            If If(NossoNumero, "").Trim.Length = 0 Then
                NossoNumero = New BoletosBancario().BuscaNossoNumero()
            End If
            Dim Livre As String = CampoLivre()
            _CodigoBarra = Utilitario.CodigoBarra(CodigoBanco, Vencimento, Valor, Livre)
            linhaDigitavel = Utilitario.LinhaDigitavel(_CodigoBarra)

            Dim Dados As New PBoleto With {
                .Codigo = 1,
                .Barra = _CodigoBarra,
                .LinhaDigitavel = linhaDigitavel,
                .LocalImagem = Utilitario.GeraImagemBarra(_CodigoBarra),
                .Beneficiario = Cedente,
                .AgenciaCodBeneficiario = Agencia & "/" & Conta & "-" & ContaDigito,
                .DataDoc = Format(DataDocumento, "dd/MM/yyyy"),
                .DataProcess = Format(Date.Today, "dd/MM/yyyy"),
                .NumeroDoc = NumeroDocumento,
                .Aceite = Aceite,
                .NossoNumero = NossoNumero,
                .DacNossoNumero = DigitoNossoNumero,
                .NossoNumeroFormatado = Carteira & "/" & NossoNumero & "-" & DigitoNossoNumero,
                .Carteira = Carteira,
                .Especie = EspecieDoc,
                .EspecieMoeda = Especie,
                .Vencimento = Format(Vencimento, "dd/MM/yyyy"),
                .ValorDocumento = "R$ " & FormatNumber(Valor, 2),
                .Pagador = NomeSacado,
                .CNPJCPFPagador = CnpjSacado,
                .EnderecoPagador = EnderecoSacado & " - " & BairroSacado & " - " & CidadeSacado & "/" & EstadoSacado & "  CEP.: " & CepSacado,
                .Instrucao1 = Instrucao1,
                .Instrucao2 = Instrucao2,
                .Instrucao3 = Instrucao3,
                .Instrucao4 = Instrucao4,
                .Instrucao5 = Instrucao5
            }
            Dim Lista As New List(Of PBoleto) From {Dados}
            Dim Relatorio = NovoRelatorio()
            Relatorio.SetDataSource(Lista)

            If If(Caminho_ArquivoPDF, "").Length > 0 Then
                Nome_Completo_Arquivo_Boleto = Utilitario.NomePdf(Caminho_ArquivoPDF, NumeroDocumento, DataDocumento)
                Dim Opcoes As New CrystalDecisions.Shared.ExportOptions
                Dim Destino As New CrystalDecisions.Shared.DiskFileDestinationOptions With {.DiskFileName = Nome_Completo_Arquivo_Boleto}
                Opcoes.ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                Opcoes.ExportFormatType = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                Opcoes.DestinationOptions = Destino
                Relatorio.Export(Opcoes)
            End If

            If Not So_Exportar Then
                If TipoImpressao = ControlaBoleto.Impressora.imprimir Then
                    If Escolher_Impressora Then
                        Using Dialogo As New PrintDialog
                            If Dialogo.ShowDialog() = DialogResult.OK Then
                                Relatorio.PrintToPrinter(Dialogo.PrinterSettings, Dialogo.PrinterSettings.DefaultPageSettings, False)
                            End If
                        End Using
                    Else
                        Relatorio.PrintToPrinter(1, False, 0, 0)
                    End If
                Else
                    Dim Tela As New Visualizar With {.Text = "Boleto Bancário"}
                    Tela.Crystal.ReportSource = Relatorio
                    Tela.ShowDialog()
                End If
            End If
            Return Nothing
        End Function

    End Class
End Namespace
