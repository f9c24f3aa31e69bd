Imports BeltaRex
Imports System.Data

''' <summary>
''' Fábrica responsável por criar instâncias de repositórios de Unidades
''' utilizando arquitetura Dapper.
''' Permite gerenciar diferentes sistemas implementados (SELVINIX, FABRICA, FENRAVAN, DRALEVEL)
''' </summary>
Public Class FabricaUnidadeDapper

    ''' <summary>
    ''' Cria uma instância de repositório de Unidades conforme o sistema implementado
    ''' </summary>
    ''' <param name="conn">Conexão com o banco de dados (IDbConnection Dapper)</param>
    ''' <param name="transaction">Transação opcional</param>
    ''' <returns>Instância de IUnidade baseada no sistema implementado</returns>
    Shared Function CriaUnidade(Optional conn As IDbConnection = Nothing,
                                Optional transaction As IDbTransaction = Nothing) As IUnidade

        Dim unidade As IUnidade = Nothing

        ' Matching ignores case. Any system name other than these four leaves the result as
        ' Nothing, so callers must check for it.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                ' Detectar se é Access (OLE DB) ou SQL Server
                Dim connString As String = If(conn?.ConnectionString, "")
                ' A connection string containing OLEDB in any case selects Access. A null
                ' connection gives an empty string here and falls to SQL Server.
                If connString.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    ' Banco Access (OLE DB)
                    unidade = New UnidadeAccessDapper(conn, transaction)
                Else
                    ' Banco SQL Server
                    unidade = New UnidadeSelvinixDapper(conn, transaction)
                End If

            Case "FENRAVAN"
                unidade = New UnidadeFenravanDapper(conn, transaction)

            Case "FABRICA"
                unidade = New UnidadeIndustrialDapper(conn, transaction)

            Case "DRALEVEL"
                unidade = New UnidadeDralevelDapper(conn, transaction)
        End Select

        Return unidade

    End Function

End Class
