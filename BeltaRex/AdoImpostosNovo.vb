' Exposes tax-table operations by forwarding each call to the object returned by
' FabricaImpostos.CriaFabricaImpostos. Before that, the constructor records the project and system
' names in the shared UtilNFe globals.
Imports System.Collections.Generic

Public Class AdoImpostosNovo
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        ' A blank or null argument leaves the existing global untouched, so a value set earlier is
        ' kept.
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If

        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        ' The fields copy the globals as they stand after the assignments, and those values may
        ' come from an earlier caller.
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    Public Function VerificaSeTemTabelaCadastrada() As Boolean
        Return FabricaImpostos.CriaFabricaImpostos.VerificaSeTemTabelaCadastrada()
    End Function

    Public Function SalvarImposto(ByVal Imposto As Imposto) As Boolean
        Return FabricaImpostos.CriaFabricaImpostos.SalvarImposto(Imposto)
    End Function

    Public Function ObtemImposto() As Imposto
        Return FabricaImpostos.CriaFabricaImpostos.ObtemImposto()
    End Function

    Public Function CriarTabelaImpostos() As Boolean
        Return FabricaImpostos.CriaFabricaImpostos.CriarTabelaImpostos()
    End Function

    Public Function ListaImposto(ByVal Estado As String) As List(Of Imposto)
        Return FabricaImpostos.CriaFabricaImpostos.ListaImposto(Estado)
    End Function

End Class
