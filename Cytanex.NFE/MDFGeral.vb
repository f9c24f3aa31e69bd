Imports BeltaRex
Imports AcessoDados

Public Class MDFGeral

    ''' <summary>
    ''' Returns Nothing for DRALEVEL and unrecognized editions, so callers must check before use.
    ''' </summary>
    Public Shared Function CriaFabricaMDF() As IMDF
        Dim pfabrica As IMDF

        ' Uppercasing makes edition names match regardless of case.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "SELVINIX"
                pfabrica = New MDFFenravan()
            Case "FENRAVAN"
                pfabrica = New MDFFenravan()
            Case "FABRICA"
                pfabrica = New MDFFenravan()
            Case "DRALEVEL"
                pfabrica = Nothing
            Case "AUTOPECAS"
                pfabrica = New MDFFenravan()
            Case Else
                pfabrica = Nothing
        End Select

        Return pfabrica
    End Function

End Class
