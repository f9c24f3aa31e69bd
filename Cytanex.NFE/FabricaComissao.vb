Public Class FabricaComissao
    Public Shared Function CriaComissao() As IComissao
        Dim Codigo As IComissao = Nothing
        ' Same edition mapping as the receivables factory; FENROTRO reuses the auto-parts
        ' commission code and any unlisted edition returns Nothing.
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Codigo = New ComissaoSelvinix()
            Case "FENRAVAN"
                Codigo = New ComissaoFenravan()
            Case "FABRICA"
                Codigo = New ComissaoIndustrial()
            Case "DRALEVEL"
                Codigo = New ComissaoDralevel()
            Case "AUTOPECAS"
                Codigo = New ComissaoAutoPecas()
            Case "FENROTRO"
                Codigo = New ComissaoAutoPecas()
            Case Else
                Codigo = Nothing
        End Select
        Return Codigo
    End Function

End Class
