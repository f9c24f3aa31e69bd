Imports BeltaRex
Public Class FabricaEntradaSintegra
    Public Shared Function CriaSintegra() As ISintegra
        ' The handler is chosen by Gl_SistemaImplementado, ignoring case. SELVINIX and unlisted names
        ' give Nothing, so callers must check.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return Nothing
            Case "FENRAVAN"
                Return New FenravanSintegra.Entrada
            Case "FABRICA"

            Case "DRALEVEL"

        End Select
    End Function
End Class

Public Class FabricaSaidaintegra
    Public Shared Function CriaSintegra() As ISintegra
        ' Picks the output handler by the same system name as the input factory, and can also
        ' return Nothing.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return Nothing
            Case "FENRAVAN"
                Return New FenravanSintegra.Saida
            Case "FABRICA"

            Case "DRALEVEL"

        End Select
    End Function
End Class
