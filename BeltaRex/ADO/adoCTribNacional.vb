' Looks up the description text for a cTribNac code in tblcTribNacional. The constructor updates
' the shared UtilNFe globals only from non-blank arguments, and the lookup copies those globals
' onto a fresh connection per call.
Imports AcessoDados
Imports CytanexControleErros
Imports Dapper
Imports BeltaRex.Percistencia

Namespace ADO
Public Class adoCTribNacional

    Private ClAcesso As AcessoDados.AcessoDadosST
    Private Afetados As Integer = 0
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Blank or whitespace arguments leave any earlier global values in place.
    ''' </summary>
    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        ' These fields snapshot the globals at construction; Retorna_Descricao reads the globals
        ' directly, not these fields.
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    Public Function Retorna_Descricao(_Codigo As String) As String
        Dim xRetorno As String = ""
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ' Quotes in the code are doubled so it stays inside the SQL literal.
            Sql = "Select * From tblcTribNacional where cTribNac='" & Replace(_Codigo, "'", "''") & "'"
            Dim _Drd As IDataReader = ClAcesso.ObtemDataRead(Sql, False)
            ' Exit While keeps only the first matching row's xTribNac.
            While _Drd.Read
                xRetorno = _Drd("xTribNac").ToString
                Exit While
            End While

        Catch ex As Exception

        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ErroFinaly As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "adoCTribNacional", ErroFinaly.Message, Sql, "Retorna_Descricao")
            End Try
        End Try
        ' Any query error is swallowed, so an empty string means either no match or a failure.
        Return xRetorno
    End Function

End Class
End Namespace
