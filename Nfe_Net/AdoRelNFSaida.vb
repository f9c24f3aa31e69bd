' Builds reports over invoice headers (NotaFiscalSaida) and their item lines (dadosNfSaida).
' ListaRanck totals quantity and value per product, ListaNotas returns headers through CriaLista,
' and ListaProdutosResumo and ListaProdutos return item lines through CriaListaProdutos. Each
' public method clears Erro, assembles its filter in the shared StrWhere by adding " and" only
' when a condition already exists, then calls ClUtil.IniciaBase before ClAcesso.ObtemDataset. On
' any exception a method returns the list it has so far, with Erro set.
Imports System.Data.SqlClient

Public Class AdoRelNFSaida

    ''' <summary>
    ''' DataSet last fetched; each query replaces it.
    ''' </summary>
    Dim Dr As DataSet
    Property Erro As String

    ''' <summary>
    ''' Returns one entry per product, aggregated across all matching notes; cancelled notes are
    ''' always excluded.
    ''' </summary>
    Function ListaRanck(Optional ByVal DataI As String = "", Optional ByVal DataF As String = "",
                              Optional ByVal CodCliente As Long = 0) As List(Of RelNFSaidaProdutos)
        Dim obj As New List(Of RelNFSaidaProdutos)

        Try
            Erro = ""

            Dim strAuxSql As String = " GROUP BY dadosNfSaida.codproduto, dadosNfSaida.nomeproduto"


            ' Each line's value is quantidade*valorunitario plus frete, Seguro and despAcessorias
            ' minus desconto, summed per product; for example 2 units at 10 with frete 1 and
            ' desconto 3 gives 18.
            StrSql = "SELECT dadosNfSaida.codproduto, dadosNfSaida.nomeproduto, Sum(dadosNfSaida.quantidade) AS SomaDequantidade, Sum(([quantidade]*[valorunitario])+[frete]+[dadosNfSaida].[Seguro]+[despAcessorias]-[dadosNfSaida].[desconto]) AS SomaDevalortotal"
            StrSql += " FROM NotaFiscalSaida INNER JOIN dadosNfSaida On NotaFiscalSaida.codigo = dadosNfSaida.Codnota"

            ' Starting with the status condition means StrWhere is never empty here, so the WHERE
            ' clause is always added and later filters always get an " and".
            StrWhere = "status<>'CANCELADA'"

            ' The date range applies only when both bounds parse as dates, and one bound alone is
            ' ignored. Format puts the month first, and the escaped slashes stay literal whatever
            ' the culture's date separator.
            If IsDate(DataI) And IsDate(DataF) Then
                If StrWhere.Length > 0 Then StrWhere += " and"
                StrWhere += "  NotaFiscalSaida.emissao Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# and #" & Format(CDate(DataF), "MM\/dd\/yy") & "#"
            End If


            ' Zero or a negative CodCliente means all customers.
            If CodCliente > 0 Then
                If StrWhere.Length > 0 Then StrWhere += " and"
                StrWhere += " NotaFiscalSaida.CodCLIENTE=" & CodCliente
            End If

            If StrWhere.Length > 0 Then StrSql &= " Where " & StrWhere
            StrSql += strAuxSql

            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")

            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim lc As New RelNFSaidaProdutos
                lc.codproduto = Dr.Tables(0).Rows(i)("codproduto")
                lc.nomeproduto = Dr.Tables(0).Rows(i)("nomeproduto")
                lc.quantidade = Dr.Tables(0).Rows(i)("SomaDequantidade")
                lc.valortotal = Dr.Tables(0).Rows(i)("SomaDevalortotal")

                ' Unit price is derived as total over quantity rounded to 3 places, e.g. 100 / 3
                ' gives 33.333; a quantity that is not positive yields 0.
                lc.valorunitario = Math.Round(IIf(lc.quantidade > 0, lc.valortotal / lc.quantidade, 0), 3)
                ' Aggregated rows span several notes, so no single note code applies and 0 is
                ' stored.
                lc.CodigoNota = 0

                obj.Add(lc)
            Next

        Catch ex As Exception
            Erro = ex.Message

        End Try

        Return obj

    End Function

    ''' <summary>
    ''' Returns invoice headers filtered by note code, emission range and customer. StatusNota
    ''' defaults to Transmitida, which keeps every note not marked CANCELADA; Cancelada keeps only
    ''' those.
    ''' </summary>
    Function ListaNotas(Optional ByVal codnota As String = "",
                               Optional ByVal DataI As String = "", Optional ByVal DataF As String = "",
                              Optional ByVal CodCliente As Long = 0,
                               Optional StatusNota As Status = Status.Transmitida) As List(Of RelNFSaidaCabecalho)
        Dim obj As New List(Of RelNFSaidaCabecalho)
        Try
            Erro = ""
            StrWhere = ""
            StrSql = "SELECT * FROM NotaFiscalSaida"

            If codnota.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere += " and "
                ' An empty codnota adds no filter; otherwise it is matched as quoted text with
                ' embedded quotes doubled.
                StrWhere &= " codnota='" & Replace(codnota, "'", "''") & "'"
            End If

            If IsDate(DataI) And IsDate(DataF) Then
                If StrWhere.Length > 0 Then StrWhere += " and "
                StrWhere &= " emissao Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# and " _
                            & "#" & Format(CDate(DataF), "MM\/dd\/yy") & "#"
            End If


            If CodCliente > 0 Then
                If StrWhere.Length > 0 Then StrWhere += " and "
                StrWhere &= "CodCLIENTE=" & CodCliente
            End If

            ' Either Status value adds one condition, so even a call with no other filter still
            ' excludes cancelled notes by default.
            Select Case StatusNota

                Case Status.Transmitida
                    If StrWhere.Length > 0 Then StrWhere += " and "
                    StrWhere &= "status<>'CANCELADA'"
                Case Status.Cancelada
                    If StrWhere.Length > 0 Then StrWhere += " and "
                    StrWhere &= "status='CANCELADA'"
            End Select



            ' With no condition the select returns every header.
            If StrWhere.Length > 0 Then
                StrSql &= " where " & StrWhere
            End If
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            obj = CriaLista(Dr)
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return obj

    End Function
    ''' <summary>
    ''' Maps each header row; Emissao goes through CDate and the other columns are assigned as
    ''' stored, so a DBNull in them ends the loop with the rows read so far and sets Erro.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of RelNFSaidaCabecalho)
        Dim ListaGenerica As New List(Of RelNFSaidaCabecalho)

        Try
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim lc As New RelNFSaidaCabecalho
                lc.codigo = Dr.Tables(0).Rows(i)("codigo")
                lc.codnota = Dr.Tables(0).Rows(i)("codnota")
                lc.natureza = Dr.Tables(0).Rows(i)("natureza")
                lc.emissao = CDate(Dr.Tables(0).Rows(i)("Emissao"))
                lc.codcliente = Dr.Tables(0).Rows(i)("codcliente")
                lc.NomeCliente = Dr.Tables(0).Rows(i)("NomeCliente")
                lc.DESCONTO = Dr.Tables(0).Rows(i)("DESCONTO")
                lc.VALORICMS = Dr.Tables(0).Rows(i)("VALORICMS")
                lc.valoricmssubst = Dr.Tables(0).Rows(i)("valoricmssubst")
                lc.valorfrete = Dr.Tables(0).Rows(i)("valorfrete")
                lc.outrasdespacessorias = Dr.Tables(0).Rows(i)("outrasdespacessorias")
                lc.valortotalipi = Dr.Tables(0).Rows(i)("valortotalipi")
                lc.valortotalproduto = Dr.Tables(0).Rows(i)("valortotalproduto")
                lc.valortotalnota = Dr.Tables(0).Rows(i)("valortotalnota")
                ListaGenerica.Add(lc)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaGenerica
    End Function

    ''' <summary>
    ''' Returns item lines joined to their note's header, using the same filters and status rule as
    ''' ListaNotas, sorted by product name.
    ''' </summary>
    Function ListaProdutosResumo(Optional ByVal codnota As String = "",
                                    Optional ByVal DataI As String = "", Optional ByVal DataF As String = "",
                                   Optional ByVal CodCliente As Long = 0,
                                    Optional StatusNota As Status = Status.Transmitida) As List(Of RelNFSaidaProdutos)
        Dim obj As New List(Of RelNFSaidaProdutos)
        Try
            Erro = ""


            ' Header columns are selected beside dadosNfSaida.* so each line row carries its
            ' note's emission, code, status, number and customer.
            StrSql = "SELECT dadosNfSaida.*, NotaFiscalSaida.emissao, NotaFiscalSaida.codnota, NotaFiscalSaida.status, NotaFiscalSaida.NUMNF, NotaFiscalSaida.CLIENTE"
            StrSql += " FROM NotaFiscalSaida INNER JOIN dadosNfSaida On NotaFiscalSaida.codigo = dadosNfSaida.codnota"

            StrWhere = ""
            If codnota.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere += " And"
                StrWhere += "  NotaFiscalSaida.codnota='" & Replace(codnota, "'", "''") & "'"
            End If

            If IsDate(DataI) And IsDate(DataF) Then
                If StrWhere.Length > 0 Then StrWhere += " and"
                StrWhere += "  NotaFiscalSaida.emissao Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# and #" & Format(CDate(DataF), "MM\/dd\/yy") & "#"
            End If


            If CodCliente > 0 Then
                If StrWhere.Length > 0 Then StrWhere += " and"
                StrWhere += " NotaFiscalSaida.CodCLIENTE=" & CodCliente
            End If

            Select Case StatusNota
                Case Status.Transmitida
                    If StrWhere.Length > 0 Then StrWhere += " and "
                    StrWhere += "status<>'CANCELADA'"

                Case Status.Cancelada
                    If StrWhere.Length > 0 Then StrWhere += " and "
                    StrWhere += "NotaFiscalSaida.status='CANCELADA'"
            End Select

            ' ORDER BY is attached only together with WHERE; since either Status value always adds
            ' a condition, results come sorted.
            If StrWhere.Length > 0 Then StrSql &= " Where " & StrWhere & " order by nomeproduto"
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            obj = CriaListaProdutos(Dr)
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return obj

    End Function

    ''' <summary>
    ''' Returns the item lines of one note by its codnota, or every line in the table when CodNota
    ''' is empty; the note's status is not checked.
    ''' </summary>
    Function ListaProdutos(Optional ByVal CodNota As String = "") As List(Of RelNFSaidaProdutos)
        Dim obj As New List(Of RelNFSaidaProdutos)
        Try
            Erro = ""

            StrWhere = ""
            StrSql = "SELECT * FROM dadosNfSaida"

            If CodNota.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere += " and"
                StrWhere &= " codnota='" & Replace(CodNota, "'", "''") & "'"
            End If


            ' The condition already starts with a space, giving " where codnota='...'".
            If StrWhere.Length > 0 Then StrSql &= " where" & StrWhere

            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            obj = CriaListaProdutos(Dr)
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return obj

    End Function
    ''' <summary>
    ''' Like CriaLista, a failing row ends the loop, sets Erro and returns the rows read so far.
    ''' </summary>
    Private Function CriaListaProdutos(ByVal Dr As DataSet) As List(Of RelNFSaidaProdutos)
        Dim ListaGenerica As New List(Of RelNFSaidaProdutos)

        Try
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim lc As New RelNFSaidaProdutos

                ' Only product code, name, quantity, unit price and line total are read;
                ' CodigoNota is not set here.
                lc.codproduto = Dr.Tables(0).Rows(i)("codproduto")
                lc.nomeproduto = Dr.Tables(0).Rows(i)("nomeproduto")
                lc.quantidade = Dr.Tables(0).Rows(i)("quantidade")
                lc.valorunitario = Dr.Tables(0).Rows(i)("valorunitario")
                lc.valortotal = Dr.Tables(0).Rows(i)("valortotal")

                ListaGenerica.Add(lc)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaGenerica
    End Function

    ''' <summary>
    ''' Chooses the status condition in ListaNotas and ListaProdutosResumo: Transmitida selects
    ''' notes not cancelled, Cancelada selects cancelled ones.
    ''' </summary>
    Enum Status
        Transmitida
        Cancelada
    End Enum
End Class
