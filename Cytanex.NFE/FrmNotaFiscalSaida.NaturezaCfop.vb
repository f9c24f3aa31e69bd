' Partial form code for an outgoing invoice that handles the operation nature and its CFOP,
' applies that CFOP to each item's tax data, checks customer credit and overdue accounts, detects
' contingency files and reloads a saved invoice into the screen. DAONatureza.CfopDaNota derives a
' CFOP from a nature plus the DestinoOperacao text, and NaturezaParaANota, AlteraCfopGrid and
' BuscaCFOPPadrao all use it. The methods share form state: Natureza, DestinoOperacao, CFOPPadrao,
' List_NotaDados and List_Cliente. PesquisarFornecedor = "SIM" switches customer lookups to the
' supplier registry and is recorded in _listaClienteEhFornecedor. BuscaCFOPPadrao fills
' CFOPPadrao, which AlteraCfopGrid then compares against each item's tax rules.
Imports BeltaRex.Util
Imports BeltaRex
Imports BeltaRex.UtilNFe
Imports BeltaRex.Percistencia
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Cytanex.NFE.NotaFiscalEstadual
Imports System.Text
Imports System.Security.Cryptography.X509Certificates

Partial Public Class FrmNotaFiscalSaida
    Inherits Form

    ''' <summary>
    ''' Picks the nature name to show from Lista in this order: an exact case-insensitive match of
    ''' Atual, then a CFOP-based match chosen by the first character of the destination and of the
    ''' customer's TipoContribuinte, then a fixed name per destination, and finally the sole entry
    ''' of a one-item list; otherwise it returns "". Example: destination "2 - ..." and tipo "1"
    ''' returns the first nature whose CFOP starts with "610" and is neither 6107 nor 6108.
    ''' </summary>
    Private Function NaturezaParaANota(Lista As List(Of NaturezaOperacao), Atual As String) As String
        For Each n In Lista
            ' Checking the current value first keeps the user's choice across refreshes while it
            ' is still in the list; the name returned is the list's own casing.
            If String.Equals(n.Nome, Atual, StringComparison.OrdinalIgnoreCase) Then Return n.Nome
        Next

        ' The & "" turns Nothing into an empty string before Left. A finalidade starting with "4"
        ' skips every automatic choice and goes straight to the one-item rule.
        If Strings.Left(FinalidadeEmissao.Text & "", 1) <> "4" Then
            ' With no customer loaded, tipo is empty, so none of the three CFOP branches can match
            ' and only the name search runs.
            Dim tipo = If(List_Cliente IsNot Nothing AndAlso List_Cliente.Count > 0, Strings.Left(List_Cliente(0).TipoContribuinte & "", 1), "")
            Dim destino = Strings.Left(DestinoOperacao.Text & "", 1)

            If destino = "1" AndAlso (tipo = "1" OrElse tipo = "9") Then
                For Each n In Lista
                    ' List order breaks ties: the first nature whose CFOP for this destination
                    ' starts with "510" wins.
                    If DAONatureza.CfopDaNota(n, DestinoOperacao.Text).StartsWith("510") Then Return n.Nome
                Next
            ElseIf destino = "2" AndAlso tipo = "9" Then
                For Each n In Lista
                    Dim c = DAONatureza.CfopDaNota(n, DestinoOperacao.Text)
                    ' Only an exact match on either code counts here, unlike the prefix tests in
                    ' the other two branches.
                    If (c = "6107" OrElse c = "6108") Then Return n.Nome
                Next
            ElseIf destino = "2" AndAlso tipo = "1" Then
                For Each n In Lista
                    Dim c = DAONatureza.CfopDaNota(n, DestinoOperacao.Text)
                    ' Excluding 6107 and 6108 keeps this branch from picking the natures the tipo
                    ' "9" branch would take.
                    If c.StartsWith("610") AndAlso c <> "6107" AndAlso c <> "6108" Then Return n.Nome
                Next
            End If

            ' The fallback by name runs only when no CFOP branch returned. A destination other
            ' than 1–3 leaves procurado empty and skips the search.
            Dim procurado = ""
            Select Case destino
                Case "1" : procurado = "Venda no Estado"
                Case "2" : procurado = "Venda Fora do Estado"
                Case "3" : procurado = "Venda para o Exterior"
            End Select

            If procurado.Length > 0 Then
                For Each n In Lista
                    If String.Equals(n.Nome, procurado, StringComparison.OrdinalIgnoreCase) Then Return n.Nome
                Next
            End If
        End If

        ' A list of two or more with no match gives "", so the nature field stays empty rather
        ' than guessing.
        Return If(Lista.Count = 1, Lista(0).Nome, "")
    End Function

    ''' <summary>
    ''' Lists up to ten natures from ListaSemCfopValido, each with the problem text from
    ''' ProblemaNoCadastro, shows a warning, opens FrmNaturezaOperacao modally on its pending
    ''' entries, then refreshes the compatible natures. Any exception is swallowed, so a failure
    ''' anywhere leaves the form unchanged without a message.
    ''' </summary>
    Private Sub VerificaNaturezasSemCfop()
        Try
            Dim semCfop = Dao_Natureza.ListaSemCfopValido()
            If semCfop.Count = 0 Then Return
            Dim sb As New StringBuilder()

            ' Example: 14 entries list indexes 0–9, and the next line adds "e mais 4 natureza(s)".
            For i = 0 To Math.Min(semCfop.Count, 10) - 1
                sb.AppendLine(" - " & semCfop(i).Nome & ": " & ComunicaoSefaz.CompatibilidadeNatureza.ProblemaNoCadastro(semCfop(i).Origem, semCfop(i).CFOPPadrao))
            Next

            If semCfop.Count > 10 Then sb.AppendLine(" - e mais " & (semCfop.Count - 10) & " natureza(s)")
            MsgBox("Há natureza(s) de operação sem o CFOP correto:" & vbCrLf & vbCrLf & sb.ToString() & vbCrLf &
                "Só aparecem na nota as naturezas com CFOP compatível com o cliente. Complete o cadastro na tela que vai abrir.", MsgBoxStyle.Exclamation, "Natureza de operação")

            Dim tela As New FrmNaturezaOperacao()
            tela.AbrirNaPendencia = True
            tela.ShowDialog(Me)
            ' This runs only after the modal dialog closes, so the refresh sees the edits just
            ' made.
            AtualizaNaturezasCompativeis(False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first nature whose name matches Natureza.Text. With no match or on an exception,
    ''' it falls off the end and returns Nothing, so callers must check for it.
    ''' </summary>
    Private Function RecuperaNaturezaOperacao() As NaturezaOperacao
        Try
            Dim Dao_Natureza As New DAONatureza
            Dim RetNatureza As List(Of NaturezaOperacao) = Dao_Natureza.PesquisaNatureza_Nome(Natureza.Text)
            If RetNatureza.Count > 0 Then
                Return RetNatureza(0)
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Starts as True and becomes False only when credit control is on, the customer is found and
    ''' either LimiteUtilizado is negative or the remaining balance is below TotalNota. Example: a
    ''' limit of 1000 with 700 used allows a total of 300 (0 &gt;= 0) but rejects 300.01. Entry
    ''' natures and supplier invoices always pass.
    ''' </summary>
    Function CreditoClienteOK(ByVal CodigoCliente As Long, ByVal TotalNota As Decimal) As Boolean
        Dim ReturnVal As Boolean
        Dim SaldoDisponivel As Decimal
        ReturnVal = True
        Try
            If OperacaoNatureza.Text.ToUpper = "ENTRADA" Then Return ReturnVal
            If PesquisarFornecedor.Text = "SIM" Then Return ReturnVal
            ' Declared locally, so this lookup does not replace the List_Cliente used by the other
            ' methods.
            Dim List_Cliente As New List(Of Cliente)
            ' The configuration is reread on every call, so a change to ControleCreditoCliente
            ' applies without reopening the form.
            LeConfiguracaoSomaNFE()
            If ConfigSoma.ControleCreditoCliente = True Then
                List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodigoCliente)
                If List_Cliente.Count > 0 Then
                    ' A negative used amount blocks the customer whatever the limit and invoice
                    ' total are.
                    If List_Cliente.Item(0).LimiteUtilizado >= 0 Then
                        SaldoDisponivel = CDec(List_Cliente.Item(0).LimiteCredito) - (List_Cliente.Item(0).LimiteUtilizado)
                        If (SaldoDisponivel - TotalNota) >= 0 Then
                            ReturnVal = True
                        Else
                            ReturnVal = False
                        End If

                    Else
                        ReturnVal = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' After an error, the result is whatever ReturnVal held at that point, which is True
            ' unless it was already set to False.
            MsgBox("Ocorreu o seguinte erro processando os dados:" & ex.Message)
        End Try
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Returns the value of TemContasAtrasadas for the customer, and 0 for entry natures or
    ''' supplier invoices, where no receivables query is made.
    ''' </summary>
    Function VerificaAtrasoCliente(ByVal CodigoCliente As Long) As Decimal
        Dim AtrasoCliente As Decimal = 0
        If OperacaoNatureza.Text.ToUpper = "ENTRADA" Then
            AtrasoCliente = 0
        Else
            If PesquisarFornecedor.Text = "SIM" Then
                AtrasoCliente = 0
            Else
                Dim DaoContas As New DAOContasReceber
                ' The project name and implemented-system globals are set on the DAO before the
                ' query runs.
                DaoContas.Nome_Projeto = Gl_NomeProjeto
                DaoContas.Sistema_Implementado = Gl_SistemaImplementado
                AtrasoCliente = DaoContas.TemContasAtrasadas(CodigoCliente)
            End If
        End If
        Return AtrasoCliente
    End Function

    ''' <summary>
    ''' Re-derives the CFOP from the current nature and destination, then looks up each item's tax
    ''' rules for the customer's state and copies the first matching rule into the item. Items with
    ''' no rule at all are collected, and one extra pass can run if OferecerCadastroImposto returns
    ''' True. The grid, totals and DIFAL are refreshed, and the user is warned about items left
    ''' unchanged.
    ''' </summary>
    Sub AlteraCfopGrid()
        Try
            Dim Natu As String = Natureza.Text
            Dim Cfo As String = ""
            ' An empty nature exits before any item is touched. A nature that is not found leaves
            ' Cfo empty, so every item gets an empty rule list and is reported as missing.
            If Natu.Length > 0 Then
                Dim DaoNatu As New DAONatureza
                Dim LisNat As List(Of NaturezaOperacao) = DaoNatu.PesquisaNatureza_Nome(Natu)
                If LisNat.Count > 0 Then
                    Cfo = DAONatureza.CfopDaNota(LisNat(0), DestinoOperacao.Text)
                End If
            Else
                Exit Sub
            End If

            Dim NaoEncontrados As New List(Of String)
            Dim TentativasImpostos = 0
            ' The first pass always runs. Because the counter is incremented before the test, at
            ' most one more pass follows, and OferecerCadastroImposto is called only when items
            ' were missing, thanks to AndAlso.
            Do
                NaoEncontrados.Clear()
                For i = 0 To List_NotaDados.Count - 1
                    ' The customer is reloaded for each item, from the supplier or customer
                    ' registry according to PesquisarFornecedor. List_Cliente(0) is read without a
                    ' count check.
                    If PesquisarFornecedor.Text = "SIM" Then
                        _listaClienteEhFornecedor = True
                        Dim DaoFornecedor As New DAOFornecedor
                        List_Cliente = DaoFornecedor.PesquisaFornecedor_Para_Emissao_Nota(CodCliente.Text, "")
                    Else
                        _listaClienteEhFornecedor = False
                        List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodCliente.Text)
                    End If
                    Dim ImpostoProd As ComunicaoSefaz.ImpostoResolvido
                    ' Reset for every item so only the current item's lookup can supply a resolved
                    ' tax.
                    ImpostoProd = Nothing
                    Dim imposto = New List(Of BeltaRex.IcmsProduto)
                    If Cfo.Length > 0 Then
                        imposto = ImpostoPelaRegraGeral(List_NotaDados.Item(i).CodProduto, 0, List_Cliente(0).Estado, Cfo, ImpostoProd)
                    End If
                    List_Cfop = imposto
                    ' When CFOPPadrao is empty, no item changes and none is reported as missing.
                    If CFOPPadrao.Text.Length > 0 Then
                        For i2 = 0 To imposto.Count - 1
                            ' A rule is taken when its CFOP equals CFOPPadrao. When ImpostoProd
                            ' came back set, the first rule is taken, and Exit For stops at the
                            ' first rule taken.
                            If imposto(i2).CFOP = CFOPPadrao.Text OrElse ImpostoProd IsNot Nothing Then
                                EsqueceCalculoDoItem(List_NotaDados.Item(i))
                                ' The resolved tax's CFOP wins when it is non-empty; otherwise the
                                ' chosen default CFOP goes on the item.
                                If (ImpostoProd IsNot Nothing) AndAlso ImpostoProd.Cfop <> "" Then List_NotaDados.Item(i).CFOP = ImpostoProd.Cfop Else List_NotaDados.Item(i).CFOP = CFOPPadrao.Text
                                List_NotaDados.Item(i).CodigoImposto = imposto.Item(i2).Codigo
                                List_NotaDados.Item(i).CST = List_Cfop(i2).CST
                                Dim CNPJ As String = List_Cliente(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                                Dim CPF As String = List_Cliente(0).CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                                If CNPJ.Length > 0 Then
                                    List_NotaDados.Item(i).Icms = List_Cfop(i2).AliquotaICMS
                                ElseIf CPF.Length > 0 Then
                                    List_NotaDados.Item(i).Icms = List_Cfop(i2).AliquotaICMS
                                Else
                                    List_NotaDados.Item(i).Icms = List_Cfop(i2).AliquotaICMS
                                End If

                                ComunicaoSefaz.ConversaoImposto.AplicaPisCofinsNoItem(List_NotaDados.Item(i), List_Cfop(i2), Nothing)

                                List_NotaDados.Item(i).PercentualValorAgregado = List_Cfop(i2).PercentualMargemvalorAgregadoIcmsSubstituicao
                                List_NotaDados.Item(i).ReducaoBase = List_Cfop(i2).PercentualReducaoBaseCalculo

                                Exit For
                            End If
                        Next
                        ' --- v2.4.438: CFOP escolhido que não tem nenhum imposto cadastrado para
                        ' esse produto. Guardamos o produto para avisar o usuário mais abaixo,
                        ' assim ele sabe que a nota vai com imposto do CFOP anterior. ---
                        If imposto.Count = 0 Then
                            ' Only items with no rules at all are reported; an item whose rules
                            ' exist but none matches keeps its old values silently.
                            NaoEncontrados.Add(List_NotaDados.Item(i).CodProduto & " - " & List_NotaDados.Item(i).NomeProduto)
                        End If
                    End If
                Next
                TentativasImpostos = TentativasImpostos + 1
            Loop While NaoEncontrados.Count > 0 AndAlso TentativasImpostos <= 1 AndAlso OferecerCadastroImposto(Cfo)
            ' Runs whatever the loop did, so the grid and totals reflect every item changed in
            ' either pass.
            Preenchegrid()
            CalculaValoresNota()
            MostraDifal(Nota_Fiscal, List_NotaDados)
            ' --- v2.4.438: avisa os itens que ficaram com o CFOP anterior, pois o usuário trocou
            ' a natureza para um CFOP que não está cadastrado no imposto ---
            If NaoEncontrados.Count > 0 Then
                ' The list is capped at eight names. Example: 11 missing items show eight lines
                ' followed by "e mais 3 produto(s)".
                Dim Lista = String.Join(vbNewLine, NaoEncontrados.GetRange(0, Math.Min(NaoEncontrados.Count, 8)).ToArray())
                If NaoEncontrados.Count > 8 Then Lista &= vbNewLine & "e mais " & (NaoEncontrados.Count - 8) & " produto(s)"
                MsgBox(String.Format("O CFOP {0} não está cadastrado no imposto de {1} produto(s) para o estado {2}. Esses itens ficaram com o CFOP anterior:", Cfo, NaoEncontrados.Count, List_Cliente(0).Estado) & vbNewLine & vbNewLine & Lista & vbNewLine & vbNewLine & "Cadastre o CFOP no cadastro de imposto do produto antes de confirmar a nota.", vbOKOnly + vbInformation, "Aviso")
            End If
        Catch ex As Exception
            ' Even after an error, the grid and totals are redrawn so changes made to earlier
            ' items are visible; errors during that redraw are ignored.
            MsgBox("Ocorreu o seguinte erro alterando o CFOP dos itens:" & ex.Message)
            Try
                Preenchegrid()
                CalculaValoresNota()
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' CFOPPadrao is cleared first, so it stays empty when the nature is blank, not found or the
    ''' lookup throws. Otherwise it gets the CFOP of the first matching nature for the current
    ''' destination.
    ''' </summary>
    Sub BuscaCFOPPadrao()
        Dim NAtu As New NaturezaOperacao
        Dim LisNat As New List(Of NaturezaOperacao)
        Dim DaoNatu As New DAONatureza
        CFOPPadrao.Text = ""
        Try
            If Natureza.Text.Length > 0 Then
                LisNat = DaoNatu.PesquisaNatureza_Nome(Natureza.Text)
                If LisNat.Count > 0 Then
                    CFOPPadrao.Text = DAONatureza.CfopDaNota(LisNat(0), DestinoOperacao.Text)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Enables the contingency button and shows the notice when any file exists in the
    ''' "Contigencia" subfolder of the configured storage path. A missing folder makes GetFiles
    ''' throw, which is swallowed and leaves the button disabled and the text empty.
    ''' </summary>
    Sub VerificaContigencia()
        Dim VF As String
        Try
            CmdBuscaContigencia.Enabled = False
            Contigencia.Text = ""
            LeConfiguracaoSomaNFE()
            If ConfigSoma.LocalArmazenamento.Length > 0 Then
                VF = ConfigSoma.LocalArmazenamento
                ' Example: "D:\NFe" becomes "D:\NFe\Contigencia\"; a path already ending in "\"
                ' gets no second separator.
                If Microsoft.VisualBasic.Right(VF, 1) <> "\" Then VF = VF & "\"
                VF = VF & "Contigencia\"
                Dim DirArquivo As String() = System.IO.Directory.GetFiles(VF)
                For Each Item_ As String In DirArquivo
                    Dim Arq As String = Item_
                    Contigencia.Text = "Exite Notas Geradas em contigência Não Transmitidas."
                    CmdBuscaContigencia.Enabled = True
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    Sub SetaParametrosUnife()
        Try
            Dim Temp As String
            ' Keeps the text before the first "-" with the spaces removed, so "1 - X" passes "1"
            ' to ConfiguraEmissaoNfe.
            Temp = FormaEmissao.Text.Split("-")(0).Replace(" ", "")
            GeraArquivo.ConfiguraEmissaoNfe(Temp)
        Catch ex As Exception
            MsgBox("Ocorreu o Seguinte erro Alterrando o tipo de emissão:" & ex.Message)
        End Try
    End Sub

    Sub PesquisaNF(ByVal NumeroNF As String)

        ' Cleared up front, so an early exit leaves no items from a previously loaded invoice.
        List_NotaDados = Nothing
        ' Opens the connection only when it is missing, and the invoice DAO is rebuilt on it for
        ' every search.
        If ClAcesso Is Nothing OrElse ClAcesso.ConexaoBase Is Nothing Then
            ClAcesso = IniciaBase(ClAcesso, False)
        End If
        Dao_NotaFiscal = New DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
        Dim DaoNotaRef As New DaoNotaRef
        List_Nota = New List(Of NotaFiscal)
        List_Nota = Dao_NotaFiscal.Pesquisa_Codigo(NumeroNF)

        ' An unknown code returns here with List_NotaDados already Nothing and the other fields
        ' untouched.
        If List_Nota.Count = 0 Then
            Exit Sub
        End If

        ' The supplier flag has to be known before the customer lookup, because it decides which
        ' registry is queried.
        If List_Nota.Item(0).efornecedor = True Then PesquisarFornecedor.Text = "SIM" Else PesquisarFornecedor.Text = "NAO"
        If PesquisarFornecedor.Text = "SIM" Then
            _listaClienteEhFornecedor = True
            Dim DaoFornecedor As New DAOFornecedor
            List_Cliente = DaoFornecedor.PesquisaFornecedor_Para_Emissao_Nota(List_Nota.Item(0).Cliente, "")
        Else
            _listaClienteEhFornecedor = False
            List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(List_Nota.Item(0).Cliente)
        End If
        ' A Nothing result and an empty list get the same message and both stop the load.
        If List_Cliente Is Nothing Then
            MsgBox("O cliente desta nota fiscal, não foi encontrado no cadastro." & vbCr & "Verifique se ele não está desativado", vbInformation, "Aviso")
            Exit Sub
        Else
            If List_Cliente.Count = 0 Then
                MsgBox("O cliente desta nota fiscal, não foi encontrado no cadastro." & vbCr & "Verifique se ele não está desativado", vbInformation, "Aviso")
                Exit Sub
            End If
        End If

        ' Items are fetched with both the code passed in and the stored invoice number.
        List_NotaDados = Dao_NotaFiscal.Busca_Dados_Nota(NumeroNF, List_Nota(0).NumeroNota)
        ' --- v2.4.342: normaliza o imposto novo da reforma tributária na lista carregada ---
        AcertaValorNovoTributo()

        If List_Nota.Count > 0 Then
            If List_Nota.Item(0).Modelo = "55" Then Modelo.Text = "55 - NF-e" Else Modelo.Text = "55 - NF-e"
            CalculaDifalPorDentro.Checked = List_Nota.Item(0).CalculaDifalPorDentro
            NumeroNota.Text = List_Nota.Item(0).NumeroNota
            CodigoNota.Text = List_Nota.Item(0).Codigo

            ChaveAcesso.Text = List_Nota.Item(0).ChaveAcesso
            Emissao.Text = Format(List_Nota.Item(0).Emissao, "dd/MM/yy")
            TxtStatus.Text = List_Nota.Item(0).Status
            Natureza.Text = List_Nota.Item(0).Natureza
            CodVendedor.Text = List_Nota.Item(0).Vendedor
            NomeVendedor.Text = List_Nota.Item(0).NomeVendedor
            VendedorImprimir.Text = List_Nota.Item(0).NomeVendedorImprimir

            CodCliente.Text = List_Nota.Item(0).Cliente
            NomeCliente.Text = List_Nota.Item(0).NomeCliente
            TxtStatus.Text = List_Nota.Item(0).Status
            TxtTotalProdutos.Text = List_Nota.Item(0).ValorProduto
            TxtTotalNota.Text = List_Nota.Item(0).ValorNota
            OutrasDespesas.Text = List_Nota.Item(0).Acrescimo
            TxtBaseCalculoIcms.Text = List_Nota.Item(0).BaseCalculoIcms
            TxtBaseCalculoSubst.Text = List_Nota.Item(0).BaseCalculoIcmsSubst
            TxtValorIcms.Text = List_Nota.Item(0).ValorIcms
            TxtValorIcmsSubst.Text = List_Nota.Item(0).ValorIcmsSubst
            TxtInformacoesComplementares.Text = List_Nota.Item(0).InformacoesComplementares
            TotalConfins.Text = List_Nota.Item(0).ValorCofins
            totalipi.Text = List_Nota.Item(0).ValorIPI
            TotalPis.Text = List_Nota.Item(0).ValorPIS
            BaseCalculoCofins.Text = List_Nota.Item(0).BaseCOFINS
            BaseCalculoPis.Text = List_Nota.Item(0).BasePIS
            NumeroPedido.Text = List_Nota.Item(0).NumeroPedido
            ExibeNumeroPedido.Text = List_Nota.Item(0).NumeroPedido
            FormaEmissao.Text = List_Nota.Item(0).FomaEmissao
            FinalidadeEmissao.Text = List_Nota.Item(0).FinalidadeEmissao
            DestinoOperacao.Text = List_Nota.Item(0).DestinoOperacao
            TxtDescontos.Text = List_Nota.Item(0).Desconto
            Frete.Text = List_Nota.Item(0).frete
            Seguro.Text = List_Nota.Item(0).seguro
            OutrasDespesas.Text = List_Nota.Item(0).outrasdespesas

            Recibo.Text = List_Nota.Item(0).NumeroRecibo

            Protocolo.Text = List_Nota.Item(0).Protocolo
            Consumidor.Text = List_Nota.Item(0).ConsumidorFinal
            If List_Nota.Item(0).efornecedor = True Then PesquisarFornecedor.Text = "SIM" Else PesquisarFornecedor.Text = "NAO"

            ' With no valid exit date, the emission date already shown is used.
            If IsDate(List_Nota.Item(0).DataSaida) Then
                SaidaData.Text = Format(CDate(List_Nota.Item(0).DataSaida), "dd/MM/yy")
            Else
                SaidaData.Text = Emissao.Text
            End If
            ' An exit time that is empty after AcertaCamposNumero is replaced with the current
            ' time.
            If AcertaCamposNumero(List_Nota.Item(0).HoraSaida).Length > 0 Then
                SaidaHora.Text = Format(CDate(List_Nota.Item(0).HoraSaida), "HH:mm:00")
            Else
                SaidaHora.Text = Format(Now, "HH:mm:00")
            End If
            NumeroPedido.Text = List_Nota.Item(0).NumeroPedido
            ' The DANFE button is enabled only for a cancelled or authorized status; both sides
            ' are uppercased before comparing.
            If TxtStatus.Text.ToUpper = "CANCELADA" Or
               TxtStatus.Text.ToUpper = "Autorizado o uso da NF-e".ToUpper Then
                CmdDanfe.Enabled = True
            Else
                CmdDanfe.Enabled = False
            End If
            LcLiberadoSefaz = List_Nota.Item(0).LiberadaSefaz
        End If


        ' Reference invoices, ST tax and the operation nature are loaded before the grid is
        ' filled. The discount, accessory expenses, freight and insurance are apportioned before
        ' CalculaValoresNota, and AjustaCampos runs last.
        List_NotaRef = DaoNotaRef.PesquisaNota(List_Nota.Item(0).Codigo)

        BuscaImpostoST(List_NotaDados)
        BuscaOperacaoNatureza()

        Preenchegrid()

        RateiaDesconto()
        RateiaDespesasAcessorias()
        RateiaFrete()
        RateiaSeguro()
        CalculaValoresNota()
        AjustaCampos()
        If TxtStatus.Text.ToUpper = "CANCELADA" Then CmdEnviaEmailCancelamento.Enabled = True Else CmdEnviaEmailCancelamento.Enabled = False

    End Sub

    ' --- v2.4.342: garante que o imposto novo da reforma tributária (CST IBS/CBS e classificação
    ' tributária) dos itens carregados de uma nota venha preenchido a partir do cadastro do produto
    ' quando o registro salvo não trouxer os campos (notas emitidas antes da campanha de homologação
    ' da reforma tributária, por exemplo) ---
    Private Sub AcertaValorNovoTributo()
        Dim ibsAcum As Decimal = 0
        Dim cbsAcum As Decimal = 0
        Dim isAcum As Decimal = 0
        ' An item is refilled from its product when either the CST IBS/CBS or the classification
        ' is Nothing or empty. Items whose product is not found keep their empty fields.
        For i = 0 To List_NotaDados.Count - 1
            If List_NotaDados(i).CSTIbsCbs = Nothing OrElse List_NotaDados(i).cCLASStRIB = Nothing OrElse
               List_NotaDados(i).CSTIbsCbs.Length = 0 OrElse List_NotaDados(i).cCLASStRIB.Length = 0 Then
                Dim prods = Dao_PRoduto.PesquisaProdutos_Codigo(List_NotaDados(i).CodProduto)
                If prods.Count > 0 Then
                    List_NotaDados(i).CSTIbsCbs = prods(0).CSTIbsCbs
                    List_NotaDados(i).cCLASStRIB = prods(0).cCLASStRIB
                    List_NotaDados(i).IBS = prods(0).IBS
                    List_NotaDados(i).CBS = prods(0).CBS
                    List_NotaDados(i).I_S = prods(0).I_S
                    List_NotaDados(i).BaseIbsCbs = CalculaBaseIBS_CBS(List_NotaDados(i))
                    ' Each value is rate / 100 × base rounded to two decimals; for example, a rate
                    ' of 0.9 on a base of 1000 gives 9.00.
                    List_NotaDados(i).ValorIBS = FormatNumber(List_NotaDados(i).IBS / 100 * List_NotaDados(i).BaseIbsCbs, 2)
                    List_NotaDados(i).ValorCBS = FormatNumber(List_NotaDados(i).CBS / 100 * List_NotaDados(i).BaseIbsCbs, 2)
                    List_NotaDados(i).ValorIS = FormatNumber(List_NotaDados(i).I_S / 100 * List_NotaDados(i).BaseIbsCbs, 2)
                    ibsAcum += List_NotaDados(i).ValorIBS
                    cbsAcum += List_NotaDados(i).ValorCBS
                    isAcum += List_NotaDados(i).ValorIS
                End If
            End If
        Next
        ' The totals are recomputed even when no item was changed.
        CalculaTotalIBSCBS()
    End Sub

End Class
