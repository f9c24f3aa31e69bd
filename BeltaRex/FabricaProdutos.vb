Public Class FabricaProdutos
    Public Shared Function CriaProdutos() As IProduto
        ' Uppercasing makes the match case-insensitive, so "fabrica" selects the FABRICA branch.
        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return New ProdutoSelvinix()
            Case "FENRAVAN"
                Return New produtoFenravan()
            Case "FABRICA"
                Return New ProdutoINdustrial
            Case "AUTOPECAS"
                Return New ProdutoAutoPecas
            Case Else
                ' Any unrecognised system name yields Nothing, so callers must check the result
                ' before using it.
                Return Nothing
        End Select
    End Function
End Class
