Public MustInherit Class FabricaNFEntradaNFe
    ''' <summary>
    ''' Only "FENRAVAN" gets an instance. "FENROTRO", "QUALATOR" and any other value return
    ''' Nothing.
    ''' </summary>
    Public Shared Function CriaNFEntradaNFe() As INFEntradaNFE
        Dim nfe As INFEntradaNFE
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "FENRAVAN"
                Return New NFEntradaNFeFenravan(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Case "FENROTRO"
            Case "QUALATOR"
        End Select
        Return nfe
    End Function
End Class
