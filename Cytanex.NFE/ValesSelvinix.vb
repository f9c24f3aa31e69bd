' Voucher data access behind IVales, over the Vales and valesprodutos tables. Each public query
' first calls InciciaAcessoBase, writes its SQL into the shared BeltaRex.Variaveis.StrSql and runs
' it through Variaveis.ClAcesso. Reader rows are mapped into Vales or ValeItens objects by the
' private CriaLista helpers. EstornaVales takes the open vouchers from ListaItens and adds their
' history quantities back into product stock. MarcaFinalizado sets baixado=1, which removes those
' vouchers from later Lista and ListaItens results. Errors go to TratamentoErro and a message box
' instead of being rethrown.
Imports AcessoDados
Imports BeltaRex
Public Class ValesSelvinix
    Implements IVales

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' The setter ignores a blank value and keeps the current UtilNFe.Gl_NomeProjeto. In both cases
    ''' the field is reloaded from that global, so the getter returns the global name as it stood at
    ''' the last set.
    ''' </summary>
    Property NomeProjeto As String Implements IVales.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Errors from Variaveis.IniciaBase are logged here and not rethrown, so callers carry on to
    ''' their own query.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements IVales.InciciaAcessoBase
        Try
            Variaveis.IniciaBase(Nothing, False)
        Catch Ex As Exception
            Dim ctErro = TratamentoErro.IniciaControleErro
            ' The exception text is upper-cased and split on "LINE". Val then reads the leading
            ' number of the piece after the first "LINE": " 42 ..." gives 42, and a piece with no
            ' leading digits gives 0.
            Dim CodeError() As String = Split(Ex.ToString.ToUpper, "LINE")
            ctErro.DescricaoErro = Ex.ToString & vbCr & vbCr
            ctErro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If CodeError.Length > 1 Then ctErro.LinhaErro = CInt(Val(CodeError(1)))
            ctErro.ProcessaErro()
        End Try

    End Sub

    ''' <summary>
    ''' Rows with an empty codigo are skipped. If a conversion fails, the Catch stops reading, and
    ''' the rows already added are still returned.
    ''' </summary>
    Private Function CriaLista(Dr As IDataReader) As List(Of Vales)
        Dim Lista As New List(Of Vales)
        Dim ClCliente As New DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
        Try

            While Dr.Read
                Dim Nota As New Vales
                Dim Codigo As String = Dr("codigo").ToString
                If Codigo.Length > 0 Then
                    Nota.Codvendedor = Dr("Vendedor").ToString
                    ' The text goes through Long and then Integer, so a code that is not numeric
                    ' or too big for Integer throws and ends the read.
                    Nota.Codigo = CInt(CLng(Codigo))
                    Nota.Baixado = CBool(Dr("baixado").ToString)
                    Nota.Numero = Dr("NUMNF").ToString
                    Nota.CodCliente = Dr("CLIENTE").ToString
                    ' The emission date is stored as text in day/month/two-digit-year form, not as
                    ' a Date.
                    Nota.Emissao = Format(CDate(Dr("DTEMIS").ToString), "dd/MM/yy")
                    Nota.Valor = CDec(Dr("ValorNota").ToString)
                    If Nota.CodCliente.Length > 0 Then
                        ' Each voucher with a customer code makes its own customer query. A code
                        ' that is not numeric makes CLng throw and ends the whole read.
                        Dim ListCliente = ClCliente.PesquisaCliente_Codigo(CLng(Nota.CodCliente))
                        If ListCliente.Count > 0 Then
                            Nota.NomeCliente = ListCliente(0).Nome
                        Else
                            Nota.NomeCliente = ""
                        End If
                    Else
                        Nota.NomeCliente = ""
                    End If
                    Lista.Add(Nota)
                End If
            End While
        Catch ex As Exception
            Dim ctErro = TratamentoErro.IniciaControleErro
            Dim CodeError() As String = Split(ex.ToString.ToUpper, "LINE")
            ctErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ctErro.Metodo = "Produtolidis.crialista" & vbCr
            If CodeError.Length > 1 Then ctErro.LinhaErro = CInt(Val(CodeError(1)))
            ctErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Vales:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Total is not read from the row but computed as QTDE times VALUNIT: 3 × 2.50 gives 7.50.
    ''' </summary>
    Private Function CriaListaItem(Dr As IDataReader) As List(Of ValeItens)
        Dim Lista As New List(Of ValeItens)
        Try

            While Dr.Read
                Dim Item As New ValeItens
                Item.CodProduto = CInt(Dr("codProd"))
                Item.Com = CDec(Dr("QTDUM").ToString)
                Item.Numero = Dr("NUMNF").ToString
                Item.Nomeproduto = Dr("descricao").ToString
                Item.Quantidade = CDec(Dr("QTDE").ToString)
                Item.Unitario = CDec(Dr("VALUNIT").ToString)
                Item.Total = Item.Quantidade * Item.Unitario
                Lista.Add(Item)
            End While
        Catch ex As Exception
            Dim ctErro = TratamentoErro.IniciaControleErro
            Dim CodeError() As String = Split(ex.ToString.ToUpper, "LINE")
            ctErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ctErro.Metodo = "Valelidis.CriaListaItem" & vbCr
            If CodeError.Length > 1 Then ctErro.LinhaErro = CInt(Val(CodeError(1)))
            ctErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista dos dados do Vales:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Condicao starts as " baixado=0 ", so only open vouchers are listed. Because Condicao is
    ''' never empty, each filter added below is joined with " and ".
    ''' </summary>
    Public Function Lista(Numero As String, Clientes As String) As System.Collections.Generic.List(Of Vales) Implements IVales.Lista
        Dim dr As IDataReader
        Dim ListaVales As New List(Of Vales)
        Dim Condicao As String = " baixado=0 "

        Try
            InciciaAcessoBase()

            BeltaRex.Variaveis.StrSql = "Select * from Vales"
            If Numero.Length > 0 Then
                If Condicao.Length > 0 Then
                    Condicao &= " and "
                End If
                ' Quotes are doubled first, then each comma becomes a list separator: "10,12"
                ' becomes NUMNF in ('10','12').
                Condicao &= "  NUMNF in ('" & Numero.Replace("'", "''").Replace(",", "','") & "')"
            End If
            If Clientes.Length > 0 Then
                If Condicao.Length > 0 Then
                    Condicao &= " and "
                End If
                ' The customer code is zero-padded and cut to its last 5 characters: "42" becomes
                ' "00042", and "1234567" becomes "34567".
                Condicao = Condicao & "Cliente='" & Right("000000" & Clientes, 5).Replace("'", "''") & "'"
            End If
            If Condicao.Length > 0 Then
                BeltaRex.Variaveis.StrSql &= " Where " & Condicao
            End If

            ' CriaLista reads the reader to the end before it is closed. Finally closes it again,
            ' and the inner Try absorbs any error from that second close.
            dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
            ListaVales = CriaLista(dr)
            dr.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Dim ctErro = TratamentoErro.IniciaControleErro
            Dim CodeError() As String = Split(ex.ToString.ToUpper, "LINE")
            ctErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ctErro.Metodo = "ProdutoSelvinix.PesquisaProduto_Codigo" & vbCr
            ctErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Vales por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Vales por codigo")
        Finally
            Try
                dr.Close()
            Catch ex As Exception

            End Try

        End Try

        ' On failure this is the empty list created at the start, so callers cannot tell an error
        ' from a search with no matches.
        Return ListaVales
    End Function

    ''' <summary>
    ''' For each voucher, once however many items it has, every history row recorded for that
    ''' voucher has its quantities added back to the product's stock.
    ''' </summary>
    Public Function EstornaVales(NumeroVales As String) As Boolean Implements IVales.EstornaVales


        Dim DaoProduto As BeltaRex.DAOProduto
        Dim ListItens As System.Collections.Generic.List(Of ValeItens)

        Dim ds As DataSet
        ' ListaItens returns Nothing only when it fails, and that becomes False here. An empty
        ' list skips both loops and returns True with no changes.
        ListItens = ListaItens(NumeroVales, "")
        If ListItens Is Nothing Then
            Return False
        End If
        DaoProduto = New BeltaRex.DAOProduto
        Dim ValesProcessados As New HashSet(Of String)
        For i As Integer = 0 To ListItens.Count - 1
            ' HashSet.Add returns False for a number already seen. ListItens has one row per item,
            ' so repeated numbers are skipped here.
            If Not ValesProcessados.Add(ListItens(i).Numero) Then Continue For
            Call InciciaAcessoBase()
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Recupera a linha da digitacao da nota
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            BeltaRex.Variaveis.StrSql = "Select * from HistoricoProduto where nf='V-" & Right("000000" & ListItens(i).Numero, 6).Replace("'", "''") & "'"

            ' History rows are matched on nf, built as "V-" plus the voucher number padded to six
            ' characters: 123 gives 'V-000123'.
            ds = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")

            Call InciciaAcessoBase()

            ' Each history row is reversed separately. The product's current stock is read again
            ' for every row, so when one product appears twice, the second row starts from the
            ' stock the first row wrote.
            For ic As Integer = 0 To ds.Tables(0).Rows.Count - 1
                Dim DaoHist As New BeltaRex.DAOProduto

                Dim Qtdanterior As Decimal = 0
                Dim TipoEntradaPosterior As Decimal = 0

                Dim ListProduto = DaoHist.PesquisaProdutos_Codigo(CLng(ds.Tables(0).Rows(ic).Item("produto").ToString))

                If ListProduto.Count > 0 Then
                    ' A product that is not found leaves the previous quantity at 0, so the new
                    ' total is just the three amounts.
                    Qtdanterior = ListProduto(0).Estoque
                End If

                Dim TipoEntradaAnterior As Decimal = 0
                Dim TipoEntradaAnteriorB As Decimal = 0
                Dim TipoEntradaAnteriorC As Decimal = 0
                ' An empty or non-numeric santa, santa2 or california value counts as 0.
                If IsNumeric(ds.Tables(0).Rows(ic).Item("santa").ToString) Then
                    TipoEntradaAnterior = CDec(ds.Tables(0).Rows(ic).Item("santa").ToString)
                End If
                If IsNumeric(ds.Tables(0).Rows(ic).Item("santa2").ToString) Then
                    TipoEntradaAnteriorB = CDec(ds.Tables(0).Rows(ic).Item("santa2").ToString)
                End If
                If IsNumeric(ds.Tables(0).Rows(ic).Item("california").ToString) Then
                    TipoEntradaAnteriorC = CDec(ds.Tables(0).Rows(ic).Item("california").ToString)
                End If
                ' New stock is the current stock plus the three amounts: stock 10, santa 2, santa2
                ' 0 and california 1 give 13.
                TipoEntradaPosterior = Qtdanterior + TipoEntradaAnterior + TipoEntradaAnteriorB + TipoEntradaAnteriorC


                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Registra o historico doproduto
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                BeltaRex.Variaveis.StrSql = "insert into HistoricoProduto (produto,descricao,santa,santa2,california,nf,data,tipo,unidade,ClienteForn,CodUnid,anterior,Saldo) " &
                                   "values ('"
                ' The new history row copies product, description, nf, unit and CodUnid from the
                ' original. It adds today's date in month/day/yy form between # delimiters, type
                ' 'E', ClienteForn "Estorno Vale", anterior as the stock before and Saldo as the
                ' new total.
                BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & ds.Tables(0).Rows(ic).Item("produto").ToString.Replace("'", "''") & "','" & ds.Tables(0).Rows(ic).Item("descricao").ToString.Replace("'", "''") & "',"
                ' Decimal.ToString follows the current culture, so commas are replaced to keep the
                ' SQL number literal valid: "2,5" becomes "2.5".
                BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & TipoEntradaAnterior.ToString.Replace(",", ".") & "," & TipoEntradaAnteriorB.ToString.Replace(",", ".") & "," & TipoEntradaAnteriorC.ToString.Replace(",", ".")
                BeltaRex.Variaveis.StrSql += ",'" & ds.Tables(0).Rows(ic).Item("nf").ToString.Replace("'", "''") & "',#" & Format(Date.Now, "MM\/dd\/yy") & "#,'E','" & ds.Tables(0).Rows(ic).Item("unidade").ToString.Replace("'", "''") & "','"
                BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & "Estorno Vale','" & ds.Tables(0).Rows(ic).Item("CodUnid").ToString.Replace("'", "''") & "',"
                BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & Qtdanterior.ToString.Replace(",", ".") & "," & TipoEntradaPosterior.ToString.Replace(",", ".") & ")"
                ' The history insert runs before the Produtos update. EstornaVales has no Try, so
                ' an exception from either statement ends the method and reaches the caller, and
                ' rows already processed stay changed.
                BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False)
                ' santa1, santa2 and california are incremented, and QuantEstoque is set to the
                ' recomputed total.
                BeltaRex.Variaveis.StrSql = "Update Produtos set santa1=santa1+" & TipoEntradaAnterior.ToString.Replace(",", ".") & ",santa2=santa2+" & TipoEntradaAnteriorB.ToString.Replace(",", ".") &
                                       ", california=california+" & TipoEntradaAnteriorC.ToString.Replace(",", ".")
                BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & ", QuantEstoque=" & TipoEntradaPosterior.ToString.Replace(",", ".")
                ' Codigo is matched as a number by passing the product text through CLng, so a
                ' product value that is not numeric throws here.
                BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " Where codigo=" & CLng(ds.Tables(0).Rows(ic).Item("produto").ToString).ToString
                Dim ctRegistro As Short = CShort(BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False))

            Next

        Next i

        ' baixado is not changed here. MarcaFinalizado is the call that marks the vouchers, and
        ' until then they still show up as open.
        Return True
    End Function

    ''' <summary>
    ''' Uses the same baixado and number/customer filters as Lista, but over the join, so each
    ''' voucher comes back once per product line. Columns carry the vales. prefix because both
    ''' tables have NUMNF.
    ''' </summary>
    Public Function ListaItens(Numero As String, Clientes As String) As System.Collections.Generic.List(Of ValeItens) Implements IVales.ListaItens
        Dim dr As IDataReader
        Dim Lista As New List(Of ValeItens)
        Dim Condicao As String = " vales.baixado=0 "

        Try
            InciciaAcessoBase()

            BeltaRex.Variaveis.StrSql = "Select Vales.NUMNF, vales.CLIENTE, valesprodutos.ITEM, valesprodutos.QTDE, valesprodutos.VALUNIT, valesprodutos.QTDUM, valesprodutos.codigo, valesprodutos.descricao, valesprodutos.codProd"
            BeltaRex.Variaveis.StrSql &= " From vales INNER Join valesprodutos On vales.NUMNF = valesprodutos.NUMNF"
            If Numero.Length > 0 Then
                If Condicao.Length > 0 Then
                    Condicao &= " And "
                End If
                Condicao &= "vales.NUMNF In ('" & Numero.Replace("'", "''").Replace(",", "','") & "')"
            End If
            If Clientes.Length > 0 Then
                If Condicao.Length > 0 Then
                    Condicao &= " and "
                End If
                Condicao = Condicao & "vales.Cliente='" & Right("000000" & Clientes, 5).Replace("'", "''") & "'"
            End If
            If Condicao.Length > 0 Then
                BeltaRex.Variaveis.StrSql &= " Where " & Condicao
            End If

            dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
            Lista = CriaListaItem(dr)
            dr.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Unlike Lista, a failure returns Nothing here, which EstornaVales uses to tell
            ' failure apart from no results.
            Lista = Nothing
            Dim ctErro = TratamentoErro.IniciaControleErro
            Dim CodeError() As String = Split(ex.ToString.ToUpper, "LINE")
            ctErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ctErro.Metodo = "ValeSelvinix.ListaItens" & vbCr
            ctErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando dos Vales por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Itrens dos Vales por codigo")
        Finally
            Try
                dr.Close()
            Catch ex As Exception

            End Try

        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Every number in the comma list gets baixado=1. The result of ExecutaSql is not checked, so
    ''' True is returned even when no row matched.
    ''' </summary>
    Public Function MarcaFinalizado(Numero As String, Cliente As String) As Boolean Implements IVales.MarcaFinalizado
        Try
            InciciaAcessoBase()

            ' Quotes are doubled and commas become separators, the same way Lista builds its IN
            ' list: "10,12" becomes ('10','12').
            BeltaRex.Variaveis.StrSql = "Update Vales  set baixado=1 where NUMNF In ('" & Numero.Replace("'", "''").Replace(",", "','") & "')"
            BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False)
            Return True
        Catch ex As Exception
            Dim ctErro = TratamentoErro.IniciaControleErro
            ctErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ctErro.Metodo = "ValeSelvinix.MarcaFinalizado" & vbCr
            ctErro.ProcessaErro()
            Return False
        End Try

    End Function
End Class
