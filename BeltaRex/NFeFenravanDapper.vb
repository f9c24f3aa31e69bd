' Runs the same invoice search as the OleDb variant, written in SQL Server syntax with named @
' parameters, through AdoBase's Dapper query on the connection FabricaNfeDapper hands over. Each
' row dictionary is mapped into a Percistencia.NFe. Failures raise AdoCliente_Erro and are
' swallowed, so callers receive a partial or empty list instead of an exception.
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Linq
Imports BeltaRex.Percistencia


Public Class NFeFenravanDapper
    Inherits AdoBase
    Implements INFe
    Public Event AdoCliente_Erro(ByVal Descricao As String)
    Protected ReadOnly GlNomeProjeto As String = UtilNFe.Gl_NomeProjeto
    Protected ReadOnly SistemaImplementado As String = UtilNFe.Gl_SistemaImplementado

    ''' <summary>
    ''' Both arguments may be Nothing and go straight to AdoBase. The factory passes Nothing for the
    ''' transaction when the caller's transaction is not a DbTransaction.
    ''' </summary>
    Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing)
        MyBase.New(conn, transaction)

    End Sub

    Public Function Pesquisa_NFe(NumeroNF As Integer, DataI As String, DataF As String, Cliente As String) As List(Of Percistencia.NFe) _
        Implements INFe.Pesquisa_NFe
        Dim L As New List(Of BeltaRex.Percistencia.NFe)()

        Try

            Dim sSql As String = "select Codigo,CodNota,Emissao,notafiscalsaida.CodCliente,ChaveAcesso,ValorTotalNota," & _
                                 "notafiscalsaida.NomeCliente,tblcliente.Cidade,tblcliente.UF,TblCidade.CodigoIBGEMunicipio," & _
                                 "TblCidade.CodigoIBGEEstado" & _
                                 " From notafiscalsaida(nolock) inner join tblcliente(nolock) on tblcliente.CodCliente=notafiscalsaida.CodCliente" & _
                                 " outer apply " & _
                                 "(Select * from alid005 where Cod=ISNULL(CAST(tblcliente.CodCidade AS INT), 0)) as TblCidade" & _
                                 " where modelo='55' and notafiscalsaida.status like 'Autoriza%'"

            Dim p As New Dapper.DynamicParameters()
            ' A positive number overrides dates and client. Otherwise each filter is appended on
            ' its own, and with none the whole authorized set is returned.
            If NumeroNF > 0 Then
                ' Named @ markers match the names passed to Add, so the order of the Add calls
                ' does not carry meaning here.
                sSql += " and CodNota=@NumeroNF"
                p.Add("@NumeroNF", NumeroNF)
            Else
                ' Both date strings must be non-Nothing, because And does not short-circuit. CDate
                ' uses the current culture, and BETWEEN includes both ends.
                If DataI.Length > 0 And DataF.Length > 0 Then
                    sSql += " and (Emissao between @DataI and @DataF)"
                    p.Add("@DataI", CDate(DataI))
                    p.Add("@DataF", CDate(DataF))
                End If
                If Cliente.Length > 0 Then
                    sSql += " and notafiscalsaida.NomeCliente like @Cliente"
                    ' "ABC" becomes "%ABC%". Any % or _ typed in Cliente also acts as a LIKE
                    ' wildcard.
                    p.Add("@Cliente", "%" & Cliente & "%")
                End If

            End If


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
            ' Nothing is rethrown, so a failure while mapping leaves L with only the rows added
            ' before it, and the caller learns of the error only through the event.
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return L
    End Function

End Class
