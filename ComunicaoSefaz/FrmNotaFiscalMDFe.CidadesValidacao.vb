' Fills the MDF-e form's cargo-type and origin/destination city combos, loads the emitter and
' MDF-e configuration lists, and keeps the origin and destination state fields matched to the
' chosen cities. Linked NF-e arrive from a search dialog through an event handler that merges them
' into the shared Lista_NFe_Vinculadas and recomputes the count and total value. Saving and
' transmitting run the same chain, Valida_Dados_Transmissao then Gera_Lista_MDFe then Salva_MDFe,
' and any False stops it. Transmission also asks for confirmation and prints the document on
' success. Most handlers report exceptions in a message box with the message and stack trace.
Imports BeltaRex
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia
Imports Newtonsoft.Json

Partial Public Class FrmNotaFiscalMDFe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a fixed list of fifteen cargo types, codes "00" to "14". Code "00" has an empty
    ''' description, so it gives the combo a blank choice that Valida_Dados_Transmissao catches
    ''' through CboTpCarga.Text having length zero.
    ''' </summary>
    Private Sub CarregarListaTpCarga()
        Try
            Dim LstTemp As New List(Of TipoCarga)
            LstTemp = New List(Of TipoCarga) _
                    From {
                        New TipoCarga() With {.Codigo = "00", .Descricao = ""},
                        New TipoCarga() With {.Codigo = "01", .Descricao = "01-Granel sólido"},
                        New TipoCarga() With {.Codigo = "02", .Descricao = "02-Granel líquido"},
                        New TipoCarga() With {.Codigo = "03", .Descricao = "03-Frigorificada"},
                        New TipoCarga() With {.Codigo = "04", .Descricao = "04-Conteinerizada"},
                        New TipoCarga() With {.Codigo = "05", .Descricao = "05-Carga geral"},
                        New TipoCarga() With {.Codigo = "06", .Descricao = "06-Neogranel"},
                        New TipoCarga() With {.Codigo = "07", .Descricao = "07-Perigosa (classe/divisão ONU)"},
                        New TipoCarga() With {.Codigo = "08", .Descricao = "08-Perigosa (subclasse ONU)"},
                        New TipoCarga() With {.Codigo = "09", .Descricao = "09-Perigosa (componentes 1 e 2)"},
                        New TipoCarga() With {.Codigo = "10", .Descricao = "10-Viva"},
                        New TipoCarga() With {.Codigo = "11", .Descricao = "11-Ensacada"},
                        New TipoCarga() With {.Codigo = "12", .Descricao = "12-Paletizada"},
                        New TipoCarga() With {.Codigo = "13", .Descricao = "13-Unitizada"},
                        New TipoCarga() With {.Codigo = "14", .Descricao = "14-Outros"}
                    }

            CboTpCarga.DataSource = LstTemp
            CboTpCarga.ValueMember = "Codigo"
            CboTpCarga.DisplayMember = "Descricao"
            CboTpCarga.SelectedValue = 0
        Catch ex As Exception
            MsgBox(String.Format("Erro encontrado:{0}Menssagem{1}{2}Rastreamento: {3} ", vbNewLine, ex.Message, vbNewLine, ex.StackTrace))
        End Try
    End Sub
    ''' <summary>
    ''' Fills the form-level Lista_Emitente by calling RecuperaDadosEmitente with two empty filters.
    ''' On an exception the list keeps its previous value and the error is shown.
    ''' </summary>
    Private Sub Carrega_Emitente()
        Try
            Dim DaoEmitentes As New DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Lista_Emitente = DaoEmitentes.RecuperaDadosEmitente("", "")
        Catch ex As Exception
            MsgBox(String.Format("Erro encontrado:{0}Menssagem{1}{2}Rastreamento: {3} ", vbNewLine, ex.Message, vbNewLine, ex.StackTrace))

        End Try
    End Sub
    ''' <summary>
    ''' Fills the form-level Lista_Configuracao with the MDF-e configuration. On an exception the
    ''' list keeps its previous value.
    ''' </summary>
    Private Sub RecuperaConfiguracao()
        Try
            Dim AdoConfiguracao As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Lista_Configuracao = AdoConfiguracao.RecuperaConfiguracao_MDFe()
        Catch ex As Exception
            MsgBox(String.Format("Erro encontrado:{0}Menssagem{1}{2}Rastreamento: {3} ", vbNewLine, ex.Message, vbNewLine, ex.StackTrace))
        End Try
    End Sub
    ''' <summary>
    ''' Loads every city, then appends a blank Cidade so both combos offer an empty entry. Sorting
    ''' by Nome puts that blank entry first, because an empty string compares lower than any
    ''' non-empty name.
    ''' </summary>
    Private Sub Carrega_Cidade()
        Try
            Dim DaoCidade As New DAOCidades(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Lista_Cidade = DaoCidade.Pesquisa_Cidades(0, "", "")

            Dim Cidade As New Cidade
            Cidade.Nome = ""
            Cidade.Estado = ""
            Cidade.IBGECidade = ""
            Cidade.IBGEEstado = ""

            Lista_Cidade.Add(Cidade)

            Lista_Cidade.Sort(Function(P1 As Cidade, P2 As Cidade) P1.Nome.CompareTo(P2.Nome))

            Dim LstTemp As New List(Of Cidade)
            ' The JSON round trip gives CidadeD its own list of its own Cidade objects. If both
            ' combos were bound to the same list, they would share one position on the form's
            ' BindingContext, and choosing an origin would also move the destination.
            LstTemp = JsonConvert.DeserializeObject(Of List(Of Cidade))(JsonConvert.SerializeObject(Lista_Cidade))


            CidadeO.DataSource = Lista_Cidade
            CidadeO.ValueMember = "Codigo"
            CidadeO.DisplayMember = "Nome"

            CidadeD.DataSource = LstTemp
            CidadeD.ValueMember = "Codigo"
            CidadeD.DisplayMember = "Nome"

            CidadeO.SelectedValue = 0
            CidadeD.SelectedValue = 0

        Catch ex As Exception
            MsgBox(String.Format("Erro encontrado:{0}Menssagem{1}{2}Rastreamento: {3} ", vbNewLine, ex.Message, vbNewLine, ex.StackTrace))
        End Try
    End Sub
    ''' <summary>
    ''' Copies into UFO the Estado of each city whose Codigo matches the selection. With several
    ''' matches the last one wins; with none, UFO keeps its old text. Exceptions raised while the
    ''' combo is still binding are discarded.
    ''' </summary>
    Private Sub CidadeO_SelectedValueChanged(sender As Object, e As EventArgs) Handles CidadeO.SelectedValueChanged
        Try
            If CidadeO.SelectedValue >= 0 Then
                For Each Cidade In Lista_Cidade.FindAll(Function(P) P.Codigo = CidadeO.SelectedValue)
                    UFO.Text = Cidade.Estado
                Next
            Else
                UFO.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works like the origin handler, but for the destination. It searches Lista_Cidade rather than
    ''' the copy bound to CidadeD, which gives the same result because the copy holds the same codes
    ''' and states.
    ''' </summary>
    Private Sub CidadeD_SelectedValueChanged(sender As Object, e As EventArgs) Handles CidadeD.SelectedValueChanged
        Try
            If CidadeD.SelectedValue >= 0 Then
                For Each Cidade In Lista_Cidade.FindAll(Function(P) P.Codigo = CidadeD.SelectedValue)
                    UFD.Text = Cidade.Estado
                Next
            Else
                UFD.Text = ""
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Once Lista_Transmissao is marked as transmitted, the search dialog is not opened, so the
    ''' linked NF-e can no longer change. When Lista_Transmissao is Nothing, the dialog opens.
    ''' </summary>
    Private Sub CmdPesquisarNFe_Click(sender As Object, e As EventArgs) Handles CmdPesquisarNFe.Click
        Try
            If Not IsNothing(Lista_Transmissao) Then
                If Lista_Transmissao.Transmitida Then
                    Exit Sub
                End If
            End If

            Dim LocalPesquisaNFe As New FrmPequisaNFe

            ' The handler is attached before ShowDialog, so selections made while the modal dialog
            ' is open reach ReceberNFeSelecionadas.
            AddHandler LocalPesquisaNFe.NFeSelecionadas, AddressOf ReceberNFeSelecionadas

            LocalPesquisaNFe.ShowDialog(Me)
        Catch ex As Exception
            MsgBox(String.Format("Erro encontrado:{0}Menssagem{1}{2}Rastreamento: {3} ", vbNewLine, ex.Message, vbNewLine, ex.StackTrace))
        End Try
    End Sub
    ''' <summary>
    ''' Items already in the list are skipped, so the same NF-e picked twice is counted once
    ''' in the quantity and the total. Lista_NFe_Vinculadas must already exist before this handler
    ''' runs.
    ''' </summary>
    Private Sub ReceberNFeSelecionadas(Lista As List(Of NFe))
        ' A note counts as already linked only when both ChaveAcesso and NumeroNF match an
        ' existing entry.
        For Each N In Lista
            If Not Lista_NFe_Vinculadas.Exists(Function(V) V.ChaveAcesso = N.ChaveAcesso AndAlso V.NumeroNF = N.NumeroNF) Then
                Lista_NFe_Vinculadas.Add(N)
            End If
        Next

        ' Clearing DataSource before rebinding the same list instance makes the grid re-read it. A
        ' plain List raises no change notifications, so new rows would not appear otherwise.
        GridNFe.DataSource = Nothing
        GridNFe.Refresh()

        ' With automatic columns off, only the columns defined on the grid are shown.
        GridNFe.AutoGenerateColumns = False
        GridNFe.DataSource = Lista_NFe_Vinculadas
        GridNFe.Refresh()

        QuantidadeNFe.Text = Lista_NFe_Vinculadas.Count

        ' The total is summed over the whole linked list, not just the notes added now. For
        ' example, notes of 100.50 and 49.50 give 150.00.
        Dim VlrTotal = 0D

        For Each Nota In Lista_NFe_Vinculadas
            VlrTotal += Nota.ValorTotal
        Next

        ' The replace turns any dot in the text from AcertarNumero into a comma, so a result shown
        ' as 150.5 appears as 150,5.
        ValorTotalCarga.Text = Utilitarios.AcertarNumero(VlrTotal, 2).ToString.Replace(".", ",")
    End Sub
    ''' <summary>
    ''' A False from validation or from Gera_Lista_MDFe ends the click with no further message here.
    ''' Only a failed save shows an error.
    ''' </summary>
    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Try
            If Valida_Dados_Transmissao() Then
                If Gera_Lista_MDFe() Then
                    If Salva_MDFe() Then
                        MsgBox("MDF-e Salvo com sucesso!", MsgBoxStyle.Information, "Aviso")
                    Else
                        MsgBox("Erro Salvando MDF-e", MsgBoxStyle.Exclamation, "Atenção")
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(String.Format("Erro encontrado:{0}Menssagem{1}{2}Rastreamento: {3} ", vbNewLine, ex.Message, vbNewLine, ex.StackTrace))
        End Try
    End Sub
    Private Sub CmdTransmitir_Click(sender As Object, e As EventArgs) Handles CmdTransmitir.Click
        ' The caption is reused as a progress display during the steps, so it is saved here and
        ' put back at the end.
        Dim BackupEditCaption = Text
        Try
            ' An already authorized MDF-e is only reprinted; it is not validated, saved or sent
            ' again.
            If Lista_Transmissao.Id > 0 Then
                If Lista_Transmissao.Transmitida Then
                    Text = "MDF-e Autorizado. Gerando DAMDFe. Aguarde..."
                    Gera_Impresssao_Danfe_MDFe()
                    Text = BackupEditCaption
                    Exit Sub
                End If
            End If

            Text = "Validando dados para Transmissão. Aguarde..."
            ' DoEvents lets the form repaint so the new caption is visible before the blocking
            ' work starts.
            Application.DoEvents()

            If Valida_Dados_Transmissao() Then
                Text = "Dados Validado com Sucesso. Gerando Lista para Transmissão. Aguarde..."
                Application.DoEvents()
                If Gera_Lista_MDFe() Then
                    Text = "Salvando MDF-e. Aguarde..."
                    Application.DoEvents()
                    If Salva_MDFe() Then
                        Text = "MDF-e Salvo com Sucesso. Transmitindo. Aguarde..."
                        ' Confirmation is asked only after the save has succeeded, so answering No
                        ' still leaves the MDF-e saved.
                        If MsgBox("Confirmar Transmissão da MDF-e ?", MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                            If Transmite_MDFe() Then
                                Text = "MDF-e Autorizado. Gerando DAMDFe. Aguarde..."
                                Gera_Impresssao_Danfe_MDFe()
                            End If
                        End If
                    Else
                        MsgBox("Erro Salvando os dados do MDF")
                    End If
                End If
            End If
            Text = BackupEditCaption

        Catch ex As Exception
            MsgBox(String.Format("Erro encontrado:{0}Menssagem{1}{2}Rastreamento: {3} ", vbNewLine, ex.Message, vbNewLine, ex.StackTrace))
        End Try
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, showing one message and jumping
    ''' to FimFuncao. Any exception, such as non-numeric weight text in CDec, also yields False.
    ''' </summary>
    Private Function Valida_Dados_Transmissao() As Boolean
        Dim Validou = True
        Try
            If (CidadeO.Text.Length = 0 Or UFO.Text.Length = 0) Then
                MsgBox("Selecione a Cidade Origem.", MsgBoxStyle.Critical, "Atenção")
                Validou = False
                GoTo FimFuncao
            End If

            If (CidadeD.Text.Length = 0 Or UFD.Text.Length = 0) Then
                MsgBox("Selecione a Cidade Destino.", MsgBoxStyle.Critical, "Atenção")
                Validou = False
                GoTo FimFuncao
            End If

            If (PlacaVeiculo.Text.Length = 0 Or UFVeiculo.Text.Length = 0 Or Renavam.Text.Length = 0) Then
                MsgBox("Informe os dados do Veículo.", MsgBoxStyle.Critical, "Atenção")
                Validou = False
                GoTo FimFuncao
            End If

            If (Funcionario.Text.Length = 0 Or CPFMotorista.Text.Length = 0) Then
                MsgBox("Informe os dados do Motorista.", MsgBoxStyle.Critical, "Atenção")
                Validou = False
                GoTo FimFuncao
            End If

            ' An empty weight is replaced with "0", so CDec does not throw and the user gets the
            ' "Informe o Peso Total" message instead.
            If PesoCarga.Text.Length = 0 Then PesoCarga.Text = "0"
            If CDec(PesoCarga.Text) <= 0 Then
                MsgBox("Informe o Peso Total.", MsgBoxStyle.Critical, "Atenção")
                Validou = False
                GoTo FimFuncao
            End If

            If UNCarga.Text.Length = 0 Then
                MsgBox("Informe os UN Med. do Peso Total.", MsgBoxStyle.Critical, "Atenção")
                Validou = False
                GoTo FimFuncao
            End If

            If Lista_NFe_Vinculadas.Count = 0 Then
                MsgBox("Nenhuma NF-e Vinculada.", MsgBoxStyle.Critical, "Atenção")
                Validou = False
                GoTo FimFuncao
            End If

            ' The predominant-product fields are required only when
            ' Verifica_Se_Informa_Produto_Predominante returns True.
            If Verifica_Se_Informa_Produto_Predominante() Then
                If CboProduto.SelectedValue = 0 Then
                    MsgBox("Selecione o Produto Predominante.", MsgBoxStyle.Critical, "Atenção")
                    Validou = False
                    GoTo FimFuncao
                End If

                If CboTpCarga.Text.Length = 0 Then
                    MsgBox("Tipo de Carga do Produto Predominante inválido.", MsgBoxStyle.Critical, "Atenção")
                    Validou = False
                    GoTo FimFuncao
                End If

                If NCM.Text.Length = 0 Then
                    MsgBox("NCM do Produto Predominante inválido.", MsgBoxStyle.Critical, "Atenção")
                    Validou = False
                    GoTo FimFuncao
                End If
            End If

FimFuncao:
        Catch ex As Exception
            Validou = False
            MsgBox(String.Format("Erro encontrado:{0}Menssagem{1}{2}Rastreamento: {3} ", vbNewLine, ex.Message, vbNewLine, ex.StackTrace))
        End Try
        ' Assigning to the function name sets the value returned to the caller.
        Valida_Dados_Transmissao = Validou
    End Function
End Class
