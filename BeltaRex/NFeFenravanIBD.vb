' Builds invoice search objects that work through the AcessoDados layer rather than Dapper.
' FabricaNfe chooses between NFeFenravanAccess and NFeFenravan from the shared system name and the
' connection string text, passing the current UtilNFe globals to their constructors. NFeFenravan
' builds SQL Server text with literal values, reads it with a data reader and maps each row into a
' Percistencia.NFe. It reports failures through AdoCliente_Erro.
Imports BeltaRex.Percistencia

Public MustInherit Class FabricaNfe
    Public Shared Function CriaNfe(Optional ByVal ConnectionString As String = "") As INFe
        Dim NFeRepository As INFe = Nothing

        ' Gl_SistemaImplementado must be set, because ToUpper throws on Nothing. Only "FENRAVAN"
        ' yields an object, and every other value returns Nothing.
        Dim s As String = UtilNFe.Gl_SistemaImplementado.ToUpper
        Select Case s
            Case "FENRAVAN"

                ' The default "" contains no "OLEDB", so a call without a connection string gets
                ' NFeFenravan. Passing Nothing here makes IndexOf throw.
                If ConnectionString.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    NFeRepository = New NFeFenravanAccess(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
                Else
                    NFeRepository = New NFeFenravan(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
                End If

            Case "FENROTRO"
            Case "QUALATOR"
        End Select
        Return NFeRepository
    End Function
End Class

Public Class NFeFenravan
    Implements INFe
    Private ClAcesso As AcessoDados.AcessoDadosST
    Public Event AdoCliente_Erro(ByVal Descricao As String)

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Blank arguments keep the current globals. Non-blank ones overwrite the shared UtilNFe values
    ''' for every other user before the read-only fields copy them.
    ''' </summary>
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub


    Public Function Pesquisa_NFe(NumeroNF As Integer, DataI As String, DataF As String, Cliente As String) As List(Of Percistencia.NFe) _
        Implements INFe.Pesquisa_NFe
        Dim L As New List(Of BeltaRex.Percistencia.NFe)()

        Try
            Dim Sql As String = ""
            Sql = "select Codigo,CodNota,Emissao,notafiscalsaida.CodCliente,ChaveAcesso,ValorTotalNota,"
            Sql += "notafiscalsaida.NomeCliente,tblcliente.Cidade,tblcliente.UF,TblCidade.CodigoIBGEMunicipio,"
            Sql += "TblCidade.CodigoIBGEEstado"
            Sql += " From notafiscalsaida(nolock) inner join tblcliente(nolock) on tblcliente.CodCliente=notafiscalsaida.CodCliente"
            Sql += " outer apply "
            Sql += "(Select * from alid005 where Cod=ISNULL(CAST(tblcliente.CodCidade AS INT), 0)) as TblCidade"
            Sql += " where modelo='55' and notafiscalsaida.status like 'Autoriza%'"
            If NumeroNF > 0 Then
                ' The integer is concatenated directly: 42 gives " and CodNota=42".
                Sql += " and CodNota=" & NumeroNF
            Else
                If DataI.Length > 0 And DataF.Length > 0 Then
                    ' Both strings are parsed by CDate under the current culture and rewritten as
                    ' yyyy-MM-dd text, so the server receives a fixed year-month-day form whatever
                    ' the input format.
                    Sql += " and (Emissao between '" &
                        Format(CDate(DataI), "yyyy-MM-dd") & "' and '" &
                        Format(CDate(DataF), "yyyy-MM-dd") & "')"
                End If
                If Cliente.Length > 0 Then
                    ' Doubling single quotes keeps the name inside the literal: "D'ABC" becomes
                    ' '%D''ABC%'.
                    Sql += " and notafiscalsaida.NomeCliente like '%" & Cliente.Replace("'", "''") & "%'"
                End If

            End If
            ' A connection object is fetched on every call and stored in ClAcesso, replacing any
            ' earlier one.
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
            Dim Leitor As IDataReader = ClAcesso.ObtemDataRead(Sql, False)
            ' Finally closes the reader whether the loop ends normally or a conversion throws, and
            ' the outer Catch then handles the exception.
            Try
            Dim Nota As New BeltaRex.Percistencia.NFe()
            While Leitor.Read()
                Nota = New BeltaRex.Percistencia.NFe()
                ' A null column makes CInt or CDec throw. The Catch then raises the event and
                ' returns the rows read so far.
                Nota.Id = CInt(Leitor("Codigo"))
                Nota.NumeroNF = CInt(Leitor("CodNota"))
                Nota.Emissao = CDate(Leitor("Emissao"))
                Nota.CodCliente = CInt(Leitor("CodCliente"))
                Nota.ChaveAcesso = Leitor("ChaveAcesso").ToString()
                Nota.ValorTotal = CDec(Leitor("ValorTotalNota"))
                Nota.NomeCliente = Leitor("NomeCliente").ToString()
                Nota.Cidade = Leitor("Cidade").ToString()
                Nota.UF = Leitor("UF").ToString()
                Nota.IBGE_Cidade = Leitor("CodigoIBGEMunicipio").ToString()
                Nota.IBGE_Estado = Leitor("CodigoIBGEEstado").ToString()
                L.Add(Nota)
            End While
            Finally
                Leitor.Close()
            End Try

        Catch ex As Exception
            ' The exception is not rethrown, so the caller receives the notes added before the
            ' error, or an empty list.
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return L
    End Function

End Class
