Imports AcessoDados

Public MustInherit Class FabricaCidadesDapper


    ''' <summary>
    ''' Only FENRAVAN gets an implementation. SELVINIX, FENROTRO, QUALATOR and any other value give Nothing.
    ''' </summary>
    Public Shared Function CriaCidades(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As ICidades

        Dim RetornoCidades As ICidades = Nothing

        Select Case Gl_SistemaImplementado.ToUpper
            Case "FENRAVAN"
                RetornoCidades = New CidadesFenravanDapper(conn, transaction)
            Case "SELVINIX"

            Case "FENROTRO"

            Case "QUALATOR"

        End Select

        Return RetornoCidades

    End Function

End Class
