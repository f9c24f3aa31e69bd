Public Class FabricaNCM
    ''' <summary>
    ''' Picks the lookup from Gl_SistemaImplementado, ignoring case. "DRALEVEL" and unknown
    ''' values return Nothing, so callers must check.
    ''' </summary>
    Shared Function CriaFabricaNCM() As INCM
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "SELVINIX"
                Return New NcmSelvinix()
            Case "FENRAVAN"
                Return New NcmFenravan()
            Case "FABRICA"
                Return New NcmIndustral()
            Case "DRALEVEL"
                Return Nothing
            Case "AUTOPECAS"
                Return New NCMAutoPecas()
            Case "FENROTRO"
                Return New NCMAutoPecas()
            Case Else
                Return Nothing
        End Select
    End Function
End Class
