''' <summary>
''' Chooses the IImpostos storage by the upper-cased Gl_SistemaImplementado: AUTOPECAS and FENROTRO
''' share ImpostosAutoPecas, three other editions get their own class, and any other value returns
''' Nothing.
''' </summary>
Public Class FabricaImpostos
    Public Shared Function CriaFabricaImpostos() As IImpostos
        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return New ImpostosSelvinix()
            Case "FENRAVAN"
                Return New ImpostosFenravan()
            Case "FABRICA"
                Return New ImpostosFabrica()
            Case "AUTOPECAS"
                Return New ImpostosAutoPecas()
            ' FENROTRO shares the AutoPecas storage.
            Case "FENROTRO"
                Return New ImpostosAutoPecas()
        End Select

        Return Nothing
    End Function

End Class
