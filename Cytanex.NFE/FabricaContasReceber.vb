Public Class FabricaContasReceber
    Public Shared Function CriaContasReceber() As IContasReceber
        Dim Codigo As IContasReceber = Nothing
        ' The edition name is matched case-insensitively; FENROTRO shares the auto-parts handler,
        ' and an unlisted edition returns Nothing, so callers must check before use.
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Codigo = New Cytanex.NFE.ContasReceberSelvinix()
            Case "FENRAVAN"
                Codigo = New Cytanex.NFE.ContasReceberFenravan()
            Case "FABRICA"
                Codigo = New Cytanex.NFE.ContasReceberIndustrial()
            Case "DRALEVEL"
                Codigo = New Cytanex.NFE.ContasReceberDralevel()
            Case "AUTOPECAS"
                Codigo = New Cytanex.NFE.ContasReceberAutoPecas()
            Case "FENROTRO"
                Codigo = New Cytanex.NFE.ContasReceberAutoPecas()
            Case Else
                Codigo = Nothing
        End Select
        Return Codigo
    End Function
End Class
