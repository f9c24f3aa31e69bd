' Chooses which IArquivoXml implementation to build from the upper-cased Gl_SistemaImplementado,
' passing in the global project and system names. For FENRAVAN, a supplied connection whose string
' contains OLEDB gets the Access variant with that connection and transaction; otherwise a new
' ArquivoFenravan is built with the shared _Sigla.
Imports System.Data
Imports System.Data.OleDb


''' <summary>
''' Cria os repositorios baseado na fabrica 
''' </summary>
Public MustInherit Class FabricaArquivoXML
    ''' <summary>
    ''' Shared by all instances: each construction overwrites it, and CriaArquivoXML reads whatever
    ''' value was set last.
    ''' </summary>
    Public Shared _Sigla As String = ""

    Public Sub New(Optional Sigla As String = "")
        _Sigla = Sigla
    End Sub

    Public Shared Function CriaArquivoXML(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IArquivoXml
        Dim _ArquivoXml As IArquivoXml
        Select Case Gl_SistemaImplementado.ToUpper()
            Case "FENRAVAN"
                'Verifica se o tipo da conexão passada é Acess

                If conn IsNot Nothing AndAlso conn.ConnectionString.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    ' The casts throw InvalidCastException if conn contains OLEDB in its string
                    ' but is not an OleDbConnection.
                    _ArquivoXml = New ArquivoFenravanAccess(CType(conn, OleDbConnection), CType(transaction, OleDbTransaction))
                Else
                    _ArquivoXml = New ArquivoFenravan(Gl_NomeProjeto, Gl_SistemaImplementado, _Sigla)
                End If

            Case "FENROTRO"
                _ArquivoXml = New ArquivoFenravan(Gl_NomeProjeto, Gl_SistemaImplementado)

            Case "QUALATOR"
                _ArquivoXml = New ClienteQualator

            ' SELVINIX and unknown systems return Nothing, so callers must check the result.
            Case "SELVINIX"
                Exit Select
            Case "AUTOPECAS"
                _ArquivoXml = New ArquivoFenravan(Gl_NomeProjeto, Gl_SistemaImplementado)

            Case Else
                Exit Select
        End Select
        Return _ArquivoXml
    End Function

End Class
