' Reads and writes the rows of tblNFEProduto, each tied to a CodNFE and keyed by CodCompra, by
' building SQL text and handing it to ClAcesso. Lista builds an optional filter and sort, fetches
' a DataSet and passes it to CriaLista, which maps each row to an NFEProduto. Incluir, Alterar and
' Excluir each build one statement and report success as a Boolean. Every method calls
' ClUtil.IniciaBase before it touches ClAcesso. Exceptions raised while building or running the
' SQL are caught and their message is stored in Erro, so callers should read Erro after a False or
' empty result.
Imports System.Data
Imports System.Data.SqlClient
Imports AcessoDados

Public Class AdoNFEProduto
    '############################### Váriaveis 
    Dim Dr As DataSet
    ''' <summary>
    ''' Each method writes this when it fails. Nothing clears it, so it still holds the last message after a
    ''' later successful call.
    ''' </summary>
    Private _Erro As String
    '############################### Propriedades
    Public Property Erro As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property
    '############################### Métodos Comuns a classes 
    '1.Criar listar
    Public Function Lista(Optional Codigo As Long = 0, Optional CodNFE As Integer = 0, Optional MostraBranco As Boolean = False, Optional Classificar As Classificacao = Classificacao.Item) As List(Of NFEProduto)
        ' Codigo filters on the CodCompra column and CodNFE on CodNFE; a value of zero or less
        ' adds no filter, so Lista() returns every row. For example, Codigo=5 and CodNFE=12 give
        ' "Select * from tblNFEProduto where CodCompra=5 and CodNFE=12 order by Item".
        Dim ListaRetorno As New List(Of NFEProduto)
        Try
            StrWhere = ""
            StrSql = "Select * from tblNFEProduto"
            'monta as clausulas do where da sql 
            If Codigo > 0 Then
                'Caso seja setado acrescenta no where
                StrWhere = " " & "CodCompra" & "=" & Codigo
            End If
            If CodNFE > 0 Then
                'Caso seja setado acrescenta no where
                If StrWhere.Length > 0 Then
                    StrWhere += " and"
                End If
                StrWhere = StrWhere & " " & "CodNFE" & "=" & CodNFE
            End If
            '#Fim
            'Se where for maior que 0 acrecenta o where
            If StrWhere.Length > 0 Then
                StrSql = StrSql & " where" & StrWhere

            End If
            'monta classificação
            Select Case Classificar
                ' Classificar is an Integer-based enum, so a value other than Item or CodCompra
                ' matches no Case and leaves StrClassificacao unchanged; whatever it last held is
                ' then appended.
                Case Classificacao.Item
                    StrClassificacao = " order by Item"
                Case Classificacao.CodCompra
                    StrClassificacao = " order by CodCompra"

            End Select
            StrSql += StrClassificacao
            ClUtil.IniciaBase()

            ' Each call overwrites the Dr field with the newest DataSet.
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            ListaRetorno = CriaLista(Dr)
        Catch ex As Exception
            ' A failure here leaves ListaRetorno as the empty list created above, so callers get
            ' an empty list plus a message in Erro rather than an exception.
            Erro = ex.Message
        End Try
        Return ListaRetorno
    End Function
    'metodo privado 
    Private Function CriaLista(Dr As DataSet) As List(Of NFEProduto)
        Dim Lista As New List(Of NFEProduto)
        Try

            ' Only the first table of the DataSet is read. If a row fails partway through, the
            ' Catch ends the loop and the rows already added are still returned.
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Prod As New NFEProduto
                ' These columns are assigned without an IsDBNull check, so a NULL in one of them
                ' can make the assignment fail and cut the list short at that row.
                Prod.CodCompra = Dr.Tables(0).Rows(i)("CodCompra")
                Prod.CodNFE = Dr.Tables(0).Rows(i)("CodNFE")
                Prod.Item = Dr.Tables(0).Rows(i)("Item")
                Prod.CodMercadoria = Dr.Tables(0).Rows(i)("CodMercadoria")
                Prod.Quantidade = Dr.Tables(0).Rows(i)("Quantidade")
                Prod.ValorUnitario = Dr.Tables(0).Rows(i)("ValorUnitario")
                Prod.ValorTotal = Dr.Tables(0).Rows(i)("ValorTotal")
                Prod.CodProVenda = Dr.Tables(0).Rows(i)("CodProVenda")
                ' Columns wrapped in IIf(IsDBNull(...)) turn a database NULL into 0 instead of
                ' failing.
                Prod.PrecoParaVenda = IIf(IsDBNull(Dr.Tables(0).Rows(i)("PrecoParaVenda")), 0, Dr.Tables(0).Rows(i)("PrecoParaVenda"))
                Prod.PrecoOferta = IIf(IsDBNull(Dr.Tables(0).Rows(i)("PrecoOferta")), 0, Dr.Tables(0).Rows(i)("PrecoOferta"))
                Prod.ValorUnitalt = Dr.Tables(0).Rows(i)("ValorUnitalt")
                Prod.Icms = IIf(IsDBNull(Dr.Tables(0).Rows(i)("Icms")), 0, Dr.Tables(0).Rows(i)("Icms"))
                Prod.Ipi = IIf(IsDBNull(Dr.Tables(0).Rows(i)("Ipi")), 0, Dr.Tables(0).Rows(i)("Ipi"))
                ' ToString on a NULL column yields an empty string, so Cst, CFOP and NCM never
                ' fail on NULL.
                Prod.Cst = Dr.Tables(0).Rows(i)("Cst").ToString
                Prod.PercIcmsProduto = IIf(IsDBNull(Dr.Tables(0).Rows(i)("PercIcmsProduto")), 0, Dr.Tables(0).Rows(i)("PercIcmsProduto"))
                Prod.CustoMedio = IIf(IsDBNull(Dr.Tables(0).Rows(i)("CustoMedio")), 0, Dr.Tables(0).Rows(i)("CustoMedio"))
                Prod.Estoque = IIf(IsDBNull(Dr.Tables(0).Rows(i)("Estoque")), 0, Dr.Tables(0).Rows(i)("Estoque"))
                Prod.PrecoMedio = IIf(IsDBNull(Dr.Tables(0).Rows(i)("PrecoMedio")), 0, Dr.Tables(0).Rows(i)("PrecoMedio"))
                Prod.CFOP = Dr.Tables(0).Rows(i)("CFOP").ToString
                Prod.NCM = Dr.Tables(0).Rows(i)("NCM").ToString
                Lista.Add(Prod)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Lista
    End Function
    'Incluir 
    Public Function Incluir(LcNFEProduto As NFEProduto) As Boolean
        Dim Incluiu As Boolean = False
        Try
            ' CodCompra is not in the column list, so whatever LcNFEProduto.CodCompra holds is
            ' ignored on insert.
            StrSql = "Insert into tblNFEProduto (CodNFE,Item,CodMercadoria,Quantidade,"
            StrSql += "ValorUnitario,ValorTotal,CodProVenda,PrecoParaVenda,PrecoOferta,"
            StrSql += "ValorUnitalt,CompraAlt,Icms,Ipi,Cst,PercIcmsProduto,CustoMedio,Estoque,CFOP,NCM)values("
            StrSql += LcNFEProduto.CodNFE & ","
            StrSql += LcNFEProduto.Item & ","
            StrSql += LcNFEProduto.CodMercadoria & ","
            ' Decimal ToString follows the current culture, so under a comma-decimal culture a
            ' quantity of 2,5 becomes "2,5"; replacing the comma gives 2.5, a valid SQL literal
            ' that cannot be split into two values by the comma separators.
            StrSql += LcNFEProduto.Quantidade.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.ValorUnitario.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.ValorTotal.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.CodProVenda & ","
            StrSql += LcNFEProduto.PrecoParaVenda.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.PrecoOferta.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.ValorUnitalt.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.CompraAlt.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.Icms.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.Ipi & ","
            ' Text values are wrapped in quotes with each inner quote doubled, so a Cst of O'B is
            ' sent as 'O''B'.
            StrSql += "'" & Replace(LcNFEProduto.Cst, "'", "''") & "',"
            StrSql += LcNFEProduto.PercIcmsProduto.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.CustoMedio.ToString().Replace(",", ".") & ","
            StrSql += LcNFEProduto.Estoque.ToString().Replace(",", ".") & ","
            StrSql += "'" & Replace(LcNFEProduto.CFOP, "'", "''") & "',"
            StrSql += "'" & Replace(LcNFEProduto.NCM, "'", "''") & "')"
            ClUtil.IniciaBase()

            ' Incluiu turns True only when ExecutaSql returns more than zero. A zero result leaves
            ' False without setting Erro.
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                Incluiu = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        '4.retorna incluiu
        Return Incluiu

    End Function
    'Alterar
    Public Function Alterar(LcNFEProduto As NFEProduto) As Boolean
        Dim Alterou As Boolean = False
        ' A CodCompra of zero means no row can be targeted, so the method returns False without
        ' running SQL and without touching Erro.
        If LcNFEProduto.CodCompra <> 0 Then
            Try
                ' Every stored column except CodCompra is rewritten from LcNFEProduto, so fields
                ' the caller left at defaults overwrite the stored values. Numbers and text use
                ' the same comma and quote handling as Incluir.
                StrSql = "Update tblNFEProduto set "
                StrSql += "CodNFE=" & LcNFEProduto.CodNFE & ","
                StrSql += "Item=" & LcNFEProduto.Item & ","
                StrSql += "CodMercadoria=" & LcNFEProduto.CodMercadoria & ","
                StrSql += "Quantidade=" & LcNFEProduto.Quantidade.ToString().Replace(",", ".") & ","
                StrSql += "ValorUnitario=" & LcNFEProduto.ValorUnitario.ToString().Replace(",", ".") & ","
                StrSql += "ValorTotal=" & LcNFEProduto.ValorTotal.ToString().Replace(",", ".") & ","
                StrSql += "CodProVenda=" & LcNFEProduto.CodProVenda & ","
                StrSql += "PrecoParaVenda=" & LcNFEProduto.PrecoParaVenda.ToString().Replace(",", ".") & ","
                StrSql += "PrecoOferta=" & LcNFEProduto.PrecoOferta.ToString().Replace(",", ".") & ","
                StrSql += "ValorUnitalt=" & LcNFEProduto.ValorUnitalt.ToString().Replace(",", ".") & ","
                StrSql += "CompraAlt=" & LcNFEProduto.CompraAlt.ToString().Replace(",", ".") & ","
                StrSql += "Icms=" & LcNFEProduto.Icms.ToString().Replace(",", ".") & ","
                StrSql += "Ipi=" & LcNFEProduto.Ipi & ","
                StrSql += "Cst='" & Replace(LcNFEProduto.Cst, "'", "''") & "',"
                StrSql += "PercIcmsProduto=" & LcNFEProduto.PercIcmsProduto.ToString().Replace(",", ".") & ","
                StrSql += "CustoMedio=" & LcNFEProduto.CustoMedio.ToString().Replace(",", ".") & ","
                StrSql += "Estoque=" & LcNFEProduto.Estoque.ToString().Replace(",", ".") & ","
                StrSql += "CFOP='" & Replace(LcNFEProduto.CFOP, "'", "''") & "',"
                StrSql += "NCM='" & Replace(LcNFEProduto.NCM, "'", "''") & "'"
                StrSql += " where CodCompra=" & LcNFEProduto.CodCompra
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                    Alterou = True
                End If
            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If
        Return Alterou
    End Function
    'Excluir
    Public Function Excluir(Optional CodCompra As Long = 0, Optional CodNFE As Long = 0) As Boolean
        Dim Excluiu As Boolean = False
        ' At least one key must be above zero; otherwise nothing is deleted and False is returned,
        ' so a call with no arguments cannot empty the table.
        If CodCompra > 0 OrElse CodNFE > 0 Then
            Try
                StrWhere = ""
                StrSql = "Delete from tblNFEProduto"
                'monta as clausulas do where da sql 
                If CodCompra > 0 Then
                    'Caso seja setado acrescenta no where
                    If StrWhere.Length > 0 Then
                        StrWhere += " and"
                    End If
                    StrWhere = StrWhere & " " & "CodCompra" & "=" & CodCompra
                End If
                If CodNFE > 0 Then
                    'Caso seja setado acrescenta no where
                    If StrWhere.Length > 0 Then
                        StrWhere += " and"
                    End If
                    ' With both keys set, both must match. CodNFE=7 alone gives "Delete from
                    ' tblNFEProduto where CodNFE=7", which removes every row of that CodNFE.
                    StrWhere = StrWhere & " " & "CodNFE" & "=" & CodNFE
                End If
                '#Fim
                'Se where for maior que 0 acrecenta o where
                If StrWhere.Length > 0 Then
                    StrSql = StrSql & " where" & StrWhere
                End If
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                    Excluiu = True
                End If
            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If
        Return Excluiu
    End Function
    '################################ enumeradores
    '##enum clasificação
    Enum Classificacao As Integer
        ''' <summary>
        ''' Chooses the ORDER BY column in Lista: Item sorts by Item and CodCompra by CodCompra.
        ''' </summary>
        Item
        CodCompra
    End Enum
End Class
