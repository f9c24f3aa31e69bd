''' <summary>
''' FenravanNet.exe, which NFe's menu starts with "&lt;code&gt; &lt;user&gt; FENRAVAN": opens the window
''' of the job the code names where this source holds it (12 Nota fiscal entrada, 34 Transportadora);
''' for another code (18 Posição contábil, ...) it says so and exits.
''' </summary>
Module Inicio
    Sub Main(Argumentos As String())
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        ' The database settings of NFe.exe's folder (Nfe_Net.ini), named as NFe.exe names them.
        Call New Nfe_Net.Util().IniciaBase()
        Dim Codigo As String = If(Argumentos.Length > 0, Argumentos(0), "")
        Select Case Codigo
            Case "12"
                Application.Run(New Nfe_Net.FrmNotaEntrada)
            Case "34"
                Application.Run(New Cytanex.NFE.FrmCadastroTransportadora)
            Case Else
                MsgBox("A janela do código " & Codigo & " não está neste programa.", MsgBoxStyle.Information, "FenravanNet")
        End Select
    End Sub
End Module
