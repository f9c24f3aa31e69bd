' Loads a sales order into the outgoing invoice form and keeps the records it depends on in step.
' BuscarPedidoTXT either opens the order search dialog or lets the user pick an order text file,
' remembering its folder through SalvaDiretorio and LePadrao, passes the file to ProcessaArquivo
' and then calls PreencheFormulario. PreencheFormulario copies DadosNF and the first client into
' the controls and runs the grid, apportionment and total steps in a fixed order. SalvarCliente
' and SalvaDIFAL persist the client, its city and the state's default DIFAL record, and SalvaDIFAL
' then calls AcertaImpostoPadrao to write the product's ICMS row. Most of this reads and writes
' form-level state such as List_Cliente, DadosNF, _DifalPadrao and DadosImposto rather than taking
' parameters.
Imports BeltaRex
Imports BeltaRex.UtilNFe
Imports BeltaRex.Variaveis

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in this class can react to the search dialog's
    ''' events; BuscarPedidoTXT creates it each time and shows it modally.
    ''' </summary>
    Private WithEvents FrmPesq As PesquisaPedido

    ''' <summary>
    ''' Persists List_Cliente(0): it resolves the city first, then finds the client by CNPJ or CPF
    ''' to update it, or inserts it and searches again to learn its code. The last step re-reads the
    ''' client by code to confirm it is stored. Every failure is caught and shown together with the
    ''' current step.
    ''' </summary>
    Sub SalvarCliente()
        Dim Dao_Cliente As New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
        Dim CodigoCidade As String = ""
        ' Before each call, Passo is set to a text naming that call, so the error message shows
        ' where the failure happened.
        Dim Passo As String = ""
        Try
            Passo = "List_Cidade"
            ' The city is looked up only by its IBGE code, since the other filters are left at 0
            ' or empty. A match reuses its code; with no match the city is inserted and the code
            ' returned by IncluirCidade is used.
            List_Cidade = Dao_Cliente.Busca_Cidade(0, "", "", DadosCidade.IBGECidade)
            If List_Cidade.Count = 0 Then
                Passo = "Dao_Cliente.IncluirCidade(DadosCidade)"
                CodigoCidade = Dao_Cliente.IncluirCidade(DadosCidade)
            Else
                Passo = "CodigoCidade = List_Cidade(0).Codigo"
                CodigoCidade = List_Cidade(0).Codigo
            End If
            Passo = "List_Cliente(0).CodCidade = CodigoCidade"
            List_Cliente(0).CodCidade = CodigoCidade

            ' The mask characters are removed before the length is tested, so a CNPJ that is only
            ' a mask such as "  .   .   /    -  " ends up empty and the client is treated as a
            ' natural person ("Físico").
            If List_Cliente(0).CNPJ.Replace(" ", "").Replace(".", "").Replace("/", "").Replace("-", "").Length > 0 Then
                List_Cliente(0).TipoCliente = "Jurídico"
            Else
                List_Cliente(0).TipoCliente = "Físico"
            End If
            Dim ListaCliente As New List(Of Percistencia.Cliente)
            If List_Cliente(0).TipoCliente = "Jurídico" Then
                Dim CNPJ = AcertaCamposNumero(ValidadorCNPJAlfanumerico.Normalizar(List_Cliente(0).CNPJ))
                Passo = " ListaCliente = Dao_Cliente.PesquisaCliente_CNPJ(" & CNPJ & ")"
                ListaCliente = Dao_Cliente.PesquisaCliente_CNPJ(CNPJ)
            Else
                Passo = " ListaCliente = Dao_Cliente.PesquisaCliente_CPF(List_Cliente(0).CPF)"
                ListaCliente = Dao_Cliente.PesquisaCliente_CPF(List_Cliente(0).CPF)
            End If
            ' A match means the client exists, so it takes over the stored code and is updated.
            ' Otherwise it is inserted, and only when the insert succeeds is it searched again,
            ' because the code is known only after the database assigns it.
            If ListaCliente.Count > 0 Then
                Passo = "  List_Cliente(0).Codigo = ListaCliente(0).Codigo"
                List_Cliente(0).Codigo = ListaCliente(0).Codigo
                Passo = " Dao_Cliente.Alterar(List_Cliente(0))"
                Dao_Cliente.Alterar(List_Cliente(0))
            Else
                Passo = " Dao_Cliente.Incluir(List_Cliente(0))"
                If Dao_Cliente.Incluir(List_Cliente(0)) Then
                    If List_Cliente(0).TipoCliente = "Jurídico" Then
                        Dim CNPJ = AcertaCamposNumero(ValidadorCNPJAlfanumerico.Normalizar(List_Cliente(0).CNPJ))
                        Passo = " ListaCliente = Dao_Cliente.PesquisaCliente_CNPJ(" & CNPJ & ")"
                        ListaCliente = Dao_Cliente.PesquisaCliente_CNPJ(CNPJ)
                    Else
                        Passo = " ListaCliente = Dao_Cliente.PesquisaCliente_CPF(List_Cliente(0).CPF)"
                        ListaCliente = Dao_Cliente.PesquisaCliente_CPF(List_Cliente(0).CPF)
                    End If
                End If
                If ListaCliente.Count > 0 Then
                    List_Cliente(0).Codigo = ListaCliente(0).Codigo
                End If
            End If
            ' This final lookup by code checks that the client really is stored; an empty result
            ' raises the message below, and the Catch shows it.
            Passo = "ListaCliente = Dao_Cliente.PesquisaCliente_Codigo(ListaCliente(0).Codigo)"
            ListaCliente = Dao_Cliente.PesquisaCliente_Codigo(ListaCliente(0).Codigo)
            If ListaCliente.Count = 0 Then
                Throw New Exception("Erro Encontrado nos dados do Cliente. Verifique e pesquise a Venda do Qualator LV novamente.")
            End If
        Catch ex As Exception
            ' The message shows the exception text, the stack trace and the step.
            MsgBox(String.Format("{0}{1}{2} - {1} Posição: {3}", ex.Message, Chr(13), ex.StackTrace, Passo))

        End Try

    End Sub
    ''' <summary>
    ''' Saves _DifalPadrao for its state, updating the stored record when one with a four-character
    ''' CFOP exists and inserting a new one otherwise. After the commit it calls
    ''' AcertaImpostoPadrao. Whatever the inner block does, the record is then read back; a missing
    ''' record or an empty CFOP is treated as an error, and on success the stored Id is copied into
    ''' _DifalPadrao.
    ''' </summary>
    Sub SalvaDIFAL()
        Dim Repositorio As New ADODifalPadraoRepository()
        Try
            PadraoDifal = Repositorio.ObterPorEstado(_DifalPadrao.Estado)
            Try
                If PadraoDifal IsNot Nothing AndAlso PadraoDifal.CFOP.Length = 4 Then
                    ' The update needs the Id of the stored row, so it is copied before Atualizar.
                    _DifalPadrao.Id = PadraoDifal.Id
                    Repositorio.Atualizar(_DifalPadrao)

                Else
                    Repositorio.Inserir(_DifalPadrao)
                End If
                Repositorio.Commit()
                AcertaImpostoPadrao()
            Catch ex As Exception
                ' This failure is rolled back and shown here. The re-read below then checks
                ' whether a record is stored.
                Repositorio?.Rollback()
                MsgBox(ex.ToString)
            End Try

            ' The reread happens even after an inner failure, so the user still gets the final
            ' "Erro Encontrado" message when nothing was stored.
            PadraoDifal = Repositorio.ObterPorEstado(_DifalPadrao.Estado)
            If PadraoDifal Is Nothing OrElse PadraoDifal.CFOP.Length = 0 Then
                Throw New Exception("Erro Encontrado salvando os dados do DIFAL padrão. Verifique e pesquise a Venda do Qualator LV novamente.")
            End If
            _DifalPadrao.Id = PadraoDifal.Id

        Catch ex As Exception
            Repositorio?.Rollback()
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Writes the product's default ICMS row for the state and CFOP held in DadosImposto, but only
    ''' when _DifalPadrao has a four-character CFOP. With no existing row, Codigo is set to 0 so a
    ''' new one is written. With an existing row, its Codigo and CFOP description are reused, so the
    ''' same row is overwritten. In both cases the FCP and interstate rates come from _DifalPadrao.
    ''' </summary>
    Sub AcertaImpostoPadrao()
        'Verificada se tem Imposto Padrão   
        If _DifalPadrao IsNot Nothing AndAlso _DifalPadrao.CFOP.Length = 4 Then
            List_Cfop = Dao_PRoduto.Lista_IcmsProduto(DadosProduto.Codigo, DadosImposto.Estado, 0, "", DadosImposto.CFOP, "")
            If List_Cfop.Count = 0 Then
                DadosImposto.CodigoProduto = DadosProduto.Codigo
                DadosImposto.Codigo = 0
                DadosImposto.Padrao = True
                DadosImposto.DescricaoCFOP = ""
                DadosImposto.MotivoDesoneracao = ""
                DadosImposto.ValorIcmsDesoneracao = 0

                DadosImposto.pFCPUFDest = _DifalPadrao.PerFCP
                ' The percent sign is added to the text of the rate, so a rate of 12 is stored as
                ' "12%".
                DadosImposto.pICMSInter = _DifalPadrao.PerInterEstadual & "%"
                ' Nothing is written when no product is loaded (code 0). After a write, List_Cfop
                ' is reloaded so that it shows the stored row.
                If DadosImposto.CodigoProduto > 0 Then
                    Dao_PRoduto.Grava_Icms_Produto(DadosImposto)
                    List_Cfop = Dao_PRoduto.Lista_IcmsProduto(DadosProduto.Codigo, DadosImposto.Estado, 0, "", DadosImposto.CFOP, "")
                End If
            Else
                DadosImposto.Padrao = True
                DadosImposto.CodigoProduto = DadosProduto.Codigo
                DadosImposto.Codigo = List_Cfop(0).Codigo
                DadosImposto.DescricaoCFOP = List_Cfop(0).DescricaoCFOP
                DadosImposto.MotivoDesoneracao = ""
                DadosImposto.ValorIcmsDesoneracao = 0

                DadosImposto.pFCPUFDest = _DifalPadrao.PerFCP
                DadosImposto.pICMSInter = _DifalPadrao.PerInterEstadual & "%"

                If DadosImposto.CodigoProduto > 0 Then
                    Dao_PRoduto.Grava_Icms_Produto(DadosImposto)
                    List_Cfop = Dao_PRoduto.Lista_IcmsProduto(DadosProduto.Codigo, DadosImposto.Estado, 0, "", DadosImposto.CFOP, "")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts loading an order. When PesquisaQualatorl is set, only the search dialog runs and the
    ''' text-file path is skipped entirely. Otherwise it resets the item counter, opens the file
    ''' dialog in the last folder used, and processes the chosen file.
    ''' </summary>
    Sub BuscarPedidoTXT()
        Variaveis.GeraLog("FrmNotaFiscalSaida.BuscarPedidoTXT- Iniciando o Procedimento", "")
        ' The note, client and product lists are renewed so that nothing from a previous order
        ' remains when the new one is read.
        List_NotaDados = New List(Of NotaFiscalDados)

        List_Cliente = New List(Of Percistencia.Cliente)
        List_Produto = New List(Of Produto)

        LeConfiguracaoSomaNFE()
        If BeltaRex.Variaveis.ConfigSoma.PesquisaQualatorl = True Then
            FrmPesq = New PesquisaPedido
            FrmPesq.ShowDialog()
            Exit Sub
        End If
        NumeroItem = 0
        Dim Diretorio = LePadrao()
        With Open
            .InitialDirectory = Diretorio
            ' When the dialog is cancelled, FileName is cleared, so the empty-name branch below
            ' handles it.
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then .FileName = ""
        End With
        Dim ArquivoSelecionado As String = Open.FileName
        If ArquivoSelecionado.Length = 0 Then
            MsgBox("Arquivo não Selecionado.", MsgBoxStyle.Information, "Aviso")
        Else
            Diretorio = ArquivoSelecionado.Substring(0, ArquivoSelecionado.LastIndexOf("\"))
            SalvaDiretorio(Diretorio)
            GeraLog("FrmNotaFiscalSaida.BuscarPedidoTXT- Chamando ProcessaArquivo", "")

            ProcessaArquivo(ArquivoSelecionado)

            ' The order number is the part of the file name before its first hyphen, for example
            ' "C:\Pedidos\1234-Joao.txt" gives "1234". A name without a hyphen yields the whole
            ' name, extension included.
            Dim DadosPedido = ArquivoSelecionado.Substring(ArquivoSelecionado.LastIndexOf("\") + 1).Split("-")
            ExibeNumeroPedido.Text = DadosPedido(0)
            NumeroPedido.Text = ExibeNumeroPedido.Text

            GeraLog("FrmNotaFiscalSaida.BuscarPedidoTXT- Chamando PreencheFormulario", "")
            PreencheFormulario()
        End If
        GeraLog("FrmNotaFiscalSaida.BuscarPedidoTXT- Fim do Procedimento Busca Pedido", "")
    End Sub
    ''' <summary>
    ''' Fills the invoice header from DadosNF and List_Cliente(0) and leaves number, key, receipt
    ''' and protocol empty for a new invoice. It then builds the item list and grid, apportions
    ''' discount, accessory expenses, freight and insurance over the items, and only after that
    ''' computes the totals, IBS/CBS and field layout. Finally it sets the operation destination and
    ''' the final-consumer flag from the client.
    ''' </summary>
    Sub PreencheFormulario()

        Try
            GeraLog("FrmNotaFiscalSaida.PreencheFormulario- Chamando Iniciando Procedimento", "")
            NumeroNota.Text = ""
            CodigoNota.Text = ""
            ChaveAcesso.Text = ""
            Emissao.Text = Format(Now, "dd/MM/yy")
            CodVendedor.Text = DadosNF.VendedorID
            NomeVendedor.Text = DadosNF.VendedorNome
            VendedorImprimir.Text = DadosNF.VendedorNome
            CodCliente.Text = List_Cliente(0).Codigo
            NomeCliente.Text = List_Cliente(0).Nome
            TxtStatus.Text = "Em Lançamento"
            TxtTotalProdutos.Text = DadosNF.TotalProduto
            TxtTotalNota.Text = DadosNF.TotalVenda
            OutrasDespesas.Text = DadosNF.OutrasDespesas
            TxtInformacoesComplementares.Text = DadosNF.InformacoesComplementares
            TxtDescontos.Text = DadosNF.Desconto
            Frete.Text = DadosNF.Frete
            Seguro.Text = DadosNF.Seguro
            Recibo.Text = ""
            Protocolo.Text = ""
            LeConfiguracaoSomaNFE()
            BuscaOperacaoNatureza()

            ' With Naoimprimedatasaida set, the exit date is still filled, but the time is left as
            ' an empty mask.
            If ConfigSoma.Naoimprimedatasaida = False Then
                SaidaData.Text = Format(Now(), "dd/MM/yy")
                SaidaHora.Text = Format(Now(), "HH:mm:00")
            Else
                SaidaData.Text = Format(Now(), "dd/MM/yy")
                SaidaHora.Text = "  :  :  "
            End If
            GeraListNota()
            Preenchegrid()
            RateiaDesconto()
            RateiaDespesasAcessorias()
            RateiaFrete()
            RateiaSeguro()
            CalculaValoresNota()
            CalculaTotalIBSCBS()
            AjustaCampos()
            If List_Cliente.Count > 0 Then
                ' Foreign clients take priority, giving "3". Otherwise a client state that differs
                ' from the first emitter's state gives "2" (interstate), and an equal state gives
                ' "1" (internal).
                If ClienteDoExterior(List_Cliente(0)) Then
                    DestinoOperacao.Text = "3 - Operação com Exterior"
                Else
                    If List_Cliente(0).Estado <> List_Emitente(0).Estado Then
                        DestinoOperacao.Text = "2 - Operação Interestadual"
                    Else
                        DestinoOperacao.Text = "1 - Operação Interna"
                    End If
                End If
                ' Only the first character of TipoContribuinte is checked, and a "9" marks the
                ' client as a final consumer.
                If Strings.Left(List_Cliente(0).TipoContribuinte, 1) = "9" Then
                    Consumidor.Text = "1 - Sim"
                Else
                    Consumidor.Text = "0 - Não"
                End If
                HabiltaDifaldetro()
            End If
        Catch ex As Exception
            ' Errors here are logged and shown, as the form can stay partly filled.
            GeraLog("FrmNotaFiscalSaida.PreencheFormulario- " & ex.ToString, "")
            MsgBox("Ocorreu o seguinte erro preenchendo o formulário:" & Chr(13) & ex.Message, MsgBoxStyle.Critical, "Aviso")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the folder as the single line of diretoriopadrao.txt, next to the executable. The old
    ''' file is deleted first, so only the latest folder is kept.
    ''' </summary>
    Sub SalvaDiretorio(StrDiretorio As String)
        Dim StrArquivo As String = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\"))
        ' The path is cut before the last backslash, so the separator is added back before the
        ' file name is appended.
        If Microsoft.VisualBasic.Right(StrArquivo, 1) <> "\" Then
            StrArquivo += "\"
        End If
        StrArquivo += "diretoriopadrao.txt"
        If IO.File.Exists(StrArquivo) Then
            IO.File.Delete(StrArquivo)
        End If
        Using writer As New System.IO.StreamWriter(StrArquivo, False)

            writer.WriteLine(StrDiretorio)

            writer.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Returns the first line of diretoriopadrao.txt from the executable's folder, or "" when the
    ''' file does not exist. BuscarPedidoTXT uses it as the dialog's starting folder.
    ''' </summary>
    Function LePadrao() As String
        LePadrao = ""
        Dim StrArquivo As String = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\"))
        If Microsoft.VisualBasic.Right(StrArquivo, 1) <> "\" Then
            StrArquivo += "\"
        End If
        StrArquivo += "diretoriopadrao.txt"
        If IO.File.Exists(StrArquivo) = True Then
            Dim File1 = New IO.StreamReader(StrArquivo)
            LePadrao = File1.ReadLine
            File1.Close()
        End If
    End Function

    ''' <summary>
    ''' Derives the ICMS base from the item total, adding or subtracting each amount only when its
    ''' ConfigSoma flag is on, and then removes the percentage reduction. For example, a total of
    ''' 1000 with a discount of 100 and freight of 50, both flags on, and a reduction of 10 gives a
    ''' base of 950, a reduction of 95.00 and a result of 855. When an error occurs it is shown, and
    ''' 0 is returned.
    ''' </summary>
    Function CalculaBaseCalculo(V_Total As Decimal,
                                V_Desconto As Decimal,
                                V_Outras As Decimal,
                                V_Frete As Decimal,
                                V_Seguro As Decimal,
                                V_IPI As Decimal,
                                V_IPI_Dev As Decimal,
                                V_Reducao As Decimal) As Decimal
        CalculaBaseCalculo = 0
        Try
            Dim V_Base = V_Total
            '------- Calcula a Base de Cálculo deduzindo desconto, se estiver parametrizado
            If ConfigSoma.AbateDescontoImposto = True Then V_Base -= V_Desconto
            '------- Acrescenta as Despesa Acessorias se estiver parametrizado
            If ConfigSoma.TributaDespesasAcessoria = True Then V_Base += V_Outras
            '------- Acrescenta o Frete, se estiver parametrizado
            If ConfigSoma.TributaFrete = True Then V_Base += V_Frete
            '------- Acrescenta o Seguro, se estiver parametrizado
            If ConfigSoma.TributaSeguro = True Then V_Base += V_Seguro
            '------- Acrescenta o IPI, se estiver parametrizado
            If ConfigSoma.TributaIPI = True Then V_Base += V_IPI
            ' The IPI from returns is governed by the same TributaIPI flag as the ordinary IPI.
            If ConfigSoma.TributaIPI = True Then V_Base += V_IPI_Dev
            '------- Deduz a redução B.C. do ICMS, se houver
            Dim V_Reduc = ArredondaValor(V_Base * (V_Reducao / 100), 2)

            CalculaBaseCalculo = V_Base - V_Reduc

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro calculando a base de de ICMS:" & Chr(13) & ex.Message, MsgBoxStyle.Critical, "Aviso")
        End Try
    End Function

    ''' <summary>
    ''' Only the row matters here: it is mapped to its item index, and that item is recalculated;
    ''' the column is not used.
    ''' </summary>
    Sub CalculaGrid(_Linha As Integer, _Coluna As Integer)
        AtualizaDepoisDoItem(IndiceDoItemNaLinha(_Linha))
    End Sub

End Class
