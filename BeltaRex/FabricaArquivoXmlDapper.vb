Imports System.Data
Imports System.Data.OleDb


''' <summary>
''' Cria os repositorios baseado na fabrica 
''' </summary>
Public Class FabricaArquivoXmlDapper
    ''' <summary>
    ''' Only FENRAVAN yields a handler; other systems get Nothing. Without conn the string is empty, so
    ''' ArquivoFenravanDapper is chosen.
    ''' </summary>
    Public Shared Function CriaArquivoXml(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IArquivoXml
        Dim _ArquivoXml As IArquivoXml = Nothing
        Select Case Gl_SistemaImplementado.ToUpper()
            Case "FENRAVAN"
                'Verifica se o tipo da conexão passada é Acess

                Dim connStringLower As String = If(conn IsNot Nothing, conn.ConnectionString, "")
                If connStringLower.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    ' conn must be an OleDbConnection and transaction, if given, an
                    ' OleDbTransaction, or the casts throw.
                    _ArquivoXml = New ArquivoFenravanAccessDapper(CType(conn, OleDbConnection), CType(transaction, OleDbTransaction))
                Else
                    _ArquivoXml = New ArquivoFenravanDapper(conn, transaction)

                End If
        End Select

        Return _ArquivoXml
    End Function

End Class
