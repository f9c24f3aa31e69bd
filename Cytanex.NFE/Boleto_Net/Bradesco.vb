Namespace Boleto_Net
    ''' <summary>
    ''' Bradesco slip (bank 237), driven by ControlaBoleto. Nosso número of 11 digits after a
    ''' 2-digit carteira; its digit comes from CalculaDacNossoNumero.
    ''' </summary>
    Public Class Bradesco
        Inherits BoletoCarteira

        ''' <summary>
        ''' Only passed on by ControlaBoleto; the slip does not print it.
        ''' </summary>
        Public Property CódigoCliente As String

        Protected Overrides ReadOnly Property CodigoBanco As String
            Get
                Return "237"
            End Get
        End Property

        ''' <summary>
        ''' Modulo 11 with weights 2 to 7 over carteira and nosso número, as CaculoDigitoBoleto passes it ("09" and
        ''' the number). Remainder 0 gives "0", remainder 1 gives "P", else 11 minus the remainder.
        ''' </summary>
        Public Function CalculaDacNossoNumero(NossoNumero As String) As String
            Dim Resto As Integer = Utilitario.RestoModulo11(Utilitario.SoNumeros(NossoNumero), 7)
            Select Case Resto
                Case 0
                    Return "0"
                Case 1
                    Return "P"
                Case Else
                    Return CStr(11 - Resto)
            End Select
        End Function

        ''' <summary>
        ''' Agency (4), carteira (2), nosso número (11), account (7), "0". A stored nosso número
        ''' saved with its digit (12 characters) is cut back to its 11 digits.
        ''' </summary>
        Protected Overrides Function CampoLivre() As String
            Dim LcCarteira As String = Right("00" & Utilitario.SoNumeros(Carteira), 2)
            Dim LcNosso As String = NossoNumero.Trim
            If LcNosso.Length > 11 Then LcNosso = Left(LcNosso, 11)
            NossoNumero = Right("00000000000" & Utilitario.SoNumeros(LcNosso), 11)
            DigitoNossoNumero = CalculaDacNossoNumero(LcCarteira & NossoNumero)
            Return Right("0000" & Utilitario.SoNumeros(Agencia), 4) & LcCarteira & NossoNumero &
                   Right("0000000" & Utilitario.SoNumeros(Conta), 7) & "0"
        End Function

        Protected Overrides Function NovoRelatorio() As CrystalDecisions.CrystalReports.Engine.ReportClass
            Return New CrysBradesco
        End Function

    End Class
End Namespace
