' Searches the database for authorized model 55 outgoing invoices, joined with customer city,
' state and IBGE codes, and returns each row as an NFe object. The constructor writes the project
' and system names into the shared UtilNFe globals when they are given, then copies the shared
' values into read-only fields. Pesquisa_NFe builds an Access-style SQL string, gets a connection
' from AcessoDadosST, reads the rows with a data reader and closes the reader in a Finally block.
Imports System.Data.SqlClient
Imports AcessoDados
Imports BeltaRex.Percistencia
Imports DecisaoControleErros
Imports System.Security.Cryptography

Public Class NFeFenravanAccess
    Implements INFe
#Region "Variaveis e Argumentos da Classe"
    ''' <summary>
    ''' Each call to Pesquisa_NFe replaces this with a new connection object.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    Public Event AdoCliente_Erro(ByVal Descricao As String)
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String
#End Region
#Region "Construtor"
    ''' <summary>
    ''' Null or blank arguments leave the UtilNFe globals as they are, so this instance takes
    ''' whatever an earlier instance stored there.
    ''' </summary>
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
#End Region


#Region "Tabela BD"

    Public Function Pesquisa_NFe(NumeroNF As Integer, DataI As String, DataF As String, Cliente As String) As List(Of NFe) Implements INFe.Pesquisa_NFe
        Dim oLista As New List(Of NFe)
        Try
            Dim sSQL As String = ""
            ' The LEFT JOIN keeps invoices whose customer has a null CodCidade by matching them
            ' against Cod 0, so the IBGE columns may come back null.
            sSQL = "SELECT
                            notafiscalsaida.Codigo,
                            notafiscalsaida.CodNota,
                            notafiscalsaida.Emissao,
                            notafiscalsaida.CodCliente,
                            notafiscalsaida.ChaveAcesso,
                            notafiscalsaida.ValorTotalNota,
                            notafiscalsaida.NomeCliente,
                            tblcliente.Cidade,
                            tblcliente.UF,
                            alid005.CodigoIBGEMunicipio,
                            alid005.CodigoIBGEEstado
                        FROM
                            (notafiscalsaida
                             INNER JOIN tblcliente
                                ON tblcliente.CodCliente = notafiscalsaida.CodCliente)
                            LEFT JOIN alid005
                                 ON alid005.Cod = IIf(IsNull(tblcliente.CodCidade), 0, CLng(tblcliente.CodCidade))
                        WHERE
                            notafiscalsaida.Modelo = '55'
                            AND notafiscalsaida.Status Like 'Autoriza%'"
            ' A positive invoice number is the only filter applied; the date and customer filters
            ' are used only when NumeroNF is zero or less.
            If NumeroNF > 0 Then
                sSQL = sSQL & " and CodNota=" & NumeroNF
            Else
                ' Both dates must be non-empty or no date filter is added. CDate parses them in
                ' the current culture, and the # month-first literal matches Access date syntax.
                If DataI.Length > 0 And DataF.Length > 0 Then
                    sSQL = sSQL & " and (Emissao between #" & Format(CDate(DataI), "MM\/dd\/yyyy") & "# and #" & Format(CDate(DataF), "MM\/dd\/yyyy") & "#)"
                End If

                If Cliente.Length > 0 Then
                    ' Each single quote in the search text is doubled so it stays inside the
                    ' quoted LIKE pattern.
                    sSQL = sSQL & " and notafiscalsaida.NomeCliente like '%" & Cliente.Replace("'", "''") & "%'"
                End If
            End If

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' Falls back to Utilitarios.NomeProjeto when no shared project name has been set.
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)

            Dim drRead As IDataReader = ClAcesso.ObtemDataRead(sSQL, False)
            Try
            Dim item As New NFe
            While drRead.Read
                item = New NFe
                ' CInt, CDate and CDec throw on DBNull, so these columns must be filled. The
                ' columns read with ToString, including the left-joined IBGE codes, become empty
                ' strings when null.
                item.Id = CInt(drRead("Codigo"))
                item.NumeroNF = CInt(drRead("CodNota"))
                item.Emissao = CDate(drRead("Emissao"))
                item.CodCliente = CInt(drRead("CodCliente"))
                item.ChaveAcesso = drRead("ChaveAcesso").ToString
                item.ValorTotal = CDec(drRead("ValorTotalNota"))


                item.NomeCliente = drRead("NomeCliente").ToString
                item.Cidade = drRead("Cidade").ToString
                item.UF = drRead("UF").ToString
                item.IBGE_Cidade = drRead("CodigoIBGEMunicipio").ToString
                item.IBGE_Estado = drRead("CodigoIBGEEstado").ToString
                oLista.Add(item)
            End While

            Finally
                ' The reader is closed even if mapping a row throws.
                drRead.Close()
            End Try

        Catch ex As Exception
            ' Rethrows the original exception with its stack trace intact.
            Throw
        End Try
        Return oLista

    End Function

#End Region


End Class
