''' <summary>
''' Chooses the ITipoMonetario implementation from the shared
''' BeltaRex.UtilNFe.Gl_SistemaImplementado, upper-cased so the match ignores case, against five
''' fixed names; any other value yields Nothing, which callers must check for.
''' </summary>
Public Class FabricaTipoMonetario
    Public Shared Function CriaTipoMonetario() As ITipoMonetario
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return New TipoMonetarioSelvinix
            Case "FENRAVAN"
                Return New TipoMonetarioFenravan
            Case "FABRICA"
                Return New TipoMonetarioIndustrial
            Case "DRALEVEL"
                Return New TipoMonetarioDralevel
            Case "AUTOPECAS"
                Return New TipoMonetarioAutoPecas
            Case Else
                Return Nothing
        End Select
    End Function
End Class
