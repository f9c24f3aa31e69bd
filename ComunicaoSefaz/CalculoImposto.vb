' Validates and normalizes an electronic invoice of model 55 or 65, builds its access key, and
' computes ICMS amounts for single products by CST code. Assigning DadosNFce runs
' ExiteErroNosDadosRecebidos, which trims fields and then checks emitter, recipient, products and
' header in that order, rewriting the stored NotaFiscal in place. Problems are gathered as text in
' Erros, while Erro_CalculoImposto carries a generic failure notice or an exception's message.
' CalcularImposto is a separate entry point that fills one DadosProdutos passed by reference,
' using AdoImpostos lookups that read the project and system names kept on UtilNFe.
Imports BeltaRex.Percistencia
Imports BeltaRex.ADO
Imports BeltaRex
Imports System.Math
Public Class CalculoImposto
    ''' <summary>
    ''' The invoice being validated. It starts as an empty NotaFiscal and is replaced by the
    ''' DadosNFce setter. Every validation and key method reads and rewrites its fields directly, so
    ''' results such as the access key, the padded series and DestinoOperacao must be read back
    ''' through the getter.
    ''' </summary>
    Private Dados_NFCe As New NotaFiscal
    ''' <summary>
    ''' Raised with the exception message from most catch blocks in the constructor and the
    ''' validation helpers, and by the DadosNFce setter with a generic text when validation found
    ''' problems. Ordinary validation messages are not raised here; they only go into Erros. The
    ''' ICMS calculation methods and the AdoImpostos lookup wrappers never raise it.
    ''' </summary>
    Event Erro_CalculoImposto(Descricao As String)
    ''' <summary>
    ''' Progress notice, raised when the setter starts validating and when GeraChave starts building
    ''' the key.
    ''' </summary>
    Event InformacaoGerais(Descricao As String)
    ''' <summary>
    ''' Carries the finished key at the end of GeraChave; it is not raised when building the key
    ''' throws.
    ''' </summary>
    Event ChaveGerada(Chave As String)
    ''' <summary>
    ''' Accumulated validation messages separated by vbCr. An empty value is the only signal that
    ''' validation passed: it gates ValidaProduto, ValidaCabecalho and key generation, and
    ''' ExiteErroNosDadosRecebidos resets it at the start of each run. Several catch blocks assign
    ''' ex.Message directly instead of appending, which replaces every message gathered so far.
    ''' </summary>
    Private Erros As String = ""
    ''' <summary>
    ''' Copy of UtilNFe.Gl_NomeProjeto taken at construction. The AdoImpostos lookups below read
    ''' UtilNFe directly rather than this copy, so a later instance built with a different non-blank
    ''' name changes what this instance's lookups use.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    ''' <summary>
    ''' Copy of UtilNFe.Gl_SistemaImplementado at construction; like GlNomeProjeto, it is not the
    ''' value the lookups read.
    ''' </summary>
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' A blank or whitespace-only argument leaves the existing UtilNFe value untouched, so passing
    ''' empty strings reuses names set by an earlier instance, while a non-blank argument overwrites
    ''' the shared value for every user of UtilNFe. The readonly fields then copy whatever UtilNFe
    ''' holds.
    ''' </summary>
    Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        Try
            If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
                UtilNFe.Gl_NomeProjeto = NomeProjeto
            End If
            If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
                UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "New")
            RaiseEvent Erro_CalculoImposto(ex.Message)
            Erros = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Runs first in ExiteErroNosDadosRecebidos, right after Erros is cleared. Visual Basic's Trim
    ''' returns an empty string for Nothing, so besides removing surrounding spaces this turns unset
    ''' header, emitter and recipient strings into empty ones, which keeps the .Length checks in the
    ''' later validators from failing on Nothing. Emitter and recipient are skipped when absent, and
    ''' product fields are not touched here.
    ''' </summary>
    Private Sub AcertaCampos()
        Try

            Dados_NFCe.Modelo = Trim(Dados_NFCe.Modelo)
            Dados_NFCe.Serie = Trim(Dados_NFCe.Serie)
            Dados_NFCe.NaturezaOperacao = Trim(Dados_NFCe.NaturezaOperacao)
            Dados_NFCe.NumeroNota = Trim(Dados_NFCe.NumeroNota)
            Dados_NFCe.HoraEmisssao = Trim(Dados_NFCe.HoraEmisssao)
            Dados_NFCe.CodigoMunicipio = Trim(Dados_NFCe.CodigoMunicipio)
            Dados_NFCe.JustificativaContigencia = Trim(Dados_NFCe.JustificativaContigencia)
            If Not Dados_NFCe.Emitente Is Nothing Then
                Dados_NFCe.Emitente.CPF = Trim(Dados_NFCe.Emitente.CPF)
                Dados_NFCe.Emitente.CNPJ = Trim(Dados_NFCe.Emitente.CNPJ)
                Dados_NFCe.Emitente.Estado = Trim(Dados_NFCe.Emitente.Estado)
                Dados_NFCe.Emitente.Nome = Trim(Dados_NFCe.Emitente.Nome)
                Dados_NFCe.Emitente.Rua = Trim(Dados_NFCe.Emitente.Rua)
                Dados_NFCe.Emitente.Numero = Trim(Dados_NFCe.Emitente.Numero)
                Dados_NFCe.Emitente.Complemento = Trim(Dados_NFCe.Emitente.Complemento)
                Dados_NFCe.Emitente.Bairro = Trim(Dados_NFCe.Emitente.Bairro)
                Dados_NFCe.Emitente.CodigoMunicipio = Trim(Dados_NFCe.Emitente.CodigoMunicipio)
                Dados_NFCe.Emitente.NomeCidade = Trim(Dados_NFCe.Emitente.NomeCidade)
                Dados_NFCe.Emitente.CEP = Trim(Dados_NFCe.Emitente.CEP)
                Dados_NFCe.Emitente.Fone = Trim(Dados_NFCe.Emitente.Fone)
                Dados_NFCe.Emitente.InscricaoEstadual = Trim(Dados_NFCe.Emitente.InscricaoEstadual)
                Dados_NFCe.Emitente.InscricaoMunicipal = Trim(Dados_NFCe.Emitente.InscricaoMunicipal)
                Dados_NFCe.Emitente.CNAE = Trim(Dados_NFCe.Emitente.CNAE)
            End If
            If Not Dados_NFCe.Destinatario Is Nothing Then
                Dados_NFCe.Destinatario.CPF = Trim(Dados_NFCe.Destinatario.CPF)
                Dados_NFCe.Destinatario.CNPJ = Trim(Dados_NFCe.Destinatario.CNPJ)
                Dados_NFCe.Destinatario.Estado = Trim(Dados_NFCe.Destinatario.Estado)
                Dados_NFCe.Destinatario.Nome = Trim(Dados_NFCe.Destinatario.Nome)
                Dados_NFCe.Destinatario.Rua = Trim(Dados_NFCe.Destinatario.Rua)
                Dados_NFCe.Destinatario.Numero = Trim(Dados_NFCe.Destinatario.Numero)
                Dados_NFCe.Destinatario.Complemento = Trim(Dados_NFCe.Destinatario.Complemento)
                Dados_NFCe.Destinatario.Bairro = Trim(Dados_NFCe.Destinatario.Bairro)
                Dados_NFCe.Destinatario.CodigoMunicipio = Trim(Dados_NFCe.Destinatario.CodigoMunicipio)
                Dados_NFCe.Destinatario.NomeCidade = Trim(Dados_NFCe.Destinatario.NomeCidade)
                Dados_NFCe.Destinatario.CEP = Trim(Dados_NFCe.Destinatario.CEP)
                Dados_NFCe.Destinatario.Fone = Trim(Dados_NFCe.Destinatario.Fone)
                Dados_NFCe.Destinatario.InscricaoEstadual = Trim(Dados_NFCe.Destinatario.InscricaoEstadual)
                Dados_NFCe.Destinatario.InscricaoMunicipal = Trim(Dados_NFCe.Destinatario.InscricaoMunicipal)
                Dados_NFCe.Destinatario.InscricaoSuframa = Trim(Dados_NFCe.Destinatario.InscricaoSuframa)
                Dados_NFCe.Destinatario.Email = Trim(Dados_NFCe.Destinatario.Email)
            End If
            ' Only Marca inside Volume is trimmed, and Volume is read without a Nothing check, so
            ' a Transporte without a Volume throws here and the catch below runs.
            If Not Dados_NFCe.Transporte Is Nothing Then
                Dados_NFCe.Transporte.Volume.Marca = Trim(Dados_NFCe.Transporte.Volume.Marca)
            End If

        Catch ex As Exception
            ' The full exception text is appended first and the assignment below then replaces all
            ' of Erros with just the message, so after a failure here Erros holds only that
            ' message and is non-empty, which stops product and header validation.
            AcrescentaErro(ex.ToString())
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "AcertaCampos")
            RaiseEvent Erro_CalculoImposto(ex.Message)
            Erros = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Appends one message, inserting vbCr only between messages so the text never starts with a
    ''' separator. With Erros holding A, adding B gives A, a carriage return, then B; with Erros
    ''' empty, adding B gives just B.
    ''' </summary>
    Private Sub AcrescentaErro(ByVal Descricao As String)
        Try
            If Erros.Length > 0 Then Erros &= vbCr
            Erros &= Descricao
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "AcrescentaErro")
            RaiseEvent Erro_CalculoImposto(ex.Message)
            Erros = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Strips characters from free text: quotes, apostrophes, &amp;, ~, º, ª, °, ^, ¨, #, &lt;,
    ''' &gt;, |, carriage returns and line feeds. Trim runs before CR and LF are removed and only
    ''' removes spaces, so a space left in front of a removed line break stays. For example Nº 10
    ''' &amp; 2 becomes N 10  2, keeping both spaces that surrounded the ampersand. A Nothing input
    ''' makes Replace throw; the catch replaces Erros with the message and an empty string is
    ''' returned.
    ''' </summary>
    Private Function LimpaTexto(ByVal Texto As String) As String
        Dim Limpo As String = ""
        Try
            Limpo = Texto.Replace("""", "").Replace("'", "").Replace("&", "")
            Limpo = Limpo.Replace("~", "").Replace("º", "").Replace("°", "").Replace("^", "").Replace("¨", "")
            Limpo = Trim(Limpo)
            Limpo = Limpo.Replace("'", "")
            Limpo = Limpo.Replace("""", "")
            Limpo = Limpo.Replace(vbCr, "")
            Limpo = Limpo.Replace(vbLf, "")
            Limpo = Limpo.Replace("#", "")
            Limpo = Limpo.Replace("¨", "")
            Limpo = Limpo.Replace("&", "e")
            Limpo = Limpo.Replace("<", "")
            Limpo = Limpo.Replace(">", "")
            Limpo = Limpo.Replace("~", "")
            Limpo = Limpo.Replace("º", "")
            Limpo = Limpo.Replace("ª", "")
            Limpo = Limpo.Replace("°", "")
            Limpo = Limpo.Replace("|", "")
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "LimpaTexto")
            RaiseEvent Erro_CalculoImposto(ex.Message)
            Erros = ex.Message
        End Try
        Return Limpo
    End Function
    ''' <summary>
    ''' Removes the punctuation of formatted documents, postal codes and phone numbers (dot, comma,
    ''' slash, dash, parentheses and backslash) plus quotes and the symbols ~ º ° ^ ¨. Letters and
    ''' spaces are kept and nothing is trimmed, so 11.222.333/0001-81 becomes 11222333000181 but
    ''' (11) 3333-4444 becomes 11 33334444, eleven characters including the space. On Nothing the
    ''' catch raises the event and returns an empty string without touching Erros.
    ''' </summary>
    Private Function LimpaCPFCNPJCEP(ByVal Texto As String) As String
        Dim Limpo As String = ""
        Try
            Limpo = Texto.Replace(".", "").Replace(",", "").Replace("/", "").Replace("-", "").Replace("(", "").Replace(")", "").Replace("\", "").Replace("""", "").Replace("'", "").Replace("&", "")
            Limpo = Limpo.Replace("~", "").Replace("º", "").Replace("°", "").Replace("^", "").Replace("¨", "")
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "LimpaCPFCNPJCEP")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Limpo
    End Function
    ''' <summary>
    ''' Returns True only when the digits pass a check-digit test. After removing dots, commas,
    ''' dashes, slashes, backslashes and spaces, an 8-character value goes through one algorithm and
    ''' a 14-character value through another; any other length, or a value whose Val is zero, yields
    ''' False. Exceptions are reported through the event and also give False, leaving Erros
    ''' untouched.
    ''' </summary>
    Private Function Verifica_CNPJ(ByVal CGC As String) As Boolean
        Dim Resultado As Boolean = False
        Try
            CGC = Replace(CGC, ".", "")   ' Retira o Ponto
            CGC = Replace(CGC, ",", "")   ' Retira a virgula
            CGC = Replace(CGC, "-", "")   ' Retira o traco
            CGC = Replace(CGC, "/", "")
            CGC = Replace(CGC, "\", "")      ' Retira a barra
            CGC = Replace(CGC, " ", "")    ' Retira espaco em Branco
            ' Eight-character branch: the first seven digits are summed with odd positions doubled
            ' and any two-digit product replaced by the sum of its digits; the expected eighth
            ' digit is 10 minus the sum mod 10. For 12345674 the terms are 2, 2, 6, 4, 1 (from
            ' 10), 6 and 5 (from 14), the sum is 26, so the expected digit is 4 and the value
            ' passes.
            If Len(CGC) = 8 And Val(CGC) > 0 Then
                Dim Contador As Object
                Dim CNPJAuxiliarA As Object = 0
                Dim CNPJAuxiliarB As Object = 0
                Dim Dig1 As Object = 0
                For Contador = 1 To 7
                    CNPJAuxiliarA = Val(Mid(CGC, Contador, 1))
                    If Contador Mod 2 <> 0 Then
                        CNPJAuxiliarA = CNPJAuxiliarA * 2
                    End If
                    If CNPJAuxiliarA > 9 Then
                        CNPJAuxiliarB = CNPJAuxiliarB + Int(CNPJAuxiliarA / 10) + CNPJAuxiliarA Mod 10
                    Else
                        CNPJAuxiliarB = CNPJAuxiliarB + CNPJAuxiliarA
                    End If
                Next Contador
                ' A sum ending in 0 would give 10, which is not a digit, so that case maps to 0; a
                ' sum of 30 expects a final 0.
                Dig1 = IIf(CNPJAuxiliarB Mod 10 <> 0, 10 - CNPJAuxiliarB Mod 10, 0)
                If Dig1 = Val(Mid(CGC, 8, 1)) Then
                    Resultado = True
                Else
                    Resultado = False
                End If
            ElseIf Len(CGC) = 14 And Val(CGC) > 0 Then
                Dim CNPJAuxiliarA As Object = 0
                Dim Contador As Object = 0
                Dim Dig1 As Object = 0
                Dim Dig2 As Object = 0
                Dim CNPJAuxiliarB As Object = 5
                For Contador = 1 To 12
                    CNPJAuxiliarA = CNPJAuxiliarA + Val(Mid(CGC, Contador, 1)) * CNPJAuxiliarB
                    ' The weight steps down to 2 and then wraps to 9, producing the cycle traced
                    ' above.
                    CNPJAuxiliarB = IIf(CNPJAuxiliarB > 2, CNPJAuxiliarB - 1, 9)
                Next Contador
                CNPJAuxiliarA = CNPJAuxiliarA Mod 11
                ' Remainders 0 and 1 would give 11 and 10, which are not single digits, so both
                ' map to 0.
                Dig1 = IIf(CNPJAuxiliarA > 1, 11 - CNPJAuxiliarA, 0)
                CNPJAuxiliarA = 0
                Contador = 0
                CNPJAuxiliarB = 6
                For Contador = 1 To 13
                    CNPJAuxiliarA = CNPJAuxiliarA + Val(Mid(CGC, Contador, 1)) * CNPJAuxiliarB
                    CNPJAuxiliarB = IIf(CNPJAuxiliarB > 2, CNPJAuxiliarB - 1, 9)
                Next Contador
                CNPJAuxiliarA = CNPJAuxiliarA Mod 11
                Dig2 = IIf(CNPJAuxiliarA > 1, 11 - CNPJAuxiliarA, 0)
                If (Dig1 = Val(Mid(CGC, 13, 1))) And (Dig2 = Val(Mid(CGC, 14, 1))) Then
                    Resultado = True
                Else
                    Resultado = False
                End If
            Else
                Resultado = False
            End If
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "Verifica_CNPJ")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Resultado
    End Function
    ''' <summary>
    ''' Recomputes both check digits of an 11-digit number: the first nine digits weighted 10 down
    ''' to 2, the first ten weighted 11 down to 2, each sum multiplied by 10 and taken mod 11. For
    ''' 11144477735 the sums are 162 and 204, so 1620 mod 11 = 3 and 2040 mod 11 = 5, matching the
    ''' final 35. Exceptions give False without touching Erros.
    ''' </summary>
    Private Function Verifica_CPF(ByVal valor As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim Contador1, Contador2, total1, total2, Contador As Integer
            Dim aux_cpf As String
            total1 = 10
            total2 = 11

            ' Keeps the characters IsNumeric accepts one at a time, so 111.444.777-35 is read as
            ' 11144477735. A value with, say, nine digits leaves positions 10 and 11 empty; Mid
            ' returns empty strings there, which Val reads as 0.
            For x As Integer = 1 To Len(valor)
                If IsNumeric(Mid(valor, x, 1)) Then
                    aux_cpf &= Mid(valor, x, 1)
                End If
            Next
            valor = aux_cpf
            For Contador = 1 To 9
                Contador1 = Contador1 + Val(Mid(valor, Contador, 1)) * total1
                total1 = total1 - 1
            Next
            For Contador = 1 To 10
                Contador2 = Contador2 + Val(Mid(valor, Contador, 1)) * total2
                total2 = total2 - 1
            Next
            ' computando os dígitos verificadores
            Contador1 = (Contador1 * 10) Mod 11
            Contador2 = (Contador2 * 10) Mod 11
            ' A result of 10 cannot be a single digit and becomes 0.
            If Contador1 = 10 Then Contador1 = 0
            If Contador2 = 10 Then Contador2 = 0
            Retorno = False
            If ((Val(Mid(valor, 10, 1))) = Contador1 And (Val(Mid(valor, 11, 1))) = Contador2) Then
                Retorno = True
            End If
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "Verifica_CPF")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Case-insensitive membership test against the 27 two-letter codes listed, stopping at the
    ''' first match. The input is not trimmed here, so callers rely on AcertaCampos having trimmed
    ''' it; a Nothing state throws on ToUpper and the catch returns False.
    ''' </summary>
    Private Function EstadoValido(ByVal Estado As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim Estados As New ArrayList
            Estados.Add("RO")
            Estados.Add("AC")
            Estados.Add("AM")
            Estados.Add("RR")
            Estados.Add("PA")
            Estados.Add("AP")
            Estados.Add("TO")
            Estados.Add("MA")
            Estados.Add("PI")
            Estados.Add("CE")
            Estados.Add("RN")
            Estados.Add("PB")
            Estados.Add("PE")
            Estados.Add("AL")
            Estados.Add("SE")
            Estados.Add("BA")
            Estados.Add("MG")
            Estados.Add("ES")
            Estados.Add("RJ")
            Estados.Add("SP")
            Estados.Add("PR")
            Estados.Add("SC")
            Estados.Add("RS")
            Estados.Add("MS")
            Estados.Add("MT")
            Estados.Add("GO")
            Estados.Add("DF")
            Dim Contador As Integer = 0
            For Contador = 0 To Estados.Count - 1
                If Estados.Item(Contador) = Estado.ToUpper Then
                    Retorno = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "EstadoValido")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Left returns the whole string when it is shorter than Tamanho, so this only ever shortens
    ''' text; every caller passes a positive size.
    ''' </summary>
    Private Function TruncaTexto(ByVal Texto As String, ByVal Tamanho As Integer) As String
        Dim Retorno As String = ""
        Try

            Retorno = Left(Texto, Tamanho)
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "TruncaTexto")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Builds the eight-character number placed in the key from the fractional digits of Rnd. Right
    ''' keeps the last eight characters, so a long fraction such as 705547511577606 becomes 11577606
    ''' while a short one such as 7055475 is left-padded to 07055475. The value is stored in
    ''' NumeroAleatorio as well as returned, and GeraChave reads the stored field.
    ''' </summary>
    Private Function GeraNumeroAleatorio() As String
        Dim Retorno As String = ""
        Try
            Randomize()
            Retorno = CDbl(Rnd())
            ' Splitting on the current culture's decimal separator keeps the fraction digits. When
            ' there is no fraction part, index 1 does not exist, the catch runs, and
            ' NumeroAleatorio keeps its previous value.
            Retorno = Retorno.Split(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator.ToCharArray())(1)
            Dados_NFCe.NumeroAleatorio = Right("00000000" & Retorno, 8)
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "GeraNumeroAleatorio")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Dados_NFCe.NumeroAleatorio
    End Function
    ''' <summary>
    ''' Assembles the key from the emitter's IBGE state code, the emission year and month, the
    ''' emitter CNPJ without separators, the model, the series padded to 3, the note number padded
    ''' to 9, the emission type and the random number, then appends a mod-11 check digit. With a
    ''' 2-digit state code, 14-digit CNPJ, 2-character model and 1-digit type this gives 43 digits
    ''' plus the check digit, the 44 that ValidaCabecalho tests. On success ChaveAcesso and
    ''' DigitoVerificador are set.
    ''' </summary>
    Private Function GeraChave() As String
        RaiseEvent InformacaoGerais("GeraChave de Acesso Função: GeraChave")
        Try
            ' Called first so NumeroAleatorio holds a fresh value before it is appended at the end
            ' of the key.
            GeraNumeroAleatorio()
            Dim CodigoEstado As String = RecuperaCodigoIBGEEstado(Dados_NFCe.Emitente.Estado)
            ' The year and month come from DataEmissao.
            Dim ChaveArquivo As String = CodigoEstado & Format(CDate(Dados_NFCe.DataEmissao), "yyMM")
            ChaveArquivo += Dados_NFCe.Emitente.CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(",", "").Trim()
            ChaveArquivo += Dados_NFCe.Modelo

            ' Prefixing zeros and keeping the rightmost characters pads short values and cuts long
            ' ones: series 1 becomes 001 and note number 123 becomes 000000123.
            ChaveArquivo += Right("000" & Dados_NFCe.Serie, 3)
            ChaveArquivo += Right("000000000" & Dados_NFCe.NumeroNota, 9)
            ' Trim turns the emission type into text, so type 1 adds the single character 1.
            ChaveArquivo += Trim(Dados_NFCe.TipoEmissao)
            ChaveArquivo += Dados_NFCe.NumeroAleatorio
            ' Calculo do digito verificador
            Dim PesosMultiplicadores As Integer = 2
            Dim Contador As Integer
            Dim Soma As Integer
            Dim SomaTotal As Integer = 0
            Dim Resultante As Integer
            Dim Digito As Integer
            ' Weights 2 through 9 are applied from the rightmost digit leftward and restart at 2
            ' after 9; for the digits 123 the products are 3×2 + 2×3 + 1×4 = 16. CInt throws on
            ' any non-digit, such as a letter in the series, and the catch then leaves ChaveAcesso
            ' as it was.
            For Contador = Len(ChaveArquivo) To 1 Step -1
                Soma = PesosMultiplicadores * CInt(Mid(ChaveArquivo, Contador, 1))
                SomaTotal += Soma
                If PesosMultiplicadores = 9 Then
                    PesosMultiplicadores = 2
                Else
                    PesosMultiplicadores += 1
                End If
            Next
            ' Remainder 0 or 1 gives digit 0, otherwise 11 minus the remainder; the sum 16 above
            ' leaves 5 and gives digit 6.
            Resultante = SomaTotal Mod 11
            If Resultante = 0 Or Resultante = 1 Then
                Digito = 0
            Else
                Digito = (11 - Resultante)
            End If
            Dados_NFCe.DigitoVerificador = Digito
            ChaveArquivo += Dados_NFCe.DigitoVerificador
            Dados_NFCe.ChaveAcesso = ChaveArquivo
            RaiseEvent ChaveGerada(Dados_NFCe.ChaveAcesso)
        Catch ex As Exception
            AcrescentaErro(ex.ToString())
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "GeraChave")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Dados_NFCe.ChaveAcesso
    End Function
    ''' <summary>
    ''' Numbers items from 1 in list order and, for each product, cleans text fields with
    ''' LimpaTexto, checks lengths and amounts, and cuts fields to code 60, GTIN 14, name 120, CEST
    ''' 7, unit 6 and order number 15. Problems are appended to Erros and the loop continues, so one
    ''' call reports every faulty product; an exception ends the loop and appends the code of the
    ''' product being processed.
    ''' </summary>
    Private Sub ValidaProduto()
        Dim cont As Integer = 0
        Try
            For cont = 0 To Dados_NFCe.Produtos.Count - 1
                Dados_NFCe.Produtos(cont).Item = cont + 1
                'Código do produto ou serviço.
                Dados_NFCe.Produtos(cont).Codigo = LimpaTexto(Dados_NFCe.Produtos(cont).Codigo.Trim)
                If Dados_NFCe.Produtos(cont).Codigo.Length < 1 Then
                    AcrescentaErro("O código do Produto:" & Dados_NFCe.Produtos(cont).Nome & " deve ter no minimo 1 Caracteres")
                End If
                Dados_NFCe.Produtos(cont).Codigo = TruncaTexto(Dados_NFCe.Produtos(cont).Codigo, 60)
                ' GTIN (Global Trade Item Number) da mercadoria.
                Dados_NFCe.Produtos(cont).CEAN = LimpaTexto(Dados_NFCe.Produtos(cont).CEAN.Trim)
                ' An empty GTIN is accepted; otherwise only lengths 8, 12, 13 or 14 pass. The
                ' value is cut to 14 afterwards, but a longer one has already been reported.
                If Dados_NFCe.Produtos(cont).CEAN.Length <> 0 And Dados_NFCe.Produtos(cont).CEAN.Length <> 8 And Dados_NFCe.Produtos(cont).CEAN.Length <> 12 And Dados_NFCe.Produtos(cont).CEAN.Length <> 13 And Dados_NFCe.Produtos(cont).CEAN.Length <> 14 Then
                    AcrescentaErro("O codigo Cean (Codigo de Barras) deve ser de tamanho 8,12,13 ou 14. produto, antigo código EAN ou código de barras. Preencher com o código GTIN-8, GTIN-12, GTIN-13 ou GTIN14 (antigos códigos EAN, UPC e DUN-14)")
                End If
                Dados_NFCe.Produtos(cont).CEAN = TruncaTexto(Dados_NFCe.Produtos(cont).CEAN, 14)
                'Descrição do produto ou serviço.
                Dados_NFCe.Produtos(cont).Nome = LimpaTexto(Dados_NFCe.Produtos(cont).Nome.Trim)
                If Dados_NFCe.Produtos(cont).Nome.Length < 1 Then
                    AcrescentaErro("O Nome do produto " & Dados_NFCe.Produtos(cont).Codigo & " deve ter no minimo 1 Caracter")
                End If
                Dados_NFCe.Produtos(cont).Nome = TruncaTexto(Dados_NFCe.Produtos(cont).Nome, 120)
                'Código NCM com 8 (oito) dígitos.
                Dados_NFCe.Produtos(cont).NCM = LimpaTexto(Dados_NFCe.Produtos(cont).NCM.Trim)
                ' NCM here and CFOP below are checked for exact length, 8 and 4, but not cut, so
                ' an invalid value is reported and left as it is.
                If Dados_NFCe.Produtos(cont).NCM.Length <> 8 Then
                    AcrescentaErro("O NCM do produto " & Dados_NFCe.Produtos(cont).Codigo & " deve ser de 8 Caracteres")
                End If
                'Informar o CEST.
                Dados_NFCe.Produtos(cont).CEST = LimpaTexto(Dados_NFCe.Produtos(cont).CEST.Trim)
                Dados_NFCe.Produtos(cont).CEST = TruncaTexto(Dados_NFCe.Produtos(cont).CEST, 7)
                'Código Fiscal de Operações e Prestações
                Dados_NFCe.Produtos(cont).CFOP = LimpaTexto(Dados_NFCe.Produtos(cont).CFOP.Trim)
                If Dados_NFCe.Produtos(cont).CFOP.Length <> 4 Then
                    AcrescentaErro("O CFOP do produto " & Dados_NFCe.Produtos(cont).Codigo & " deve ter o tamanho de 4 Caracteres")
                End If
                'Unidade Comercial de Medida
                Dados_NFCe.Produtos(cont).Unidade = LimpaTexto(Dados_NFCe.Produtos(cont).Unidade.Trim)
                If Dados_NFCe.Produtos(cont).Unidade.Length < 1 Then
                    AcrescentaErro("A Unidade do produto " & Dados_NFCe.Produtos(cont).Codigo & " deve ter no minimo 1 Caracter")
                End If
                Dados_NFCe.Produtos(cont).Unidade = TruncaTexto(Dados_NFCe.Produtos(cont).Unidade, 6)
                'Quantidade do produto 
                If Dados_NFCe.Produtos(cont).Quantidade <= 0 Then
                    AcrescentaErro("A Quantidade do produto " & Dados_NFCe.Produtos(cont).Codigo & " deve ser maior que 0 (Zero)")
                End If
                'Valor unitário bruto do produto
                If Dados_NFCe.Produtos(cont).ValorUnitario <= 0 Then
                    AcrescentaErro("O Valor Unitario do produto " & Dados_NFCe.Produtos(cont).Codigo & " deve ser maior que 0 (Zero)")
                End If
                'Valor Bruto total do produto.
                If Dados_NFCe.Produtos(cont).ValorTotal <= 0 Then
                    AcrescentaErro("O Valor Total do produto " & Dados_NFCe.Produtos(cont).ValorTotal & " deve ser maior que 0 (Zero)")
                End If
                If Dados_NFCe.Produtos(cont).ValorTotal > 0 Then
                    ' Exact comparison with no rounding: ValorTotal 10 with Quantidade 3 gives
                    ' 3.333..., which does not equal a ValorUnitario of 3.33, so the error is
                    ' added. The ValorTotal > 0 guard skips the test for items already reported
                    ' with a zero or negative total.
                    If Dados_NFCe.Produtos(cont).ValorTotal / Dados_NFCe.Produtos(cont).Quantidade <> Dados_NFCe.Produtos(cont).ValorUnitario Then
                        AcrescentaErro("A divisão do Valor Total bruto pela Quantidade do Produto " & Dados_NFCe.Produtos(cont).Codigo & " Não fecha com o valor Unitario.")
                    End If
                End If
                'GTIN (Global Trade Item Number) da unidade tributável.
                Dados_NFCe.Produtos(cont).CEANTrib = LimpaTexto(Dados_NFCe.Produtos(cont).CEANTrib.Trim)
                If Dados_NFCe.Produtos(cont).CEANTrib.Length <> 0 And Dados_NFCe.Produtos(cont).CEANTrib.Length <> 8 And Dados_NFCe.Produtos(cont).CEANTrib.Length <> 12 And Dados_NFCe.Produtos(cont).CEANTrib.Length <> 13 And Dados_NFCe.Produtos(cont).CEANTrib.Length <> 14 Then
                    AcrescentaErro("O codigo Cean (Codigo de Barras) deve ser de tamanho 8,12,13 ou 14. produto, antigo código EAN ou código de barras. Preencher com o código GTIN-8, GTIN-12, GTIN-13 ou GTIN14 (antigos códigos EAN, UPC e DUN-14)")
                End If
                Dados_NFCe.Produtos(cont).CEANTrib = TruncaTexto(Dados_NFCe.Produtos(cont).CEANTrib, 14)
                'Valor Total do Frete.
                If Dados_NFCe.Produtos(cont).Frete < 0 Then
                    AcrescentaErro("O Valor do Frete do produto " & Dados_NFCe.Produtos(cont).Codigo & " não pode ser menor que 0 (Zero)")
                End If
                'Valor Total do Seguro
                If Dados_NFCe.Produtos(cont).Seguro < 0 Then
                    AcrescentaErro("O Valor do Seguro do produto " & Dados_NFCe.Produtos(cont).Seguro & " não pode ser menor que 0 (Zero)")
                End If
                'Valor do Desconto
                If Dados_NFCe.Produtos(cont).Desconto < 0 Then
                    AcrescentaErro("O Valor do Desconto do produto " & Dados_NFCe.Produtos(cont).Desconto & " não pode ser menor que 0 (Zero)")
                End If
                ' A discount equal to the item total passes; only a larger one is reported.
                If Dados_NFCe.Produtos(cont).Desconto > Dados_NFCe.Produtos(cont).ValorTotal Then
                    AcrescentaErro("O Valor do Desconto do produto " & Dados_NFCe.Produtos(cont).Desconto & " não pode ser maior que o total do item.")
                End If
                'Outras despesas acessórias
                If Dados_NFCe.Produtos(cont).Outros < 0 Then
                    AcrescentaErro("O Valor de Outros do produto " & Dados_NFCe.Produtos(cont).Outros & " não pode ser menor que 0 (Zero)")
                End If

                '(grupo i01) Número do Pedido de Compra
                Dados_NFCe.Produtos(cont).OrdemCompra = LimpaTexto(Dados_NFCe.Produtos(cont).OrdemCompra.Trim)
                Dados_NFCe.Produtos(cont).OrdemCompra = TruncaTexto(Dados_NFCe.Produtos(cont).OrdemCompra, 15)

            Next
        Catch ex As Exception
            ' The message names the product at index cont, the one being processed when the
            ' exception occurred.
            AcrescentaErro("Codigo do Produto :" & Dados_NFCe.Produtos(cont).Codigo & vbCr & ex.ToString())
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "ValidaProduto")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns an Integer built from a Boolean: Retorno = False is True, converted to -1, when
    ''' ConsisteInscricaoEstadual answered False, and False, converted to 0, when it answered True.
    ''' Callers apply Not, which on an Integer is bitwise, so Not -1 is 0 and Not 0 is -1; their
    ''' error message is therefore added only when ConsisteInscricaoEstadual returned True. When the
    ''' call throws, Retorno stays False and -1 is returned.
    ''' </summary>
    Private Function Valida_Inscricao(ByVal Insc As String, ByVal UF As String) As Integer
        Dim Retorno As Boolean = False
        Try
            Retorno = Declaracoes.ConsisteInscricaoEstadual(Insc, UF)
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "Valida_Inscricao")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Retorno = False
    End Function
    ''' <summary>
    ''' Maps a two-letter state code, in any case, to its two-digit IBGE code by splitting entries
    ''' of the form code-name-abbreviation on hyphens; none of the names contain a hyphen, so index
    ''' 2 is always the abbreviation. For sp it returns 35, and an unknown code returns an empty
    ''' string. Besides GeraChave, it fills the emitter's CodigoUF and the state code of referenced
    ''' notes.
    ''' </summary>
    Public Function RecuperaCodigoIBGEEstado(ByVal Estado As String) As String
        Dim Retorno As String = ""
        Try
            Dim Estados As New ArrayList
            Estados.Add("11-Rondônia-RO")
            Estados.Add("12-Acre-AC")
            Estados.Add("13-Amazonas-AM")
            Estados.Add("14-Roraima-RR")
            Estados.Add("15-Pará-PA")
            Estados.Add("16-Amapá-AP")
            Estados.Add("17-Tocantins-TO")
            Estados.Add("21-Maranhão-MA")
            Estados.Add("22-Piauí-PI")
            Estados.Add("23-Ceará-CE")
            Estados.Add("24-Rio Grande do Norte-RN")
            Estados.Add("25-Paraíba-PB")
            Estados.Add("26-Pernambuco-PE")
            Estados.Add("27-Alagoas-AL")
            Estados.Add("28-Sergipe-SE")
            Estados.Add("29-Bahia-BA")
            Estados.Add("31-Minas Gerais-MG")
            Estados.Add("32-Espírito Santo-ES")
            Estados.Add("33-Rio de Janeiro-RJ")
            Estados.Add("35-São Paulo-SP")
            Estados.Add("41-Paraná-PR")
            Estados.Add("42-Santa Catarina-SC")
            Estados.Add("43-Rio Grande do Sul-RS")
            Estados.Add("50-Mato Grosso do Sul-MS")
            Estados.Add("51-Mato Grosso-MT")
            Estados.Add("52-Goiás-GO")
            Estados.Add("53-Distrito Federal-DF")
            Dim Contador As Integer = 0
            For Contador = 0 To Estados.Count - 1
                Dim Estado1 As String() = Estados.Item(Contador).ToString.Split("-")
                If Estado1(2) = Estado.ToUpper Then
                    Retorno = Estado1(0)
                End If
            Next
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "RecuperaCodigoIBGEEstado")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Header checks and defaults, then key generation. It runs only when the emitter, recipient
    ''' and product checks left Erros empty, and after ValidaDestinatario, so DestinoOperacao
    ''' already holds the 1 or 2 set there when a recipient exists. Series, payment form, dates,
    ''' operation type and DANFE format get silent defaults; other out-of-range values are reported.
    ''' Retorno is never reassigned, so the result is False on every path; the caller reads Erros
    ''' instead.
    ''' </summary>
    Private Function ValidaCabecalho() As Boolean
        Dim Retorno As Boolean = False
        Try
            'Código do Modelo do Documento Fiscal. 
            If Dados_NFCe.Modelo <> "55" And Dados_NFCe.Modelo <> "65" Then
                AcrescentaErro("O modelo da NF deve ser 55 para NFe e 65 para NFCe")
            End If
            'Série do Documento Fiscal
            If Dados_NFCe.Serie.Length = 0 Then
                ' An empty series becomes 0001 and the next line keeps the last three characters,
                ' so the stored series is 001; 5 becomes 005 and 1234 becomes 234.
                Dados_NFCe.Serie = "0001"
            End If
            Dados_NFCe.Serie = Right("000" & Dados_NFCe.Serie, 3)
            'Descrição da Natureza da Operação
            If Dados_NFCe.NaturezaOperacao.Length = 0 Then
                AcrescentaErro("Informe a Natureza de Operação")
            End If
            ' Cutting to 60 happens before cleaning, so removed characters can leave the text
            ' shorter than 60 but never longer.
            Dados_NFCe.NaturezaOperacao = LimpaTexto(TruncaTexto(Dados_NFCe.NaturezaOperacao, 60))
            'Indicador da Forma de Pagamento (grupo y07)
            If Dados_NFCe.FormaPagamento < 0 Or Dados_NFCe.FormaPagamento > 2 Then
                Dados_NFCe.FormaPagamento = 2
            End If

            'Número do Documento Fiscal
            If Dados_NFCe.NumeroNota.Length = 0 Then
                AcrescentaErro("Informe o Numero da NF")
            End If
            ' The note number is cut to 9 before cleaning; GeraChave pads it back to 9 characters
            ' with leading zeros.
            Dados_NFCe.NumeroNota = LimpaTexto(TruncaTexto(Dados_NFCe.NumeroNota, 9))
            'Data de Emissão do Documento Fiscal
            If IsDate(Dados_NFCe.DataEmissao) = False Then
                Dados_NFCe.DataEmissao = Format(Date.Now, "dd/MM/yyyy")
            End If
            'Hora de Emissão do Documento Fiscal
            If Dados_NFCe.HoraEmisssao.Length <> 5 Then
                Dados_NFCe.HoraEmisssao = Format(Date.Now, "HH:mm")
            End If
            'Data da Entrada/Saída
            If Dados_NFCe.Modelo = "65" Then
                Dados_NFCe.DataSaida = ""
                Dados_NFCe.HoraSaida = ""
            End If
            'Tipo de Operação
            If Dados_NFCe.TipoOperacao < 0 Or Dados_NFCe.TipoOperacao > 1 Then
                Dados_NFCe.TipoOperacao = 1
            End If
            'DestinoOperacao
            If Dados_NFCe.DestinoOperacao < 1 Or Dados_NFCe.DestinoOperacao > 3 Then
                AcrescentaErro("O Destino da Operação deve ser 1=Operação interna; 2=Operação interestadual; 3=Operação com exterior.")
            End If
            'Codigo do Municipio de ocorrencia do Fato geradore do Imposto
            If Dados_NFCe.CodigoMunicipio.Length <> 7 Then
                AcrescentaErro("O Codigo do Municipio de ter 7 Caracteres")
            End If
            'Formato de Impressão do DANFE
            If Dados_NFCe.Modelo = "55" Then
                If Dados_NFCe.TipoImpressaoDanfe < 0 Or Dados_NFCe.TipoImpressaoDanfe > 5 Then Dados_NFCe.TipoImpressaoDanfe = 1
            End If
            If Dados_NFCe.Modelo = "65" Then
                If Dados_NFCe.TipoImpressaoDanfe < 4 Or Dados_NFCe.TipoImpressaoDanfe > 5 Then Dados_NFCe.TipoImpressaoDanfe = 4
            End If
            'Tipo de Emissão
            If Dados_NFCe.Modelo = "55" Then
                ' Model 55 accepts emission types 1 and 6 and model 65 accepts 1 and 9; other
                ' models were already reported above and get no emission-type check.
                If Dados_NFCe.TipoEmissao <> 1 And Dados_NFCe.TipoEmissao <> 6 Then
                    AcrescentaErro("Para NFe os Tipos de Emissão disponiveis são: 1=Emissão normal (não em contingência); e 6=Contingência SVC-AN (SEFAZ Virtual de Contingência do AN); ")
                End If
            End If
            If Dados_NFCe.Modelo = "65" Then
                If Dados_NFCe.TipoEmissao <> 1 And Dados_NFCe.TipoEmissao <> 9 Then
                    AcrescentaErro("Para NFe os Tipos de Emissão disponiveis são: 1=Emissão normal (não em contingência); e 9=Contingência off-line da NFC-e (as demais opções de contingência são válidas também para a NFC-e).  ")
                End If
            End If
            'Tipo de Ambiente:
            If Dados_NFCe.TipoAmbiente <> 1 And Dados_NFCe.TipoAmbiente <> 2 Then
                AcrescentaErro("Inform o Tipo de Ambiente 1=Produção 2=Homologação ")
            End If
            'Finalidade de emissão da NF
            If Dados_NFCe.FinalidadeEmissao < 1 Or Dados_NFCe.FinalidadeEmissao > 4 Then AcrescentaErro("Informe a finalidade de emissão  1=NF-e normal; 2=NF-e complementar; 3=NF-e de ajuste; 4=Devolução de mercadoria")
            'Indicador de presença do Comparecimento do comprador
            If Dados_NFCe.PresenteNoEstabelecimento <> 0 And Dados_NFCe.PresenteNoEstabelecimento <> 1 And Dados_NFCe.PresenteNoEstabelecimento <> 2 And Dados_NFCe.PresenteNoEstabelecimento <> 3 And Dados_NFCe.PresenteNoEstabelecimento <> 4 And Dados_NFCe.PresenteNoEstabelecimento <> 9 Then
                AcrescentaErro("Informe O indicador de Presença do Consumidor: 0=Não se aplica (por exemplo, Nota Fiscal complementar ou de ajuste); 1=Operação presencial; 2=Operação não presencial, pela Internet; 3=Operação não presencial, Teleatendimento; 4=NFC-e em operação com entrega a domicílio; 9=Operação não presencial, outros.")
            End If

            'Informações de Contingência da Nota
            If Dados_NFCe.TipoEmissao <> 1 Then
                If IsDate(Dados_NFCe.DataContigencia) = False Then
                    AcrescentaErro("Informe a data de entrada na Contigencia")
                End If

                If Dados_NFCe.JustificativaContigencia.Length < 15 Then
                    AcrescentaErro("A Justificativa de contigência deve ter no mínimo 15 caracteres.")
                End If
            End If
            Dados_NFCe.JustificativaContigencia = LimpaTexto(TruncaTexto(Dados_NFCe.JustificativaContigencia, 256))

            'A chave de Acesso é gerada somente não havendo Erro nos dados Enviados
            If Erros.Length = 0 Then
                If Len(Dados_NFCe.ChaveAcesso) <> 44 Then
                    GeraChave()
                End If
            End If


            'Codigo da Marcacao da Transportadora nessessario para fazer o transporte de volumes
            If Not Dados_NFCe.Transporte Is Nothing Then
                Dados_NFCe.Transporte.Volume.Marca = LimpaTexto(TruncaTexto(Dados_NFCe.Transporte.Volume.Marca, 60))
                Dados_NFCe.Transporte.Volume.Especie = LimpaTexto(TruncaTexto(Dados_NFCe.Transporte.Volume.Especie, 60))
                Dados_NFCe.Transporte.Volume.Numero_do_Volume = LimpaTexto(TruncaTexto(Dados_NFCe.Transporte.Volume.Numero_do_Volume, 60))
            End If
            If Not Dados_NFCe.Exportacao Is Nothing Then
                Dados_NFCe.Exportacao.LocDespacho = LimpaTexto(TruncaTexto(Dados_NFCe.Exportacao.LocDespacho, 60))
                Dados_NFCe.Exportacao.LocExporta = LimpaTexto(TruncaTexto(Dados_NFCe.Exportacao.LocExporta, 60))
                Dados_NFCe.Exportacao.UFSaidaPais = LimpaTexto(TruncaTexto(Dados_NFCe.Exportacao.UFSaidaPais, 2))
            End If

        Catch ex As Exception
            AcrescentaErro(ex.ToString())
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "ValidaCabecalho")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Cleans and checks the recipient. At least one of CPF and CNPJ is required, and each one
    ''' supplied must have the right length and valid check digits; a length error and a check-digit
    ''' error can both be reported for the same value. Most text fields are cleaned, checked for a
    ''' minimum length and cut to 60, while CEP and phone are only stripped of punctuation. Every
    ''' problem is appended to Erros.
    ''' </summary>
    Private Sub ValidaDestinatario()
        Try
            Dados_NFCe.Destinatario.CPF = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.CPF)
            Dados_NFCe.Destinatario.CNPJ = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.CNPJ)
            If Dados_NFCe.Destinatario.CPF.Length > 0 And Dados_NFCe.Destinatario.CPF.Length <> 11 Then
                AcrescentaErro("O CPF do Cliente deve ter 11 Números")
            End If
            If Dados_NFCe.Destinatario.CNPJ.Length > 0 And Dados_NFCe.Destinatario.CNPJ.Length <> 14 Then
                AcrescentaErro("O CNPJ do Cliente deve ter 14 Números")
            End If
            If Dados_NFCe.Destinatario.CNPJ.Length = 0 And Dados_NFCe.Destinatario.CPF.Length = 0 Then AcrescentaErro("Deve ser informado o CNPJ ou CPF do Cliente")
            If Dados_NFCe.Destinatario.CNPJ.Length > 0 Then
                If Verifica_CNPJ(Dados_NFCe.Destinatario.CNPJ) = False Then
                    AcrescentaErro("O CNPJ do Cliente : " & Dados_NFCe.Destinatario.CNPJ & " não é Válido.")
                End If
            End If
            If Dados_NFCe.Destinatario.CPF.Length > 0 Then
                If Verifica_CPF(Dados_NFCe.Destinatario.CPF) = False Then
                    AcrescentaErro("O CPF do cliente : " & Dados_NFCe.Destinatario.CPF & " não é Válido.")
                End If
            End If
            'Estado destino
            If Dados_NFCe.Destinatario.Estado.Length = 0 Then
                AcrescentaErro("Informe o Estado do Cliente")
            End If
            ' Overwrites DestinoOperacao with 1 when the recipient's state equals the emitter's,
            ' ignoring case, and 2 otherwise, so a caller's value 3 is replaced whenever the
            ' recipient's state is valid. This reads the emitter's state, so with no emitter it
            ' throws and the catch appends the exception text.
            If EstadoValido(Dados_NFCe.Destinatario.Estado) = False Then
                AcrescentaErro("Informe um estado Valido para o Cliente")
            ElseIf (Dados_NFCe.Destinatario.Estado.ToUpper = Dados_NFCe.Emitente.Estado.ToUpper) Then
                Dados_NFCe.DestinoOperacao = 1
            Else
                Dados_NFCe.DestinoOperacao = 2
            End If
            'tag: xNome Razão Social ou Nome do destinatário
            Dados_NFCe.Destinatario.Nome = LimpaTexto(Dados_NFCe.Destinatario.Nome)
            ' The name is cleaned before the length check, so a name made only of removed
            ' characters counts as empty.
            If Dados_NFCe.Destinatario.Nome.Length < 2 Then
                AcrescentaErro("O Nome do Cliente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Destinatario.Nome = TruncaTexto(Dados_NFCe.Destinatario.Nome, 60)
            'Informações do Endereço do Cliente
            'tag:xlgr Logradouro
            Dados_NFCe.Destinatario.Rua = LimpaTexto(Dados_NFCe.Destinatario.Rua)
            If Dados_NFCe.Destinatario.Rua.Length < 2 Then
                AcrescentaErro("O Nome do Logradouro do Cliente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Destinatario.Rua = TruncaTexto(Dados_NFCe.Destinatario.Rua, 60)
            'Tag: Nro Numero
            Dados_NFCe.Destinatario.Numero = LimpaTexto(Dados_NFCe.Destinatario.Numero)
            If Dados_NFCe.Destinatario.Numero.Length < 1 Then
                AcrescentaErro("O Numero do Logradouro do cliente deve ter no minimo 1 Caractere")
            End If
            Dados_NFCe.Destinatario.Numero = TruncaTexto(Dados_NFCe.Destinatario.Numero, 60)
            Dados_NFCe.Destinatario.Complemento = LimpaTexto(Dados_NFCe.Destinatario.Complemento)
            Dados_NFCe.Destinatario.Complemento = TruncaTexto(Dados_NFCe.Destinatario.Complemento, 60) ' XCpl Complemento
            'Tag Xbairro Bairro
            Dados_NFCe.Destinatario.Bairro = LimpaTexto(Dados_NFCe.Destinatario.Bairro)
            If Dados_NFCe.Destinatario.Bairro.Length < 2 Then
                AcrescentaErro("O Bairro do cliente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Destinatario.Bairro = TruncaTexto(Dados_NFCe.Destinatario.Bairro, 60)
            'Codigo do Munincipio no padrao do IBGE
            Dados_NFCe.Destinatario.CodigoMunicipio = LimpaTexto(Dados_NFCe.Destinatario.CodigoMunicipio)
            If Dados_NFCe.Destinatario.CodigoMunicipio.Length <> 7 Then
                AcrescentaErro("O Código do Municipio do cliente deve ter 7 Caracteres")
            End If
            'tag: xMun Nome do Municipio
            Dados_NFCe.Destinatario.NomeCidade = LimpaTexto(Dados_NFCe.Destinatario.NomeCidade)
            If Dados_NFCe.Destinatario.NomeCidade.Length < 2 Then
                AcrescentaErro("O nome da cidade do cliente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Destinatario.NomeCidade = TruncaTexto(Dados_NFCe.Destinatario.NomeCidade, 60)
            'Tag codigo Postal
            Dados_NFCe.Destinatario.CEP = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.CEP)
            ' The CEP must be exactly 8 characters after stripping: 01310-100 becomes 01310100 and
            ' passes.
            If Dados_NFCe.Destinatario.CEP.Length <> 8 Then
                AcrescentaErro("O CEP do cliente deve ter no 8 Caracteres")
            End If
            ' The phone is stripped, checked for at least 6 characters and cut to 14; the space in
            ' (11) 3333-4444 counts toward both limits.
            Dados_NFCe.Destinatario.Fone = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.Fone)
            If Dados_NFCe.Destinatario.Fone.Length < 6 Then
                AcrescentaErro("O Nº do telefone deve ter no minimo 6 Caracteres")
            End If
            Dados_NFCe.Destinatario.Fone = TruncaTexto(Dados_NFCe.Destinatario.Fone, 14)
            '(grupo G49) Indicador da IE do DEstinatário
            If Dados_NFCe.Modelo = "65" Then
                Dados_NFCe.Destinatario.TipoContribuinte = 9
                Dados_NFCe.Destinatario.InscricaoEstadual = ""
                Dados_NFCe.ConsumidorFinal = 1
            End If

            If Dados_NFCe.Destinatario.TipoContribuinte <> 1 And Dados_NFCe.Destinatario.TipoContribuinte <> 9 Then AcrescentaErro("O Tipo de Contribuinte deve ser:1=Contribuinte ICMS (informar a IE do destinatário); 9=Não Contribuinte, que pode ou não possuir Inscrição Estadual no Cadastro de Contribuintes do ICMS. No caso de NFC-e informar indIEDest=9 e não informar a tag IE do destinatário ")
            ' Model 55 starts with ConsumidorFinal 0 and switches to 1 only for indicator 9, which
            ' also clears the registration. Indicator 1 requires a registration of at least 2
            ' characters after stripping, cut to 14, that also goes through Valida_Inscricao for
            ' the recipient's state.
            If Dados_NFCe.Modelo = "55" Then
                Dados_NFCe.ConsumidorFinal = 0
                '(grupo G54a) Inscrição Estadual do Destinatário
                If Dados_NFCe.Destinatario.TipoContribuinte = 1 Then
                    Dados_NFCe.Destinatario.InscricaoEstadual = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.InscricaoEstadual)
                    If Dados_NFCe.Destinatario.InscricaoEstadual.Length < 2 Then
                        AcrescentaErro("A Inscrição Estadual do cliente deve ter no minimo 2 Caracteres")
                    End If
                    Dados_NFCe.Destinatario.InscricaoEstadual = TruncaTexto(Dados_NFCe.Destinatario.InscricaoEstadual, 14)
                    If Not Valida_Inscricao(Dados_NFCe.Destinatario.InscricaoEstadual, Dados_NFCe.Destinatario.Estado) Then
                        AcrescentaErro("A inscrição Estadual: " & Dados_NFCe.Destinatario.InscricaoEstadual & " Não é Válida para o Estado " & Dados_NFCe.Destinatario.Estado)
                    End If
                End If

                If Dados_NFCe.Destinatario.TipoContribuinte = 9 Then
                    Dados_NFCe.Destinatario.InscricaoEstadual = ""
                    Dados_NFCe.ConsumidorFinal = 1
                End If
            End If
            '(grupo G56) Inscrição SUFRAMA
            Dados_NFCe.Destinatario.InscricaoSuframa = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.InscricaoSuframa)
            Dados_NFCe.Destinatario.InscricaoSuframa = TruncaTexto(Dados_NFCe.Destinatario.InscricaoSuframa, 8)
            ' The country name goes through the punctuation stripper, so a hyphenated name loses
            ' its hyphens. Fewer than 2 characters afterwards, empty included, sets BRASIL with
            ' code 1058; a longer name leaves CodigoPais as the caller set it.
            Dados_NFCe.Destinatario.NomePais = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.NomePais)
            Dados_NFCe.Destinatario.NomePais = TruncaTexto(Dados_NFCe.Destinatario.NomePais, 60)
            'O sistema deve informar o nome ou o codigo do Pais
            If Dados_NFCe.Destinatario.NomePais.Length < 2 Then
                Dados_NFCe.Destinatario.NomePais = "BRASIL"
                Dados_NFCe.Destinatario.CodigoPais = "1058"
            End If
            'E-mail do cliente
            Dados_NFCe.Destinatario.Email = LimpaTexto(Dados_NFCe.Destinatario.Email)
            Dados_NFCe.Destinatario.Email = TruncaTexto(Dados_NFCe.Destinatario.Email, 60)
        Catch ex As Exception
            AcrescentaErro(ex.ToString())
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "ValidaDestinatario")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as ValidaDestinatario for the emitter, with three differences: a
    ''' valid state also fills CodigoUF with its IBGE code, the state registration is always
    ''' required and checked, and the tax regime must be 1, 2 or 3. Municipal registration and CNAE
    ''' are only stripped and cut to 15 and 7 characters.
    ''' </summary>
    Private Sub ValidaEmitente()
        Try
            'Tag: Cnpj
            Dados_NFCe.Emitente.CPF = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CPF)
            Dados_NFCe.Emitente.CNPJ = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CNPJ)
            If Dados_NFCe.Emitente.CPF.Length > 0 And Dados_NFCe.Emitente.CPF.Length <> 11 Then
                AcrescentaErro("O CPF do Emitente deve ter 11 Números")
            End If
            If Dados_NFCe.Emitente.CNPJ.Length > 0 And Dados_NFCe.Emitente.CNPJ.Length <> 14 Then
                AcrescentaErro("O CNPJ do Emitente deve ter 14 Números")
            End If
            If Dados_NFCe.Emitente.CNPJ.Length = 0 And Dados_NFCe.Emitente.CPF.Length = 0 Then AcrescentaErro("Deve ser informado o CNPJ ou CPF do Emitente")
            If Dados_NFCe.Emitente.CNPJ.Length > 0 Then
                If Verifica_CNPJ(Dados_NFCe.Emitente.CNPJ) = False Then
                    AcrescentaErro("O CNPJ : " & Dados_NFCe.Emitente.CNPJ & " do Emitente não é Válido.")
                End If
            End If
            If Dados_NFCe.Emitente.CPF.Length > 0 Then
                If Verifica_CPF(Dados_NFCe.Emitente.CPF) = False Then
                    AcrescentaErro("O CPF : " & Dados_NFCe.Emitente.CPF & " do Emitente  não é Válido.")
                End If
            End If
            'Estado do Emitente
            If Dados_NFCe.Emitente.Estado.Length = 0 Then
                AcrescentaErro("Informe o Estado do Emitente")
            End If
            If EstadoValido(Dados_NFCe.Emitente.Estado) = False Then
                AcrescentaErro("Informe um estado Valido para o Emitente")
            Else
                Dados_NFCe.Emitente.CodigoUF = RecuperaCodigoIBGEEstado(Dados_NFCe.Emitente.Estado)
            End If
            'Razão Social ou Nome do emitente
            Dados_NFCe.Emitente.Nome = LimpaTexto(Dados_NFCe.Emitente.Nome)
            If Dados_NFCe.Emitente.Nome.Length < 2 Then
                AcrescentaErro("O Nome do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Nome = TruncaTexto(Dados_NFCe.Emitente.Nome, 60)
            'Endereço do EMitente
            '-Logradouro
            Dados_NFCe.Emitente.Rua = LimpaTexto(Dados_NFCe.Emitente.Rua)
            If Dados_NFCe.Emitente.Rua.Length < 2 Then
                AcrescentaErro("O Nome do Logradouro do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Rua = TruncaTexto(Dados_NFCe.Emitente.Rua, 60)
            'tag:nro Numero 
            Dados_NFCe.Emitente.Numero = LimpaTexto(Dados_NFCe.Emitente.Numero)
            If Dados_NFCe.Emitente.Numero.Length < 1 Then
                AcrescentaErro("O Numero do Logradouro do Emitente  deve ter no minimo 1 Caractere")
            End If
            Dados_NFCe.Emitente.Numero = TruncaTexto(Dados_NFCe.Emitente.Numero, 60)
            Dados_NFCe.Emitente.Complemento = LimpaTexto(Dados_NFCe.Emitente.Complemento)
            Dados_NFCe.Emitente.Complemento = TruncaTexto(Dados_NFCe.Emitente.Complemento, 60) 'XCpl() Complemento
            Dados_NFCe.Emitente.Bairro = LimpaTexto(Dados_NFCe.Emitente.Bairro)
            If Dados_NFCe.Emitente.Bairro.Length < 2 Then
                AcrescentaErro("O bairro do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Bairro = TruncaTexto(Dados_NFCe.Emitente.Bairro, 60)
            'Codigo do municipio de acordo com IGBE
            Dados_NFCe.Emitente.CodigoMunicipio = LimpaTexto(Dados_NFCe.Emitente.CodigoMunicipio)
            If Dados_NFCe.Emitente.CodigoMunicipio.Length <> 7 Then
                AcrescentaErro("O Código do Municipio do Emitente  deve ter 7 Caracteres")
            End If
            'tag: xMun Neme do Municipio do Emitente
            Dados_NFCe.Emitente.NomeCidade = LimpaTexto(Dados_NFCe.Emitente.NomeCidade)
            If Dados_NFCe.Emitente.NomeCidade.Length < 2 Then
                AcrescentaErro("O nome da cidade do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.NomeCidade = TruncaTexto(Dados_NFCe.Emitente.NomeCidade, 60)
            'tag: xCep CEP
            Dados_NFCe.Emitente.CEP = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CEP)
            If Dados_NFCe.Emitente.CEP.Length <> 8 Then
                AcrescentaErro("O CEP deve do Emitente ter no 8 Caracteres")
            End If
            'Telefone do Emitente
            Dados_NFCe.Emitente.Fone = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.Fone)
            If Dados_NFCe.Emitente.Fone.Length < 6 Then
                AcrescentaErro("O Nº do telefone do Emitente deve ter no minimo 6 Caracteres")
            End If
            Dados_NFCe.Emitente.Fone = TruncaTexto(Dados_NFCe.Emitente.Fone, 14)

            'tag:IE
            Dados_NFCe.Emitente.InscricaoEstadual = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.InscricaoEstadual)
            If Dados_NFCe.Emitente.InscricaoEstadual.Length < 2 Then
                AcrescentaErro("A Inscrição Estadual do Emitente  deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.InscricaoEstadual = TruncaTexto(Dados_NFCe.Emitente.InscricaoEstadual, 14)
            ' Valida_Inscricao returns an Integer, so this Not is bitwise; see that function for
            ' which answers add the message.
            If Not Valida_Inscricao(Dados_NFCe.Emitente.InscricaoEstadual, Dados_NFCe.Emitente.Estado) Then
                AcrescentaErro("A inscrição Estadual: " & Dados_NFCe.Emitente.InscricaoEstadual & " do Emitente  Não é Válida para o Estado " & Dados_NFCe.Emitente.Estado)
            End If

            'tag:IM 
            Dados_NFCe.Emitente.InscricaoMunicipal = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.InscricaoMunicipal)

            Dados_NFCe.Emitente.InscricaoMunicipal = TruncaTexto(Dados_NFCe.Emitente.InscricaoMunicipal, 15)
            'tag: CNAE Fiscal
            Dados_NFCe.Emitente.CNAE = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CNAE)
            Dados_NFCe.Emitente.CNAE = TruncaTexto(Dados_NFCe.Emitente.CNAE, 7)
            'Codigo de Regime Tributário
            If Dados_NFCe.Emitente.RegimeTributario < 1 Or Dados_NFCe.Emitente.RegimeTributario > 3 Then AcrescentaErro("O Codigo do regime Tributario CRT deve ser: 1=Simples Nacional; 2=Simples Nacional, excesso sublimite de receita bruta; 3=Regime Normal.")
        Catch ex As Exception
            AcrescentaErro(ex.ToString())
            Dim objControleErro As New ControleErro
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", ex.Message, "", "ValidaEmitente")
            RaiseEvent Erro_CalculoImposto(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Setting this property triggers validation: the value is stored, ExiteErroNosDadosRecebidos
    ''' normalizes it in place, and on failure Erro_CalculoImposto is raised with a generic text.
    ''' Invalid data is reported through events rather than exceptions, so callers listen for the
    ''' event and read the data back through the getter to get the key and cleaned fields.
    ''' </summary>
    Property DadosNFce As NotaFiscal
        Get
            Return Dados_NFCe
        End Get
        Set(value As NotaFiscal)
            Dados_NFCe = value
            RaiseEvent InformacaoGerais("Validando Informações da NFCe")
            If ExiteErroNosDadosRecebidos() Then
                Dim objControleErro As New ControleErro
                Dim msg As String = "Erro Validando Dados Recebidos"
                objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "New")
                RaiseEvent Erro_CalculoImposto(msg)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns True when any problem was found. The order matters: AcertaCampos turns Nothing
    ''' strings into empty ones before any length check; the emitter is validated before the
    ''' recipient, whose DestinoOperacao compares against the emitter's state; products and header,
    ''' which builds the key, run only while Erros is still empty, so an emitter or recipient error
    ''' hides their messages. A recipient is required only for model 55 but is validated whenever
    ''' present.
    ''' </summary>
    Private Function ExiteErroNosDadosRecebidos() As Boolean
        Dim Retorno As Boolean = False
        Try
            Erros = ""
            AcertaCampos()
            If Dados_NFCe.Emitente Is Nothing Then
                AcrescentaErro("É nescessario Informar os dados Do Emitente")
            Else
                ValidaEmitente()
            End If
            If Dados_NFCe.Modelo = "55" Then
                If Dados_NFCe.Destinatario Is Nothing Then
                    AcrescentaErro("É nescessario Informar os dados Do DEstinatário")
                End If

            End If
            If Not Dados_NFCe.Destinatario Is Nothing Then ValidaDestinatario()
            If Erros.Length = 0 Then ValidaProduto()
            If Erros.Length = 0 Then ValidaCabecalho()
            If Erros.Length > 0 Then
                Retorno = True
            Else
                ' Only after a clean run are referenced notes given the IBGE code for their UF;
                ' entries with an empty UF keep their CodigoEstado.
                If Not Dados_NFCe.ListaNFReferenciada Is Nothing Then
                    Dim count As Integer
                    For count = 0 To Dados_NFCe.ListaNFReferenciada.Count - 1
                        If Dados_NFCe.ListaNFReferenciada.Item(count).UF.Length > 0 Then
                            Dados_NFCe.ListaNFReferenciada.Item(count).CodigoEstado = RecuperaCodigoIBGEEstado(Dados_NFCe.ListaNFReferenciada.Item(count).UF)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Reports to ControleErro without raising an event and leaves Erros as it was, so the
            ' setter's generic event is the only notice the caller gets.
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "ExiteErroNosDadosRecebidos")
            Retorno = True
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Computes ICMS for one product in place. A missing CFOP or CST is filled from the AdoImpostos
    ''' defaults, BuscaDadosCST fills the base modalities and relief reason, and a missing CEST
    ''' comes from the NCM lookup. The Select matches CST as a string: 40, 41 and 50 zero base and
    ''' value; 60, 500, 102, 103, 300 and 400 also zero the rate; any other code, such as 0, leaves
    ''' the ICMS values as they were. Exceptions are reported without any event.
    ''' </summary>
    Public Sub CalcularImposto(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim AliquotaGeral As Decimal = 0
            Dim CEST As String = ""
            Dim BuscadosCST As Boolean = False
            Dim BuscadosCSTST As Boolean = False
            If Dados_Produto.CFOP.Length = 0 Then Dados_Produto.CFOP = BuscaCFOPPadrao()
            If Dados_Produto.ICMS.CST.Length = 0 Then Dados_Produto.ICMS.CST = BuscaCSTPadrao()
            ' Properties passed ByRef are copied back after the call in Visual Basic, so the
            ' lookup's outputs land on the product's ICMS data; if the lookup throws,
            ' BuscaDadosCST reports it and returns normally.
            BuscaDadosCST(Dados_Produto.ICMS.CST, Dados_Produto.ICMS.ModalidadeBaseCalculo, Dados_Produto.ICMS.ModalidadeBaseCalculoST, Dados_Produto.ICMS.MotivoDesoneracaoIcms, BuscadosCST, BuscadosCSTST)
            If Dados_Produto.NCM.Length > 0 Then
                CEST = BuscaCESTPadrao(Dados_Produto.NCM, AliquotaGeral)
            End If
            If Dados_Produto.CEST.Length = 0 Then Dados_Produto.CEST = CEST
            ' Pads to seven characters on the left, so 123456 becomes 0123456; longer values are
            ' cut to their last seven.
            If Dados_Produto.CEST.Length > 0 Then Dados_Produto.CEST = Right("0000000" & Dados_Produto.CEST, 7)
            Select Case Dados_Produto.ICMS.CST
                Case "00"
                    CalculaCST00(Dados_Produto, Estado)
                Case "10"
                    CalculaCST10(Dados_Produto, Estado)
                Case "20"
                    CalculaCST20(Dados_Produto, Estado)
                Case "30"
                    CalculaCST30(Dados_Produto, Estado)
                Case "40"
                    Dados_Produto.ICMS.ValorICMS = 0
                    Dados_Produto.ICMS.BaseCalculo = 0
                Case "41"
                    Dados_Produto.ICMS.ValorICMS = 0
                    Dados_Produto.ICMS.BaseCalculo = 0
                Case "50"
                    Dados_Produto.ICMS.ValorICMS = 0
                    Dados_Produto.ICMS.BaseCalculo = 0
                Case "51"
                    CalculaCST51(Dados_Produto, Estado)
                Case "60", "500"
                    Dados_Produto.ICMS.BaseCalculo = 0
                    Dados_Produto.ICMS.AliquotaICMS = 0
                    Dados_Produto.ICMS.ValorICMS = 0
                Case "70"
                    CalculaCST70(Dados_Produto, Estado)
                Case "90"
                    CalculaCST90(Dados_Produto, Estado)
                Case "101"
                    CalculaCST101(Dados_Produto, Estado)
                Case "102", "103", "300", "400"
                    Dados_Produto.ICMS.BaseCalculo = 0
                    Dados_Produto.ICMS.AliquotaICMS = 0
                    Dados_Produto.ICMS.ValorICMS = 0
                Case "201"
                    CalculaCST201(Dados_Produto, Estado)
                Case "202", "203"
                    CalculaCST202(Dados_Produto, Estado)
                Case "900"
                    CalculaCST900(Dados_Produto, Estado)
            End Select
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalcularImposto")
        End Try
    End Sub
    ''' <summary>
    ''' Full taxation: the product's own rate wins when non-zero, otherwise the state rate from
    ''' BuscaAliquotaICMS is used. The chosen rate is written back, so recalculating the same
    ''' product reuses it instead of looking it up. A base of zero or less defaults to ValorTotal
    ''' while a caller-set base is kept, and the value is rounded to two places, so a base of 150.00
    ''' at 18 gives 27.00. A failed rate lookup yields rate 0 and ICMS 0.
    ''' </summary>
    Private Sub CalculaCST00(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim ValorIcms As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If
            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            If Dados_Produto.ICMS.BaseCalculo <= 0 Then Dados_Produto.ICMS.BaseCalculo = Dados_Produto.ValorTotal
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
        Catch ex As Exception
            ' Only reports to ControleErro: no event is raised, Erros is untouched, and product
            ' fields assigned before the failure keep their new values. The other CST methods
            ' handle failures the same way.
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST00")
        End Try
    End Sub
    ''' <summary>
    ''' Own ICMS as in CalculaCST00, then substitution: the ST base is the ICMS base times
    ''' AliquotaMargemValorAgregado/100, reduced by PercentualReducaoBaseCalculoST percent, and the
    ''' ST amount is that base times the ST rate minus the own ICMS. The ST rate always comes from
    ''' BuscaAliquotaICMSInterestadual and overwrites AliquotaIcmsST. With base 100, own rate 12,
    ''' margin 140, no ST reduction and ST rate 18: own ICMS 12.00, ST base 140.00, ST amount 25.20
    ''' − 12.00 = 13.20.
    ''' </summary>
    Private Sub CalculaCST10(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim ValorIcms As Decimal = 0
            Dim ValorICMST As Decimal = 0
            Dim BaseCalculoST As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If
            Dim AliquotaIcmsST As Decimal = BuscaAliquotaICMSInterestadual(Estado)

            If Dados_Produto.ICMS.BaseCalculo <= 0 Then Dados_Produto.ICMS.BaseCalculo = Dados_Produto.ValorTotal

            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            'Calculo do imposto
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
            'Calculo do imposto ST
            BaseCalculoST = Round(Dados_Produto.ICMS.BaseCalculo * (Dados_Produto.ICMS.AliquotaMargemValorAgregado / 100), 2)
            'Reduz Base Calculo
            BaseCalculoST = Round(BaseCalculoST - (BaseCalculoST * Dados_Produto.ICMS.PercentualReducaoBaseCalculoST / 100), 2)
            ValorICMST = Round((BaseCalculoST * (AliquotaIcmsST / 100)) - ValorIcms, 2)

            Dados_Produto.ICMS.BaseCalculoIcmsST = BaseCalculoST
            Dados_Produto.ICMS.AliquotaIcmsST = AliquotaIcmsST
            Dados_Produto.ICMS.ValorIcmsST = ValorICMST

        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST10")
        End Try
    End Sub
    ''' <summary>
    ''' Reduced base: the base is always recomputed from ValorTotal less
    ''' PercentualReducaoBaseCalculo percent, so a caller-set base is discarded. For ValorTotal 200
    ''' with reduction 33.33 and rate 18 the base is 200 − 66.66 = 133.34, and ICMS is 24.0012
    ''' rounded to 24.00.
    ''' </summary>
    Private Sub CalculaCST20(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim ValorIcms As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If

            'tag: pRedBC Percentual da Redução de BC
            Dados_Produto.ICMS.BaseCalculo = Round(Dados_Produto.ValorTotal - (Dados_Produto.ValorTotal * (Dados_Produto.ICMS.PercentualReducaoBaseCalculo / 100)), 2)
            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST20")
        End Try
    End Sub
    ''' <summary>
    ''' Same steps and defaults as CalculaCST10: own ICMS on the given or defaulted base, then the
    ''' margin-based ST amount net of that ICMS.
    ''' </summary>
    Private Sub CalculaCST30(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim ValorIcms As Decimal = 0
            Dim ValorICMST As Decimal = 0
            Dim BaseCalculoST As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If
            Dim AliquotaIcmsST As Decimal = BuscaAliquotaICMSInterestadual(Estado)

            If Dados_Produto.ICMS.BaseCalculo <= 0 Then Dados_Produto.ICMS.BaseCalculo = Dados_Produto.ValorTotal

            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            'Calculo do imposto
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
            'Calculo do imposto ST
            BaseCalculoST = Round(Dados_Produto.ICMS.BaseCalculo * (Dados_Produto.ICMS.AliquotaMargemValorAgregado / 100), 2)
            'Reduz Base Calculo
            BaseCalculoST = Round(BaseCalculoST - (BaseCalculoST * Dados_Produto.ICMS.PercentualReducaoBaseCalculoST / 100), 2)
            ValorICMST = Round((BaseCalculoST * (AliquotaIcmsST / 100)) - ValorIcms, 2)

            Dados_Produto.ICMS.BaseCalculoIcmsST = BaseCalculoST
            Dados_Produto.ICMS.AliquotaIcmsST = AliquotaIcmsST
            Dados_Produto.ICMS.ValorIcmsST = ValorICMST
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST30")
        End Try

    End Sub
    ''' <summary>
    ''' Deferral: own ICMS on the reduced base is split into a deferred share of
    ''' PercentualDiferimento percent and the rest. ValorIcmsOperacao keeps the full amount,
    ''' ValorIcmsDiferimento the deferred share and ValorICMS only the remainder. With ValorTotal
    ''' 100, no reduction, rate 18 and deferral 33.33: full 18.00, deferred 5.9994 rounded to 6.00,
    ''' ValorICMS 12.00.
    ''' </summary>
    Private Sub CalculaCST51(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim ValorIcms As Decimal = 0
            Dim ValorICMSDiferimento As Decimal = 0
            Dim ValorICMSReal As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If

            'tag: pRedBC Percentual da Redução de BC
            Dados_Produto.ICMS.BaseCalculo = Round(Dados_Produto.ValorTotal - (Dados_Produto.ValorTotal * (Dados_Produto.ICMS.PercentualReducaoBaseCalculo / 100)), 2)
            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            ValorICMSDiferimento = Round(ValorIcms * (Dados_Produto.ICMS.PercentualDiferimento / 100), 2)
            ValorICMSReal = ValorIcms - ValorICMSDiferimento
            Dados_Produto.ICMS.ValorIcmsOperacao = ValorIcms
            Dados_Produto.ICMS.ValorIcmsDiferimento = ValorICMSDiferimento
            Dados_Produto.ICMS.ValorICMS = ValorICMSReal
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST51")
        End Try
    End Sub
    ''' <summary>
    ''' Reduced base as in CalculaCST20 plus ST as in CalculaCST10. Unlike the other ST methods, the
    ''' reduced ST base here is not rounded, so BaseCalculoIcmsST can carry more than two decimals;
    ''' only the ST amount is rounded.
    ''' </summary>
    Private Sub CalculaCST70(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim ValorIcms As Decimal = 0
            Dim ValorICMST As Decimal = 0
            Dim BaseCalculoST As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If
            Dim AliquotaIcmsST As Decimal = BuscaAliquotaICMSInterestadual(Estado)
            Dados_Produto.ICMS.BaseCalculo = Round(Dados_Produto.ValorTotal - (Dados_Produto.ValorTotal * (Dados_Produto.ICMS.PercentualReducaoBaseCalculo / 100)), 2)
            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            'Calculo do imposto
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
            'Calculo do imposto ST
            BaseCalculoST = Round(Dados_Produto.ICMS.BaseCalculo * (Dados_Produto.ICMS.AliquotaMargemValorAgregado / 100), 2)
            'Reduz Base Calculo
            BaseCalculoST = BaseCalculoST - (BaseCalculoST * Dados_Produto.ICMS.PercentualReducaoBaseCalculoST / 100)
            ValorICMST = Round((BaseCalculoST * (AliquotaIcmsST / 100)) - ValorIcms, 2)

            Dados_Produto.ICMS.BaseCalculoIcmsST = BaseCalculoST
            Dados_Produto.ICMS.AliquotaIcmsST = AliquotaIcmsST
            Dados_Produto.ICMS.ValorIcmsST = ValorICMST
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST70")
        End Try

    End Sub
    ''' <summary>
    ''' Same as CalculaCST70 except that the reduced ST base is rounded to two places; the ICMS base
    ''' is always rebuilt from ValorTotal with the reduction.
    ''' </summary>
    Private Sub CalculaCST90(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim ValorIcms As Decimal = 0
            Dim ValorICMST As Decimal = 0
            Dim BaseCalculoST As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If
            Dim AliquotaIcmsST As Decimal = BuscaAliquotaICMSInterestadual(Estado)
            Dados_Produto.ICMS.BaseCalculo = Round(Dados_Produto.ValorTotal - (Dados_Produto.ValorTotal * (Dados_Produto.ICMS.PercentualReducaoBaseCalculo / 100)), 2)
            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            'Calculo do imposto
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
            'Calculo do imposto ST
            BaseCalculoST = Round(Dados_Produto.ICMS.BaseCalculo * (Dados_Produto.ICMS.AliquotaMargemValorAgregado / 100), 2)
            'Reduz Base Calculo
            BaseCalculoST = Round(BaseCalculoST - (BaseCalculoST * Dados_Produto.ICMS.PercentualReducaoBaseCalculoST / 100), 2)
            ValorICMST = Round((BaseCalculoST * (AliquotaIcmsST / 100)) - ValorIcms, 2)

            Dados_Produto.ICMS.BaseCalculoIcmsST = BaseCalculoST
            Dados_Produto.ICMS.AliquotaIcmsST = AliquotaIcmsST
            Dados_Produto.ICMS.ValorIcmsST = ValorICMST
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST90")
        End Try
    End Sub
    ''' <summary>
    ''' Only ValorAproveitamentoCreditoIcms ends up set, to ValorTotal times the rate with no base
    ''' reduction; BaseCalculo, AliquotaICMS and ValorICMS are not touched. For 80.00 at rate 2.5
    ''' the credit is 2.00.
    ''' </summary>
    Private Sub CalculaCST101(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try

            Dim ValorIcms As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If
            Dados_Produto.ICMS.ValorAproveitamentoCreditoIcms = AliquotaIcms
            'Calculo do Valor de aproveitamento 

            ValorIcms = Round(Dados_Produto.ValorTotal * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorAproveitamentoCreditoIcms = ValorIcms
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST101")
        End Try
    End Sub
    ''' <summary>
    ''' Same formulas as CalculaCST90: base rebuilt from ValorTotal with the reduction, own ICMS,
    ''' then ST from the margin and the interstate rate.
    ''' </summary>
    Private Sub CalculaCST900(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try

            Dim ValorIcms As Decimal = 0
            Dim ValorICMST As Decimal = 0
            Dim BaseCalculoST As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If

            Dim AliquotaIcmsST As Decimal = BuscaAliquotaICMSInterestadual(Estado)
            'tag: pRedBC Percentual da Redução de BC
            Dados_Produto.ICMS.BaseCalculo = Round(Dados_Produto.ValorTotal - (Dados_Produto.ValorTotal * (Dados_Produto.ICMS.PercentualReducaoBaseCalculo / 100)), 2)
            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            'Calculo do imposto
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
            'Calculo do imposto ST
            BaseCalculoST = Round(Dados_Produto.ICMS.BaseCalculo * (Dados_Produto.ICMS.AliquotaMargemValorAgregado / 100), 2)
            'Reduz Base Calculo
            BaseCalculoST = Round(BaseCalculoST - (BaseCalculoST * Dados_Produto.ICMS.PercentualReducaoBaseCalculoST / 100), 2)
            ValorICMST = Round((BaseCalculoST * (AliquotaIcmsST / 100)) - ValorIcms, 2)

            Dados_Produto.ICMS.BaseCalculoIcmsST = BaseCalculoST
            Dados_Produto.ICMS.AliquotaIcmsST = AliquotaIcmsST
            Dados_Produto.ICMS.ValorIcmsST = ValorICMST
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST900")
        End Try
    End Sub
    ''' <summary>
    ''' Same as CalculaCST10: a caller-set base is kept, otherwise ValorTotal is used, then own ICMS
    ''' and the ST amount net of it.
    ''' </summary>
    Private Sub CalculaCST201(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try


            Dim ValorIcms As Decimal = 0
            Dim ValorICMST As Decimal = 0
            Dim BaseCalculoST As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If

            Dim AliquotaIcmsST As Decimal = BuscaAliquotaICMSInterestadual(Estado)
            If Dados_Produto.ICMS.BaseCalculo <= 0 Then Dados_Produto.ICMS.BaseCalculo = Dados_Produto.ValorTotal

            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            'Calculo do imposto
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
            'Calculo do imposto ST
            BaseCalculoST = Round(Dados_Produto.ICMS.BaseCalculo * (Dados_Produto.ICMS.AliquotaMargemValorAgregado / 100), 2)
            'Reduz Base Calculo
            BaseCalculoST = Round(BaseCalculoST - (BaseCalculoST * Dados_Produto.ICMS.PercentualReducaoBaseCalculoST / 100), 2)

            ValorICMST = Round((BaseCalculoST * (AliquotaIcmsST / 100)) - ValorIcms, 2)

            Dados_Produto.ICMS.BaseCalculoIcmsST = BaseCalculoST
            Dados_Produto.ICMS.AliquotaIcmsST = AliquotaIcmsST
            Dados_Produto.ICMS.ValorIcmsST = ValorICMST
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST201")
        End Try
    End Sub
    ''' <summary>
    ''' Serves both 202 and 203; the formulas match CalculaCST201, own ICMS included.
    ''' </summary>
    Private Sub CalculaCST202(ByRef Dados_Produto As DadosProdutos, ByVal Estado As String)
        Try
            Dim ValorIcms As Decimal = 0
            Dim ValorICMST As Decimal = 0
            Dim BaseCalculoST As Decimal = 0
            Dim AliquotaIcms As Decimal = 0
            If Dados_Produto.ICMS.AliquotaICMS = 0 Then
                AliquotaIcms = BuscaAliquotaICMS(Estado)
            Else
                AliquotaIcms = Dados_Produto.ICMS.AliquotaICMS
            End If
            Dim AliquotaIcmsST As Decimal = BuscaAliquotaICMSInterestadual(Estado)
            If Dados_Produto.ICMS.BaseCalculo <= 0 Then Dados_Produto.ICMS.BaseCalculo = Dados_Produto.ValorTotal

            Dados_Produto.ICMS.AliquotaICMS = AliquotaIcms
            'Calculo do imposto
            ValorIcms = Round(Dados_Produto.ICMS.BaseCalculo * (AliquotaIcms / 100), 2)
            Dados_Produto.ICMS.ValorICMS = ValorIcms
            'Calculo do imposto ST
            BaseCalculoST = Round(Dados_Produto.ICMS.BaseCalculo * (Dados_Produto.ICMS.AliquotaMargemValorAgregado / 100), 2)
            'Reduz Base Calculo
            BaseCalculoST = Round(BaseCalculoST - (BaseCalculoST * Dados_Produto.ICMS.PercentualReducaoBaseCalculoST / 100), 2)

            ValorICMST = Round((BaseCalculoST * (AliquotaIcmsST / 100)) - ValorIcms, 2)

            Dados_Produto.ICMS.BaseCalculoIcmsST = BaseCalculoST
            Dados_Produto.ICMS.AliquotaIcmsST = AliquotaIcmsST
            Dados_Produto.ICMS.ValorIcmsST = ValorICMST
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro Validando Dados Recebidos"
            msg &= "- PRODUTO : " & Dados_Produto.Codigo & "-" & Dados_Produto.Nome & "-NCM: " & Dados_Produto.NCM & "-CEST: " & Dados_Produto.CEST & "-CFOP: " & Dados_Produto.CFOP & "-CST: " & Dados_Produto.ICMS.CST
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "DadosNFCe", msg, "", "CalculaCST202")
        End Try
    End Sub
    ''' <summary>
    ''' Each lookup opens a new AdoImpostos with the names held on UtilNFe. A failure is reported
    ''' and 0 is returned, which the CST methods then use as the rate, producing zero tax rather
    ''' than an error.
    ''' </summary>
    Private Function BuscaAliquotaICMS(ByVal Estado As String) As Decimal
        Dim Retorno As Decimal = 0
        Try
            Dim objIcms = New AdoImpostos(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Retorno = objIcms.BuscaAliquotaICMS(Estado)
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro BuscaAliquotaICMS"
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", msg, "", "BuscaAliquotaICMS")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Supplies the rate for every ST amount; a failure returns 0, which makes the ST amount equal
    ''' to the negative of the own ICMS.
    ''' </summary>
    Private Function BuscaAliquotaICMSInterestadual(ByVal Estado As String) As Decimal
        Dim Retorno As Decimal = 0
        Try
            Dim objIcms = New AdoImpostos(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Retorno = objIcms.BuscaAliquotaICMSInterestadual(Estado)
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro BuscaAliquotaICMSInterestadual"
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", msg, "", "BuscaAliquotaICMSInterestadual")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Default CFOP used by CalcularImposto when the product has none; a failure returns an empty
    ''' string, so CFOP stays empty.
    ''' </summary>
    Private Function BuscaCFOPPadrao() As String
        Dim Retorno As String = ""
        Try
            Dim objIcms = New AdoImpostos(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Retorno = objIcms.BuscaCFOPPadrao()
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro BuscaCFOPPadrao"
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", msg, "", "BuscaCFOPPadrao")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Default CST; an empty result after a failure matches no Case in CalcularImposto, so no ICMS
    ''' values are set.
    ''' </summary>
    Private Function BuscaCSTPadrao() As String
        Dim Retorno As String = ""
        Try
            Dim objIcms = New AdoImpostos(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Retorno = objIcms.BuscaCSTPadrao()
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro BuscaCSTPadrao"
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", msg, "", "BuscaCSTPadrao")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Passes its ByRef arguments straight to AdoImpostos.BuscaDadosCST; on failure the exception
    ''' is reported and the method returns normally.
    ''' </summary>
    Private Sub BuscaDadosCST(ByVal CST As String, ByRef ModBC As Integer, ByRef ModBCST As Integer, ByRef MotivoDEsoneracao As Integer, ByRef REduzBC As Boolean, ByRef ReduzBcST As Boolean)
        Try
            Dim objIcms = New AdoImpostos(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            objIcms.BuscaDadosCST(CST, ModBC, ModBCST, MotivoDEsoneracao, REduzBC, ReduzBcST)
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro BuscaDadosCST"
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", msg, "", "BuscaDadosCST")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the default CEST for an NCM and, through AliquotaGeral, a rate from the same lookup;
    ''' a failure returns an empty CEST, which CalcularImposto leaves unpadded.
    ''' </summary>
    Private Function BuscaCESTPadrao(ByVal NCM As String, ByRef AliquotaGeral As Decimal) As String
        Dim Retorno As String = ""
        Try
            Dim objIcms = New AdoImpostos(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Retorno = objIcms.BuscaCESTPadrao(NCM, AliquotaGeral)
        Catch ex As Exception
            Dim objControleErro As New ControleErro
            Dim msg As String = "Erro BuscaCESTPadrao"
            objControleErro.ErroOcorrido("ComunicacaoSefaz", "CalculoImposto", msg, "", "BuscaCESTPadrao")
        End Try
        Return Retorno
    End Function

End Class
