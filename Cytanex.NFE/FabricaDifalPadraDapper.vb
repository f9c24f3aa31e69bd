' Builds the IDifalPadrao implementation. It first opens the configured database through BeltaRex,
' to learn its connection string and to supply a connection when the caller gave none.
Imports System.Data
Imports System.Data.Common
Imports BeltaRex

Public MustInherit Class FabricaDifalPadraDapper

    Public Shared Function CriaDifalPadraDapper(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IDifalPadrao
        Dim retorno As IDifalPadrao = Nothing
        Dim connString As String = String.Empty

        Using clAcesso As AcessoDados.AcessoDadosST = Variaveis.IniciaBase(Nothing, False)
            clAcesso.LerConfiguracao("ConfigBanco")
            clAcesso.AbreConexao(False, True)
            ' The OleDb test below uses this configured connection string, even when the caller
            ' passed its own connection.
            connString = clAcesso.ConexaoBase.ConnectionString
            If conn Is Nothing Then
                conn = clAcesso.ConexaoBase
            End If
        End Using

        ' The system name is uppercased, so FENRAVAN matches in any casing.
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "FENRAVAN"
                ' Only FENRAVAN with an OleDb connection string gets an implementation. Everything
                ' else returns Nothing.
                If connString.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    retorno = New DifalPadraoFenravanAccessDapper(conn, transaction)
                End If
        End Select

        Return retorno
    End Function

End Class
