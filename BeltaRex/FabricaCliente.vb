Public MustInherit Class FabricaCliente
    Public Shared Function CriaCliente() As Icliente

        'obtem o nome do cliente na classe de variaveis
        Dim cAssembly As Icliente
        ' Matching ignores case; unlisted names return Nothing, so callers have to check the
        ' result before use.
        Select Case Gl_SistemaImplementado.ToUpper
            Case "FENRAVAN"
                cAssembly = New ClienteFenravan(Gl_NomeProjeto, Gl_SistemaImplementado)
            Case "FENROTRO"
                cAssembly = New ClienteFenroTro(Gl_NomeProjeto, Gl_SistemaImplementado)
            Case "QUALATOR"
                cAssembly = New ClienteQualator()
            Case "SELVINIX"
                cAssembly = New ClienteSelvinix()
            Case "FABRICA"
                cAssembly = New ClienteIndustrial()
            ' AUTOPECAS reuses the FenroTro client with the same project and system names.
            Case "AUTOPECAS"
                cAssembly = New ClienteFenroTro(Gl_NomeProjeto, Gl_SistemaImplementado)
            Case Else
                cAssembly = Nothing
        End Select
        Return cAssembly
    End Function

End Class
