' Searches, deletes and saves POperadora records. Each call is forwarded to an object from
' FabricaOperadora.CriaOperadora, and its result is returned unchanged. The constructor first
' stores the project and system names in the shared UtilNFe settings, then copies the resulting
' values into read-only fields.
Imports BeltaRex.Percistencia
Namespace ADO
Public Class AdoOperadora

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        ' Only a non-blank name overrides the shared setting; for example, New("Loja", Nothing)
        ' changes the project name and keeps the earlier system name.
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
    ''' <summary>
    ''' The defaults of 0 and False are passed to the factory object as they are.
    ''' </summary>
    Public Function Pesquisar(Optional Codigo As Integer = 0, Optional EmBranco As Boolean = False) As List(Of POperadora)
        Return FabricaOperadora.CriaOperadora.Pesquisar(Codigo, EmBranco)
    End Function

    Public Function Excluir(Codigo As Integer) As Boolean
        Return FabricaOperadora.CriaOperadora.Excluir(Codigo)
    End Function

    Public Function Gravar(Operador As POperadora) As Boolean
        Return FabricaOperadora.CriaOperadora.Gravar(Operador)
    End Function

End Class
End Namespace
