''' <summary>
''' Picks the incoming-invoice summary implementation from the upper-cased system name; each of the
''' five listed names gives ResumoNotaFiscalEntrada, and any other gives Nothing.
''' </summary>
Public Class fabricaResumoNFeEntrada
    Shared Function Criafornecedor() As Interfaces.IResumoNFeEntrada
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX" : Return New ResumoNotaFiscalEntrada
            Case "FENRAVAN" : Return New ResumoNotaFiscalEntrada
            Case "FABRICA" : Return New ResumoNotaFiscalEntrada
            Case "DRALEVEL" : Return New ResumoNotaFiscalEntrada
            Case "AUTOPECAS" : Return New ResumoNotaFiscalEntrada
            Case Else : Return Nothing
        End Select
    End Function
End Class
