Imports BeltaRex

Public Class FabricaNatureza

    ''' <summary>
    ''' Matching ignores case because the setting is upper-cased first. FENROTRO shares the
    ''' auto-parts handler. Any other value returns Nothing, so callers must check the result.
    ''' </summary>
    Public Shared Function CriaNatureza() As INaturezaOperacao

        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "SELVINIX"
                Return New NaturezaSelvinix
            Case "FENRAVAN"
                Return New NaturezaFenravan
            Case "FABRICA"
                Return New NaturezaIndustrial
            Case "DRALEVEL"
                Return New NaturezaDralevel
            Case "AUTOPECAS"
                Return New NaturezaAutoPecas()
            Case "FENROTRO"
                Return New NaturezaAutoPecas()
            Case Else
                Return Nothing
        End Select

    End Function

End Class
