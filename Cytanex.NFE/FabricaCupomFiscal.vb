Imports BeltaRex
Public Class FabricaCupomFiscal
    Public Shared Function CriaCupom() As ICupomFiscal
        ' SELVINIX gives Nothing, so the result must be checked.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return Nothing
            Case "FENRAVAN"
                Return New FenravanSintegra.CupomFiscal
            Case "FABRICA"

            Case "DRALEVEL"

        End Select
    End Function
End Class
