Imports BeltaRex

Public Class FabricaCFOP

    ''' <summary>
    ''' Reader-based lookup for each edition. DRALEVEL and unknown editions get Nothing, so callers
    ''' must check before use.
    ''' </summary>
    Public Shared Function CriaFabricaCFOP() As ICFOP

        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX" : Return New CFOPSelvinix()
            Case "FENRAVAN" : Return New CFOPFenravan()
            Case "FABRICA" : Return New CFOPIndustral()
            Case "DRALEVEL" : Return Nothing
            Case "AUTOPECAS" : Return New CFOPAutoPecas()
            Case "FENROTRO" : Return New CFOPAutoPecas()
            Case Else
                Return Nothing
        End Select

    End Function


End Class
