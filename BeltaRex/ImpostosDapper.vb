' Reads and writes product tax settings through a Dapper connection and transaction that the
' caller supplies, and sends every command with that transaction so all lookups and the upsert
' share one unit of work. The lookup methods take the first matching row as a dynamic object and
' copy named columns into return values or ByRef arguments. When no row matches they fall back to
' 0 or an empty string. The return helpers share one CFOP series: MG gets the 5xxx codes and any
' other state the matching 6xxx codes. That series drives the fixed list, the PRODUTOIMPOSTO read
' and the search that comes before the upsert.
Imports Dapper
Public Class ImpostosDapper
    ''' <summary>
    ''' The constructor sets both fields once, and the caller owns them. Nothing here opens, closes,
    ''' commits or rolls them back, so the connection must already be usable and the transaction
    ''' must have been begun on that same connection.
    ''' </summary>
    ReadOnly _conn As IDbConnection
    ReadOnly _trans As IDbTransaction


    ''' <param name="conn">
    ''' Para executar varias transações no mesmo BD.
    ''' Passe _conn de uma outra classe. Deve ser passado o _conn criado no método Using 
    ''' </param>
    ''' <param name="transaction">
    ''' Informar o _conn.BeginTransaction.
    '''</param> 

    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Public Function BuscaAliquotaICMS(Estado As String) As Decimal
        ' Assigning to the function name sets the return value up front, so a state with no
        ' ImpostoEstado row, or any error caught and logged below, yields 0.
        BuscaAliquotaICMS = 0
        Try
            Dim Sql As String = "Select * from ImpostoEstado (nolock) where estado=@Estado"

            ' Without a type argument, QueryFirstOrDefault returns the first row as a dynamic
            ' object, or Nothing when no row matches. The query has no ORDER BY, so if a state has
            ' several rows, the database decides which one is read.
            Dim Resultado = _conn.QueryFirstOrDefault(Sql, New With {.Estado = Estado}, _trans)
            If Not Resultado Is Nothing Then
                BuscaAliquotaICMS = Resultado.AliquotaICMS
            End If


        Catch ex As Exception
            Dim ObjControleErro As New DecisaoControleErros.ControleErro
            ObjControleErro.ErroOcorrido("BeltaRex", "ImpostosDapper", ex.Message, "", "BuscaAliquotaICMS")
        End Try
    End Function
    ''' <summary>
    ''' Runs the same query as BuscaAliquotaICMS but returns the AliquotaInterEstadual column, so a
    ''' caller that needs both rates makes two round trips for the same row.
    ''' </summary>
    Public Function BuscaAliquotaICMSInterestadual(Estado As String) As Decimal
        BuscaAliquotaICMSInterestadual = 0
        Try
            Dim Sql As String = "Select * from ImpostoEstado (nolock) where estado=@Estado"

            Dim Resultado = _conn.QueryFirstOrDefault(Sql, New With {.Estado = Estado}, _trans)
            If Not Resultado Is Nothing Then
                BuscaAliquotaICMSInterestadual = Resultado.AliquotaInterEstadual
            End If


        Catch ex As Exception
            Dim ObjControleErro As New DecisaoControleErros.ControleErro
            ObjControleErro.ErroOcorrido("BeltaRex", "ImpostosDapper", ex.Message, "", "BuscaAliquotaICMSInterestadual")
        End Try
    End Function
    ''' <summary>
    ''' Returns the first CFOP flagged Padrao=1 as text. It returns "" when no row is flagged or an
    ''' error is logged, and with several flagged rows and no ORDER BY, the row chosen is not fixed.
    ''' </summary>
    Public Function BuscaCFOPPadrao() As String
        BuscaCFOPPadrao = ""
        Try
            Dim Sql As String = "Select * from CFOP (nolock) where Padrao=1"

            Dim Resultado = _conn.QueryFirstOrDefault(Sql, Nothing, _trans)
            If Not Resultado Is Nothing Then
                ' Dapper returns a NULL Cfop as Nothing, and a late-bound ToString on Nothing
                ' throws, so that case also reaches the Catch and returns "".
                BuscaCFOPPadrao = Resultado.Cfop.ToString
            End If


        Catch ex As Exception
            Dim ObjControleErro As New DecisaoControleErros.ControleErro
            ObjControleErro.ErroOcorrido("BeltaRex", "ImpostosDapper", ex.Message, "", "BuscaCFOPPadrao")
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern as BuscaCFOPPadrao against the CST table and returns "" when no
    ''' default row exists.
    ''' </summary>
    Public Function BuscaCSTPadrao() As String
        BuscaCSTPadrao = ""
        Try
            Dim Sql As String = "Select * from CST (nolock) where Padrao=1"

            Dim Resultado = _conn.QueryFirstOrDefault(Sql, Nothing, _trans)
            If Not Resultado Is Nothing Then
                BuscaCSTPadrao = Resultado.CST.ToString
            End If


        Catch ex As Exception
            Dim ObjControleErro As New DecisaoControleErros.ControleErro
            ObjControleErro.ErroOcorrido("BeltaRex", "ImpostosDapper", ex.Message, "", "BuscaCSTPadrao")
        End Try
    End Function

    ''' <summary>
    ''' Results come back only through the ByRef arguments. With no matching row they keep the
    ''' caller's values, and if a failure happens partway, the arguments assigned before it stay
    ''' changed.
    ''' </summary>
    Public Sub BuscaDadosCST(CST As String, ByRef ModBC As Integer, ByRef ModBCST As Integer, ByRef MotivoDEsoneracao As Integer, ByRef REduzBC As Boolean, ByRef ReduzBcST As Boolean)
        Try
            Dim Sql As String = "Select * from CST (nolock) where cst=@CST"

            Dim Resultado = _conn.QueryFirstOrDefault(Sql, New With {.CST = CST}, _trans)
            If Not Resultado Is Nothing Then
                ' A value of -1 or lower means "not set" and keeps the caller's value. For
                ' example, ModalidadeBaseCalculo = -1 and ModalidadeBaseCalculoST = 3 leave ModBC
                ' untouched and set ModBCST to 3. CInt turns a NULL column into 0, which passes
                ' the test and overwrites.
                If CInt(Resultado.ModalidadeBaseCalculo) > -1 Then
                    ModBC = CInt(Resultado.ModalidadeBaseCalculo)
                End If
                If CInt(Resultado.ModalidadeBaseCalculoST) > -1 Then
                    ModBCST = CInt(Resultado.ModalidadeBaseCalculoST)
                End If
                If CInt(Resultado.MotivoDesoneracao) > -1 Then
                    MotivoDEsoneracao = CInt(Resultado.MotivoDesoneracao)
                End If
                ' Unlike the three modality values, both reduction flags are copied without a
                ' sentinel check whenever a row is found.
                REduzBC = Resultado.ReduzBC

                ReduzBcST = Resultado.ReduzBCST
            End If


        Catch ex As Exception
            Dim ObjControleErro As New DecisaoControleErros.ControleErro
            ObjControleErro.ErroOcorrido("BeltaRex", "ImpostosDapper", ex.Message, "", "BuscaDadosCST")
        End Try
    End Sub

    ''' <summary>
    ''' With no NCM row, the return is "" and AliquotaGeral keeps the caller's value.
    ''' </summary>
    Public Function BuscaCESTPadrao(NCM As String, ByRef AliquotaGeral As Decimal) As String
        BuscaCESTPadrao = ""
        Try
            Dim Sql As String = "Select * from ncm (nolock) where NCM=@NCM"

            Dim Resultado = _conn.QueryFirstOrDefault(Sql, New With {.NCM = NCM}, _trans)
            If Not Resultado Is Nothing Then
                BuscaCESTPadrao = Resultado.CEST.ToString
                If BuscaCESTPadrao.Length > 0 Then
                    ' Prepending seven zeros and keeping the rightmost seven characters pads short
                    ' codes, so "12345" becomes "0012345". A longer code loses its leading
                    ' characters, and an empty CEST stays "" instead of "0000000".
                    BuscaCESTPadrao = Right("0000000" & BuscaCESTPadrao, 7)
                End If
                ' This is set only after the CEST step succeeds, so if that step throws,
                ' AliquotaGeral is left as the caller passed it.
                AliquotaGeral = Resultado.aliqNac

            End If


        Catch ex As Exception
            Dim ObjControleErro As New DecisaoControleErros.ControleErro
            ObjControleErro.ErroOcorrido("BeltaRex", "ImpostosDapper", ex.Message, "", "BuscaCESTPadrao")
        End Try
    End Function


    ''' <summary>
    ''' Pesquisa Imposto para gravação da devolução dos itens da nfe
    ''' </summary>
    ''' <param name="IdProduto"></param>
    ''' <param name="UF"></param>
    ''' <param name="Devolucao"></param>
    ''' <returns></returns>
    Public Function Pesquisa_Imposto_Produto_NFe(IdProduto As Integer, UF As String, Devolucao As Boolean) As List(Of Percistencia.PProduto_Imposto)
        ' Builds the list in memory without querying the database, and each entry carries only an
        ' Id and a CFOP. If the Try fails, for example because ToUpper is called on a UF of
        ' Nothing, the empty list from this line is returned and nothing is logged.
        Pesquisa_Imposto_Produto_NFe = New List(Of Percistencia.PProduto_Imposto)
        Try
            ' Upper-casing makes the MG test case-insensitive, so "mg" also selects the 5xxx
            ' series.
            UF = UF.ToUpper
            If UF = "MG" Then
                ' Both branches pair the same eleven Ids with the same last three CFOP digits and
                ' differ only in the first digit: 5 for MG and 6 otherwise. For example, Id
                ' 99999991 is "5411" for MG and "6411" elsewhere. These are the codes the
                ' PRODUTOIMPOSTO filters below use.
                Pesquisa_Imposto_Produto_NFe = New List(Of Percistencia.PProduto_Imposto) From {New Percistencia.PProduto_Imposto With {.Id = 99999990, .CFOP = "5202"},
New Percistencia.PProduto_Imposto With {.Id = 99999991, .CFOP = "5411"},
New Percistencia.PProduto_Imposto With {.Id = 99999992, .CFOP = "5412"},
New Percistencia.PProduto_Imposto With {.Id = 99999993, .CFOP = "5413"},
New Percistencia.PProduto_Imposto With {.Id = 99999994, .CFOP = "5414"},
New Percistencia.PProduto_Imposto With {.Id = 99999995, .CFOP = "5415"},
New Percistencia.PProduto_Imposto With {.Id = 99999996, .CFOP = "5416"},
New Percistencia.PProduto_Imposto With {.Id = 99999997, .CFOP = "5417"},
New Percistencia.PProduto_Imposto With {.Id = 99999998, .CFOP = "5418"},
New Percistencia.PProduto_Imposto With {.Id = 99999999, .CFOP = "5419"},
New Percistencia.PProduto_Imposto With {.Id = 999999990, .CFOP = "5949"}}
            Else
                Pesquisa_Imposto_Produto_NFe = New List(Of Percistencia.PProduto_Imposto) From {New Percistencia.PProduto_Imposto With {.Id = 99999990, .CFOP = "6202"},
New Percistencia.PProduto_Imposto With {.Id = 99999991, .CFOP = "6411"},
New Percistencia.PProduto_Imposto With {.Id = 99999992, .CFOP = "6412"},
New Percistencia.PProduto_Imposto With {.Id = 99999993, .CFOP = "6413"},
New Percistencia.PProduto_Imposto With {.Id = 99999994, .CFOP = "6414"},
New Percistencia.PProduto_Imposto With {.Id = 99999995, .CFOP = "6415"},
New Percistencia.PProduto_Imposto With {.Id = 99999996, .CFOP = "6416"},
New Percistencia.PProduto_Imposto With {.Id = 99999997, .CFOP = "6417"},
New Percistencia.PProduto_Imposto With {.Id = 99999998, .CFOP = "6418"},
New Percistencia.PProduto_Imposto With {.Id = 99999999, .CFOP = "6419"},
New Percistencia.PProduto_Imposto With {.Id = 999999990, .CFOP = "6949"}}
            End If

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Pesquisa o Imposto Padrão do Item
    ''' </summary>
    ''' <param name="IdProduto"></param>
    ''' <param name="UF"></param>
    ''' <returns></returns>
    Public Function Pesquisa_Imposto_Padrao_Produto_NFe(IdProduto As Integer, UF As String, Devolucao As Boolean) As List(Of Percistencia.PProduto_Imposto)
        ' Maps each stored row for the product and state into a PProduto_Imposto, and returns at
        ' most one entry per CFOP.
        Pesquisa_Imposto_Padrao_Produto_NFe = New List(Of Percistencia.PProduto_Imposto)
        Try
            UF = UF.ToUpper

            Dim sql As String = "select * FROM PRODUTOIMPOSTO(nolock) WHERE CodigoProduto=@CodigoProduto AND Estado=@UF"
            ' The CFOP filter is built only from constant literals, while the product and state
            ' are passed as parameters. The series choice mirrors Pesquisa_Imposto_Produto_NFe and
            ' the search in Grava_Imposto_Produto_NFe.
            If UF = "MG" Then
                sql += " And CFOP IN(5202,5411,5412,5413,5414,5415,5416,5417,5418,5419,5949)"
            Else
                sql += " And CFOP IN(6202,6411,6412,6413,6414,6415,6416,6417,6418,6419,6949)"
            End If

            ' Passing True for buffered loads every row into memory before the loop starts.
            Dim Lista = _conn.Query(sql, New With {.CodigoProduto = IdProduto, .UF = UF}, _trans, True)
            For Each x In Lista
                Dim Imposto As New Percistencia.PProduto_Imposto
                Imposto.Id = x.Codigo
                Imposto.AliquotaICMS = x.AliquotaIcms
                Imposto.AliquotaIcmsSubstituicao = x.AliquotaIcmsSubstituicao
                Imposto.CFOP = x.cfop.ToString.Trim
                Imposto.CodProduto = x.CodigoProduto
                Imposto.CSTDescricao = x.TipoTributacao.ToString
                Dim Csts As System.Text.RegularExpressions.Match
                ' The CST is the first run of digits in the TipoTributacao text, kept as a string
                ' so leading zeros survive: "00 - Tributada" gives "00". Text with no digits
                ' leaves CST at its default.
                Csts = System.Text.RegularExpressions.Regex.Match(Imposto.CSTDescricao, "\d+")
                If Csts.Success Then
                    Imposto.CST = Csts.Value
                End If
                'Separar CST
                Dim AliquotaIPI As String = x.AliquotaIPI.ToString
                ' An empty IPI rate or per-unit value becomes "0" before it is stored in the text
                ' properties further down.
                If AliquotaIPI.Length = 0 Then
                    AliquotaIPI = "0"
                End If
                Dim ValorPorUnidade As String = x.ValorPorUnidade.ToString
                If ValorPorUnidade.Length = 0 Then
                    ValorPorUnidade = "0"
                End If


                Imposto.Origem = x.origem.ToString
                Imposto.PercentualMargemvalorAgregadoIcmsSubstituicao = x.PercentualMargemvalorAgregadoIcmsSubstituicao
                Imposto.PercentualReducaoBaseCalculo = x.PercentualReducaoBaseCalculo
                Imposto.PercentualReducaoBaseCalculoSubstituicao = x.PercentualReducaoBaseCalculoSubstituicao
                Imposto.Estado = x.Estado.ToString
                Imposto.InformacaoComplementar = x.InformacaoComplementar.ToString

                Imposto.AliquotaIcmsConsumidor = x.AliquotaIcmsConsumidor

                Imposto.AliquotaConfins = x.AliquotaConfins
                Imposto.AliquotaPis = x.Aliquotapis

                Imposto.SituacaoTributariaPIS = x.SituacaoTributariaPIS.ToString
                ' Uses the same digit extraction, so "01 - Tributada" gives CSTPisCofins "01". The
                ' COFINS situation is copied only as text.
                Dim Cstspis As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(Imposto.SituacaoTributariaPIS, "\d+")
                If Cstspis.Success Then
                    Imposto.CSTPisCofins = Cstspis.Value
                End If
                Imposto.SituacaoTributariaConfins = x.SituacaoTributariaConfins.ToString
                Imposto.OrigemProduto = x.origemproduto.ToString


                Imposto.SituacaoTributariaIPI = x.SituacaoTributariaIPI.ToString
                Imposto.ClasseEnquadramentoIPI = x.ClasseEnquadramentoIPI.ToString
                Imposto.CodigoEnquadramentoIPI = x.CodigoEnquadramentoIPI.ToString
                Imposto.CNPJProdutorIPI = x.CNPJProdutorIPI.ToString
                Imposto.CodigoSeloControloIPI = x.CodigoSeloControloIPI.ToString
                Imposto.QuantidadeSeloControle = x.QuantidadeSeloControle.ToString
                Imposto.TipoCalculoIPI = x.TipoCalculoIPI.ToString
                Imposto.AliquotaIPI = AliquotaIPI
                Imposto.ValorPorUnidade = ValorPorUnidade

                Imposto.ModalidadeBcST = x.ModalidadeBcST.ToString
                Imposto.ModalidadeST = x.ModalidadeST.ToString
                Imposto.Padrao = True
                ' Text that IsNumeric accepts is copied, and anything else, including an empty
                ' string, becomes 0D. AliquotaInternaOrigem, pFCPUFDest and ValorIcmsDesoneracao
                ' follow the same rule, while pICMSInter is copied as text without the check.
                If IsNumeric(x.AliquotaInternaDestino.ToString) Then
                    Imposto.AliquotaInternaDestino = x.AliquotaInternaDestino
                Else
                    Imposto.AliquotaInternaDestino = 0D
                End If
                If IsNumeric(x.AliquotaInternaOrigem.ToString) Then
                    Imposto.AliquotaInternaOrigem = x.AliquotaInternaOrigem
                Else
                    Imposto.AliquotaInternaOrigem = 0D
                End If
                If IsNumeric(x.pFCPUFDest.ToString) Then
                    Imposto.pFCPUFDest = x.pFCPUFDest
                Else
                    Imposto.pFCPUFDest = 0D
                End If
                Imposto.pICMSInter = x.pICMSInter.ToString
                Imposto.DescricaoCFOP = x.DescricaoCFOP.ToString
                If IsNumeric(x.ValorIcmsDesoneracao.ToString) Then
                    Imposto.ValorIcmsDesoneracao = x.ValorIcmsDesoneracao
                Else
                    Imposto.ValorIcmsDesoneracao = 0D
                End If
                Imposto.MotivoDesoneracao = x.MotivoDesoneracao.ToString
                Imposto.Padrao = True

                ' Keeps only the first row for each trimmed CFOP. If a product has two MG rows
                ' with CFOP 5411, the second one is dropped, and without an ORDER BY, the database
                ' decides which row survives.
                If Pesquisa_Imposto_Padrao_Produto_NFe.FindAll(Function(p) p.CFOP = Imposto.CFOP).Count = 0 Then
                    Pesquisa_Imposto_Padrao_Produto_NFe.Add(Imposto)
                End If

            Next

        Catch ex As Exception
            ' Entries added before a failure stay in the returned list, so a caller can get a
            ' partial list alongside the logged error.
            Dim ObjControleErro As New DecisaoControleErros.ControleErro
            ObjControleErro.ErroOcorrido("BeltaRex", "ImpostosDapper", ex.Message, "", "Pesquisa_Imposto_Padrao_Produto_NFe")
        End Try
    End Function
    ''' <summary>
    ''' Upserts the return tax rule for one product and state. It returns the existing Codigo only
    ''' when an update changed a row. After an insert it returns 0. Errors are logged and rethrown.
    ''' </summary>
    Public Function Grava_Imposto_Produto_NFe(List As Percistencia.DevolucaoItemNFe) As Integer
        Grava_Imposto_Produto_NFe = 0
        Try
            List.Origem = "Saida"

            ' The CST and modality fields are overwritten in place with what the Util helpers
            ' return, and that result is the text stored below.
            List.CST_ICMS = Util.Busca_Descricao_CST_ICMS(List.CST_ICMS)
            List.CST_PisCofins = Util.Busca_Descricao_CST_PISCOFINS(List.CST_PisCofins)
            List.ModBC = Util.Busca_Descricao_Modalidade(List.ModBC)
            List.ModBCST = Util.Busca_Descricao_Modalidade(List.ModBCST)
            Dim pFCPUFDest As Decimal = 0
            Dim pICMSInter = ""
            ' pFCPUFDest and pICMSInter start at 0 and "" and are passed to the helper along with
            ' the state. After the call, pFCPUFDest goes into the AliquotaInternaOrigem column and
            ' pICMSInter into pICMSInter. The update branch does not use either one.
            Util.Busca_Aliquota_Interna_Origem(List.Estado, pFCPUFDest, pICMSInter)
            Dim sqlpesquisa As String
            sqlpesquisa = "select Codigo FROM PRODUTOIMPOSTO(nolock) WHERE CodigoProduto=@CodigoProduto AND Estado=@Estado"
            ' This comparison is case-sensitive, so Estado must already be "MG" in capitals for
            ' the search to use the 5xxx series.
            If List.Estado = "MG" Then
                sqlpesquisa += " And CFOP IN(5202,5411,5412,5413,5414,5415,5416,5417,5418,5419,5949)"
            Else
                sqlpesquisa += " And CFOP IN(6202,6411,6412,6413,6414,6415,6416,6417,6418,6419,6949)"
            End If
            ' QueryFirstOrDefault(Of Integer?) returns Nothing when no row matches, which tells a
            ' missing rule apart from a Codigo of 0. With several matches, the first Codigo
            ' returned is used.
            Dim Imp = _conn.QueryFirstOrDefault(Of Integer?)(sqlpesquisa, New With {.CodigoProduto = List.CodMercadoria, .Estado = List.Estado}, _trans)

            ' When the search finds nothing, IdImposto_Cadastrado keeps the caller's value, so a
            ' nonzero id from the caller still leads to the update branch.
            If Imp.HasValue Then
                List.IdImposto_Cadastrado = Imp.Value

            End If

            If List.IdImposto_Cadastrado = 0 Then
                'Inserir
                Dim sql = "Insert into produtoimposto(CodigoProduto,Origem,TipoTributacao,AliquotaIcms,PercentualReducaoBaseCalculo,AliquotaIcmsSubstituicao,PercentualReducaoBaseCalculoSubstituicao,PercentualMargemvalorAgregadoIcmsSubstituicao,Estado,CFOP,InformacaoComplementar,AliquotaIcmsConsumidor,SituacaoTributariaPIS,SituacaoTributariaConfins,AliquotaPIs,AliquotaPisST,AliquotaConfins,AliquotaConfinsST,SituacaoTributariaIPI,ClasseEnquadramentoIPI,CodigoEnquadramentoIPI,CNPJProdutorIPI,CodigoSeloControloIPI,QuantidadeSeloControle,TipoCalculoIPI,AliquotaIPI,ValorPorUnidade,origemProduto,ModalidadeBcST,ModalidadeST,Padrao,pFCPUFDest,pICMSInter,DescricaoCFOP,AliquotaInternaDestino,AliquotaInternaOrigem,ValorIcmsDesoneracao,MotivoDesoneracao) values (@CodigoProduto,@Origem,@TipoTributacao,@AliquotaIcms,@PercentualReducaoBaseCalculo,@AliquotaIcmsSubstituicao,@PercentualReducaoBaseCalculoSubstituicao,@PercentualMargemvalorAgregadoIcmsSubstituicao,@Estado,@CFOP,'',0,@SituacaoTributariaPIS,@SituacaoTributariaConfins,@AliquotaPIs,0,@AliquotaConfins,0,'','','','','','','',0,0,'0 - Nacional',@ModalidadeBcST,@ModalidadeST,0,0,@DescricaoAliquotaInternaOrigem,'',0,@AliquotaInternaOrigem,0,'')"
                ' Columns not taken from List get fixed values: empty text, zeros, origemProduto
                ' '0 - Nacional' and Padrao 0. ModBC fills ModalidadeBcST, ModBCST fills
                ' ModalidadeST, and PIS and COFINS share CST_PisCofins. The search above finds the
                ' new row again only if List.CFOP falls in its state's series.
                _conn.Execute(sql, New With {.CodigoProduto = List.CodMercadoria,
                           .Origem = List.Origem,
                           .TipoTributacao = List.CST_ICMS,
                           .AliquotaIcms = List.AliquotaICMS,
                           .PercentualReducaoBaseCalculo = List.pRedBC,
                           .AliquotaIcmsSubstituicao = List.AliquotaICMSST,
                           .PercentualReducaoBaseCalculoSubstituicao = List.pRedBCST,
                           .PercentualMargemvalorAgregadoIcmsSubstituicao = List.pMVAST,
                           .Estado = List.Estado.ToString,
                           .CFOP = List.CFOP.ToString,
                           .SituacaoTributariaPIS = List.CST_PisCofins,
                           .SituacaoTributariaConfins = List.CST_PisCofins,
                           .AliquotaPIs = List.Pis,
                           .AliquotaConfins = List.Cofins,
                           .ModalidadeBcST = List.ModBC,
                           .ModalidadeST = List.ModBCST,
                           .DescricaoAliquotaInternaOrigem = pICMSInter,
                           .AliquotaInternaOrigem = pFCPUFDest}, _trans)
            Else
                'Update 
                Dim Sqlefeito = _conn.Execute("Update produtoimposto set TipoTributacao=@TipoTributacao,AliquotaIcms=@AliquotaIcms,PercentualReducaoBaseCalculo=@PercentualReducaoBaseCalculo,AliquotaIcmsSubstituicao=@AliquotaIcmsSubstituicao,PercentualReducaoBaseCalculoSubstituicao=@PercentualReducaoBaseCalculoSubstituicao,PercentualMargemvalorAgregadoIcmsSubstituicao=@PercentualMargemvalorAgregadoIcmsSubstituicao,Estado=@Estado,CFOP=@CFOP,SituacaoTributariaPIS=@SituacaoTributariaPIS,SituacaoTributariaConfins=@SituacaoTributariaConfins,AliquotaPIs=@AliquotaPIs,AliquotaPisST=0,AliquotaConfins=@AliquotaConfins,AliquotaConfinsST=0,origemProduto='0 - Nacional',ModalidadeBcST=@ModalidadeBcST,ModalidadeST=@ModalidadeST where codigo=@Codigo", New With {.TipoTributacao = List.CST_ICMS,
                           .AliquotaIcms = List.AliquotaICMS,
                           .PercentualReducaoBaseCalculo = List.pRedBC,
                           .AliquotaIcmsSubstituicao = List.AliquotaICMSST,
                           .PercentualReducaoBaseCalculoSubstituicao = List.pRedBCST,
                           .PercentualMargemvalorAgregadoIcmsSubstituicao = List.pMVAST,
                           .Estado = List.Estado.ToString,
                           .CFOP = List.CFOP.ToString,
                           .SituacaoTributariaPIS = List.CST_PisCofins,
                           .SituacaoTributariaConfins = List.CST_PisCofins,
                           .AliquotaPIs = List.Pis,
                           .AliquotaConfins = List.Cofins,
                           .ModalidadeBcST = List.ModBC,
                           .ModalidadeST = List.ModBCST,
                           .Codigo = List.IdImposto_Cadastrado}, _trans)
                ' Execute returns the number of rows affected. If no row has that Codigo, the
                ' count is 0 and the return stays 0. The update also rewrites Estado and CFOP but
                ' leaves CodigoProduto, Origem, Padrao and the internal-rate columns as stored.
                If Sqlefeito <> 0 Then
                    Grava_Imposto_Produto_NFe = List.IdImposto_Cadastrado
                End If
            End If


        Catch ex As Exception
            Dim ObjControleErro As New DecisaoControleErros.ControleErro
            ObjControleErro.ErroOcorrido("BeltaRex", "ImpostosDapper", ex.Message, "", "Grava_Imposto_Produto_NFe")
            ' A bare Throw rethrows the original exception with its stack trace after it is
            ' logged, so the caller can roll back the shared transaction.
            Throw
        End Try
    End Function
End Class
