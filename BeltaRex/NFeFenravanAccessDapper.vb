' Searches authorized output invoices with modelo '55' in an OleDb database through AdoBase's
' Dapper query, mapping each row dictionary into a Percistencia.NFe. The SQL uses IIf, IsNull,
' CLng and parenthesized joins, and values travel as positional ? parameters. The connection and
' transaction come from FabricaNfeDapper. Failures raise AdoCliente_Erro and are then rethrown.
Imports System.Data.OleDb
Imports System.Linq
Imports BeltaRex.Percistencia

Public Class NFeFenravanAccessDapper
    Inherits AdoBase
    Implements INFe
    Public Event AdoCliente_Erro(ByVal Descricao As String)
    ''' <summary>
    ''' Field initializers copy the UtilNFe globals when the instance is built, so later changes to
    ''' the globals do not reach these fields.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String = UtilNFe.Gl_NomeProjeto
    Protected ReadOnly SistemaImplementado As String = UtilNFe.Gl_SistemaImplementado
    Private ReadOnly TipoBase As AcessoDados.AcessoAdoNet.TipodoBanco = AcessoDados.AcessoAdoNet.TipodoBanco.SQLServer

    Public Sub New(conn As OleDbConnection, transaction As OleDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    Public Function Pesquisa_NFe(NumeroNF As Integer, DataI As String, DataF As String, Cliente As String) As List(Of Percistencia.NFe) _
        Implements INFe.Pesquisa_NFe
        Dim L As New List(Of BeltaRex.Percistencia.NFe)()

        Try

            Dim sSql As String = "SELECT notafiscalsaida.Codigo, notafiscalsaida.CodNota, notafiscalsaida.Emissao, notafiscalsaida.CodCliente, notafiscalsaida.ChaveAcesso, notafiscalsaida.ValorTotalNota, notafiscalsaida.NomeCliente, " & _
                             "tblcliente.Cidade, tblcliente.UF, alid005.CodigoIBGEMunicipio, alid005.CodigoIBGEEstado " & _
                             "FROM (notafiscalsaida INNER JOIN tblcliente ON tblcliente.CodCliente = notafiscalsaida.CodCliente) LEFT JOIN alid005 ON alid005.Cod = IIf(IsNull(tblcliente.CodCidade), 0, CLng(tblcliente.CodCidade)) " & _
                             "WHERE notafiscalsaida.Modelo = '55' AND notafiscalsaida.Status Like 'Autoriza%'"

            Dim p As New Dapper.DynamicParameters()
            ' A positive invoice number overrides the other filters. With 0 or less, the date and
            ' client filters combine, and with neither filter set every authorized invoice is
            ' returned.
            If NumeroNF > 0 Then
                sSql += " and CodNota=?"
                p.Add("CodNota", NumeroNF)
            Else
                ' And evaluates both sides, so DataI and DataF must not be Nothing. The range
                ' applies only when both are non-empty, and CDate parses them with the current
                ' culture.
                If DataI.Length > 0 And DataF.Length > 0 Then
                    ' OleDb binds ? markers by position, so the Add calls must follow the marker
                    ' order: dates first, then client.
                    sSql += " and (Emissao between ? and ?)"
                    p.Add("DataI", CDate(DataI))
                    p.Add("DataF", CDate(DataF))
                End If
                If Cliente.Length > 0 Then
                    sSql += " and notafiscalsaida.NomeCliente like ?"
                    ' Cliente "ABC" becomes "%ABC%", which matches any name containing ABC.
                    p.Add("Cliente", "%" & Cliente & "%")
                End If

            End If

            sSql = UtilNFe.AcertaSql(sSql, TipoBase)

            Dim v As IEnumerable(Of IDictionary(Of String, Object)) = Me.Query(Of IDictionary(Of String, Object))(sSql, p)
            If Not v Is Nothing Then

                For Each item As IDictionary(Of String, Object) In v

                    Dim n As BeltaRex.Percistencia.NFe = New BeltaRex.Percistencia.NFe()
                    With n
                        .Id = UtilNFe.GetValorInteiro(item, "Codigo")
                        .NumeroNF = UtilNFe.GetValorInteiro(item, "CodNota")
                        .Emissao = CDate(UtilNFe.GetValor(item, "Emissao"))
                        .CodCliente = UtilNFe.GetValorInteiro(item, "CodCliente")
                        .ChaveAcesso = UtilNFe.GetValorString(item, "ChaveAcesso")
                        .ValorTotal = UtilNFe.GetValorDecimal(item, "ValorTotalNota")
                        .NomeCliente = UtilNFe.GetValorString(item, "NomeCliente")
                        .Cidade = UtilNFe.GetValorString(item, "Cidade")
                        .UF = UtilNFe.GetValorString(item, "UF")
                        .IBGE_Cidade = UtilNFe.GetValorString(item, "CodigoIBGEMunicipio")
                        .IBGE_Estado = UtilNFe.GetValorString(item, "CodigoIBGEEstado")
                    End With
                    L.Add(n)
                Next
            End If
        Catch ex As Exception
            RaiseEvent AdoCliente_Erro(ex.Message)
            ' Throw keeps the original stack trace, so unlike NFeFenravanDapper the caller sees
            ' the failure after the event fires.
            Throw
        End Try
        Return L
    End Function

End Class
