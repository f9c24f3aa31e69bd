' Writes and reads sales commissions through AcessoDadosST connections. The two posting methods
' delete every alid201 row for a note number and then insert one row per item. Each item's rate
' comes from CalculaPercentualComissao, which compares the sale price with bands read from
' PRodutos. Pesquisa_Comisao does not read alid201: it joins note headers (alid050) with their
' items (alid052) and passes the reader to CriaLista, which prices every row at a flat 1.5% and
' swaps codes for names.
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports BeltaRex.Vendedor
Imports BeltaRex.Percistencia.Cliente
Imports AcessoDados


Public Class ComissaoSelvinix
    Implements IComissao
    ''' <summary>
    ''' Backing field for Erro; none of the methods below assign it, since posting failures go to
    ''' BeltaRex.Variaveis.GlErro instead.
    ''' </summary>
    Private _Erro As String

    Private Iniciado As Boolean
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property Erro As String Implements IComissao.Erro
        Get
            Return Me._Erro
        End Get

        Set
            Me._Erro = Value
        End Set
    End Property


    Public Property NomeProjeto As String
        Get
            Return Me.GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or Nothing value leaves the shared project name as it was. In either case
            ' the instance then mirrors the shared value, which CriaLista also passes to
            ' DAOCliente.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            Me.GlNomeProjeto = UtilNFe.Gl_NomeProjeto

        End Set
    End Property

    ''' <summary>
    ''' Opens a connection through IniciaBase(Nothing). On failure it logs through TratamentoErro
    ''' and returns Nothing, so the caller's first member call on the result throws
    ''' NullReferenceException.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDadosST
        Dim d As AcessoDadosST = Nothing

        Try

            d = IniciaBase(Nothing)

        Catch et As Exception
            Dim T As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Lines() As String
            Lines = Split(et.ToString.ToUpper, "LINE")
            T.DescricaoErro = et.ToString & vbCr & vbCr
            T.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Lines.Length > 1 Then T.LinhaErro = CInt(Val(Lines(1)))
            T.ProcessaErro()
        End Try

        Return d
    End Function

    ''' <summary>
    ''' Turns each reader row into a Comissao, then closes the reader and resolves names. Any failed
    ''' conversion or lookup discards the whole list: the result is Nothing and a message box is
    ''' shown.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader) As List(Of Comissao)
        Dim d As New List(Of Comissao)
        Dim p As New List(Of Produto)
        Dim c As New List(Of Percistencia.Cliente)
        Dim v As New List(Of Vendedor)
        Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim DaoVendedor As New DAOVendedor

        Try

            Do While Dr.Read()
                Dim pr As New Comissao
                With pr
                    ' Each field goes through ToString before conversion, so a DBNull column
                    ' becomes an empty string and the conversion throws, sending the whole read to
                    ' the Catch.
                    .Codigo = CLng(Dr("Codigo").ToString)
                    .Cliente = CLng(Dr("CLIENTE").ToString)
                    .DataVenda = CDate(Dr("DTEMIS").ToString())
                    .ItemBaixo = False
                    .NF = Dr("NUMNF").ToString()
                    .Pago = False
                    .Produto = CLng(Dr("codProd").ToString())
                    .Quantidade = CSng(Dr("QTDE").ToString())
                    .ValorUnitario = CSng(Dr("VALUNIT").ToString())
                    ' The rate here is fixed, whatever the price bands used when posting. QTDE 10
                    ' at VALUNIT 3.20 gives ValorTotal 32 and ValorComissao 32 × 0.015 = 0.48,
                    ' which then goes through acertaNumero with 2.
                    .ValorTotal = .ValorUnitario * .Quantidade
                    .ValorComissao = .ValorTotal * 0.015
                    .ValorComissao = acertaNumero(.ValorComissao, 2)
                    .VENDEDOR = Dr("Vendedor").ToString
                    .Percentual = CSng("1.5")
                End With
                d.Add(pr)
            Loop
            Dr.Close()
            Dr = Nothing
            ' Both lists are loaded once and matched in memory; the first match wins through Exit
            ' For.
            c = DaoCliente.PesquisaCliente_Todos()
            v = DaoVendedor.PesquisaVendedor_Todos
            For i = 0 To d.Count - 1
                For i2 = 0 To c.Count - 1
                    If d(i).Cliente = c(i2).Codigo Then
                        d(i).NomeCliente = c(i2).Nome
                        Exit For
                    End If
                Next
            Next
            For i = 0 To d.Count - 1
                For i2 = 0 To v.Count - 1
                    ' VENDEDOR arrives as the seller code text and is overwritten with the
                    ' seller's name. Rows with no matching seller keep the code.
                    If d(i).VENDEDOR = v(i2).Codigo Then
                        d(i).VENDEDOR = v(i2).Nome
                        Exit For
                    End If
                Next
            Next

        Catch et As Exception
            d = Nothing
            Dim T As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Lines() As String
            Lines = Split(et.ToString.ToUpper, "LINE")
            T.DescricaoErro = et.ToString & vbCr & vbCr
            T.Metodo = "Produtolidis.crialista" & vbCr
            T.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Comissao:" & vbCr & et.Message, MsgBoxStyle.Critical, "Erro Criando Lista")

        End Try
        Return d

    End Function

    ''' <summary>
    ''' Replaces the note's commission rows: one DELETE by note number, then one INSERT per item on
    ''' the same connection. Returns True only when at least one insert ran and none failed, so an
    ''' empty item list gives False.
    ''' </summary>
    Public Function LancaComissao(dadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissao
        Dim q As Integer = 0
        Dim DescontoUnitario As Single = 0
        Dim ValorPago As Single = 0
        Dim r As Boolean = False
        BeltaRex.Variaveis.GlErro = ""
        Dim Limite As Boolean

        Try
            ' DescontoUnitario is the discount as a fraction of the note total. Desconto 10 on
            ' ValorNota 200 gives 0.05, and an item at ValorUnitario 8 is stored with
            ' DescontUnitario 0.05 × 8 = 0.40.
            If dadosNota.Desconto > 0 Then
                DescontoUnitario = (dadosNota.Desconto / dadosNota.ValorNota)
            End If
            ' The delete matches on note number alone and its result is not checked. With no
            ' transaction, a failed insert leaves only the items inserted before it.
            StrSql = "DELETE from alid201 where nf='" & Replace(dadosNota.NumeroNota, "'", "''") & "'"
            Using c As AcessoDadosST = InciciaAcessoBase()
                c.ExecutaSql(StrSql)

                For q = 0 To DadosItemNota.Count - 1

                    Dim ValorMinico As Double
                    Dim LcLimiteVenda As Double
                    ' ValorMinico and LcLimiteVenda come back ByRef with the product's stored
                    ' minimum and limit, before any per-unit scaling.
                    Dim PercentualComissao = CalculaPercentualComissao(DadosItemNota(q).CodProduto, DadosItemNota(q).ValorUnitario, DadosItemNota(q).Com, ValorMinico, LcLimiteVenda)

                    StrSql = "Insert into alid201 (VENDEDOR,nf,produto,quantidade,com,VALORUNIT,VALORTOTAL,ITEMBAIXO,"
                    StrSql &= "COMISSAO,DATAVENDA,CLIENTE,percentual,valorpago,NomeCliente,NomeVendedor,DescontUnitario,valorMinimo,NumeroNFE,LimiteVenda) Values ("
                    ' Codes are written as five-digit text: seller 42 becomes '00042', and Right
                    ' keeps only the last five digits, so 123456 becomes '23456'.
                    StrSql &= "'" & Right("00000" & CInt(dadosNota.Vendedor), 5) & "',"
                    StrSql &= "'" & Replace(dadosNota.NumeroNota, "'", "''") & "',"
                    StrSql &= DadosItemNota(q).CodProduto & ","
                    ' Numbers go through the current culture's ToString with commas turned into
                    ' dots, so 12,5 under a comma-decimal culture becomes the SQL literal 12.5.
                    StrSql &= DadosItemNota(q).Quantidade.ToString.Replace(",", ".") & ","
                    StrSql &= DadosItemNota(q).Com.ToString.Replace(",", ".") & ","
                    StrSql &= DadosItemNota(q).ValorUnitario.ToString.Replace(",", ".") & ","
                    StrSql &= DadosItemNota(q).ValorTotal.ToString.Replace(",", ".") & ","
                    ' Limite is never assigned here, so ITEMBAIXO always receives the text False.
                    StrSql &= Limite & ","
                    ' The computed commission goes into COMISSAO, while valorpago is always
                    ' inserted as 0; ValorTotal 100 at rate 1.5 gives 1.5.
                    ValorPago = CDbl(DadosItemNota(q).ValorTotal) * (PercentualComissao / 100)

                    StrSql &= ValorPago.ToString.Replace(",", ".") & ","

                    ' The backslashes keep the slashes literal whatever the culture's date
                    ' separator, giving a #-delimited month/day/two-digit-year literal.
                    StrSql &= "#" & Format(dadosNota.Emissao, "MM\/dd\/yy") & "#,"
                    StrSql &= "'" & Right("00000" & CInt(dadosNota.Cliente), 5) & "',"
                    StrSql &= PercentualComissao.ToString.Replace(",", ".") & ","
                    StrSql &= "0,"
                    StrSql &= "'" & dadosNota.NomeCliente.Replace("'", "''") & "',"
                    StrSql &= "'" & dadosNota.NomeVendedor.Replace("'", "''") & "',"
                    StrSql &= CStr(DescontoUnitario * CSng(DadosItemNota(q).ValorUnitario)).Replace(",", ".") & ","
                    StrSql &= ValorMinico.ToString.Replace(",", ".") & ","
                    StrSql &= "'" & Replace(dadosNota.NumeroNota, "'", "''") & "',"
                    StrSql &= LcLimiteVenda.ToString.Replace(",", ".") & ")"
                    ' A failed insert shows the access layer's error and then throws. That skips
                    ' the remaining items and lands in the Catch with r False.
                    If c.ExecutaSql(StrSql) Then
                        r = True
                    Else
                        MsgBox(c.ErroOcorrido)
                        Throw New Exception(c.ErroOcorrido)
                    End If
                Next

            End Using

        Catch ex As Exception
            r = False
            BeltaRex.Variaveis.GlErro = ex.Message
        End Try
        Return r
    End Function
    ''' <summary>
    ''' Builds the same DELETE and INSERT statements as LancaComissao, with the same result rules.
    ''' It shows no message box on a failed insert, and it stores ex.ToString, stack trace included,
    ''' in GlErro.
    ''' </summary>
    Public Function LancaComissaoPorItem(DadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem
        Dim q As Integer = 0
        Dim DescontoUnitario As Single = 0
        Dim ValorPago As Single = 0
        Dim r As Boolean = False
        BeltaRex.Variaveis.GlErro = ""
        Dim Limite As Boolean = False

        Try
            If DadosNota.Desconto > 0 Then
                DescontoUnitario = (DadosNota.Desconto / DadosNota.ValorNota)
            End If
            StrSql = "DELETE from alid201 where nf='" & Replace(DadosNota.NumeroNota, "'", "''") & "'"
            Using c As AcessoDadosST = InciciaAcessoBase()
                c.ExecutaSql(StrSql)

                For q = 0 To DadosItemNota.Count - 1

                    Dim ValorMinico As Double
                    Dim LcLimiteVenda As Double
                    Dim PercentualComissao = CalculaPercentualComissao(DadosItemNota(q).CodProduto, DadosItemNota(q).ValorUnitario, DadosItemNota(q).Com, ValorMinico, LcLimiteVenda)

                    StrSql = "Insert into alid201 (VENDEDOR,nf,produto,quantidade,com,VALORUNIT,VALORTOTAL,ITEMBAIXO,"
                    StrSql &= "COMISSAO,DATAVENDA,CLIENTE,percentual,valorpago,NomeCliente,NomeVendedor,DescontUnitario,valorMinimo,NumeroNFE,LimiteVenda) Values ("
                    StrSql &= "'" & Right("00000" & CStr(CInt(DadosNota.Vendedor)), 5) & "',"
                    StrSql &= "'" & Replace(DadosNota.NumeroNota, "'", "''") & "',"
                    StrSql &= DadosItemNota(q).CodProduto & ","
                    StrSql &= DadosItemNota(q).Quantidade.ToString.Replace(",", ".") & ","
                    StrSql &= DadosItemNota(q).Com.ToString.Replace(",", ".") & ","
                    StrSql &= DadosItemNota(q).ValorUnitario.ToString.Replace(",", ".") & ","
                    StrSql &= DadosItemNota(q).ValorTotal.ToString.Replace(",", ".") & ","
                    StrSql &= Limite & ","
                    ValorPago = CDbl(DadosItemNota(q).ValorTotal) * (PercentualComissao / 100)
                    StrSql &= ValorPago.ToString.Replace(",", ".") & ","
                    StrSql &= "#" & Format(DadosNota.Emissao, "MM\/dd\/yy") & "#,"
                    StrSql &= "'" & Right("00000" & CStr(CInt(DadosNota.Cliente)), 5) & "',"
                    StrSql &= PercentualComissao.ToString.Replace(",", ".") & ","
                    StrSql &= "0,"
                    StrSql &= "'" & DadosNota.NomeCliente.Replace("'", "''") & "',"
                    StrSql &= "'" & DadosNota.NomeVendedor.Replace("'", "''") & "',"
                    StrSql &= CStr(DescontoUnitario * CSng(DadosItemNota(q).ValorUnitario)).Replace(",", ".") & ","
                    StrSql &= ValorMinico.ToString.Replace(",", ".") & ","
                    StrSql &= "'" & Replace(DadosNota.NumeroNota, "'", "''") & "',"
                    StrSql &= LcLimiteVenda.ToString.Replace(",", ".") & ")"

                    If c.ExecutaSql(StrSql) Then
                        r = True
                    Else

                        Throw New Exception(c.ErroOcorrido)
                    End If
                Next
            End Using
        Catch ex As Exception
            r = False
            BeltaRex.Variaveis.GlErro = ex.ToString
        End Try

        Return r
    End Function

    ''' <summary>
    ''' Returns the rate in percent by where the sale price falls: below the limit 0.5, limit to
    ''' minimum 1, minimum to list price 1.5, list price or more 2. A failed product lookup throws
    ''' to the caller. A product that is not found leaves the fields 0 and then gives 2 for any
    ''' non-negative sale price.
    ''' </summary>
    Private Function CalculaPercentualComissao(codigoproduto As Integer, ValorUnitarioVenda As Double, QuantidadeUnidade As Double, ByRef ValorMinimo As Double, ByRef LcLimiteVenda As Double) As Double
        ' Errors in the lookup do not stop the method. Execution resumes at the next statement and
        ' Err keeps the last error, which is rethrown once both Using blocks have ended.
        On Error Resume Next
        Dim strsql As String
        Dim Preco, minimovenda As Single
        Dim QtdMedida As Double
        Dim Porcentual As Double = 0
        Dim LimiteVenda As Decimal = 0
        strsql = "Select * from PRodutos where codigo=" & codigoproduto
        Using acessobase As AcessoDadosST = InciciaAcessoBase()
            Using ds As DataSet = acessobase.ObtemDataset(strsql)
                If ds.Tables(0).Rows.Count > 0 Then
                    ' Each column is read only when IsNumeric accepts it, so a DBNull or
                    ' non-numeric value leaves that threshold at 0.
                    If IsNumeric(ds.Tables(0).Rows(0).Item("Preco")) Then
                        Preco = ds.Tables(0).Rows(0).Item("Preco")
                    End If
                    If IsNumeric(ds.Tables(0).Rows(0).Item("MinimoVenda")) Then
                        minimovenda = ds.Tables(0).Rows(0).Item("MinimoVenda")
                    End If
                    If IsNumeric(ds.Tables(0).Rows(0).Item("QtdMedida")) Then
                        QtdMedida = ds.Tables(0).Rows(0).Item("QtdMedida")
                    End If
                    If IsNumeric(ds.Tables(0).Rows(0).Item("LimiteVenda")) Then
                        LimiteVenda = ds.Tables(0).Rows(0).Item("LimiteVenda")
                    End If

                End If
            End Using
        End Using
        ' On Error GoTo 0 comes before the Throw so the new exception leaves this method for the
        ' caller instead of being resumed past.
        If Err.Number <> 0 Then
            Dim ErroConsulta As String = Err.Description
            On Error GoTo 0
            Throw New Exception(ErroConsulta)
        End If
        ' The ByRef outputs receive the stored, unscaled values, taken before the per-unit
        ' conversion below.
        ValorMinimo = minimovenda
        LcLimiteVenda = LimiteVenda
        ' When the item's unit count differs from the product's, thresholds and sale price are put
        ' on a per-unit basis. For example, QtdMedida 12 with Preco 24, MinimoVenda 18 and
        ' LimiteVenda 12 becomes 2, 1.5 and 1. An item with Com 1 sold at 1.60 then gets 1.5.
        If QtdMedida <> QuantidadeUnidade Then
            minimovenda = minimovenda / QtdMedida
            LimiteVenda = LimiteVenda / QtdMedida
            ValorUnitarioVenda = ValorUnitarioVenda / QuantidadeUnidade
            Preco = Preco / QtdMedida
        End If

        ' The first band uses unrounded values while the others compare at 4 decimal places; if no
        ' band matches, the rate stays 0.
        If ValorUnitarioVenda < CDbl(LimiteVenda) Then
            Porcentual = 0.5
        ElseIf Math.Round(ValorUnitarioVenda, 4) >= CDbl(Math.Round(LimiteVenda, 4)) And Math.Round(ValorUnitarioVenda, 4) < Math.Round(minimovenda, 4) Then
            Porcentual = 1
        ElseIf Math.Round(ValorUnitarioVenda, 4) >= Math.Round(minimovenda, 4) And Math.Round(ValorUnitarioVenda, 4) < Math.Round(Preco, 4) Then
            Porcentual = 1.5
        ElseIf Math.Round(ValorUnitarioVenda, 4) >= Math.Round(Preco, 4) Then
            Porcentual = 2
        End If
        Return Porcentual

    End Function


    Private Function E_Baixo_Minimo(codigoproduto As Long, ValorUnitarioVenda As Double, QuantidadeUnidade As Double) As Boolean
        On Error Resume Next
        Dim strsql As String
        Dim Preco, minimovenda As Single
        Dim QtdMedida As Double

        strsql = "Select * from PRodutos where codigo=" & codigoproduto
        Using acessobase As AcessoDadosST = InciciaAcessoBase()
            Using ds As DataSet = acessobase.ObtemDataset(strsql)
                If ds.Tables(0).Rows.Count > 0 Then
                    Preco = ds.Tables(0).Rows(0).Item("Preco")
                    minimovenda = ds.Tables(0).Rows(0).Item("MinimoVenda")
                    QtdMedida = ds.Tables(0).Rows(0).Item("QtdMedida")
                Else
                    Return False

                End If
            End Using
        End Using

        If QtdMedida <> QuantidadeUnidade Then
            minimovenda = minimovenda / QtdMedida
            ValorUnitarioVenda = ValorUnitarioVenda / QuantidadeUnidade
        End If
        If ValorUnitarioVenda < minimovenda Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean Implements IComissao.Exlui_Comissao
        Exlui_Comissao = False

        ' Only the rows whose NF equals Nf for that customer are removed. A
        ' non-numeric Cliente throws from CInt before anything runs, and there is no Try here.
        StrSql = "Delete From aliD201 where NF ='" & Replace(Nf, "'", "''") & "' and cliente='" & Right("00000" & CInt(Cliente), 5) & "'"
        Using acessobase As AcessoDadosST = InciciaAcessoBase()
            If acessobase.ExecutaSql(StrSql) Then
                Exlui_Comissao = True
            End If
        End Using
    End Function

    ''' <summary>
    ''' Lists commissions computed from issued note items, not from the alid201 rows that the
    ''' posting methods write. On any error it shows the exception, logs it and returns Nothing.
    ''' </summary>
    Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao) Implements IComissao.Pesquisa_Comisao
        Dim da As IDataReader = Nothing
        Dim lista As New List(Of Comissao)
        Dim filtro As String = ""

        Try

            ' The status condition is always present, so each further condition is appended with
            ' and.
            filtro = " Where (status='Autorizado o uso da NF-e' or status='EMITIDA') "

            If IsDate(DataI) Then
                If IsDate(dataf) Then
                    If filtro.Length = 0 Then
                        filtro = "Where "
                    Else
                        filtro &= " and "
                    End If
                    filtro &= "(DTEMIS Between #" & Format(DataI, "MM\/dd\/yy") & "# And #" & Format(dataf, "MM\/dd\/yy") & "#)"
                Else
                    If filtro.Length = 0 Then
                        filtro = "Where "
                    Else
                        filtro &= " and "
                    End If
                    filtro &= "(DTEMIS = #" & Format(DataI, "MM\/dd\/yy") & "#)"
                End If
            End If

            ' A seller code of 0 or less means all sellers. Otherwise VENDEDOR is compared as text
            ' with the unpadded code, so 42 matches '42' only.
            If codigoVendedor > 0 Then
                If filtro.Length = 0 Then
                    filtro = "Where "
                Else
                    filtro &= " and "
                End If
                filtro &= " (VENDEDOR='" & codigoVendedor & "')"
            End If

            StrSql = "SELECT alid050.Codigo, alid050.NUMNF, alid050.DTEMIS, alid050.CLIENTE, alid050.ValorNota, alid050.Vendedor, alid050.status, alid052.QTDE, alid052.codProd, alid052.descricao, alid052.VALUNIT "
            StrSql &= " FROM alid050 INNER JOIN alid052 ON alid050.codigo = alid052.CodigoNota"
            StrSql &= filtro & " order by alid050.DTEMIS"
            ' IniciaBase is called directly, so a connection failure reaches this Catch instead of
            ' being absorbed by InciciaAcessoBase.
            Using AcBase As AcessoDadosST = IniciaBase(Nothing)
                da = AcBase.ObtemDataRead(StrSql)
                lista = CriaLista(da)
                da.Close()
            End Using

        Catch et As Exception
            MsgBox(et.ToString)
            lista = Nothing
            Dim T As TratamentoErro = TratamentoErro.IniciaControleErro
            T.DescricaoErro = et.ToString & vbCr & vbCr
            T.Metodo = "NotaSelvinix.Busca_Dados_Nota" & vbCr
            T.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando comissão:" & vbCr & et.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        Finally
            ' The reader is closed again in any case, and errors are ignored, including the one
            ' raised when da is still Nothing.
            Try
                da.Close()
            Catch ex As Exception
            End Try
        End Try
        Return lista
    End Function


End Class
