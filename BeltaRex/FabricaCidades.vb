Public MustInherit Class FabricaCidades

    Shared Function CriaCidades() As ICidades
        Select Case Gl_SistemaImplementado.ToUpper
            Case "FENRAVAN"
                ' The constructor may overwrite the global project and system values.
                Return New CidadesFenravan(Gl_NomeProjeto, Gl_SistemaImplementado)
            Case "FENROTRO"

            Case "QUALATOR"

            ' FENROTRO and QUALATOR also end up returning Nothing, since their cases return no
            ' value.
            Case Else
                Return Nothing
        End Select

    End Function


End Class
