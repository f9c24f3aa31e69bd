Imports BeltaRex
''' <summary>
''' Picks the referenced-invoice handler from the installed edition name, compared in upper
''' case. DRALEVEL and unknown editions return Nothing, so callers must check.
''' </summary>
Public Class FabricaNotaRef
    Public Shared Function CriaFabricaNotaRef() As INotaRef
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return New NotaRefSelvinix
            Case "FENRAVAN"
                Return New NotaRefFenravan
            Case "FABRICA"
                Return New NotaRefIndustral
            Case "DRALEVEL"
                Return Nothing
            Case "AUTOPECAS"
                Return New NotaRefAutoPecas
            Case Else
                Return Nothing
        End Select
    End Function
End Class
