' Issues a bank payment slip through one of two bank-specific generators, an Itau object or a
' Bradesco object, picked by the BoletodoBanco text. Each slip-field setter stores the value in a
' local field and, when the bank text matches one of the two names ignoring case, also copies it
' to the matching generator. BoletodoBanco must therefore be set first: values assigned while it
' is empty or unrecognised stay only in the local fields and are never forwarded. GeraBoleto then
' hands over the output settings, runs the chosen generator and copies back its number, barcode,
' typeable line and output file name so callers can read them here.
Imports System.Drawing.Printing

Namespace Boleto_Net
Public Class ControlaBoleto

    ''' <summary>
    ''' Local copies of the values set through the properties below; the getters read these, so they
    ''' report what the caller set even when nothing was forwarded to a bank generator.
    ''' </summary>
    Dim mvarVencimento As Date
    Dim mvarDataDocumento As Date
    Dim mvarNumeroDocumento As String
    Dim mvarEspecie As String
    Dim mvarAgencia As String
    Dim mvarConta As String
    Dim mvarCarteira As String
    ''' <summary>
    ''' Stored as Double although the Valor property is Decimal, so each set converts Decimal to
    ''' Double and each get converts back.
    ''' </summary>
    Dim mvarValor As Double
    Dim mvarInstrucao1 As String
    Dim mvarInstrucao2 As String
    Dim mvarInstrucao3 As String
    Dim mvarInstrucao4 As String
    Dim mvarNomeSacado As String
    Dim mvarEnderecoSacado As String
    Dim mvarBairroSacado As String
    Dim mvarCidadeSacado As String
    Dim mvarCepSacado As String
    Dim mvarEstadoSacado As String
    Dim mvarCnpjSacado As String
    Dim mvarIncricaoSacado As String
    Dim mvarCpfSacado As String
    Dim mvarRgSacado As String
    Dim mvarCedente As String
    Dim mvarNomeProjeto As String
    Dim mvarContaDigito As String
    Dim mvarDacNossoNumero As String
    Dim mvarNossoNumero As String
    Dim DacCodigoBarra As String
    Dim mvarCodigoBarra As String
    Dim mvarAceite As String
    Dim mvarEspecieDoc As String
    Const mvarCameraCompensacao As String = "341"
    Const CodigoMoeda As String = "9"
    Dim mvarInstrucao5 As String
    Dim mvarBoletodoBanco As String
    Dim mvarCaminho_Arquivo_PDF As String

    ''' <summary>
    ''' Both generators are created with this object and live as long as it does; only the one
    ''' matching BoletodoBanco at the moment of each set receives the value, so changing banks
    ''' part-way leaves earlier values on the other generator.
    ''' </summary>
    Private ClControlaBolItau As New Itau
    Private ClControlaBolBRadesco As New Bradesco

    ''' <summary>
    ''' Passed unchanged to the chosen generator's GeraBoleto; its effect is decided there.
    ''' </summary>
    Enum Impressora
        visualizar
        imprimir
    End Enum

    ''' <summary>
    ''' Held as a Boolean rather than as the enum; Escolher_Impressora converts in both directions.
    ''' </summary>
    Dim nvarEscolherImpressora As Boolean
    Dim mvarSoExporta As Boolean
    ''' <summary>
    ''' Starts as an empty string so linhaDigitavel does not read as Nothing before a value is set
    ''' or a slip is generated.
    ''' </summary>
    Dim mvarlinhaDigitavel As String = ""
    ''' <summary>
    ''' The numbers matter only in the Escolher_Impressora setter, which treats Nao (0) as False and
    ''' every other value as True.
    ''' </summary>
    Enum EscolherImpressora
        sim = 1
        Nao = 0
    End Enum

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Filled by GeraBoleto from the chosen generator; a value set by a caller is not forwarded
    ''' anywhere and is replaced on the next generation for a recognised bank.
    ''' </summary>
    Public Property Nome_Completo_Arquivo_Boleto As String
    ''' <summary>
    ''' Setting forwards to the current generator, but GeraBoleto later replaces the local value
    ''' with the line the generator reports, so a value set beforehand may not survive generation.
    ''' </summary>
    Public Property linhaDigitavel As String
        Get
            Return mvarlinhaDigitavel
        End Get
        Set(value As String)
            mvarlinhaDigitavel = value
            ' Both sides go through UCase, so "ITAU", "itau" and "Itau" all pick the first branch;
            ' "Itaú" with an accent becomes "ITAÚ" and matches neither branch, leaving the value
            ' only in the local field.
            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.linhaDigitavel = value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.linhaDigitavel = value

            End Select
        End Set
    End Property
    ''' <summary>
    ''' Read only inside GeraBoleto, so unlike the slip fields it can be set before or after
    ''' BoletodoBanco.
    ''' </summary>
    Public Property So_Exportar As Boolean
        Get
            So_Exportar = mvarSoExporta
        End Get
        Set(value As Boolean)
            mvarSoExporta = value
        End Set
    End Property
    ''' <summary>
    ''' The getter converts the stored Boolean back to the enum; like So_Exportar, this choice
    ''' reaches the generator only when GeraBoleto runs.
    ''' </summary>
    Public Property Escolher_Impressora() As EscolherImpressora
        Get
            Escolher_Impressora = nvarEscolherImpressora
        End Get
        Set(value As EscolherImpressora)
            ' Only Nao maps to False; sim, or any other number cast to the enum such as 5, maps to
            ' True.
            If value = EscolherImpressora.Nao Then
                nvarEscolherImpressora = False
            Else
                nvarEscolherImpressora = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Chooses the generator that later setters and GeraBoleto talk to; changing it does not copy
    ''' values already held in the local fields to the newly chosen generator.
    ''' </summary>
    Property BoletodoBanco() As String
        Get
            BoletodoBanco = mvarBoletodoBanco
        End Get
        Set(ByVal Value As String)

            mvarBoletodoBanco = Value

        End Set
    End Property

    ''' <summary>
    ''' Same store-then-forward pattern as the other slip fields; both generators accept this field.
    ''' </summary>
    Public Property Instrucao5() As String
        Get
            Instrucao5 = mvarInstrucao5
        End Get
        Set(ByVal Value As String)
            mvarInstrucao5 = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Instrucao5 = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Instrucao5 = Value

            End Select

        End Set
    End Property

    Public Property EspecieDoc() As String
        Get
            EspecieDoc = mvarEspecieDoc
        End Get
        Set(Value As String)
            mvarEspecieDoc = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.EspecieDoc = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.EspecieDoc = Value

            End Select

        End Set
    End Property

    ''' <summary>
    ''' For Itau the digit is forwarded; for Bradesco it is kept only locally, and GeraBoleto
    ''' replaces it with the digit the Bradesco generator reports after it runs.
    ''' </summary>
    Public Property DigitoNossoNumero() As String
        Set(ByVal Value As String)
            mvarDacNossoNumero = Value
            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.DigitoNossoNumero = Value
                Case UCase("Bradesco")

            End Select
        End Set
        Get
            DigitoNossoNumero = mvarDacNossoNumero
        End Get
    End Property

    ''' <summary>
    ''' Forwarded before the local copy is stored; after GeraBoleto the local copy is replaced with
    ''' the generator's NossoNumero.
    ''' </summary>
    Public Property NossoNumero() As String
        Set(ByVal Value As String)

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.NossoNumero = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.NossoNumero = Value

            End Select
            mvarNossoNumero = Value

        End Set
        Get
            NossoNumero = mvarNossoNumero
        End Get
    End Property

    ''' <summary>
    ''' The local copy is written before forwarding, so the getter returns the value even when no
    ''' bank matches.
    ''' </summary>
    Public Property Aceite() As String
        Get
            Aceite = mvarAceite
        End Get
        Set(Value As String)
            mvarAceite = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Aceite = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Aceite = Value
            End Select
        End Set
    End Property

    Public Property ContaDigito() As String
        Get
            ContaDigito = mvarContaDigito
        End Get
        Set(Value As String)
            mvarContaDigito = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.ContaDigito = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.ContaDigito = Value
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Writes a shared project-name setting in BeltaRex.UtilNFe rather than anything bank-specific,
    ''' so it can be set in any order and affects every other reader of that setting.
    ''' </summary>
    Public Property NomeProjeto() As String
        Set(ByVal Value As String)
            ' Null, empty or whitespace input leaves the shared value untouched and the local
            ' field copies what it already held: setting " " after "Loja" still reads back "Loja".
            If Not String.IsNullOrWhiteSpace(Value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            End If

            mvarNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto

        End Set
        Get
            NomeProjeto = mvarNomeProjeto
        End Get
    End Property

    ''' <summary>
    ''' A value set while BoletodoBanco names one bank is not transferred if BoletodoBanco later
    ''' changes to the other; it has to be set again to reach the new generator.
    ''' </summary>
    Public Property Cedente() As String
        Get
            Cedente = mvarCedente
        End Get
        Set(Value As String)
            mvarCedente = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Cedente = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Cedente = Value
            End Select

        End Set
    End Property

    ''' <summary>
    ''' The payer fields from here through NomeSacado all follow the same rule: stored locally, then
    ''' forwarded only to the generator that BoletodoBanco names at that moment.
    ''' </summary>
    Public Property RgSacado() As String
        Get
            RgSacado = mvarRgSacado
        End Get
        Set(Value As String)
            mvarRgSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.RgSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.RgSacado = Value
            End Select
        End Set
    End Property

    Public Property CpfSacado() As String
        Get
            CpfSacado = mvarCpfSacado
        End Get
        Set(Value As String)
            mvarCpfSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.CpfSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.CpfSacado = Value
            End Select
        End Set
    End Property

    Public Property IncricaoSacado() As String
        Get
            IncricaoSacado = mvarIncricaoSacado
        End Get
        Set(Value As String)
            mvarIncricaoSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.IncricaoSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.IncricaoSacado = Value
            End Select
        End Set
    End Property

    Public Property CnpjSacado() As String
        Get
            CnpjSacado = mvarCnpjSacado
        End Get
        Set(Value As String)
            mvarCnpjSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.CnpjSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.CnpjSacado = Value
            End Select
        End Set
    End Property

    Public Property EstadoSacado() As String
        Get
            EstadoSacado = mvarEstadoSacado
        End Get
        Set(Value As String)
            mvarEstadoSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.EstadoSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.EstadoSacado = Value
            End Select
        End Set
    End Property

    Public Property CepSacado() As String
        Get
            CepSacado = mvarCepSacado
        End Get
        Set(Value As String)
            mvarCepSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.CepSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.CepSacado = Value
            End Select
        End Set
    End Property

    Public Property CidadeSacado() As String
        Get
            CidadeSacado = mvarCidadeSacado
        End Get
        Set(Value As String)
            mvarCidadeSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.CidadeSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.CidadeSacado = Value
            End Select
        End Set
    End Property

    Public Property BairroSacado() As String
        Get
            BairroSacado = mvarBairroSacado
        End Get
        Set(Value As String)
            mvarBairroSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.BairroSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.BairroSacado = Value
            End Select
        End Set
    End Property

    Public Property EnderecoSacado() As String
        Get
            EnderecoSacado = mvarEnderecoSacado
        End Get
        Set(Value As String)
            mvarEnderecoSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.EnderecoSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.EnderecoSacado = Value
            End Select
        End Set
    End Property

    Public Property NomeSacado() As String
        Get
            NomeSacado = mvarNomeSacado
        End Get
        Set(Value As String)
            mvarNomeSacado = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.NomeSacado = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.NomeSacado = Value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' The five instruction lines are forwarded independently of one another; any line never set
    ''' stays Nothing in its local field.
    ''' </summary>
    Public Property Instrucao4() As String
        Get
            Instrucao4 = mvarInstrucao4
        End Get
        Set(Value As String)
            mvarInstrucao4 = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Instrucao4 = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Instrucao4 = Value
            End Select
        End Set
    End Property
    Public Property Instrucao3() As String
        Get
            Instrucao3 = mvarInstrucao3
        End Get
        Set(Value As String)
            mvarInstrucao3 = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Instrucao3 = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Instrucao3 = Value
            End Select
        End Set
    End Property

    Public Property Instrucao2() As String
        Get
            Instrucao2 = mvarInstrucao2
        End Get
        Set(Value As String)
            mvarInstrucao2 = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Instrucao2 = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Instrucao2 = Value
            End Select
        End Set
    End Property

    Public Property Instrucao1() As String
        Get
            Instrucao1 = mvarInstrucao1
        End Get
        Set(Value As String)
            mvarInstrucao1 = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Instrucao1 = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Instrucao1 = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The generator receives the Decimal exactly as passed, while the local copy goes through the
    ''' Double field, so the getter returns a Decimal rebuilt from a Double.
    ''' </summary>
    Property Valor() As Decimal
        Get
            Valor = mvarValor
        End Get
        Set(Value As Decimal)
            mvarValor = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Valor = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Valor = Value
            End Select

        End Set

    End Property

    ''' <summary>
    ''' Carteira, Conta and Agencia are forwarded one at a time like the payer fields; setting them
    ''' before BoletodoBanco leaves the generator without them.
    ''' </summary>
    Public Property Carteira() As String
        Get
            Carteira = mvarCarteira
        End Get
        Set(Value As String)
            mvarCarteira = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Carteira = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Carteira = Value
            End Select

        End Set

    End Property

    Public Property Conta() As String
        Get
            Conta = mvarConta
        End Get
        Set(Value As String)
            mvarConta = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Conta = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Conta = Value
            End Select

        End Set

    End Property

    Public Property Agencia() As String
        Get
            Agencia = mvarAgencia
        End Get
        Set(Value As String)
            mvarAgencia = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Agencia = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Agencia = Value
            End Select

        End Set

    End Property

    Public Property Especie() As String
        Get
            Especie = mvarEspecie
        End Get
        Set(Value As String)
            mvarEspecie = Value
            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Especie = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Especie = Value
            End Select
        End Set
    End Property

    Public Property NumeroDocumento() As String
        Get
            NumeroDocumento = mvarNumeroDocumento
        End Get
        Set(Value As String)
            mvarNumeroDocumento = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.NumeroDocumento = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.NumeroDocumento = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Dates are forwarded as received; a date never set keeps the Date default of 1 January 0001
    ''' in the local field.
    ''' </summary>
    Public Property DataDocumento() As Date
        Get
            DataDocumento = mvarDataDocumento
        End Get
        Set(Value As Date)
            mvarDataDocumento = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.DataDocumento = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.DataDocumento = Value
            End Select
        End Set
    End Property

    Public Property Vencimento() As Date
        Get
            Vencimento = mvarVencimento
        End Get

        Set(Value As Date)

            mvarVencimento = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau.Vencimento = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco.Vencimento = Value
            End Select

        End Set

    End Property

    ''' <summary>
    ''' Forwarded to the generator's _CodigoBarra field; GeraBoleto overwrites the local copy with
    ''' that field once generation finishes.
    ''' </summary>
    Public Property CodigoBarra() As String
        Get
            CodigoBarra = mvarCodigoBarra
        End Get
        Set(Value As String)
            mvarCodigoBarra = Value

            Select Case UCase(mvarBoletodoBanco)
                Case UCase("Itau")
                    ClControlaBolItau._CodigoBarra = Value
                Case UCase("Bradesco")

                    ClControlaBolBRadesco._CodigoBarra = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Write-only and held until GeraBoleto hands it to the chosen generator, so it may be set
    ''' before or after BoletodoBanco.
    ''' </summary>
    Public WriteOnly Property Caminho_ArquivoPDF As String
        Set(value As String)
            mvarCaminho_Arquivo_PDF = value
        End Set
    End Property

    ''' <summary>
    ''' Read only in the Bradesco branch of GeraBoleto; the Itau path does not pass it on.
    ''' </summary>
    Public Property CódigoCliente As String


    ''' <summary>
    ''' Pushes the settings the setters never forward (PDF path, printer choice, export flag), runs
    ''' the chosen generator, then pulls its results back into the local fields. With an
    ''' unrecognised BoletodoBanco nothing runs and the results keep their previous values. No
    ''' return value is assigned, so callers receive Nothing.
    ''' </summary>
    Public Function GeraBoleto(TipoImpressao As Impressora)
        Select Case UCase(mvarBoletodoBanco)
            Case UCase("Itau")
                ' Assigned before the generator's GeraBoleto call so they are in place when it
                ' runs.
                ClControlaBolItau.Caminho_ArquivoPDF = mvarCaminho_Arquivo_PDF
                ClControlaBolItau.Escolher_Impressora = nvarEscolherImpressora
                ClControlaBolItau.So_Exportar = mvarSoExporta
                ClControlaBolItau.GeraBoleto(TipoImpressao)
                ' Copied back after the call so NossoNumero, CodigoBarra, linhaDigitavel and
                ' Nome_Completo_Arquivo_Boleto here report what the generator produced rather than
                ' what was set earlier.
                mvarNossoNumero = ClControlaBolItau.NossoNumero
                Nome_Completo_Arquivo_Boleto = ClControlaBolItau.Nome_Completo_Arquivo_Boleto
                mvarCodigoBarra = ClControlaBolItau._CodigoBarra
                mvarlinhaDigitavel = ClControlaBolItau.linhaDigitavel
            Case UCase("Bradesco")
                ClControlaBolBRadesco.Caminho_ArquivoPDF = mvarCaminho_Arquivo_PDF
                ClControlaBolBRadesco.Escolher_Impressora = nvarEscolherImpressora
                ClControlaBolBRadesco.So_Exportar = mvarSoExporta
                ' Only this path passes CódigoCliente and, after the call, reads the nosso número
                ' digit back into the local field.
                ClControlaBolBRadesco.CódigoCliente = CódigoCliente
                ClControlaBolBRadesco.GeraBoleto(TipoImpressao)
                mvarNossoNumero = ClControlaBolBRadesco.NossoNumero
                mvarDacNossoNumero = ClControlaBolBRadesco.DigitoNossoNumero
                Nome_Completo_Arquivo_Boleto = ClControlaBolBRadesco.Nome_Completo_Arquivo_Boleto
                mvarCodigoBarra = ClControlaBolBRadesco._CodigoBarra
                mvarlinhaDigitavel = ClControlaBolBRadesco.linhaDigitavel
        End Select
    End Function

    ''' <summary>
    ''' The branch follows BoletodoBanco, not the Banco argument, so passing "Itau" while
    ''' BoletodoBanco is "Bradesco" still uses the Bradesco calculation. Only the Bradesco branch
    ''' computes a digit; for Itau or any unrecognised bank the result stays an empty string. The
    ''' result is returned only and not stored in DigitoNossoNumero.
    ''' </summary>
    Public Function CalculaDacNossoNumero(ByVal Banco As String, NossoNumero As String)
        Dim DacNossoNumero As String = ""
        Select Case UCase(mvarBoletodoBanco)
            Case UCase("Itau")

            Case UCase("Bradesco")

                ' Delegates with the number alone; the Banco argument is not passed on.
                DacNossoNumero = ClControlaBolBRadesco.CalculaDacNossoNumero(NossoNumero)

        End Select
        Return DacNossoNumero
    End Function

    Public Function ConfiguraConta()
        On Error Resume Next

    End Function

End Class
End Namespace
