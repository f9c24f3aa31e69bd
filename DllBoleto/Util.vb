' Shared helpers for the boleto code: two accent-stripping routines, fixed-width padding of text
' and numbers, PNG rendering of a barcode, and copying a font into the Windows fonts folder.
' AcertaString and FormataString both go through TiraAcento, so their output is upper case.
' AcertaNumero produces the digit-only, implied-decimal form that the barcode and typed-line
' fields use.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms


Imports System.Drawing.Printing
Imports System.IO
Imports System.IO.Ports
Imports BarcodeLib

Friend Module Util


    ''' <summary>
    ''' Maps accented vowels and ç to plain letters in both cases without changing case, and turns
    ''' º, ª and apostrophes into spaces. A null input throws inside the Try and yields an empty
    ''' string.
    ''' </summary>
    Function Tira_Acento(LcValor As String) As String

        Dim LcDado As String = ""
        Try

            LcDado = LcValor.Replace("Á", "A").Replace("É", "E").Replace("Ó", "O").Replace("Í", "I").Replace("Ú", "U").Replace("Ã", "A").Replace("Õ", "O").Replace("À", "A").Replace("È", "E").Replace("Ì", "I").Replace("Ò", "O").Replace("Ù", "U").Replace("Ç", "C").Replace("Â", "A").Replace("Ê", "E").Replace("Î", "I").Replace("Ô", "O").Replace("Û", "U").Replace("º", " ").Replace("ª", " ").Replace("'", " ")
            LcDado = LcDado.Replace("á", "a").Replace("é", "e").Replace("ó", "o").Replace("í", "i").Replace("ú", "u").Replace("ã", "a").Replace("õ", "o").Replace("à", "a").Replace("è", "e").Replace("ì", "i").Replace("ò", "o").Replace("ù", "u").Replace("ç", "c").Replace("â", "a").Replace("ê", "e").Replace("î", "i").Replace("ô", "o").Replace("û", "u")


        Catch ex As Exception

        End Try

        Tira_Acento = LcDado
    End Function
    ''' <summary>
    ''' Upper-cases first so only capital accented letters need replacing, and removes question
    ''' marks. Null is treated as empty, and ação becomes ACAO.
    ''' </summary>
    Function TiraAcento(Valor As String) As String

        Dim LcDado As String = ""

        Try

            Valor = If(Valor, "")

            LcDado = Valor.ToUpper.Replace("Á", "A")

            LcDado = LcDado.ToUpper.Replace("À", "A")

            LcDado = LcDado.ToUpper.Replace("Â", "A")

            LcDado = LcDado.ToUpper.Replace("Ã", "A")

            LcDado = LcDado.ToUpper.Replace("Ä", "A")

            LcDado = LcDado.ToUpper.Replace("É", "E")

            LcDado = LcDado.ToUpper.Replace("È", "E")

            LcDado = LcDado.ToUpper.Replace("Ê", "E")

            LcDado = LcDado.ToUpper.Replace("Ë", "E")

            LcDado = LcDado.ToUpper.Replace("Í", "I")

            LcDado = LcDado.ToUpper.Replace("Ì", "I")

            LcDado = LcDado.ToUpper.Replace("Î", "I")

            LcDado = LcDado.ToUpper.Replace("Ï", "I")

            LcDado = LcDado.ToUpper.Replace("Ó", "O")

            LcDado = LcDado.ToUpper.Replace("Ò", "O")

            LcDado = LcDado.ToUpper.Replace("Ô", "O")

            LcDado = LcDado.ToUpper.Replace("Õ", "O")

            LcDado = LcDado.ToUpper.Replace("Ö", "O")

            LcDado = LcDado.ToUpper.Replace("Ú", "U")

            LcDado = LcDado.ToUpper.Replace("Ù", "U")

            LcDado = LcDado.ToUpper.Replace("Û", "U")

            LcDado = LcDado.ToUpper.Replace("Ü", "U")

            LcDado = LcDado.ToUpper.Replace("Ç", "C")

            LcDado = LcDado.ToUpper.Replace("?", "")

        Catch ex As Exception

        End Try

        TiraAcento = LcDado

    End Function
    ''' <summary>
    ''' Left-justifies to a fixed width: the text is de-accented, upper-cased, padded with spaces
    ''' and cut to Tamanho, so José with 6 gives JOSE followed by two spaces.
    ''' </summary>
    Function AcertaString(ByVal Valor As String,
                          ByVal Tamanho As Short) As String

        Dim LcDado As String = ""

        Try

            Valor = If(Valor, "")

            Dim LcCarac As String = VB.Space(Tamanho)

            LcDado = TiraAcento(Valor)

            LcDado = Left((LcDado & LcCarac), Tamanho)


        Catch ex As Exception

        End Try

        AcertaString = LcDado

    End Function
    ''' <summary>
    ''' Right-justifies to Tamanho after removing hyphens and spaces, filling on the left with the
    ''' first character of Seq and dropping any excess from the left. For example, 1234-5 with 8 and
    ''' 0 gives 00012345.
    ''' </summary>
    Function FormataString(ByVal Valor As String,
                           ByVal Tamanho As Short,
                           ByVal Seq As String) As String

        Dim LcDado As String = ""

        Try

            Dim LcCarac As String = VB.StrDup(Tamanho, Seq)

            LcDado = TiraAcento(Valor).
            Replace("-", "").
            Replace(" ", "").Trim

            LcDado = Right(LcCarac & LcDado.ToUpper, Tamanho)


        Catch ex As Exception

        End Try

        FormataString = LcDado

    End Function
    ''' <summary>
    ''' Formats with the given decimals, then removes dots and commas so the decimals become implied
    ''' digits, and left-pads with zeros. For example, 1234.5 with 10 and 2 gives 0000123450. Longer
    ''' values keep only their rightmost digits.
    ''' </summary>
    Function AcertaNumero(ByVal Valor As Double,
                          ByVal tamanho As Short,
                          ByVal Decimais As Short) As String

        Dim LcDado As String = ""

        Try

            Dim lcCarac As String = VB.Space(tamanho)

            lcCarac = lcCarac.Replace(" ", "0")

            LcDado = VB.FormatNumber(Valor, Decimais)
            LcDado = LcDado.Replace(".", "")
            LcDado = LcDado.Replace(",", "")

            LcDado = Right(lcCarac & LcDado, tamanho)

        Catch ex As Exception

        End Try

        Return LcDado

    End Function
    ''' <summary>
    ''' Encodes the code as Interleaved 2 of 5 into a 1000 by 200 PNG in a Barras folder beside the
    ''' application, named after the code and replaced if it already exists. The path is returned
    ''' even when encoding fails, after the error message is shown.
    ''' </summary>
    Function GeraImagem_Boleto(CodigoBarra As String) As String

        Dim LcDado As String = ""

        Try
            LcDado = AppDomain.CurrentDomain.BaseDirectory() & "Barras"
            Dim LARGURA_BARRA As Integer = 1000
            Dim ALTURA_BARRA As Integer = 200
            Dim COR_DAS_BARRAS As Color = Color.Black
            Dim COR_DE_FUNDO As Color = Color.White

            If Directory.Exists(LcDado) = False Then
                Directory.CreateDirectory(LcDado)
            End If

            LcDado = Path.Combine(LcDado, CodigoBarra & ".png")

            If File.Exists(LcDado) = True Then
                File.Delete(LcDado)
            End If

            Using b As Image = BarcodeLib.Barcode.DoEncode(BarcodeLib.TYPE.Interleaved2of5, CodigoBarra, False, COR_DAS_BARRAS, COR_DE_FUNDO, LARGURA_BARRA, ALTURA_BARRA)

                b.Save(LcDado, System.Drawing.Imaging.ImageFormat.Png)
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return LcDado


    End Function

    ''' <summary>
    ''' Copies the named font from the application folder into the Windows fonts folder only when it
    ''' exists there and is not yet present, then passes the name to FontUtil.InstallFont.
    ''' </summary>
    Public Sub InstalaFonte(ByVal NomeFonte As String)

        Dim LcArquivoFonte As String = AppDomain.CurrentDomain.BaseDirectory & NomeFonte

        If File.Exists(LcArquivoFonte) = True Then

            If File.Exists("c:\windows\fonts\" & NomeFonte) = False Then
                'instala fonte
                File.Copy(LcArquivoFonte, "c:\windows\fonts\" & NomeFonte, True)
                FontUtil.InstallFont(NomeFonte)
            End If

        End If


    End Sub

End Module
