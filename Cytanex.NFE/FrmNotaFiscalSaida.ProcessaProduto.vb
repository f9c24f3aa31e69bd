' Turns "Key=Value" text lines describing one invoice item into the form's shared product, item
' and tax objects, then saves them and adds the item to the invoice list, and separately saves the
' carrier. ProcessaProduto is called once per line and only fills DadosProduto, DadosItemNota and
' DadosImposto. salvaProdutos then reads those same fields. It resolves or creates the group,
' subgroup, product and per-state CFOP tax row through Dao_PRoduto, derives unit price, ICMS ST
' and IBS/CBS/IS amounts, and appends the item to List_Dados_Nota_Fiscal. SalvaTransportadora
' works from DadosTransp on its own, inserting or updating a carrier matched by CNPJ.
Imports System.Data
Imports ComunicaoSefaz
Imports BeltaRex
Imports AcessoDados.Conexao
Imports Boleto.Net


Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Routes the value of one "Key=Value" line to the matching fields of DadosProduto,
    ''' DadosItemNota and/or DadosImposto. Keys with no Case below are ignored. Many keys write the
    ''' same value to two objects, so product, item and tax data stay aligned for salvaProdutos.
    ''' </summary>
    Public Sub ProcessaProduto(ByVal Linha As String)
        Dim Contador As Integer
        Dim c2 As Integer
        Dim s As String
        Dim s2 As String
        Dim ArrayValor As String()
        ' Splits on every "=". The loop below joins everything after the key back together so a
        ' value containing "=" survives: "Nome=A=B" gives ["Nome","A","B"], s becomes "A=B" and is
        ' stored in ArrayValor(1).
        ArrayValor = Linha.Split("=")
        s = ""
        c2 = ArrayValor.Length - 1
        For Contador = 1 To c2
            If s.Length > 0 Then
                s = s & "="
            End If
            s = s & ArrayValor(Contador)
        Next
        ' For "Key=" the value part is already "", so s stays empty and ArrayValor(1) keeps the
        ' empty string that the empty-value defaults below test for.
        If (s.Length > 0) Then
            ArrayValor(1) = s
        End If
        ' Comparar e adicionar valores
        s2 = ArrayValor(0)
        Select Case s2
            Case "OC"
                If ArrayValor(1).Length > 0 Then
                    DadosItemNota.OrdemCompra = ArrayValor(1)
                Else
                    DadosItemNota.OrdemCompra = ""
                End If
            Case "ItemOC"
                If ArrayValor(1).Length > 0 Then
                    DadosItemNota.NumeroOrdemCompra = ArrayValor(1)
                Else
                    DadosItemNota.NumeroOrdemCompra = ""
                End If
            Case "ProdutoID"
                ' CLng, CSng, CDec and CInt raise InvalidCastException on non-numeric text, and
                ' that reaches the caller. Only the cases guarded by IsNumeric fall back to zero
                ' instead.
                DadosProduto.Codigo = CLng(ArrayValor(1))
                DadosItemNota.CodProduto = CLng(ArrayValor(1).Trim)
                DadosImposto.CodigoProduto = CLng(ArrayValor(1).Trim)
            Case "Codigo"
                DadosProduto.CodigoManual = ArrayValor(1)
                DadosItemNota.CodigoUsuario = ArrayValor(1).Trim
            Case "AliquotaCofins"
                DadosImposto.AliquotaConfins = CSng(ArrayValor(1))
                DadosItemNota.confins = ArrayValor(1)
            Case "AliquotaIcms"
                DadosImposto.AliquotaICMS = CSng(ArrayValor(1))
                DadosItemNota.Icms = ArrayValor(1)
            Case "AliquotaIPI"
                DadosItemNota.AliquotaIPI = ArrayValor(1)
                DadosImposto.AliquotaIPI = CSng(ArrayValor(1))
            Case "AliquotaPis"
                DadosImposto.AliquotaPis = CSng(ArrayValor(1))
                DadosItemNota.Pis = ArrayValor(1)
            Case "CFOP"
                DadosItemNota.CFOP = ArrayValor(1).Trim
                DadosImposto.CFOP = ArrayValor(1).Trim
            Case "CodigoImposto"
                DadosImposto.Codigo = CLng(ArrayValor(1))
            Case "CST"
                DadosItemNota.CST = ArrayValor(1).Trim
                DadosImposto.CST = ArrayValor(1).Trim
            Case "Item"
                DadosItemNota.Item = ArrayValor(1)
            Case "NCM"
                DadosProduto.ClassificacaoFiscal = ArrayValor(1)
                DadosItemNota.ClassificacaoFiscal = ArrayValor(1)
            Case "PercentualValorAgregado"
                DadosItemNota.PercentualValorAgregado = CDec(ArrayValor(1))
                DadosImposto.PercentualMargemvalorAgregadoIcmsSubstituicao = CSng(ArrayValor(1))
            Case "PrecoTotal"
                DadosItemNota.ValorTotal = ArrayValor(1)
            Case "Nome"
                DadosProduto.Nome = ArrayValor(1)
                DadosItemNota.NomeProduto = ArrayValor(1).Trim
            Case "Barra"
                DadosProduto.Barra = ArrayValor(1)
            Case "Quantidade"
                DadosProduto.Estoque = ArrayValor(1)
                DadosItemNota.Quantidade = ArrayValor(1)
            Case "ReducaoBase"
                DadosItemNota.ReducaoBase = ArrayValor(1)
                DadosImposto.PercentualReducaoBaseCalculo = CSng(ArrayValor(1))
            Case "ValorIPI"
                DadosItemNota.ValorIPi = ArrayValor(1)
            Case "AliquotaConfinsSt"
                ' Non-numeric or empty text becomes 0 rather than failing the conversion. The same
                ' pattern repeats for the other IsNumeric-guarded rates below.
                If IsNumeric(ArrayValor(1)) Then
                    DadosImposto.AliquotaConfinsSt = ArrayValor(1)
                Else
                    DadosImposto.AliquotaConfinsSt = 0.0
                End If
            Case "AliquotaCreditoICMS"
                If IsNumeric(ArrayValor(1)) Then
                    DadosImposto.AliquotaCreditoICMS = ArrayValor(1)
                    DadosItemNota.CreditoIcmsAproveitado = CStr(ArrayValor(1))
                Else
                    DadosImposto.AliquotaCreditoICMS = 0.0
                    ' Here the item's credit field gets 0 while the numeric branch stores the text
                    ' form of the value.
                    DadosItemNota.CreditoIcmsAproveitado = 0
                End If
            Case "ClasseId"
                DadosProduto.Grupo = CInt(ArrayValor(1))
            Case "Nomeclasse"
                DadosProduto.NomeGrupo = (ArrayValor(1))
            Case "Nomesubclasse"
                DadosProduto.NomeSubGrupo = ArrayValor(1)
            Case "SubClasseID"
                DadosProduto.SubGrupo = CInt(ArrayValor(1))
            Case "Origem"
                DadosImposto.Origem = ArrayValor(1).Trim
            Case "Unidade"
                DadosItemNota.Unidade = ArrayValor(1).Trim
                DadosProduto.Unidade = ArrayValor(1)
            Case "AliquotaIcmsConsumidor"
                If IsNumeric(ArrayValor(1)) Then
                    DadosImposto.AliquotaIcmsConsumidor = ArrayValor(1)
                Else
                    DadosImposto.AliquotaIcmsConsumidor = 0.0
                End If
            Case "AliquotaIcmsSubstituicao"
                If IsNumeric(ArrayValor(1)) Then
                    DadosImposto.AliquotaIcmsSubstituicao = ArrayValor(1)
                Else
                    DadosImposto.AliquotaIcmsSubstituicao = 0.0
                End If
            Case "AliquotaPisST"
                If IsNumeric(ArrayValor(1)) Then
                    DadosImposto.AliquotaPisST = ArrayValor(1)
                Else
                    DadosImposto.AliquotaPisST = 0.0
                End If
            Case "ClasseEnquadramentoIPI"
                DadosImposto.ClasseEnquadramentoIPI = ArrayValor(1)
            Case "CNPJProdutorIPI"
                DadosImposto.CNPJProdutorIPI = ArrayValor(1)
            Case "CodigoEnquadramentoIPI"
                DadosImposto.CodigoEnquadramentoIPI = ArrayValor(1)
            Case "CodigoSeloControloIPI"
                DadosImposto.CodigoSeloControloIPI = ArrayValor(1)
            Case "ModalidadeBcST"
                DadosImposto.ModalidadeBcST = ArrayValor(1)
            Case "ModalidadeST"
                DadosImposto.ModalidadeST = ArrayValor(1)
            Case "OrigemProduto"
                ' An empty origin defaults to "0 - Nacional". The tax-situation keys below default
                ' in the same way when empty: COFINS gets the exempt-operation text, IPI and PIS
                ' get "0".
                If ArrayValor(1).Length = 0 Then
                    DadosImposto.OrigemProduto = "0 - Nacional"
                Else
                    DadosImposto.OrigemProduto = ArrayValor(1)
                End If

            Case "PercentualReducaoBaseCalculoSubstituicao"
                If IsNumeric(ArrayValor(1)) Then
                    DadosImposto.PercentualReducaoBaseCalculoSubstituicao = ArrayValor(1)
                Else
                    DadosImposto.PercentualReducaoBaseCalculoSubstituicao = 0.0
                End If
            Case "QuantidadeSeloControle"
                DadosImposto.QuantidadeSeloControle = ArrayValor(1)
            Case "SituacaoTributariaConfins"
                If ArrayValor(1).Length > 0 Then
                    DadosImposto.SituacaoTributariaConfins = ArrayValor(1)
                Else
                    DadosImposto.SituacaoTributariaConfins = "07 - Operação isenta de contribuição"
                End If
            Case "SituacaoTributariaIPI"
                If ArrayValor(1).Length > 0 Then
                    DadosImposto.SituacaoTributariaIPI = ArrayValor(1)
                Else
                    DadosImposto.SituacaoTributariaIPI = "0"
                End If
            Case "SituacaoTributariaPIS"
                If ArrayValor(1).Length > 0 Then
                    DadosImposto.SituacaoTributariaPIS = ArrayValor(1)
                Else
                    DadosImposto.SituacaoTributariaPIS = "0"
                End If
            Case "TipoCalculoIPI"
                ' Unlike the situation keys, the IPI calculation type falls back to "0" for any
                ' non-numeric text, not only for empty text.
                If IsNumeric(ArrayValor(1)) Then
                    DadosImposto.TipoCalculoIPI = ArrayValor(1)
                Else
                    DadosImposto.TipoCalculoIPI = "0"
                End If
            Case "ValorPorUnidade"
                If IsNumeric(ArrayValor(1)) Then
                    DadosImposto.ValorPorUnidade = ArrayValor(1)
                Else
                    DadosImposto.ValorPorUnidade = 0
                End If
            Case "CstIbsCCbs"
                DadosProduto.CSTIbsCbs = ArrayValor(1)
                DadosItemNota.CSTIbsCbs = ArrayValor(1)
            Case "cCLASStRIB"
                DadosProduto.cCLASStRIB = ArrayValor(1)
                DadosItemNota.cCLASStRIB = ArrayValor(1)
            ' IBS, CBS and IS go to both product and item, and non-numeric text becomes 0 on both.
            ' salvaProdutos copies the product values onto the item only when the item has no
            ' CstIbsCCbs.
            Case "IBS"
                If IsNumeric(ArrayValor(1)) Then
                    DadosProduto.IBS = ArrayValor(1)
                    DadosItemNota.IBS = ArrayValor(1)
                Else
                    DadosProduto.IBS = 0
                    DadosItemNota.IBS = 0
                End If
            Case "CBS"
                If IsNumeric(ArrayValor(1)) Then
                    DadosProduto.CBS = ArrayValor(1)
                    DadosItemNota.CBS = ArrayValor(1)
                Else
                    DadosProduto.CBS = 0
                    DadosItemNota.CBS = 0
                End If
            Case "IS"
                If IsNumeric(ArrayValor(1)) Then
                    DadosProduto.I_S = ArrayValor(1)
                    DadosItemNota.I_S = ArrayValor(1)
                Else
                    DadosProduto.I_S = 0
                    DadosItemNota.I_S = 0
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Expects ProcessaProduto to have filled the three shared objects for one item. Steps run in a
    ''' fixed order: resolve group, then subgroup, then product, then tax row, then item amounts.
    ''' Each step uses ids produced by the step before it.
    ''' </summary>
    Public Sub salvaProdutos()

        ' Any exception ends the method and is passed on to the caller, and DadosItemNota is then
        ' not added to List_Dados_Nota_Fiscal.
        Try


            Dim DadosGrupo As Integer = 0
            Dim DadosSUbGrupo As Integer = 0
            Dim DAdosCodigoProduto As Integer = 0

            ' A result of 0 is treated as no group with that name, so the group is created and the
            ' returned id is used.
            DadosGrupo = Dao_PRoduto.BuscaGrupo(DadosProduto.NomeGrupo)

            If DadosGrupo = 0 Then
                DadosGrupo = Dao_PRoduto.GravaGrupo(DadosProduto.NomeGrupo)
            End If

            ' The subgroup is searched and created under the resolved group id. The same subgroup
            ' name under another group is looked up separately.
            DadosSUbGrupo = Dao_PRoduto.BuscaSubGrupo(DadosGrupo, DadosProduto.NomeSubGrupo)
            If DadosSUbGrupo = 0 Then
                DadosSUbGrupo = Dao_PRoduto.GravaSubGrupo(DadosGrupo, DadosProduto.NomeSubGrupo)
            End If

            ' Replaces any ids parsed from ClasseId/SubClasseID with the resolved ones.
            DadosProduto.Grupo = DadosGrupo
            DadosProduto.SubGrupo = DadosSUbGrupo

            ' The product is matched by CodigoManual, which comes from the "Codigo" key, not by
            ' ProdutoID. When several match, the first one is used.
            List_Produto = Dao_PRoduto.PesquisaProduto_CodigoManual(DadosProduto.CodigoManual)
            If List_Produto.Count > 0 Then
                DadosProduto.Codigo = List_Produto(0).Codigo
                ' The value returned by AlteraProduto is overwritten on the next line, so the
                ' existing product's code from the search is what is used afterwards.
                DAdosCodigoProduto = Dao_PRoduto.AlteraProduto(DadosProduto)
                DAdosCodigoProduto = List_Produto(0).Codigo
            Else
                DAdosCodigoProduto = Dao_PRoduto.IncluirProduto(DadosProduto)
                DadosProduto.Codigo = DAdosCodigoProduto
            End If

            ' Fetches the tax rows for this product, the state in DadosImposto.Estado and the
            ' parsed CFOP.
            List_Cfop = Dao_PRoduto.Lista_IcmsProduto(DAdosCodigoProduto, DadosImposto.Estado, 0, "", DadosImposto.CFOP, "")

            ' With no row, the parsed rates are saved as a new default row (Codigo 0) with
            ' desoneration fields cleared. The list is then re-read so the ICMS ST calculation
            ' below reads the rate from the saved row.
            If List_Cfop.Count = 0 Then
                DadosImposto.CodigoProduto = DAdosCodigoProduto
                DadosImposto.Codigo = 0
                DadosImposto.Padrao = True
                DadosImposto.DescricaoCFOP = ""
                DadosImposto.MotivoDesoneracao = ""
                DadosImposto.ValorIcmsDesoneracao = 0

                ' The save and re-read happen only for a positive product id. Otherwise List_Cfop
                ' stays as first fetched.
                If DadosImposto.CodigoProduto > 0 Then
                    Dao_PRoduto.Grava_Icms_Produto(DadosImposto)
                    List_Cfop = Dao_PRoduto.Lista_IcmsProduto(DAdosCodigoProduto, DadosImposto.Estado, 0, "", DadosImposto.CFOP, "")
                End If
            Else
                ' With an existing row, its Codigo and DescricaoCFOP are reused, so the save
                ' updates that row with the parsed rates instead of adding another.
                DadosImposto.Padrao = True
                DadosImposto.CodigoProduto = DAdosCodigoProduto
                DadosImposto.Codigo = List_Cfop(0).Codigo

                DadosImposto.DescricaoCFOP = List_Cfop(0).DescricaoCFOP
                DadosImposto.MotivoDesoneracao = ""
                DadosImposto.ValorIcmsDesoneracao = 0

                If DadosImposto.CodigoProduto > 0 Then
                    Dao_PRoduto.Grava_Icms_Produto(DadosImposto)
                    List_Cfop = Dao_PRoduto.Lista_IcmsProduto(DAdosCodigoProduto, DadosImposto.Estado, 0, "", DadosImposto.CFOP, "")
                End If
            End If

            DadosItemNota.Com = 1
            ' NumeroItem replaces any "Item" value parsed from the line. The resolved product id
            ' replaces the parsed ProdutoID.
            DadosItemNota.Item = NumeroItem
            DadosItemNota.CodProduto = DAdosCodigoProduto
            ' Verificando o Valor unitario
            If DadosItemNota.Quantidade > 0 Then
                DadosItemNota.ValorUnitario = Math.Round((DadosItemNota.ValorTotal / DadosItemNota.Quantidade), 5)
            End If

            ' ICMS ST is computed only when the added-value margin is positive. Base = total × (1
            ' + margin/100). ST = base × ST rate from the tax row, minus own ICMS on the total.
            ' Example with total 100, margin 40, ST 18 and ICMS 12: base 140, then 25.20 − 12.00 =
            ' 13.20.
            If DadosItemNota.PercentualValorAgregado > 0 Then
                DadosItemNota.BaseCalculoICMSST = DadosItemNota.ValorTotal * ((DadosItemNota.PercentualValorAgregado / 100) + 1)
                DadosItemNota.ValorIcmsST = DadosItemNota.BaseCalculoICMSST * (List_Cfop(0).AliquotaIcmsSubstituicao / 100)
                ' Own ICMS is subtracted only when ST came out positive, so a zero ST rate leaves
                ' ValorIcmsST at 0.
                If DadosItemNota.ValorIcmsST > 0 Then
                    DadosItemNota.ValorIcmsST = DadosItemNota.ValorIcmsST - (DadosItemNota.ValorTotal * (DadosItemNota.Icms / 100))
                End If
            End If

            ' When the item has no IBS/CBS CST, it inherits CST, class and the three rates from
            ' the product, but only if the product has a CST.
            If DadosItemNota.CSTIbsCbs Is Nothing OrElse DadosItemNota.CSTIbsCbs.Length = 0 Then

                If Not (DadosProduto.CSTIbsCbs Is Nothing) AndAlso DadosProduto.CSTIbsCbs.Length > 0 Then
                    DadosItemNota.CSTIbsCbs = DadosProduto.CSTIbsCbs
                    DadosItemNota.cCLASStRIB = DadosProduto.cCLASStRIB
                    DadosItemNota.CBS = DadosProduto.CBS
                    DadosItemNota.IBS = DadosProduto.IBS
                    DadosItemNota.I_S = DadosProduto.I_S
                End If

            End If

            ' Only items with a CST get IBS/CBS/IS amounts. Each amount is the base from
            ' CalculaBaseIBS_CBS × rate/100, formatted to 2 decimals. Example: base 200 with CBS
            ' 0.9 gives 1.80.
            If Not (DadosItemNota.CSTIbsCbs Is Nothing) AndAlso DadosItemNota.CSTIbsCbs.Length > 0 Then
                Dim BaseCalculoIbc_Cbs As Decimal = Me.CalculaBaseIBS_CBS(DadosItemNota)
                DadosItemNota.BaseIbsCbs = BaseCalculoIbc_Cbs
                ' Recalculando valores.
                DadosItemNota.ValorCBS = FormatNumber((DadosItemNota.BaseIbsCbs * (DadosItemNota.CBS / 100)), 2)
                DadosItemNota.ValorIBS = FormatNumber((DadosItemNota.BaseIbsCbs * (DadosItemNota.IBS / 100)), 2)
                DadosItemNota.ValorIS = FormatNumber((DadosItemNota.BaseIbsCbs * (DadosItemNota.I_S / 100)), 2)
            End If

            ' The item is listed only after a "Nome" line has set NomeProduto. Without one, the
            ' product and tax rows are still saved but the item is not added.
            If Not (DadosItemNota.NomeProduto Is Nothing) Then
                List_Dados_Nota_Fiscal.Add(DadosItemNota)
            End If

        Catch ex As Exception
            ' A bare Throw rethrows while keeping the original stack trace.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Looks up the carrier by CNPJ. It inserts a new record when none matches, otherwise it
    ''' updates the first match under that match's Codigo.
    ''' </summary>
    Sub SalvaTransportadora()
        ' The DAO runs on the connection and transaction returned by Variaveis.GetConexao.
        Dim dadosconexao As (cn As IDbConnection, tx As IDbTransaction) = Variaveis.GetConexao()
        Dim Daotrans As New DaoTransportadora(dadosconexao.cn, dadosconexao.tx)
        ' The search key is the CNPJ normalized and then passed through AcertaCamposNumero. The
        ' stored CNPJ field uses FormatarCNPJAlfanumerico instead.
        Dim DadosTransportadora = ValidadorCNPJAlfanumerico.Normalizar(DadosTransp.CNPJTransportadora)
        Dim DadosCnpj As String = UtilNFe.AcertaCamposNumero(DadosTransportadora)
        Dim DadosTrans As List(Of Transportadora) = Daotrans.Pesquisa(0, DadosCnpj)
        Dim DAdosNovaTransp As New Transportadora

        DAdosNovaTransp.Bairro = Me.DadosTransp.BairroTransportadora
        ' CEP, CPF and Numero are sent empty on both insert and update.
        DAdosNovaTransp.CEP = ""
        DAdosNovaTransp.Cidade = Me.DadosTransp.MunicipioTransportadora
        DAdosNovaTransp.CNPJ = UtilNFe.FormatarCNPJAlfanumerico(Me.DadosTransp.CNPJTransportadora)
        DAdosNovaTransp.Codigo = 0
        DAdosNovaTransp.CPF = ""
        DAdosNovaTransp.Endereco = Me.DadosTransp.EndTransportadora
        DAdosNovaTransp.Estado = Me.DadosTransp.EstadoTransportadora
        DAdosNovaTransp.InscricaoEstaduas = Me.DadosTransp.IETransportadora
        DAdosNovaTransp.Nome = Me.DadosTransp.Transportadora
        DAdosNovaTransp.Numero = ""

        If DadosTrans.Count = 0 Then
            Daotrans.Incluir(DAdosNovaTransp)
        Else
            ' Codigo stays 0 for an insert. For an update it takes the matched record's code,
            ' which identifies the record to change.
            DAdosNovaTransp.Codigo = DadosTrans(0).Codigo
            Daotrans.Alterar(DAdosNovaTransp)
        End If
    End Sub

End Class
