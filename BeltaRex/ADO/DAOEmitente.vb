' Reads emitter data and runs Salva_Municipio_Conveniado, each through an object obtained from
' FabricaEmitente.CriaEmitente. Construction updates the shared UtilNFe names when given non-blank
' values and keeps the resulting values in read-only fields.
Imports BeltaRex.Percistencia
Namespace ADO
Public Class DAOEmitente
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
    ''' <summary>
    ''' The empty-string defaults for the path and _Sigla are forwarded unchanged, so any handling
    ''' of them happens in the factory object.
    ''' </summary>
    Public Function RecuperaDadosEmitente(Optional CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Emitente)
        Return FabricaEmitente.CriaEmitente.RecuperaDadosEmitente(CaminhoAplicacao, _Sigla)
    End Function

    Public Function Salva_Municipio_Conveniado() As Boolean
        Return FabricaEmitente.CriaEmitente.Salva_Municipio_Conveniado()
    End Function
End Class
End Namespace
