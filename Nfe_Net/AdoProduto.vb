' Reads, inserts, updates and deletes product records in two product tables, tblmercadoria and
' alid009, and looks up NCM descriptions. Each statement is built as SQL text and handed to
' ClAcesso to run or to read from. Query methods fill a List(Of Produto) through CriaLista or
' CriaListaFenroTro, which map each table's own column names onto the same Produto properties.
' Failures do not reach the caller: write methods return False, list methods return whatever was
' built so far, and the exception message is left in Erro. The CFOP, CST and PIS/COFINS columns
' depend on Shared state that AdicionarColunasSeNaoExistirem fills, so Incluir and Alterar write
' those fields only after that call has stored non-blank column names.
Imports AcessoDados
Imports BeltaRex.Colunas

''' <summary>
''' Instance state is limited to the last reader and the error text. The tax-column state is Shared,
''' so one instance's column check serves every other instance in the process.
''' </summary>
Public Class AdoProduto
    ''' <summary>
    ''' Holds the reader of the most recent query so that each method's Finally block can close it,
    ''' whichever path the method took.
    ''' </summary>
    Private Dr As IDataReader
    ''' <summary>
    ''' Set only in Catch blocks and cleared only by the constructor, so a call that succeeds after
    ''' a failure leaves the earlier message in place.
    ''' </summary>
    Private _Erro As String
    '' A checagem das colunas de imposto pode executar DDL; como é
    '' idempotente, fazemos uma única vez por processo.
    Private Shared _colunasConferidas As Boolean = False
    '' Indica se a tabela tem as colunas de imposto (CFOP, CST e
    '' alíquotas de PIS/COFINS).
    Private Shared _colunasDisponiveis As Boolean = False
    '' Nomes das colunas de alíquota de PIS/COFINS na tabela, definidos
    '' por ColunasImpostoProduto.
    Private Shared _colPis As String = ""
    Private Shared _colCofins As String = ""
    Public Sub New()
        Erro = ""
    End Sub
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal Value As String)
            _Erro = Value
        End Set
    End Property
    ''' <summary>
    ''' Fills Descricao and CEST through the ByRef arguments from the first NCM row that matches.
    ''' Exceptions are swallowed here without setting Erro, so the caller only sees unchanged
    ''' arguments.
    ''' </summary>
    Public Sub RecuperaInformacaoNCM(ByVal NCM As String, ByRef Descricao As String, ByRef CEST As String)
        Try
            ' Dots, spaces and commas are removed before the lookup, so "8471.30.12" and "8471 30
            ' 12" both search for Ncm='84713012'.
            StrSql = "Select * from NCM where Ncm='" & Texto(NCM.Replace(".", "").Replace(" ", "").Replace(",", "")) & "'"
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataRead(StrSql)

            If Dr.Read Then
                Descricao = Dr("Descricao").ToString
                CEST = Dr("CEST").ToString
            Else
                ' CEST is not assigned on this branch, so it keeps whatever value the caller
                ' passed in.
                Descricao = "NCM não encontrado no cadastro."
            End If
            Dr.Close()
        Catch ex As Exception

        Finally
            ' The reader may already be closed on the success path. Any error from closing it a
            ' second time is ignored.
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Reads products from alid009 and returns them as Produto objects. It applies an optional
    ''' filter on codigo and codigopesquisa; with no arguments it returns the whole table.
    ''' </summary>
    Public Function ListaFenroTro(Optional CodMercadoria As Long = Nothing, Optional CodPesquisa As String = "") As List(Of Produto)
        Dim lista As New List(Of Produto)
        Try
            StrWhere = ""
            StrSql = "Select * from alid009 "
            ' filtro 
            If CodMercadoria > 0 Then
                ' Nothing on a Long is 0, so this filter applies only when a positive code is
                ' passed.
                StrWhere = " codigo=" & CodMercadoria
            End If
            If CodPesquisa.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " And "
                End If
                ' When both filters are given, they are joined with And, giving for example "
                ' codigo=5 And  codigopesquisa ='X1'".
                StrWhere &= " codigopesquisa ='" & Texto(CodPesquisa) & "'"
            End If

            If StrWhere.Length > 0 Then
                StrSql &= " where " & StrWhere
            End If
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataRead(StrSql)
            ' On a mapping failure, CriaListaFenroTro sets Erro and returns the rows read so far.
            ' The list is then returned as-is and no exception reaches this Catch.
            lista = CriaListaFenroTro(Dr)
            Dr.Close()
        Catch ex As Exception
            Erro = ex.Message

        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return lista
    End Function
    ''' <summary>
    ''' Builds a filtered and ordered SELECT on TblMercadoria. Each filter is used only when its
    ''' argument is non-zero, non-empty or True, and the filters are joined with And. Rows are
    ''' mapped by CriaLista.
    ''' </summary>
    Public Function Lista(Optional CodMercadoria As Long = Nothing, Optional Nome As String = "", Optional ByVal Classificar As Classificacao = Classificacao.Nome, Optional Decrescente As Boolean = False, Optional Ativo As Boolean = False, Optional ByVal Grupo As Long = 0, Optional CodFabricante As String = "") As List(Of Produto)
        Dim listaProdutos As New List(Of Produto)

        Try
            StrWhere = ""
            StrSql = "Select * from TblMercadoria "
            ' filtro 
            If CodMercadoria > 0 Then
                StrWhere = " CodMercadoria=" & CodMercadoria
            End If
            If Grupo > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " And "
                End If
                StrWhere &= " Grupo=" & Grupo
            End If
            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " And "
                End If
                ' This is a prefix match: Nome "Cam" becomes Descricao like'Cam%', which matches
                ' any description that starts with "Cam".
                StrWhere &= " Descricao like'" & Texto(Nome) & "%'"
            End If
            If CodFabricante.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " And "
                End If
                StrWhere &= " CodFabricante ='" & Texto(CodFabricante) & "'"
            End If
            If Ativo Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " And "
                End If
                ' The Boolean is concatenated as its text, giving "Ativo=True". Passing False adds
                ' no filter, so the result is all products, not only inactive ones.
                StrWhere &= " Ativo=" & Ativo
            End If
            ' fim 

            'classificação
            Select Case Classificar
                ' Each of the two Classificacao values maps to one ORDER BY column.
                ' StrClassificacao is always reassigned here before it is used.
                Case Classificacao.CodMercadoria
                    StrClassificacao = " order by CodMercadoria "
                Case Classificacao.Nome
                    StrClassificacao = " order by Descricao "
            End Select

            If Decrescente Then
                ' The ORDER BY text ends in a space, so this produces "order by Descricao desc".
                StrClassificacao &= "desc"
            End If

            If StrWhere.Length > 0 Then
                StrSql &= " where " & StrWhere
            End If
            ' For example, Lista(Nome:="Cam", Grupo:=3, Decrescente:=True) yields "Select * from
            ' TblMercadoria  where  Grupo=3 And  Descricao like'Cam%' order by Descricao desc".
            StrSql &= StrClassificacao
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataRead(StrSql)
            listaProdutos = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Erro = ex.Message

        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return listaProdutos
    End Function
    ''' <summary>
    ''' Reads the reader to its end and builds one Produto per row. Nullable numeric columns fall
    ''' back to 0 through IsDBNull checks. The optional tax columns are read only when TemColuna
    ''' finds them in this reader.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader) As List(Of Produto)
        Dim lista As New List(Of Produto)

        Try

            While Dr.Read
                Dim Mercadoria As New Produto
                Mercadoria.CodMercadoria = Dr("CodMercadoria")
                Mercadoria.Descricao = Dr("Descricao").ToString
                Mercadoria.Quantidade = Dr("Quantidade")
                Mercadoria.barra = Dr("barra").ToString
                ' A null Aliquota becomes Nothing, while most other nullable numerics below become
                ' 0.
                Mercadoria.Aliquota = IIf(IsDBNull(Dr("Aliquota")), Nothing, Dr("Aliquota"))
                Mercadoria.Ativo = Dr("Ativo")
                Mercadoria.Balanca = Dr("Balanca")
                Mercadoria.CodFabricante = Dr("CodFabricante").ToString
                ' A CodMarcaFab value that is not numeric, including a null read as "", is stored
                ' as 0 instead of failing the conversion.
                If IsNumeric(Dr("CodMarcaFab").ToString) Then
                    Mercadoria.CodMarcaFab = Dr("CodMarcaFab").ToString
                Else
                    Mercadoria.CodMarcaFab = 0
                End If
                Mercadoria.Marca = Dr("Marca").ToString
                Mercadoria.Cor = Dr("Cor").ToString
                Mercadoria.CustoTotal = IIf(IsDBNull(Dr("CustoTotal")), 0, Dr("CustoTotal"))
                Mercadoria.Detalhe = Dr("Detalhe").ToString
                Mercadoria.Embalagem = Dr("Embalagem").ToString
                Mercadoria.Grupo = Dr("Grupo")
                Mercadoria.Icms = IIf(IsDBNull(Dr("Icms")), 0, Dr("Icms"))
                Mercadoria.Locacao = Dr("Locacao").ToString
                Mercadoria.maximo = Dr("maximo")
                Mercadoria.minimo = Dr("minimo")
                Mercadoria.Numero = Dr("Numero").ToString
                Mercadoria.obs = Dr("obs").ToString
                Mercadoria.ClassificacaoFiscal = Dr("ClassificacaoFiscal").ToString
                Mercadoria.PercAlternativo = IIf(IsDBNull(Dr("PercAlternativo")), 0, Dr("PercAlternativo"))
                Mercadoria.PrecoCusto = IIf(IsDBNull(Dr("PrecoCusto")), 0, Dr("PrecoCusto"))
                Mercadoria.PercVenda = IIf(IsDBNull(Dr("PercVenda")), 0, Dr("PercVenda"))
                Mercadoria.Pesavel = Dr("Pesavel").ToString
                Mercadoria.PrecoAlternativo = IIf(IsDBNull(Dr("PrecoAlternativo")), 0, Dr("PrecoAlternativo"))
                Mercadoria.PercCusto = IIf(IsDBNull(Dr("PercCusto")), 0, Dr("PercCusto"))
                Mercadoria.PrecoFob = IIf(IsDBNull(Dr("PrecoFob")), 0, Dr("PrecoFob"))
                Mercadoria.PrecoMedio = IIf(IsDBNull(Dr("PrecoMedio")), 0, Dr("PrecoMedio"))
                Mercadoria.PrecoOferta = IIf(IsDBNull(Dr("PrecoOferta")), 0, Dr("PrecoOferta"))
                Mercadoria.PrecoVenda = IIf(IsDBNull(Dr("PrecoVenda")), 0, Dr("PrecoVenda"))
                Mercadoria.SubGrupo = Dr("SubGrupo")
                Mercadoria.Unidade = Dr("Unidade").ToString
                Mercadoria.vICMSSTRet = IIf(IsDBNull(Dr("vICMSSTRet")), 0, Dr("vICMSSTRet"))
                Mercadoria.pST = IIf(IsDBNull(Dr("pST")), 0, Dr("pST"))
                Mercadoria.vBCSTRet = IIf(IsDBNull(Dr("vBCSTRet")), 0, Dr("vBCSTRet"))
                Mercadoria.vICMSSubstituto = IIf(IsDBNull(Dr("vICMSSubstituto")), 0, Dr("vICMSSubstituto"))
                Mercadoria.ClassTrib = Dr("cCLASStRIB").ToString
                Mercadoria.CstIBSCbs = Dr("CSTIbsCbs").ToString
                Mercadoria.Cbs = IIf(IsDBNull(Dr("CBS")), 0, Dr("CBS"))
                Mercadoria.Ibs = IIf(IsDBNull(Dr("IBS")), 0, Dr("IBS"))
                Mercadoria.I_S = IIf(IsDBNull(Dr("I_S")), 0, Dr("I_S"))

                '' Os campos de imposto só são lidos se a coluna estiver
                '' no DataReader (bases antigas não têm essas colunas).
                Mercadoria.CfopDentro = If(TemColuna(Dr, "CfopDentro") AndAlso Not IsDBNull(Dr("CfopDentro")), Dr("CfopDentro").ToString.Trim, "")
                Mercadoria.CfopFora = If(TemColuna(Dr, "CfopFora") AndAlso Not IsDBNull(Dr("CfopFora")), Dr("CfopFora").ToString.Trim, "")
                Mercadoria.CstPisCofins = If(TemColuna(Dr, "CstPisCofins") AndAlso Not IsDBNull(Dr("CstPisCofins")), Dr("CstPisCofins").ToString.Trim, "")
                ' Aliquota Pis/Cofins: tenta o nome normal (AliquotaPis) e
                ' a variante (Aliq_Pis / aliq_cofins).
                For Each nomeP In {"AliquotaPis", "Aliq_Pis"}
                    ' DBNull fails IsNumeric, so a null under the first name falls through to the
                    ' second name. If neither name gives a number, AliquotaPis keeps the value a
                    ' new Produto starts with.
                    If TemColuna(Dr, nomeP) AndAlso IsNumeric(Dr(nomeP)) Then
                        Mercadoria.AliquotaPis = Dr(nomeP) : Exit For
                    End If
                Next
                For Each nomeC In {"AliquotaCofins", "aliq_cofins"}
                    If TemColuna(Dr, nomeC) AndAlso IsNumeric(Dr(nomeC)) Then
                        Mercadoria.AliquotaCofins = Dr(nomeC) : Exit For
                    End If
                Next

                ' The row is added only after every field has mapped, so a failing conversion
                ' drops that whole row.
                lista.Add(Mercadoria)
            End While
        Catch ex As Exception
            ' Any conversion error ends the loop. The rows added before it are still returned, and
            ' the message is kept in Erro.
            Erro = ex.Message

        End Try
        Return lista
    End Function
    ''' <summary>
    ''' Maps alid009 rows onto Produto. Only a few columns come from the row, such as codigo, NOME,
    ''' QuantEstoque, CODBAR, FABRICANTE, ClFiscal, PTAB, UNIMED and the ST values. The other
    ''' properties get fixed defaults.
    ''' </summary>
    Private Function CriaListaFenroTro(ByVal Dr As IDataReader) As List(Of Produto)
        Dim lista As New List(Of Produto)

        Try

            While Dr.Read
                Dim Mercadoria As New Produto
                Mercadoria.CodMercadoria = Dr("Codigo")
                Mercadoria.Descricao = Dr("NOME").ToString
                Mercadoria.Quantidade = Dr("QuantEstoque")
                Mercadoria.barra = Dr("CODBAR").ToString
                ' Aliquota and Icms are both filled from the ICMS column of alid009: Aliquota is
                ' Nothing on null, and Icms is 0 on null.
                Mercadoria.Aliquota = IIf(IsDBNull(Dr("icms")), Nothing, Dr("icms"))
                ' alid009 rows are always reported as active, not weighed on a scale, and in Grupo
                ' 1.
                Mercadoria.Ativo = True
                Mercadoria.Balanca = False
                Mercadoria.CodFabricante = Dr("FABRICANTE").ToString
                Mercadoria.CodMarcaFab = 0
                Mercadoria.Marca = ""
                Mercadoria.Cor = ""
                Mercadoria.CustoTotal = 0
                Mercadoria.Detalhe = ""
                Mercadoria.Embalagem = ""
                Mercadoria.Grupo = 1
                Mercadoria.Icms = IIf(IsDBNull(Dr("Icms")), 0, Dr("Icms"))
                Mercadoria.Locacao = ""
                Mercadoria.maximo = 0
                Mercadoria.minimo = 0
                Mercadoria.Numero = ""
                Mercadoria.obs = ""
                Mercadoria.ClassificacaoFiscal = Dr("ClFiscal").ToString
                Mercadoria.PercAlternativo = 0
                Mercadoria.PrecoCusto = 0
                Mercadoria.PercVenda = 0
                Mercadoria.Pesavel = ""
                Mercadoria.PrecoAlternativo = 0
                Mercadoria.PercCusto = 0
                Mercadoria.PrecoFob = 0
                Mercadoria.PrecoMedio = 0
                Mercadoria.PrecoOferta = 0
                ' PTAB is the column that IncluirFenroTro fills from PrecoVenda, so this read
                ' gives back the sale price it stored.
                Mercadoria.PrecoVenda = IIf(IsDBNull(Dr("PTAB")), 0, Dr("PTAB"))
                Mercadoria.SubGrupo = 0
                Mercadoria.Unidade = Dr("UNIMED").ToString
                Mercadoria.vICMSSTRet = IIf(IsDBNull(Dr("vICMSSTRet")), 0, Dr("vICMSSTRet"))
                Mercadoria.pST = IIf(IsDBNull(Dr("pST")), 0, Dr("pST"))
                Mercadoria.vBCSTRet = IIf(IsDBNull(Dr("vBCSTRet")), 0, Dr("vBCSTRet"))
                Mercadoria.vICMSSubstituto = IIf(IsDBNull(Dr("vICMSSubstituto")), 0, Dr("vICMSSubstituto"))
                lista.Add(Mercadoria)
            End While
        Catch ex As Exception
            Erro = ex.Message

        End Try
        Return lista
    End Function
    ''' <summary>
    ''' Inserts one product into tblmercadoria and returns True when at least one row is affected.
    ''' The column list and the value list are built in the same order and must stay aligned one to
    ''' one.
    ''' </summary>
    Public Function Incluir(ByVal Lc As Produto) As Boolean
        Dim resultado As Boolean = False

        Try
            StrSql = "Insert into tblmercadoria(Descricao,CodMarcaFab,Quantidade,PrecoMedio,PrecoCusto,PrecoVenda,"
            StrSql &= "PrecoAlternativo,PrecoOferta,Grupo,Unidade,Embalagem,Aliquota,Icms,"
            StrSql &= "Pesavel,Locacao,Ativo,minimo,maximo,barra,obs,PercVenda,PercAlternativo,Balanca,"
            StrSql &= "Cor,Detalhe,PrecoFob,ipi,CustoTotal,MargemAplicada,PercCusto,ClassificacaoFiscal,CodFabricante,"
            ' Os campos de imposto opcionais vêm de SqlImpostoIncluir.
            Dim impostoCols = SqlImpostoIncluir(Lc, _colPis, _colCofins)
            ' impostoCols(0) goes right after the last fixed column name. It is empty until
            ' AdicionarColunasSeNaoExistirem has stored the PIS and COFINS column names, and in
            ' that case the tax fields are not written.
            StrSql &= "vBCSTRet,pST,vICMSSTRet,vICMSSubstituto,CBS,IBS,I_S,cCLASStRIB,CSTIbsCbs" & impostoCols(0)
            StrSql &= ")values("
            StrSql &= "'" & Texto(Lc.Descricao) & "',"
            StrSql &= Lc.CodMarcaFab & ","
            ' Replace turns a comma decimal separator into a dot, so a quantity of 12,5 in a comma
            ' culture is written as 12.5.
            StrSql &= Lc.Quantidade.ToString.Replace(",", ".") & ","
            StrSql &= Lc.PrecoMedio.ToString.Replace(",", ".") & ","
            StrSql &= Lc.PrecoCusto.ToString.Replace(",", ".") & ","
            StrSql &= Lc.PrecoVenda.ToString.Replace(",", ".") & ","
            StrSql &= Lc.PrecoAlternativo.ToString.Replace(",", ".") & ","
            StrSql &= Lc.PrecoOferta.ToString.Replace(",", ".") & ","
            StrSql &= Lc.Grupo & ","
            StrSql &= "'" & Texto(Lc.Unidade) & "',"
            StrSql &= "'" & Texto(Lc.Embalagem) & "',"
            StrSql &= "'" & Texto(Lc.Aliquota) & "',"
            StrSql &= Lc.Icms.ToString.Replace(",", ".") & ","
            StrSql &= "'" & Texto(Lc.Pesavel) & "',"
            StrSql &= "'" & Texto(Lc.Locacao) & "',"
            ' Booleans are concatenated as their text, "True" or "False", as are Balanca and Ativo
            ' in Alterar.
            StrSql &= Lc.Ativo & ","
            StrSql &= Lc.minimo.ToString.Replace(",", ".") & ","
            StrSql &= Lc.maximo.ToString.Replace(",", ".") & ","
            StrSql &= "'" & Texto(Lc.barra) & "',"
            StrSql &= "'" & Texto(Lc.obs) & "',"
            StrSql &= Lc.PercVenda.ToString.Replace(",", ".") & ","
            StrSql &= Lc.PercAlternativo.ToString.Replace(",", ".") & ","
            StrSql &= Lc.Balanca & ","
            StrSql &= "'" & Texto(Lc.Cor) & "',"
            StrSql &= "'" & Texto(Lc.Detalhe) & "',"
            StrSql &= Lc.PrecoFob.ToString.Replace(",", ".") & ","
            StrSql &= Lc.ipi.ToString.Replace(",", ".") & ","
            StrSql &= Lc.CustoTotal.ToString.Replace(",", ".") & ","
            StrSql &= Lc.MargemAplicada.ToString.Replace(",", ".") & ","
            StrSql &= Lc.PercCusto.ToString.Replace(",", ".") & ","
            StrSql &= "'" & Texto(Lc.ClassificacaoFiscal) & "',"
            StrSql &= "'" & Texto(Lc.CodFabricante) & "',"
            StrSql &= Lc.vBCSTRet.ToString.Replace(",", ".") & ","
            StrSql &= Lc.pST.ToString.Replace(",", ".") & ","
            StrSql &= Lc.vICMSSTRet.ToString.Replace(",", ".") & ","
            StrSql &= Lc.vICMSSubstituto.ToString.Replace(",", ".") & ","
            StrSql &= Lc.Cbs.ToString.Replace(",", ".") & ","
            StrSql &= Lc.Ibs.ToString.Replace(",", ".") & ","
            StrSql &= Lc.I_S.ToString.Replace(",", ".") & ","
            StrSql &= "'" & Texto(Lc.ClassTrib) & "',"
            ' impostoCols(1) carries the values that match the extra column names added above, in
            ' the same order.
            StrSql &= "'" & Texto(Lc.CstIBSCbs) & "'" & impostoCols(1) & ")"
            ClUtil.IniciaBase()
            ' Success means the statement reported at least one affected row. An exception leaves
            ' resultado False and the message in Erro.
            If ClAcesso.ExecutaSql(StrSql) > 0 Then
                resultado = True
            End If
        Catch ex As Exception
            Erro = ex.Message

        End Try
        Return resultado
    End Function
    ''' <summary>
    ''' Inserts one alid009 product. Values come from both Lc and dados: dados provides
    ''' codigopesquisa, UNIMED, the PIS and COFINS rates, the CST and the CFOP. Many alid009 columns
    ''' are filled with fixed zeros or empty strings.
    ''' </summary>
    Public Function IncluirFenroTro(ByVal Lc As Produto, dados As NotaFiscalDados) As Boolean
        Dim resultado As Boolean = False
        Try
            StrSql = "Insert into Alid009(codigopesquisa,NOME,QuantEstoque,PMU,PTAB,"
            StrSql &= "Grupo,UNIMED,Icms,"
            StrSql &= "local1,local2,Desativar,minimo,maximo,CODBAR,"
            StrSql &= "ipi,ClFiscal,FABRICANTE,Tipo_Atividade,IAT,ImpostoTotal,QuantFiscal,ItemNovo,liberado,"
            StrSql &= "codprefixo,codsufixo,codigobase,custobaixocusto,custoaltocusto,quantgeral,descon,multiplositens,quantUnidade,"
            StrSql &= "ComissaoFornecedor,lucro,MPVENDA ,QTDUNIMED,"
            StrSql &= "AliquotaCofins,AliquotaPis,CST_Cupom,CST,CFOP_Cupom,TipoAliquota,"
            StrSql &= "vBCSTRet,pST,vICMSSTRet,vICMSSubstituto"
            StrSql &= ")values("
            StrSql &= "'" & Texto(dados.CodProduto) & "',"
            StrSql &= "'" & Texto(Lc.Descricao) & "',"
            StrSql &= Lc.Quantidade.ToString.Replace(",", ".") & ","
            ' By position, PrecoCusto goes to PMU and PrecoVenda goes to PTAB.
            StrSql &= Lc.PrecoCusto.ToString.Replace(",", ".") & ","
            StrSql &= Lc.PrecoVenda.ToString.Replace(",", ".") & ","
            StrSql &= Lc.Grupo & ","
            StrSql &= "'" & Texto(dados.Unidade) & "',"
            StrSql &= Lc.Icms.ToString.Replace(",", ".") & ","
            ' Locacao fills local1, and local2 is always empty. The 0 on the next line fills
            ' Desativar, so new rows are never deactivated.
            StrSql &= "'" & Texto(Lc.Locacao) & "','',"
            StrSql &= "0,"
            StrSql &= Lc.minimo.ToString.Replace(",", ".") & ","
            StrSql &= Lc.maximo.ToString.Replace(",", ".") & ","
            StrSql &= "'" & Texto(Lc.barra) & "',"
            StrSql &= Lc.ipi.ToString.Replace(",", ".") & ","
            StrSql &= "'" & Texto(Lc.ClassificacaoFiscal) & "',"
            StrSql &= "'" & Texto(Lc.CodFabricante) & "',"
            ' These fixed texts fill Tipo_Atividade and IAT. The run of zeros and empty strings
            ' that follows covers ImpostoTotal through QTDUNIMED in column order.
            StrSql &= "'00 – Mercadoria para Revenda',"
            StrSql &= "'T',"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "'',"
            StrSql &= "'',"
            StrSql &= "'',"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= "0,"
            StrSql &= dados.Aliquota_Cofins.ToString.Replace(",", ".") & ","
            StrSql &= dados.Aliquota_PIS.ToString.Replace(",", ".") & ","
            ' The CST is left-padded to three digits, so "60" becomes "060". The same value is
            ' written to both CST_Cupom and CST.
            StrSql &= "'" & Right("000" & dados.CST.Trim, 3) & "',"
            StrSql &= "'" & Right("000" & dados.CST.Trim, 3) & "',"
            StrSql &= "'" & Texto(dados.CFOP) & "',"
            ' Only the last two characters of the trimmed CST are checked, so "60" and "060" both
            ' select 'SUBSTITUIÇÃO', while "00" selects 'ICMS'.
            If Right(dados.CST.Trim, 2) = "60" Then
                StrSql &= "'SUBSTITUIÇÃO',"
            Else
                StrSql &= "'ICMS',"
            End If
            StrSql &= Lc.vBCSTRet.ToString.Replace(",", ".") & ","
            StrSql &= Lc.pST.ToString.Replace(",", ".") & ","
            StrSql &= Lc.vICMSSTRet.ToString.Replace(",", ".") & ","
            StrSql &= Lc.vICMSSubstituto.ToString.Replace(",", ".") & ")"
            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql) > 0 Then
                resultado = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return resultado
    End Function
    ''' <summary>
    ''' This returns True when the update affects at least one row. A failure shows through
    ''' Erro.
    ''' </summary>
    Public Function Alterar_Preco(ByVal ProdutoID As Integer, ByVal Preco As Decimal, ByVal Nome_Produto As String) As Boolean
        ' Only PrecoVenda and Descricao are written. Quotes in the name are doubled inline, the
        ' same transformation Texto applies.
        Try
            StrSql = "Update tblmercadoria set "
            StrSql &= "PrecoVenda=" & Preco.ToString.Replace(",", ".") & ",Descricao='" & Nome_Produto.Replace("'", "''") & "'"
            StrSql &= " Where CodMercadoria=" & ProdutoID

            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql) > 0 Then
                Return True
            End If
        Catch ex As Exception
            Erro = ex.Message

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rewrites every editable column of one tblmercadoria row, keyed by CodMercadoria. The tax
    ''' fragment from SqlImpostoAlterar is appended just before the WHERE clause.
    ''' </summary>
    Public Function Alterar(ByVal Lc As Produto) As Boolean
        Dim resultado As Boolean = False
        ' A product whose code equals its default value is skipped without touching the database,
        ' and the method returns False.
        If Lc.CodMercadoria <> Nothing Then

            Try
                StrSql = "Update tblmercadoria set "
                StrSql &= "Descricao='" & Texto(Lc.Descricao) & "',"
                StrSql &= "CodMarcaFab=" & Lc.CodMarcaFab & ","
                StrSql &= "Quantidade=" & Lc.Quantidade.ToString.Replace(",", ".") & ","
                StrSql &= "PrecoMedio=" & Lc.PrecoMedio.ToString.Replace(",", ".") & ","
                StrSql &= "PrecoCusto=" & Lc.PrecoCusto.ToString.Replace(",", ".") & ","
                StrSql &= "PrecoVenda=" & Lc.PrecoVenda.ToString.Replace(",", ".") & ","
                StrSql &= "PrecoAlternativo=" & Lc.PrecoAlternativo.ToString.Replace(",", ".") & ","
                StrSql &= "PrecoOferta=" & Lc.PrecoOferta.ToString.Replace(",", ".") & ","
                StrSql &= "CodFabricante='" & Texto(Lc.CodFabricante) & "',"
                StrSql &= "SubGrupo=" & Lc.SubGrupo & ","
                StrSql &= "Grupo=" & Lc.Grupo & ","
                StrSql &= "Unidade='" & Texto(Lc.Unidade) & "',"
                StrSql &= "Embalagem='" & Texto(Lc.Embalagem) & "',"
                StrSql &= "Aliquota='" & Texto(Lc.Aliquota) & "',"
                StrSql &= "Icms=" & Lc.Icms.ToString.Replace(",", ".") & ","
                StrSql &= "Pesavel='" & Texto(Lc.Pesavel) & "',"
                StrSql &= "Locacao='" & Texto(Lc.Locacao) & "',"
                StrSql &= "Ativo=" & Lc.Ativo & ","
                StrSql &= "minimo=" & Lc.minimo.ToString.Replace(",", ".") & ","
                StrSql &= "maximo=" & Lc.maximo.ToString.Replace(",", ".") & ","
                StrSql &= "barra='" & Texto(Lc.barra) & "',"
                StrSql &= "obs='" & Texto(Lc.obs) & "',"
                StrSql &= "PercVenda=" & Lc.PercVenda.ToString.Replace(",", ".") & ","
                StrSql &= "PercAlternativo=" & Lc.PercAlternativo.ToString.Replace(",", ".") & ","
                StrSql &= "Balanca=" & Lc.Balanca & ","
                StrSql &= "Cor='" & Texto(Lc.Cor) & "',"
                StrSql &= "Detalhe='" & Texto(Lc.Detalhe) & "',"
                StrSql &= "PrecoFob=" & Lc.PrecoFob.ToString.Replace(",", ".") & ","
                StrSql &= "ipi=" & Lc.ipi.ToString.Replace(",", ".") & ","
                StrSql &= "CustoTotal=" & Lc.CustoTotal.ToString.Replace(",", ".") & ","
                StrSql &= "MargemAplicada=" & Lc.MargemAplicada.ToString.Replace(",", ".") & ","
                StrSql &= "ClassificacaoFiscal='" & Texto(Lc.ClassificacaoFiscal) & "',"
                StrSql &= "PercCusto=" & Lc.PercCusto.ToString.Replace(",", ".") & ","
                StrSql &= "vBCSTRet=" & Lc.vBCSTRet.ToString.Replace(",", ".") & ","
                StrSql &= "pST=" & Lc.pST.ToString.Replace(",", ".") & ","
                StrSql &= "vICMSSTRet=" & Lc.vICMSSTRet.ToString.Replace(",", ".") & ","
                StrSql &= "CBS=" & Lc.Cbs.ToString.Replace(",", ".") & ","
                StrSql &= "IBS=" & Lc.Ibs.ToString.Replace(",", ".") & ","
                StrSql &= "I_S=" & Lc.I_S.ToString.Replace(",", ".") & ","
                StrSql &= "cCLASStRIB='" & Texto(Lc.ClassTrib) & "',"
                StrSql &= "CSTIbsCbs='" & Texto(Lc.CstIBSCbs) & "',"
                ' This line has no trailing comma because SqlImpostoAlterar supplies its own
                ' leading commas. It returns an empty string when the column names are not yet
                ' known.
                StrSql &= "vICMSSubstituto=" & Lc.vICMSSubstituto.ToString.Replace(",", ".")
                ' Clausula do bloco dos impostos via helper de colunas dinamicas.
                StrSql &= SqlImpostoAlterar(Lc, _colPis, _colCofins)
                StrSql &= " Where CodMercadoria=" & Lc.CodMercadoria
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql) > 0 Then
                    resultado = True
                End If
            Catch ex As Exception
                Erro = ex.Message

            End Try
        End If
        Return resultado
    End Function
    ''' <summary>
    ''' Deletes one product by code. A code of 0 returns False without running any SQL.
    ''' </summary>
    Public Function Excluir(ByVal Codigo As Long) As Boolean
        Dim resultado As Boolean = False
        If Codigo <> Nothing Then
            Try
                StrSql = "Delete from tblmercadoria Where CodMercadoria=" & Codigo
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql) > 0 Then
                    resultado = True
                End If
            Catch ex As Exception
                Erro = ex.Message

            End Try
        End If
        Return resultado
    End Function

    '' ---------------------- Detecção de colunas de imposto ----------------
    '' Bases antigas podem não ter as colunas de imposto. Aqui garantimos
    '' as colunas e guardamos o resultado em cache para o processo.

    ''' <summary>
    ''' True quando a tabela tem as colunas de imposto que o Incluir usa.
    ''' Só é válido depois de chamar AdicionarColunasSeNaoExistirem.
    ''' </summary>
    Public Shared ReadOnly Property ColunasImpostoDisponiveis As Boolean
        Get
            Return _colunasDisponiveis
        End Get
    End Property

    ''' <summary>
    ''' Garante as colunas de imposto via ColunasImpostoProduto e confere
    ''' via SELECT se a tabela as tem. O resultado fica em cache estático
    ''' até a próxima partida da aplicação.
    ''' </summary>
    Public Function AdicionarColunasSeNaoExistirem() As Boolean
        ' The flag is set before the work and kept only when the columns are found, so a check
        ' that fails or throws is retried on the next call. A True result stays in these Shared
        ' fields for the rest of the process and for every instance.
        If _colunasConferidas Then Return _colunasDisponiveis
        _colunasConferidas = True
        Try
            ClUtil.IniciaBase()
            ' Usa o detector/migrator compartilhado em vez de duplicar o
            ' array de colunas.
            Dim engine As String
            ' A database type not listed here gets an empty engine name, which is passed on to
            ' ColunasImpostoProduto unchanged.
            Select Case ClAcesso.TipoBanco
                Case AcessoAdoNet.TipodoBanco.Access : engine = ColunasImpostoProduto.TIPO_ACCESS
                Case AcessoAdoNet.TipodoBanco.MySql : engine = ColunasImpostoProduto.TIPO_MYSQL
                Case AcessoAdoNet.TipodoBanco.SqlServer : engine = ColunasImpostoProduto.TIPO_SQLSERVER
                Case Else : engine = ""
            End Select
            ' The migrator is given ColunaExiste to probe columns and a lambda that runs DDL
            ' through ClAcesso, so it uses the same connection this class uses.
            Dim migrator As New ColunasImpostoProduto(engine, AddressOf ColunaExiste, Function(sql) ClAcesso.ExecutaSql(sql))
            migrator.Garantir()
            ' The PIS and COFINS column names are read only after Garantir. They are stored even
            ' when the final check below is False, and Incluir and Alterar use them whenever they
            ' are non-blank.
            _colPis = migrator.ColunaAliquotaPis
            _colCofins = migrator.ColunaAliquotaCofins
            ' All five columns must answer a probe. Because ColunaExiste returns False for a blank
            ' name, a blank PIS or COFINS name alone makes this False.
            _colunasDisponiveis = _
                ColunaExiste("CfopDentro") AndAlso _
                ColunaExiste("CfopFora") AndAlso _
                ColunaExiste("CstPisCofins") AndAlso _
                ColunaExiste(_colPis) AndAlso _
                ColunaExiste(_colCofins)
        Catch ex As Exception
            ' Any exception from the migrator or the probes marks the columns as unavailable for
            ' this attempt.
            Erro = ex.Message
            _colunasDisponiveis = False
        End Try
        _colunasConferidas = _colunasDisponiveis
        Return _colunasDisponiveis
    End Function

    '' ---------------------- Helpers compartilhados ------------------------
    '' Métodos Shared que constroem os fragmentos de SQL dos campos de CFOP,
    '' CST PIS/Cofins e alíquotas. Cada campo é sanitizado da mesma forma.

    ''' <summary>Devolve os fragmentos SQL a adicionar em um INSERT de tblmercadoria.
    ''' O primeiro elemento vai NA SEQUÊNCIA DA LISTA DE COLUNAS
    ''' (ao lado do nome da última coluna). O segundo vai NA SEQUÊNCIA
    ''' DOS VALORES. Sem nomes de coluna de PIS/Cofins, devolve
    ''' strings vazias e a chamada do Incluir não muda nada.</summary>
    Public Shared Function SqlImpostoIncluir(ByVal Lc As Produto,
                                             ByVal colPis As String,
                                             ByVal colCofins As String) As String()
        ' If either column name is blank, both fragments are empty, so the column list and the
        ' value list stay balanced.
        If String.IsNullOrWhiteSpace(colPis) OrElse String.IsNullOrWhiteSpace(colCofins) Then
            Return {"", ""}
        End If
        Dim colunas = ",CfopDentro,CfopFora,CstPisCofins"
        ' For example, CfopDentro "5102", CfopFora "6102" and CstPisCofins "01" give colunas
        ' ",CfopDentro,CfopFora,CstPisCofins" and valores ",'5102','6102','01'".
        Dim valores = ",'" & Escapa(Lc.CfopDentro) & "','" & Escapa(Lc.CfopFora) & "','" & Escapa(Lc.CstPisCofins) & "'"
        ' The rates are added only with a CST. With AliquotaPis 1.65 and AliquotaCofins 7.6, the
        ' example above gains ",AliquotaPis,AliquotaCofins" and ",1.65,7.6" when those are the
        ' column names.
        If Not String.IsNullOrWhiteSpace(Lc.CstPisCofins) Then
            colunas &= "," & colPis & "," & colCofins
            valores &= "," & Numero(Lc.AliquotaPis) & "," & Numero(Lc.AliquotaCofins)
        End If
        Return {colunas, valores}
    End Function

    ''' <summary>Devolve o fragmento SQL a concatenar no UPDATE de
    ''' AdoProduto.Alterar. Devolve string vazia sem nomes de coluna
    ''' de PIS/Cofins, o que preserva o Alterar original
    ''' nesse caso.</summary>
    Public Shared Function SqlImpostoAlterar(ByVal Lc As Produto,
                                             ByVal colPis As String,
                                             ByVal colCofins As String) As String
        ' Returns an empty string so that Alterar's UPDATE keeps only its fixed SET list.
        If String.IsNullOrWhiteSpace(colPis) OrElse String.IsNullOrWhiteSpace(colCofins) Then
            Return ""
        End If
        ' Each assignment starts with a comma because the text is appended directly after
        ' Alterar's last SET item. The rates follow the same CST rule as SqlImpostoIncluir.
        Dim sql = ",CfopDentro='" & Escapa(Lc.CfopDentro) & "',CfopFora='" & Escapa(Lc.CfopFora) & "',CstPisCofins='" & Escapa(Lc.CstPisCofins) & "'"
        If Not String.IsNullOrWhiteSpace(Lc.CstPisCofins) Then
            sql &= "," & colPis & "=" & Numero(Lc.AliquotaPis) & "," & colCofins & "=" & Numero(Lc.AliquotaCofins)
        End If
        Return sql
    End Function

    ''' <summary>
    ''' Maps Nothing to "", trims the value and doubles single quotes, so " O'K " becomes "O''K".
    ''' </summary>
    Private Shared Function Escapa(ByVal s As String) As String
        Return If(s, "").Trim().Replace("'", "''")
    End Function

    ''' <summary>
    ''' Same as Escapa but without trimming, so surrounding spaces in descriptions and codes are
    ''' kept.
    ''' </summary>
    Private Shared Function Texto(ByVal s As String) As String
        Return If(s, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Invariant culture always writes a dot as the decimal separator, whatever culture the machine
    ''' uses.
    ''' </summary>
    Private Shared Function Numero(ByVal v As Decimal) As String
        Return v.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Scans the reader's field names with a case-insensitive ordinal comparison. It is called for
    ''' every row and every optional column, so each call costs one pass over the fields.
    ''' </summary>
    Private Shared Function TemColuna(ByVal Dr As IDataReader, ByVal nome As String) As Boolean
        For i = 0 To Dr.FieldCount - 1
            If String.Equals(Dr.GetName(i), nome, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Probes one tblMercadoria column by selecting it. A blank name returns False without any
    ''' query.
    ''' </summary>
    Private Function ColunaExiste(ByVal coluna As String) As Boolean
        If String.IsNullOrWhiteSpace(coluna) Then Return False
        Dim rd As IDataReader = Nothing
        Try
            ' WHERE 1=0 returns no rows, so the query costs only its validation. The query fails
            ' when the column does not exist.
            rd = ClAcesso.ObtemDataRead("SELECT " & coluna & " FROM tblMercadoria WHERE 1=0")
            Return True
        Catch
            ' Every exception counts as a missing column, including connection failures.
            Return False
        Finally
            Try
                If rd IsNot Nothing Then rd.Close()
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Chooses the ORDER BY column in Lista: CodMercadoria orders by code, and Nome orders by
    ''' Descricao.
    ''' </summary>
    Public Enum Classificacao
        CodMercadoria
        Nome
    End Enum
End Class
