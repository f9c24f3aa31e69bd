Imports BeltaRex.UtilNFe

Public MustInherit Class FabricaNotaEntrada

    Public Shared Function CriaNotaFiscal() As INotaEntrada
        ' There is no ToUpper here, so the setting must already be upper case to match. DRALEVEL
        ' and unknown values return Nothing.
        Select Case Gl_SistemaImplementado
            Case "SELVINIX"
                Return New NotaEntradaSelvinix
            Case "FENRAVAN"
                Return New NotaEntradaFenravan
            Case "FABRICA"
                Return New NotaEntradaIndustrial
            Case "DRALEVEL"
                Return Nothing
            Case "AUTOPECAS"
                Return New NotaEntradaAutoPecas
            Case Else
                Return Nothing
        End Select

    End Function


End Class
