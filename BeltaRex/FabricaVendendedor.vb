''' <summary>
''' Chooses the seller implementation from UtilNFe.Gl_SistemaImplementado. The value is compared
''' upper-cased, so "fabrica" and "FABRICA" both give VendedorIndustrial.
''' </summary>
Public Class FabricaVendendedor
    Public Shared Function CriaVendedor() As IVendedor
        Dim Vendedor As IVendedor
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Vendedor = New VendedorSelvinix
            Case "FENRAVAN"
                Vendedor = New VendedorFenravan
            Case "FABRICA"
                Vendedor = New VendedorIndustrial
            Case "DRALEVEL"
                Vendedor = New VendedorDralevel
            Case "AUTOPECAS"
                Vendedor = New VendedorAutoPecas
            ' Any other value returns Nothing, so callers must test the result before use.
            Case Else
                Vendedor = Nothing
        End Select
        Return Vendedor
    End Function
End Class
