' Looks up the description of an NBS code in tblNBS and returns the xNBS text of the first
' matching row, or an empty string. The connection object is labelled with the shared UtilNFe
' names, falling back to the Utilitarios defaults.
Option Explicit On

Imports AcessoDados
Imports System.Data
Imports LordeRio

Namespace ADO
Public Class adoCNBS
    Private ClAcesso As AcessoDadosST
    Private Afetados As Integer = 0

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Non-blank arguments replace the shared UtilNFe names for all later users; blank arguments
    ''' keep the stored values.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    Public Function Retorna_Descricao(_Codigo As String) As String
        Dim _Retorno As String = ""
        Dim vSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)

            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ' Quotes in the code are doubled before it is placed inside the literal.
            vSql = "Select * From tblNBS where cNBS='" & Replace(_Codigo, "'", "''") & "'"
            Dim dta As IDataReader = ClAcesso.ObtemDataRead(vSql, False)
            ' Exit While stops after the first row, so when a code appears more than once, the
            ' first row the reader returns wins.
            While dta.Read
                _Retorno = dta("xNBS").ToString
                Exit While
            End While
        Catch ex As Exception
        Finally
            ' A failure in the query leaves the result as an empty string because its Catch does
            ' nothing; only errors while disposing are logged.
            Try
                If ClAcesso.TransacaoEstaAtiva = False Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Dim bdErro2 = New ControleErro
                bdErro2.ErroOcorrido("BeltaRex", "adoCNBS", ex2.Message, vSql, "Retorna_Descricao")
            End Try
        End Try
        Return _Retorno
    End Function

End Class
End Namespace
