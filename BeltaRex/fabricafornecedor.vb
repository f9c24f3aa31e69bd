''' <summary>
''' Picks the IFornecedor implementation from the global Gl_SistemaImplementado, compared
''' upper-cased so its case does not matter. AUTOPECAS and FENROTRO both get FornecedorAutoPecas,
''' and any unlisted value gives Nothing, which callers must handle.
''' </summary>
Public Class fabricafornecedor

    Public Shared Function Criafornecedor() As IFornecedor
        Dim SistemaImplementado As String = Gl_SistemaImplementado.ToUpper
        Dim Concreta As IFornecedor
        Select Case SistemaImplementado
            Case "SELVINIX"
                Concreta = New Fornecedorlidis
            Case "FENRAVAN"
                Concreta = New FornecedorFenravan
            Case "FABRICA"
                Concreta = New FornecedorINdustrial
            Case "AUTOPECAS"
                Concreta = New FornecedorAutoPecas
            Case "FENROTRO"
                Concreta = New FornecedorAutoPecas

            Case Else
                Concreta = Nothing
        End Select

        Return Concreta
    End Function
End Class
