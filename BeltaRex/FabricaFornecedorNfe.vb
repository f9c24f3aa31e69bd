Public MustInherit Class FabricaFornecedorNfe

    Public Shared Function CriaFornecedorNfe() As IFornecedorNfe
        ' Only FENRAVAN yields an instance. FENROTRO, QUALATOR and any other name fall through to
        ' Nothing.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "FENRAVAN"
                Return New FornecedorNfeFenravan(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Case "FENROTRO"

            Case "QUALATOR"

        End Select
        Return Nothing
    End Function


End Class
