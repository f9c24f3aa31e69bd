' Reads, inserts, updates and deletes rows of tblNotaFiscalEntrada by building SQL text and
' handing it to ClAcesso, always after calling ClUtil.IniciaBase. Lista assembles an optional
' WHERE clause and an ORDER BY, fetches a DataSet and passes it to CriaLista, which maps each row
' to a NotaFiscalEntrada. Incluir, Alterar and Excluir each build one statement and return True
' only when ExecutaSql reports a positive row count. Text values pass through TrataAspas, decimals
' have their commas swapped for dots, and dates are written as #MM/dd/yyyy# literals. StrSql,
' StrWhere and StrClassificacao are not declared in these methods, so each method resets them
' before building its statement.
Imports System.Data.SqlClient
Imports AcessoDados


Public Class AdoNotaFiscalEntrada

    ''' <summary>
    ''' Holds the DataSet from the most recent Lista call; it is overwritten on every call.
    ''' </summary>
    Dim Dr As DataSet
    ''' <summary>
    ''' Set only by CriaLista when row mapping throws; the other methods leave it unchanged.
    ''' </summary>
    Public Property Erro As String


    ''' <summary>
    ''' Codigo and CodFornecedor default to 0 and Desc to False, so a filter applies only when a
    ''' positive code, a non-empty Documento or two valid dates are given. Example: Codigo=5 and
    ''' Documento="12" gives "Select * from tblNotaFiscalEntrada where CodNFE=5 and NumNFE='12'
    ''' order by CodNFE".
    ''' </summary>
    Public Function Lista(Optional Codigo As Long = Nothing, Optional DataI As String = "", Optional DataF As String = "", Optional Documento As String = "", Optional CodFornecedor As Integer = Nothing, Optional Desc As Boolean = Nothing) As List(Of NotaFiscalEntrada)
        Dim Lst As New List(Of NotaFiscalEntrada)

        Try

            ' StrWhere outlives this call, so clearing it first keeps an earlier call's conditions
            ' out of this query.
            StrWhere = ""
            StrSql = "Select * from tblNotaFiscalEntrada"

            If Codigo > 0 Then
                StrWhere = " CodNFE=" & Codigo
            End If

            ' Both dates must parse. A single valid date adds no range at all. The escaped slash
            ' stays literal whatever the culture's date separator is, and the filter uses a
            ' two-digit year.
            If IsDate(DataI) And IsDate(DataF) Then
                ' Each later condition checks the length and adds " and" only when a condition
                ' already exists, so the clause never starts with a connector.
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " (Emissao Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# and #" & Format(CDate(DataF), "MM\/dd\/yy") & "#)"
            End If

            If Documento.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " NumNFE='" & TrataAspas(Documento) & "'"
            End If
            If CodFornecedor > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " CodFornec=" & CodFornecedor
            End If

            ' The " where" keyword is added only when at least one filter was built. With no
            ' filters, every row is returned.
            If StrWhere.Length > 0 Then
                StrSql &= " where" & StrWhere
            End If

            ' The ordering is always by CodNFE. Desc only switches it to descending.
            StrClassificacao = " order by CodNFE"
            If Desc Then
                StrClassificacao &= " desc"
            End If
            StrSql &= StrClassificacao
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql)

            ' Any exception raised before this point lands in the empty Catch, and the method
            ' returns the empty list created at the top.
            Lst = CriaLista(Dr)

        Catch ex As Exception
        End Try

        Return (Lst)
    End Function


    ''' <summary>
    ''' Maps rows positionally from the first table of the DataSet and returns whatever was added,
    ''' even if a later row fails.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of NotaFiscalEntrada)
        Dim Lst As New List(Of NotaFiscalEntrada)
        Dim Entidade As NotaFiscalEntrada
        Try
            ' Only Tables(0) is read. An empty result table produces an empty list.
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1 Step 1
                Entidade = New NotaFiscalEntrada
                ' These columns are assigned without an IsDBNull check. A DBNull value in one of
                ' them throws, the Catch records the message in Erro, and the list keeps the rows
                ' completed before it.
                Entidade.CodNFE = Dr.Tables(0).Rows(i).Item("CodNFE")
                Entidade.Entrada = Dr.Tables(0).Rows(i).Item("Entrada")
                Entidade.Emissao = Dr.Tables(0).Rows(i).Item("Emissao")
                Entidade.CodFornec = Dr.Tables(0).Rows(i).Item("CodFornec")
                Entidade.NumNFE = Dr.Tables(0).Rows(i).Item("NumNFE")
                Entidade.Serie = Dr.Tables(0).Rows(i).Item("Serie")
                Entidade.CodFiscal = Dr.Tables(0).Rows(i).Item("CodFiscal")
                ' IIf evaluates both branches. This does not throw here, because DBNull.ToString
                ' returns an empty string. Null numeric columns become 0, and the text columns
                ' from MODELO onward become Nothing.
                Entidade.Frete = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("Frete")), 0, Dr.Tables(0).Rows(i).Item("Frete").ToString)
                Entidade.OutrasDesp = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("OutrasDesp")), 0, Dr.Tables(0).Rows(i).Item("OutrasDesp").ToString)
                Entidade.Seguro = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("Seguro")), 0, Dr.Tables(0).Rows(i).Item("Seguro").ToString)
                Entidade.BaseCalcIcms = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("BaseCalcIcms")), 0, Dr.Tables(0).Rows(i).Item("BaseCalcIcms").ToString)
                Entidade.Icms = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("Icms")), 0, Dr.Tables(0).Rows(i).Item("Icms").ToString)
                Entidade.BaseCalcSIcms = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("BaseCalcSIcms")), 0, Dr.Tables(0).Rows(i).Item("BaseCalcSIcms").ToString)
                Entidade.SubIcms = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("SubIcms")), 0, Dr.Tables(0).Rows(i).Item("SubIcms").ToString)
                Entidade.ValorIpi = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("ValorIpi")), 0, Dr.Tables(0).Rows(i).Item("ValorIpi").ToString)
                Entidade.TotalMerc = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("TotalMerc")), 0, Dr.Tables(0).Rows(i).Item("TotalMerc").ToString)
                Entidade.MODELO = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("MODELO")), Nothing, Dr.Tables(0).Rows(i).Item("MODELO").ToString)
                Entidade.OPERACAO = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("OPERACAO")), Nothing, Dr.Tables(0).Rows(i).Item("OPERACAO").ToString)
                Entidade.VOLUMES = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("VOLUMES")), Nothing, Dr.Tables(0).Rows(i).Item("VOLUMES").ToString)
                Entidade.MARCA = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("MARCA")), Nothing, Dr.Tables(0).Rows(i).Item("MARCA").ToString)
                Entidade.Especie = Dr.Tables(0).Rows(i).Item("Especie")
                Entidade.Finalizado = Dr.Tables(0).Rows(i).Item("Finalizado")
                Entidade.Desconto = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("Desconto")), 0, Dr.Tables(0).Rows(i).Item("Desconto"))
                Entidade.CFOP = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("CFOP")), Nothing, Dr.Tables(0).Rows(i).Item("CFOP").ToString)
                Entidade.Sintegra = Dr.Tables(0).Rows(i).Item("Sintegra")
                Entidade.Filial = Dr.Tables(0).Rows(i).Item("Filial")
                Entidade.ChaveAcesso = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("ChaveAcesso")), Nothing, Dr.Tables(0).Rows(i).Item("ChaveAcesso"))
                Entidade.ProtocoloAutorizacao = IIf(IsDBNull(Dr.Tables(0).Rows(i).Item("ProtocoloAutorizacao")), Nothing, Dr.Tables(0).Rows(i).Item("ProtocoloAutorizacao"))
                Lst.Add(Entidade)
            Next
        Catch ex As Exception
            ' This is the only place Erro is set, so callers can compare it after Lista to detect
            ' a partial mapping.
            Me.Erro = ex.Message
        End Try
        Return (Lst)
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value fits inside a quoted SQL literal. For example, O'Brien
    ''' becomes O''Brien. Nothing becomes an empty string.
    ''' </summary>
    Private Function TrataAspas(Valor As String) As String
        If Valor Is Nothing Then
            Return ""
        End If
        Return Valor.Replace("'", "''")
    End Function

    Public Function Incluir(ByVal LcNotaFiscalEntrada As NotaFiscalEntrada) As Boolean

        Dim Executou As Boolean = False

        Try

            ' Values are appended positionally, so each one must stay in the same order as this
            ' column list. A new column needs both a name here and a value at the matching
            ' position below.
            StrSql = "Insert into tblNotaFiscalEntrada (Entrada,Emissao,CodFornec,NumNFE,Especie,Serie,CodFiscal,Frete,OutrasDesp,Seguro,BaseCalcIcms,Icms,BaseCalcSIcms,SubIcmsE,ValorIpiE,SubIcms,ValorIpi,NumParcelas,PrimeiraParc,Intervalo,FormaPag,TotalMerc,TotalNFE,BaseCalcIcmsE,IcmsE,TotalMercE,TotalNFEE,MODELO,OPERACAO,VOLUMES,MARCA,DiferencaICMS,DiferencaICMSE,MeiaNota,Finalizado,PercDesconto,Desconto,Indice,CFOP,Sintegra,Filial,ChaveAcesso,ProtocoloAutorizacao) values("
            ' The escaped slashes keep the date as MM/dd/yyyy no matter which culture is current.
            ' For example, 5 March 2021 is written as #03/05/2021#.
            StrSql &= "#" & Format(LcNotaFiscalEntrada.Entrada, "MM\/dd\/yyyy") & "#,"
            StrSql &= "#" & Format(LcNotaFiscalEntrada.Emissao, "MM\/dd\/yyyy") & "#,"
            StrSql &= LcNotaFiscalEntrada.CodFornec & ","
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.NumNFE) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.Especie) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.Serie) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.CodFiscal) & "',"
            ' Frete, OutrasDesp and Seguro go through TrataAspas, so they are implicitly converted
            ' to strings and inserted as quoted text.
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.Frete) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.OutrasDesp) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.Seguro) & "',"
            ' BaseCalcIcms and BaseCalcSIcms are concatenated without the comma-to-dot swap, so
            ' they keep the current culture's decimal separator.
            StrSql &= LcNotaFiscalEntrada.BaseCalcIcms & ","
            ' Swaps the culture's decimal comma for a dot. For example, 12,5 becomes 12.5.
            StrSql &= LcNotaFiscalEntrada.Icms.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.BaseCalcSIcms & ","
            StrSql &= LcNotaFiscalEntrada.SubIcmsE.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.ValorIpiE.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.SubIcms.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.ValorIpi.ToString.Replace(",", ".") & ","
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.NumParcelas) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.PrimeiraParc) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.Intervalo) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.FormaPag) & "',"
            StrSql &= LcNotaFiscalEntrada.TotalMerc.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.TotalNFE.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.BaseCalcIcmsE.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.IcmsE.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.TotalMercE.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.TotalNFEE.ToString.Replace(",", ".") & ","
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.MODELO) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.OPERACAO) & "',"
            StrSql &= LcNotaFiscalEntrada.VOLUMES.ToString.Replace(",", ".") & ","
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.MARCA) & "',"
            StrSql &= LcNotaFiscalEntrada.DiferencialCMS.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.DiferencialCMSE.ToString.Replace(",", ".") & ","
            ' Concatenating these values inserts their default string form directly into the
            ' statement, without quotes.
            StrSql &= LcNotaFiscalEntrada.MeiaNota & ","
            StrSql &= LcNotaFiscalEntrada.Finalizado & ","
            StrSql &= LcNotaFiscalEntrada.PercDesconto.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.Desconto.ToString.Replace(",", ".") & ","
            StrSql &= LcNotaFiscalEntrada.Indice.ToString.Replace(",", ".") & ","
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.CFOP) & "',"
            StrSql &= LcNotaFiscalEntrada.Sintegra & ","
            StrSql &= LcNotaFiscalEntrada.Filial & ","
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.ChaveAcesso) & "',"
            StrSql &= "'" & TrataAspas(LcNotaFiscalEntrada.ProtocoloAutorizacao) & "')"

            ClUtil.IniciaBase()

            ' Returns True only when at least one row is reported as inserted. Any exception
            ' leaves Executou False.
            If ClAcesso.ExecutaSql(StrSql) > 0 Then
                Executou = True
            End If

        Catch ex As Exception
        End Try

        Return Executou

    End Function

    Public Function Alterar(ByVal LcNotaFiscalEntrada As NotaFiscalEntrada) As Boolean

        Dim Executou As Boolean = False

        ' A record with CodNFE 0 has no row to target, so the method returns False without
        ' touching the database.
        If LcNotaFiscalEntrada.CodNFE = 0 Then
            Exit Function
        End If

        Try

            ' Empty defaults keep the later TrataAspas and Replace calls from receiving Nothing.
            ' CFOP in particular has Replace called on it directly.
            If LcNotaFiscalEntrada.CFOP Is Nothing Then LcNotaFiscalEntrada.CFOP = ""
            If LcNotaFiscalEntrada.OPERACAO Is Nothing Then LcNotaFiscalEntrada.OPERACAO = ""
            If LcNotaFiscalEntrada.MARCA Is Nothing Then LcNotaFiscalEntrada.MARCA = ""
            If LcNotaFiscalEntrada.COMPLEMENT1 Is Nothing Then LcNotaFiscalEntrada.COMPLEMENT1 = ""
            If LcNotaFiscalEntrada.COMPLEMENT2 Is Nothing Then LcNotaFiscalEntrada.COMPLEMENT2 = ""
            If LcNotaFiscalEntrada.COMPLEMENT3 Is Nothing Then LcNotaFiscalEntrada.COMPLEMENT3 = ""
            If LcNotaFiscalEntrada.COMPLEMENT4 Is Nothing Then LcNotaFiscalEntrada.COMPLEMENT4 = ""

            StrSql = "Update tblNotaFiscalEntrada set "
            StrSql &= "Entrada=#" & Format(LcNotaFiscalEntrada.Entrada, "MM\/dd\/yyyy") & "#,"
            StrSql &= "Emissao=#" & Format(LcNotaFiscalEntrada.Emissao, "MM\/dd\/yyyy") & "#,"
            StrSql &= "CodFornec=" & LcNotaFiscalEntrada.CodFornec & ","
            StrSql &= "NumNFE='" & TrataAspas(LcNotaFiscalEntrada.NumNFE) & "',"
            StrSql &= "Especie='" & TrataAspas(LcNotaFiscalEntrada.Especie) & "',"
            StrSql &= "Serie='" & TrataAspas(LcNotaFiscalEntrada.Serie) & "',"
            StrSql &= "CodFiscal='" & TrataAspas(LcNotaFiscalEntrada.CodFiscal) & "',"
            StrSql &= "Frete='" & TrataAspas(LcNotaFiscalEntrada.Frete) & "',"
            StrSql &= "OutrasDesp='" & TrataAspas(LcNotaFiscalEntrada.OutrasDesp) & "',"
            StrSql &= "Seguro='" & TrataAspas(LcNotaFiscalEntrada.Seguro) & "',"
            StrSql &= "BaseCalcIcms=" & LcNotaFiscalEntrada.BaseCalcIcms & ","
            StrSql &= "Icms=" & LcNotaFiscalEntrada.Icms.ToString.Replace(",", ".") & ","
            ' BaseCalSIcmsE is written only by Alterar. The insert column list and CriaLista do
            ' not include it.
            StrSql &= "BaseCalSIcmsE=" & LcNotaFiscalEntrada.BaseCalSIcmsE & ","
            StrSql &= "BaseCalcSIcms=" & LcNotaFiscalEntrada.BaseCalcSIcms & ","
            StrSql &= "SubIcmsE=" & LcNotaFiscalEntrada.SubIcmsE.ToString.Replace(",", ".") & ","
            StrSql &= "ValorIpiE=" & LcNotaFiscalEntrada.ValorIpiE.ToString.Replace(",", ".") & ","
            StrSql &= "SubIcms=" & LcNotaFiscalEntrada.SubIcms.ToString.Replace(",", ".") & ","
            StrSql &= "ValorIpi=" & LcNotaFiscalEntrada.ValorIpi.ToString.Replace(",", ".") & ","
            StrSql &= "NumParcelas='" & TrataAspas(LcNotaFiscalEntrada.NumParcelas) & "',"
            StrSql &= "PrimeiraParc='" & TrataAspas(LcNotaFiscalEntrada.PrimeiraParc) & "',"
            StrSql &= "Intervalo='" & TrataAspas(LcNotaFiscalEntrada.Intervalo) & "',"
            StrSql &= "FormaPag='" & TrataAspas(LcNotaFiscalEntrada.FormaPag) & "',"
            StrSql &= "TotalMerc=" & LcNotaFiscalEntrada.TotalMerc.ToString.Replace(",", ".") & ","
            StrSql &= "TotalNFE=" & LcNotaFiscalEntrada.TotalNFE.ToString.Replace(",", ".") & ","
            StrSql &= "BaseCalcIcmsE=" & LcNotaFiscalEntrada.BaseCalcIcmsE.ToString.Replace(",", ".") & ","
            StrSql &= "IcmsE=" & LcNotaFiscalEntrada.IcmsE.ToString.Replace(",", ".") & ","
            StrSql &= "TotalMercE=" & LcNotaFiscalEntrada.TotalMercE.ToString.Replace(",", ".") & ","
            StrSql &= "TotalNFEE=" & LcNotaFiscalEntrada.TotalNFEE.ToString.Replace(",", ".") & ","
            StrSql &= "MODELO='" & TrataAspas(LcNotaFiscalEntrada.MODELO) & "',"
            StrSql &= "OPERACAO='" & TrataAspas(LcNotaFiscalEntrada.OPERACAO) & "',"
            StrSql &= "VOLUMES=" & LcNotaFiscalEntrada.VOLUMES.ToString.Replace(",", ".") & ","
            StrSql &= "MARCA='" & TrataAspas(LcNotaFiscalEntrada.MARCA) & "',"
            ' The COMPLEMENT columns are written only on update. Incluir does not set them.
            StrSql &= "COMPLEMENT1='" & TrataAspas(LcNotaFiscalEntrada.COMPLEMENT1) & "',"
            StrSql &= "COMPLEMENT2='" & TrataAspas(LcNotaFiscalEntrada.COMPLEMENT2) & "',"
            StrSql &= "COMPLEMENT3='" & TrataAspas(LcNotaFiscalEntrada.COMPLEMENT3) & "',"
            StrSql &= "COMPLEMENT4='" & TrataAspas(LcNotaFiscalEntrada.COMPLEMENT4) & "',"
            StrSql &= "DiferencialCMS=" & LcNotaFiscalEntrada.DiferencialCMS.ToString.Replace(",", ".") & ","
            StrSql &= "DiferencialCMSE=" & LcNotaFiscalEntrada.DiferencialCMSE.ToString.Replace(",", ".") & ","
            StrSql &= "MeiaNota=" & LcNotaFiscalEntrada.MeiaNota & ","
            StrSql &= "Finalizado=" & LcNotaFiscalEntrada.Finalizado & ","
            StrSql &= "PercDesconto=" & LcNotaFiscalEntrada.PercDesconto.ToString.Replace(",", ".") & ","
            StrSql &= "Desconto=" & LcNotaFiscalEntrada.Desconto.ToString.Replace(",", ".") & ","
            StrSql &= "Indice=" & LcNotaFiscalEntrada.Indice.ToString.Replace(",", ".") & ","
            StrSql &= "CFOP='" & LcNotaFiscalEntrada.CFOP.Replace("'", "''") & "',"
            StrSql &= "Sintegra=" & LcNotaFiscalEntrada.Sintegra & ","
            StrSql &= "Filial=" & LcNotaFiscalEntrada.Filial & ","
            ' ChaveAcesso and ProtocoloAutorizacao get no empty default above. A Nothing value
            ' throws at Replace, and the method returns False.
            StrSql &= "ChaveAcesso='" & LcNotaFiscalEntrada.ChaveAcesso.Replace("'", "''") & "',"
            StrSql &= "ProtocoloAutorizacao='" & LcNotaFiscalEntrada.ProtocoloAutorizacao.Replace("'", "''") & "'"
            ' The WHERE on CodNFE limits the update to one record.
            StrSql &= " where CodNFE=" & LcNotaFiscalEntrada.CodNFE
            ClUtil.IniciaBase()
            ' The row count is kept so ClAcesso.ErroOcorrido can be displayed before the result is
            ' decided.
            Dim Linhas As Short = ClAcesso.ExecutaSql(StrSql)
            ' The message box appears after every update attempt, whether or not a row changed.
            MsgBox(ClAcesso.ErroOcorrido)
            If Linhas > 0 Then
                Executou = True
            End If

        Catch ex As Exception
        End Try

        Return Executou

    End Function

    Public Function Excluir(Codigo As Long) As Boolean

        Dim Executou As Boolean = False

        ' A code of 0 returns False without issuing a delete.
        If Codigo = 0 Then
            Exit Function
        End If

        Try

            StrSql = "Delete from tblNotaFiscalEntrada"
            StrSql &= " Where CodNFE=" & Codigo
            ClUtil.IniciaBase()
            ' Returns True only when ExecutaSql reports at least one deleted row. A code that
            ' matches nothing returns False.
            If ClAcesso.ExecutaSql(StrSql) > 0 Then
                Executou = True
            End If

        Catch ex As Exception
        End Try
        Return Executou
    End Function


End Class
