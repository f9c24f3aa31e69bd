Imports ComunicaoSefaz
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.Windows.Forms
Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

#Region "Propriedades Globais"

#End Region

    ''' <summary>
    ''' Ajustar impostos nos itens: re-resolve o imposto pelo banco para cada item
    ''' da nota, atualiza os dados do produto no item e recalcula. Os itens sem
    ''' produto ou sem imposto ficam com a pendencia na coluna Erro.
    ''' </summary>
    Private Function AjustarValores() As String
        ' A run never stops at the first bad item. Every item is tried, and each failure is
        ' collected here for the returned text.
        Dim ItemCorrigidos As Integer = 0
        Dim ItemPendentes As New List(Of String)
        Dim Progresso As FrmAguarde = Nothing
        Try


            PReencheListaCliente()
            If List_Cliente Is Nothing OrElse List_Cliente.Count = 0 Then
                Return "Cliente não encontrado: escolha o cliente antes de ajustar."
            End If
            ' Only the first client in the list gives the destination state for every item.
            Dim UfDestinatario As String = List_Cliente(0).Estado

            LimpaCacheImposto()
            ' The resolver is created once and reused by later runs and by the fiscal check.
            If ResolvedorNota Is Nothing Then
                ResolvedorNota = ResolvedorImposto.ComBanco()
            End If

            ' This is assigned inside the Try so the Finally closes the progress window even when
            ' an item throws.
            Progresso = FrmAguarde.Mostrar(Me, "Ajustando valores…")

            For i = 0 To List_NotaDados.Count - 1
                Dim item = List_NotaDados(i)

                Progresso.Etapa("Item " & item.Item & " de " & List_NotaDados.Count & ": " & item.NomeProduto)

                ' Errors from a previous run are cleared so only current problems stay in the Erro
                ' column.
                item.Erro = ""
                If item.ModoCalculo = ModoCalculoItem.ManualNoCalculado Then item.ModoCalculo = ModoCalculoItem.Padrao

                Dim List_Produto = Dao_PRoduto.PesquisaProdutos_Codigo(item.CodProduto)
                If List_Produto Is Nothing OrElse List_Produto.Count = 0 Then
                    item.Erro = "produto " & item.CodProduto & " não encontrado"
                    ItemPendentes.Add("Item " & item.Item & ": " & item.Erro)
                Else
                    ' When several products share the code, only the first is used.
                    Dim produto = List_Produto(0)
                    Dim Cest As String = ""
                    Dim descricaoCest As String = ""
                    ' The call fills both locals; only Cest is copied to the item.
                    Dao_PRoduto.RecuperaInformacaoNCM(produto.ClassificacaoFiscal, descricaoCest, Cest)
                    item.ClassificacaoFiscal = produto.ClassificacaoFiscal
                    item.CEST = Cest
                    item.CodigoUsuario = produto.CodigoManual
                    item.CSTIbsCbs = produto.CSTIbsCbs
                    item.cCLASStRIB = produto.cCLASStRIB
                    item.IBS = produto.IBS
                    item.CBS = produto.CBS
                    item.I_S = produto.I_S

                    Dim Contexto = ContextoDoImposto(UfDestinatario)
                    ' This is set after ContextoDoImposto builds the context, so it overrides
                    ' whatever that method put there.
                    Contexto.SoCfopInformado = True

                    Dim resolvido As ImpostoResolvido = Nothing
                    Dim listaImposto = ResolvedorNota.ListaIcms(item.CodProduto, item.CodigoImposto, item.CFOP, Contexto, resolvido)
                    If listaImposto Is Nothing OrElse listaImposto.Count = 0 OrElse resolvido Is Nothing OrElse Not resolvido.Encontrado Then
                        item.Erro = "sem imposto para " & If(resolvido Is Nothing, item.CFOP, resolvido.Motivo)
                        ItemPendentes.Add("Item " & item.Item & ": " & item.Erro)
                        ' The item is recalculated even without a tax, so its values match the
                        ' product data just copied.
                        RecalculaItem(i)
                    Else
                        'resolve o imposto pelo banco e aplica no item
                        Dim cfopOriginal As String = item.CFOP
                        ' The CFOP is saved before AplicaNoItem runs, so it can be put back when
                        ' DIFAL does not apply.
                        ConversaoImposto.AplicaNoItem(item, resolvido, listaImposto(0).Codigo)
                        If Not resolvido.AplicaDifal Then item.CFOP = cfopOriginal ' mantem o CFOP da nota
                        If Not resolvido.AplicaDifal Then ZeraDifal(List_NotaDados, i)
                        RecalculaItem(i)
                        ' Only items whose tax was applied are counted.
                        ItemCorrigidos += 1
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception ends the loop, so later items are neither adjusted nor listed.
            ItemPendentes.Add("Erro: " & ex.Message)
        Finally
            If Progresso IsNot Nothing Then Progresso.Fechar()
        End Try
        ' These run after any exception too, so partial changes are still shown and totalled.
        Preenchegrid()
        CalculaValoresNota()
        MostraDifal(Nota_Fiscal, List_NotaDados)

        ' For example, 3 adjusted and 1 pending gives "3 item(ns) ajustado(s) · 1 com pendência
        ' (veja a coluna Erro):" followed by the item line.
        Dim texto As String = ItemCorrigidos & " item(ns) ajustado(s)"
        If ItemPendentes.Count > 0 Then
            texto &= " · " & ItemPendentes.Count & " com pendência (veja a coluna Erro):" & vbCrLf & String.Join(vbCrLf, ItemPendentes)
        End If
        Return texto
    End Function

    ''' <summary>
    ''' Valida a nota antes de permitir a emissao. Chama a validacao centralizada
    ''' (ValidacaoFiscalNota) e, se houver achados, abre a lista no
    ''' FrmValidacaoFiscal. Retorna True se pode emitir.
    ''' Em caso de erro do serviço, não bloqueia.
    ''' </summary>
    Private Function ConferirRegrasFiscais() As Boolean
        ' This is declared outside the Try because it is read after it.
        Dim Achados As List(Of ComunicaoSefaz.AchadoFiscal)
        Try
            'Sem nota aberta/itens = nada para validar
            If List_NotaDados Is Nothing OrElse List_NotaDados.Count = 0 Then Return True
            If List_Cliente Is Nothing OrElse List_Cliente.Count = 0 Then Return True

            'CRT do emitente: primeiro caractere da configuracao (padrao 3)
            UtilNFe.LeConfiguracaoSomaNFE()
            ' Only the first character counts, so "1 - Simples" gives 1. An empty or non-numeric
            ' value keeps 3.
            Dim crt As Integer = 3
            If Variaveis.ConfigSoma.CRT IsNot Nothing AndAlso Variaveis.ConfigSoma.CRT.Length > 0 AndAlso
               IsNumeric(Variaveis.ConfigSoma.CRT.Substring(0, 1)) Then
                crt = CInt(Variaveis.ConfigSoma.CRT.Substring(0, 1))
            End If

            'se o usuario escolheu um CFOP que nao calcula DIFAL, nao pode sobrar
            'imposto de DIFAL plotado no item
            If Not PermiteDifalNaNota() Then
                Dim TemDifal As Boolean = False
                For Each IT In List_NotaDados
                    If IT.VIcmsDestino > 0 OrElse IT.VIcmsFCPDestino > 0 OrElse IT.VIcmsRemetente > 0 Then
                        TemDifal = True
                    End If
                Next
                If TemDifal Then CalculaValoresNota()
            End If

            Dim Dados As New DadosValidacaoFiscal
            ' With no emitter loaded, UfEmitente keeps its default value.
            If List_Emitente IsNot Nothing AndAlso List_Emitente.Count > 0 Then
                Dados.UfEmitente = List_Emitente(0).Estado
            End If
            Dados.UfDestinatario = List_Cliente(0).Estado
            Dados.FisicoDestinatario = List_Cliente(0).Fisico
            Dados.CnpjDestinatario = List_Cliente(0).CNPJ
            Dados.CpfDestinatario = List_Cliente(0).CPF
            Dados.EnderecoDestinatario = List_Cliente(0).Endereco
            Dados.NumeroDestinatario = List_Cliente(0).Numero
            Dados.BairroDestinatario = List_Cliente(0).Bairro
            Dados.CidadeDestinatario = List_Cliente(0).Cidade
            Dados.CepDestinatario = List_Cliente(0).CEP
            'codigo IBGE do municipio a partir do estado + cidade
            Dados.CodigoIbgeMunicipioDestinatario = UtilNFe.RecuperaCodigoIBGEMunicipio(List_Cliente(0).Estado, List_Cliente(0).Cidade)
            Dados.ClienteExterior = ClienteDoExterior(List_Cliente(0))
            Dados.CrtEmitente = crt
            Dados.TipoContribuinte = List_Cliente(0).TipoContribuinte
            Dados.InscricaoEstadual = List_Cliente(0).InscricaoEstaduas
            'cabecalho da nota: "1-Consumidor final" no combo -> consumidor final;
            'finalidade (1-Normal, 2-Complementar, 3-Ajuste, 4-Devolução)
            Dados.ConsumidorFinal = (Strings.Left(Consumidor.Text, 1) = "1")
            ' Text that does not start with a digit falls back to 1.
            Dados.DestinoOperacao = NumeroInicial(DestinoOperacao.Text, 1)
            Dados.Finalidade = NumeroInicial(FinalidadeEmissao.Text, 1)
            Dados.CalculaDifal = Not Variaveis.ConfigSoma.NaoCalculaDifal AndAlso Natureza_CalculaDifal()
            'DIFAL por dentro/por fora conforme o cadastro do estado do destinatario
            Try
                Dim Difal As DifalPadrao = New ADODifalPadraoRepository().ObterPorEstado(List_Cliente(0).Estado)
                ' With no record, or when reading fails, DifalPorDentro keeps its default.
                If Difal IsNot Nothing Then Dados.DifalPorDentro = Difal.CalculoPorDentro
            Catch ex As Exception
                'falha ao ler o difal padrao: segue sem ele
            End Try
            Dados.DifalPorDentroPorConfiguracao = Variaveis.ConfigSoma.AcrescimoImpostoBase
            Dados.Itens = List_NotaDados
            'totais de PIS/Cofins da nota
            Dados.TotalPisNota = ValorDoCampo(TotalPis.Text)
            Dados.TotalCofinsNota = ValorDoCampo(TotalConfins.Text)

            If ResolvedorNota Is Nothing Then ResolvedorNota = ResolvedorImposto.ComBanco()
            ' The same resolver and context builder used by AjustarValores feed the tax lookup, so
            ' both see the same rules.
            Achados = ComunicaoSefaz.ValidacaoFiscalNota.Validar(Dados, New ConsultaNcmCestBanco(), New ConsultaImpostoBanco(ResolvedorNota, AddressOf ContextoDoImposto))
        Catch ex As Exception
            ' não bloqueia por falha no serviço de validação
            Return True
        End Try
        ' With no findings the dialog is skipped and emission is allowed.
        If Achados Is Nothing OrElse Achados.Count = 0 Then Return True

        'a acao do FrmValidacaoFiscal abre o cadastro de impostos (FrmImpostoGeral)
        Return FrmValidacaoFiscal.Perguntar(Me, Achados, Sub()
                                                            Using FormImposto As New FrmImpostoGeral()
                                                                FormImposto.ShowDialog(Me)
                                                                'cadastro podia ter sido trocado: descarta o cache
                                                                LimpaCacheImposto()
                                                            End Using
                                                        End Sub)
    End Function

    ''' <summary>Primeiro numero de um texto de combo ("1 - Consumidor final" -> 1).</summary>
    Private Function NumeroInicial(ByVal texto As String, ByVal padrao As Integer) As Integer
        Dim t As String = (If(texto, "")).Trim()
        ' Only one digit is read, so "12 - Outros" gives 1.
        If t.Length > 0 AndAlso Char.IsDigit(t(0)) Then Return CInt(t.Substring(0, 1))
        Return padrao
    End Function

    Private Function ValorDoCampo(ByVal texto As String) As Decimal
        ' The text is read with the current culture, so "1.234,56" under pt-BR gives 1234.56.
        If IsNumeric(texto) Then Return CDec(texto)
        Return 0D
    End Function




End Class
