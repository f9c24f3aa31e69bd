Public Class FabricaCedente
    Public Shared Function CriaContasReceber() As ICedente
        ' The selector is fixed, so this always returns CedenteFenravan. The other names return
        ' Nothing.
        Select Case "FENRAVAN"
            Case "SELVINIX"
                Return New CedenteSelvinix
            Case "FENRAVAN"
                Return New CedenteFenravan
            Case "FABRICA", "DRALEVEL", "AUTOPECAS"
            Case Else
        End Select
        Return Nothing
    End Function
End Class
