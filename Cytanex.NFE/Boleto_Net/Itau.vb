Namespace Boleto_Net
    ''' <summary>
    ''' Itau slip (bank 341), driven by ControlaBoleto. Nosso número of 8 digits; its DAC is modulo 10
    ''' of agency, account, carteira and nosso número (carteira and nosso número only for 126, 131,
    ''' 146, 150 and 168).
    ''' </summary>
    Public Class Itau
        Inherits BoletoCarteira

        Protected Overrides ReadOnly Property CodigoBanco As String
            Get
                Return "341"
            End Get
        End Property

        ''' <summary>
        ''' Carteira (3), nosso número (8), DAC, agency (4), account (5), account digit, "000".
        ''' </summary>
        Protected Overrides Function CampoLivre() As String
            Dim LcCarteira As String = Right("000" & Utilitario.SoNumeros(Carteira), 3)
            Dim LcAgencia As String = Right("0000" & Utilitario.SoNumeros(Agencia), 4)
            Dim LcConta As String = Right("00000" & Utilitario.SoNumeros(Conta), 5)
            NossoNumero = Right("00000000" & Utilitario.SoNumeros(NossoNumero), 8)
            Select Case LcCarteira
                Case "126", "131", "146", "150", "168"
                    DigitoNossoNumero = CStr(Utilitario.Modulo10(LcCarteira & NossoNumero))
                Case Else
                    DigitoNossoNumero = CStr(Utilitario.Modulo10(LcAgencia & LcConta & LcCarteira & NossoNumero))
            End Select
            Dim DigitoConta As String = Utilitario.SoNumeros(ContaDigito)
            If DigitoConta.Length = 0 Then DigitoConta = CStr(Utilitario.Modulo10(LcAgencia & LcConta))
            Return LcCarteira & NossoNumero & DigitoNossoNumero & LcAgencia & LcConta & Right(DigitoConta, 1) & "000"
        End Function

        Protected Overrides Function NovoRelatorio() As CrystalDecisions.CrystalReports.Engine.ReportClass
            Return New CrysItau
        End Function

    End Class
End Namespace
