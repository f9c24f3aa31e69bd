''' <summary>
''' Picks the IUnidade implementation from the global system name, compared in upper case, so
''' "fabrica" and "FABRICA" both give UnidadeIndustrial; an unknown name gives Nothing.
''' </summary>
Public Class FabricaUnidade
    Public Shared Function CriaUnidade() As IUnidade

        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return New UnidadeSelvinix

            Case "FENRAVAN"
                Return New UnidadeFenravan

            Case "FABRICA"
                Return New UnidadeIndustrial

            Case "AUTOPECAS"
                Return New UnidadeAutoPecas

            Case Else
                Return Nothing
        End Select

    End Function

End Class
