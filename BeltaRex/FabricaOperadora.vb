''' <summary>
''' Maps the current edition name to an IOperadora without any database connection. The match uses
''' the upper-cased UtilNFe.Gl_SistemaImplementado, so "fenravan" and "FENRAVAN" select the same
''' case. QUALATOR gets OperadoraQualator. Any name outside the five listed returns Nothing, which
''' callers must check before use. ToUpper throws if the global is Nothing.
''' </summary>
Public MustInherit Class FabricaOperadora


    ' Cria a fabrica correta baseada em Gl_SistemaImplementado
    Public Shared Function CriaOperadora() As IOperadora

        Dim retorno As IOperadora = Nothing
        Dim NomeSistema As String = UtilNFe.Gl_SistemaImplementado.ToUpper

        Select Case NomeSistema

            Case "FENRAVAN"
                ' These four editions share OperadoraFenravan, which receives the edition name as
                ' stored, not upper-cased.
                retorno = New OperadoraFenravan(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Case "FENROTRO"
                retorno = New OperadoraFenravan(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Case "AUTOPECAS"
                retorno = New OperadoraFenravan(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Case "SELVINIX"
                retorno = New OperadoraFenravan(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Case "QUALATOR"
                retorno = New OperadoraQualator()

            Case Else
                retorno = Nothing

        End Select

        Return retorno

    End Function
End Class
