''' <summary>
''' Chooses the IEmitente implementation from the global system name, compared after ToUpper.
''' "AUTOPECAS" and "FENROTRO" both produce EmitenteAutoPecas, and any other name returns Nothing.
''' </summary>
Public Class FabricaEmitente


    Public Shared Function CriaEmitente() As IEmitente
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                    Return CType(New EmitenteSelvinix, IEmitente)
            Case "FENRAVAN"
                    Return CType(New emitenteFenravan, IEmitente)
            Case "FABRICA"
                    Return CType(New EmitenteIndustrial, IEmitente)
            Case "AUTOPECAS"
                    Return CType(New EmitenteAutoPecas, IEmitente)
            Case "FENROTRO"
                    Return CType(New EmitenteAutoPecas, IEmitente)
            Case Else
                    Return Nothing
        End Select

    End Function
End Class
