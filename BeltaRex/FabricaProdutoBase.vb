Public MustInherit Class FabricaProdutoBase

    Public Shared Function CriaProdutoBase() As IProdutoBase
        Dim produto As IProdutoBase = Nothing

        ' Gl_SistemaImplementado must be set, or ToUpper throws. Only FENRAVAN is built; any other
        ' value returns Nothing.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "FENRAVAN"
                produto = New ProdutoBaseFenravan(NomeProjeto:=UtilNFe.Gl_NomeProjeto, Sistema_Implementado:=UtilNFe.Gl_SistemaImplementado)
            Case "FENROTRO"
            Case "QUALATOR"
            Case Else

        End Select

        Return produto

    End Function

End Class
