' Maintains the list of operation natures (natureza de operação), each with a name, an entry or
' exit direction, a text for the NF-e and up to three CFOP codes: inside the state, to another
' state and abroad. CarregaRegistro reloads every record from DAONatureza into Registros, rebinds
' the grid and picks a new Posicao. RecuperaRegistro then copies the record at that index into the
' fields. Navigation buttons and grid clicks only move Posicao and call RecuperaRegistro again.
' Saving and deleting go through the DAO and finish with another CarregaRegistro, which refreshes
' the list and the grid.
Imports BeltaRex

Public Class FrmNaturezaOperacao

    ''' <summary>
    ''' Single data-access object, used for every list, save and delete on this form.
    ''' </summary>
    Private AcessoNatureza As New DAONatureza

    ''' <summary>
    ''' Must be set before the form loads; Load reads it only once, right after the first reload.
    ''' </summary>
    Public Property AbrirNaPendencia As Boolean = False

    ''' <summary>
    ''' Index into Registros of the record shown in the fields. Every navigation path changes only
    ''' this value and then calls RecuperaRegistro.
    ''' </summary>
    Private Posicao As Integer = 0
    ''' <summary>
    ''' Replaced by a fresh list on every CarregaRegistro, so the grid has to be bound again each
    ''' time.
    ''' </summary>
    Private Registros As New List(Of NaturezaOperacao)


    ''' <summary>
    ''' Leaves Codigo blank, and CmdSalvar reads a non-numeric Codigo as a new record to insert.
    ''' Operacao goes back to "Saida", so the help label shows the exit range.
    ''' </summary>
    Public Sub Limpa()
        Codigo.Text = ""
        Nome.Text = ""
        Operacao.Text = "Saida"
        CfopDentro.Text = ""
        CfopFora.Text = ""
        CfopExterior.Text = ""
        NomeNfe.Text = ""
        Fornecedor.Checked = False
        ChkNãoCalcularDifal.Checked = False
        LancaReceita.Checked = False

        AtualizaAjudaCfop()
    End Sub

    Public Sub CarregaGrid()
        Try
            ' With automatic columns turned off, only the columns set up in the designer appear.
            ' The grid click handlers read the code from column 0.
            Grid.AutoGenerateColumns = False
            Grid.DataSource = Registros
        Catch ex As Exception
            MsgBox("Ocorreu o Seguinte Erro carregando a lista:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads everything from the database, then sets Posicao by the requested mode. NaoAltera
    ''' matches no branch, so the index stays as it was before the reload.
    ''' </summary>
    Public Sub CarregaRegistro(PosicaoReg As PosicaodoRegistro)

        Try

            Registros = AcessoNatureza.ListaTodasNatureza()

            CarregaGrid()

            ' * Controla a Posicao do Array quando é Alterado o Registro
            If PosicaoReg = PosicaodoRegistro.Primeiro Then
                Posicao = 0
            End If

            If PosicaoReg = PosicaodoRegistro.Ultimo Then
                ' An empty list gives -1 here, but RecuperaRegistro clears the fields before it
                ' ever indexes.
                Posicao = Registros.Count - 1
            End If

            If PosicaoReg = PosicaodoRegistro.Anterior Then
                If Posicao > 0 Then
                    Posicao -= 1
                Else
                    If Registros.Count > 0 Then
                        Posicao += 1
                    Else
                        Posicao = 0
                    End If
                End If
            End If

            If PosicaoReg = PosicaodoRegistro.Seguinte Then
                ' Example: five records, index 2 deleted, the list reloads with four, and 2 < 4
                ' keeps Posicao at 2. If index 4 was deleted instead, 4 is not < 4, so Posicao
                ' drops to 3.
                If Posicao < Registros.Count Then
                    ' After a delete the following record already sits at this index.
                Else
                    If Registros.Count > 0 Then
                        If Posicao > 0 Then Posicao -= 1 Else Posicao = 0
                    Else
                        Posicao = 0
                    End If
                End If
            End If

            RecuperaRegistro()

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte Erro Recuperando os Registros:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the record at Posicao into the controls, or clears them when the list is empty. An
    ''' index outside the list raises an exception, and the Catch reports it.
    ''' </summary>
    Public Sub RecuperaRegistro()

        Try

            If Registros.Count = 0 Then
                Limpa()
                Exit Sub
            End If

            Codigo.Text = Registros(Posicao).Codigo
            Nome.Text = Registros(Posicao).Nome
            CfopDentro.Text = Registros(Posicao).CfopDentro
            CfopFora.Text = Registros(Posicao).CfopFora
            CfopExterior.Text = Registros(Posicao).CfopExterior
            NomeNfe.Text = Registros(Posicao).NomeNfe
            Operacao.Text = Registros(Posicao).Origem
            LancaReceita.Checked = Registros(Posicao).LancaReceita
            Fornecedor.Checked = Registros(Posicao).UsarFornecedor
            ChkNãoCalcularDifal.Checked = Registros(Posicao).NaoCalcularDifal

            ' Runs after the CFOP fields are filled, so the help label describes the record just
            ' loaded.
            AtualizaAjudaCfop()

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte Erro Recuperando os Registros:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try

    End Sub

    Private Sub FrmNaturezaOperacao_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

    End Sub

    Private Sub FrmNaturezaOperacao_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    Private Sub FrmNaturezaOperacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Has to run first, because IrParaPrimeiraPendencia scans Registros and the list is empty
        ' until this reload.
        CarregaRegistro(PosicaodoRegistro.Primeiro)

        If AbrirNaPendencia Then
            IrParaPrimeiraPendencia()
        End If
    End Sub

    'quando a tela é aberta por Pendência, já posiciona no primeiro CFOP que não bate com o sentido
    Private Sub IrParaPrimeiraPendencia()
        ' Scans from the start and stops at the first record whose saved direction and default
        ' CFOP give a non-empty problem text. If none does, the form stays on the first record.
        For i As Integer = 0 To Registros.Count - 1
            If ComunicaoSefaz.CompatibilidadeNatureza.ProblemaNoCadastro(Registros(i).Origem, Registros(i).CFOPPadrao) <> "" Then
                Posicao = i
                ' RecuperaRegistro is called before the label is set because it runs
                ' AtualizaAjudaCfop, which would otherwise overwrite the problem text.
                RecuperaRegistro()
                LblAjudaCfop.Text = ComunicaoSefaz.CompatibilidadeNatureza.ProblemaNoCadastro(Registros(i).Origem, Registros(i).CFOPPadrao)
                LblAjudaCfop.ForeColor = Color.FromArgb(192, 57, 43)
                CfopDentro.Focus()
                Exit For
            End If
        Next
    End Sub

    'atualiza a legenda com o intervalo esperado do CFOP, conforme Entrada/Saída digitado
    Private Sub AtualizaAjudaCfop()
        Dim texto As String
        ' The match ignores case, so "Saida" and "SAIDA" both pick the exit text. Any other value
        ' gets the neutral prompt.
        Select Case Operacao.Text.ToUpper()
            Case "SAIDA"
                texto = "Saída: CFOP iniciado com 5 (no estado), 6 (fora do estado) ou 7 (exterior)."
            Case "ENTRADA"
                texto = "Entrada: CFOP iniciado com 1 (no estado), 2 (fora do estado) ou 3 (exterior)."
            Case Else
                texto = "Escolha a operação (entrada ou saída) para ver a faixa de CFOP."
        End Select
        DescricaoCfop.Mostrar(CfopPrincipalDigitado(), LblAjudaCfop, texto)
    End Sub

    ''' <summary>
    ''' Takes the first non-blank field in the order inside the state, other state, abroad. If all
    ''' three are blank, it returns the abroad field's text unchanged.
    ''' </summary>
    Private Function CfopPrincipalDigitado() As String
        If CfopDentro.Text.Trim() <> "" Then Return CfopDentro.Text
        If CfopFora.Text.Trim() <> "" Then Return CfopFora.Text
        Return CfopExterior.Text
    End Function

    ''' <summary>
    ''' All three CFOP boxes share one handler, so typing in any of them refreshes the help label.
    ''' </summary>
    Private Sub CfopFamilia_TextChanged(sender As Object, e As EventArgs) Handles CfopExterior.TextChanged, CfopFora.TextChanged, CfopDentro.TextChanged
        AtualizaAjudaCfop()
    End Sub

    Private Sub Operacao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Operacao.SelectedIndexChanged
        AtualizaAjudaCfop()
    End Sub

    'aceita só números nos campos de CFOP
    Private Sub CfopFamilia_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CfopExterior.KeyPress, CfopFora.KeyPress, CfopDentro.KeyPress
        ' Control characters such as Backspace still reach the box, so digits can be edited.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub NomeNfe_TextChanged(sender As Object, e As EventArgs) Handles NomeNfe.TextChanged
        ' Shows the current length against 60 only; nothing here cuts the text.
        LblTamNomeNfe.Text = NomeNfe.Text.Length & "/60"
    End Sub

    Private Sub CmdCatalogo_Click(sender As Object, e As EventArgs) Handles CmdCatalogo.Click
        ' Any operation that does not start with "E", including a blank one, asks the catalogue
        ' for exit natures. Nothing comes back when the choice is cancelled.
        Dim escolhida = FrmEscolheNaturezaOficial.Escolher(Me, If(Operacao.Text.StartsWith("E", StringComparison.OrdinalIgnoreCase), "E", "S"))
        If escolhida Is Nothing Then
            Exit Sub
        End If

        ' A name the user has already typed is kept. The NF-e text and all three CFOPs are
        ' overwritten, and their TextChanged events refresh the help.
        If Nome.Text.Trim() = "" Then
            Nome.Text = escolhida.NomeNfe
        End If
        NomeNfe.Text = escolhida.NomeNfe
        CfopDentro.Text = escolhida.CfopDentro
        CfopFora.Text = escolhida.CfopFora
        CfopExterior.Text = escolhida.CfopExterior
    End Sub

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Try

            Dim Reg As New NaturezaOperacao
            Dim Novo As Boolean = False

            ' A blank or non-numeric code means an insert with code 0. Novo later decides where
            ' the form lands after the reload.
            If Not IsNumeric(Codigo.Text) Then
                Reg.Codigo = 0
                Novo = True
            Else
                Reg.Codigo = CLng(Codigo.Text)
            End If

            If Nome.Text.Length > 0 Then

                ' Both sides are upper-cased, so the comparison ignores case.
                If Operacao.Text.ToUpper = "Saida".ToUpper OrElse Operacao.Text.ToUpper = "Entrada".ToUpper Then

                    'valida os CFOP informados, confere as faixas e confere o sentido da operação
                    Dim cfopPrincipal As String = ""
                    ' Each entry pairs a field with the CFOP first digits it accepts, either the
                    ' exit or the entry digit. Example: "5102" typed under another state starts
                    ' with 5, which is not in "62", so the save stops there.
                    Dim rotulos() As (Campo As String, Txt As TextBox, Digitos As String) = {("dentro do estado", CfopDentro, "51"), ("outro estado", CfopFora, "62"), ("exterior", CfopExterior, "73")}
                    For Each r In rotulos
                        ' Blank fields are skipped, so any one or two of the three may be left
                        ' empty.
                        Dim cfop As String = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(r.Txt.Text)
                        If cfop = "" Then Continue For
                        If Not r.Digitos.Contains(cfop(0)) Then
                            MsgBox("O CFOP de " & r.Campo & " (" & cfop & ") não combina com esse destino.", MsgBoxStyle.Information, "Aviso")
                            r.Txt.Focus()
                            Exit Sub
                        End If
                        ' Checks the CFOP against the chosen direction. A non-empty text is the
                        ' reason for rejecting it.
                        Dim motivoCfop = ComunicaoSefaz.CompatibilidadeNatureza.ProblemaNoCadastro(Operacao.Text, cfop)
                        If motivoCfop <> "" Then
                            MsgBox(motivoCfop, MsgBoxStyle.Information, "Aviso")
                            r.Txt.Focus()
                            Exit Sub
                        End If
                        ' An empty description from DescricaoCfop.Obter counts as the CFOP being
                        ' missing from the table.
                        If DescricaoCfop.Obter(cfop, True) = "" Then
                            MsgBox("CFOP " & cfop & " não encontrado na tabela de CFOP.", MsgBoxStyle.Information, "Aviso")
                            r.Txt.Focus()
                            Exit Sub
                        End If
                        ' The first valid field, in tuple order, becomes CFOPPadrao. That is the
                        ' same order CfopPrincipalDigitado uses.
                        If cfopPrincipal = "" Then cfopPrincipal = cfop
                    Next

                    If cfopPrincipal = "" Then
                        MsgBox("Informe ao menos um CFOP: dentro do estado, outro estado ou exterior.", MsgBoxStyle.Information, "Aviso")
                        CfopDentro.Focus()
                        Exit Sub
                    End If

                    Reg.CFOPPadrao = cfopPrincipal
                    Reg.Nome = Nome.Text
                    Reg.Origem = Operacao.Text
                    ' Stores the values as Normaliza returns them, the same form that was
                    ' validated above.
                    Reg.CfopDentro = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(CfopDentro.Text)
                    Reg.CfopFora = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(CfopFora.Text)
                    Reg.CfopExterior = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(CfopExterior.Text)
                    Reg.NomeNfe = ComunicaoSefaz.NatOp.Montar(NomeNfe.Text, "")
                    Reg.LancaReceita = LancaReceita.Checked
                    Reg.UsarFornecedor = Fornecedor.Checked
                    Reg.NaoCalcularDifal = ChkNãoCalcularDifal.Checked

                    If AcessoNatureza.SalvaNatureza(Reg) Then
                        If Novo Then
                            ' After an insert the form moves to the last position of the reloaded
                            ' list. After an update it keeps the same index.
                            CarregaRegistro(PosicaodoRegistro.Ultimo)
                        Else
                            CarregaRegistro(PosicaodoRegistro.NaoAltera)
                        End If
                        MsgBox("Registro salvo com Sucesso.", MsgBoxStyle.Information, "Aviso")
                    Else
                        ' The DAO's error text is thrown so that the Catch below shows it. When
                        ' there is none, a generic message appears.
                        If Variaveis.GlErro.Length > 0 Then
                            Throw New Exception(Variaveis.GlErro)
                        End If
                        MsgBox("O Registro não foi salvo.", MsgBoxStyle.Information, "Aviso")
                    End If

                    ' Leaving here means the closing message is shown only when the name is empty
                    ' or the operation is neither Saida nor Entrada.
                    Exit Sub

                End If

            End If

            MsgBox("Informe o nome e a operação (entrada ou saída) antes de salvar.", MsgBoxStyle.Information, "Aviso")

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Salvando os Dados:" & ex.Message)
        End Try
    End Sub

    Private Sub CmdExcluir_Click(sender As Object, e As EventArgs) Handles CmdExcluir.Click

        Try

            ' A blank code means no saved record is on screen, as after Limpa or CmdNovo.
            If Not IsNumeric(Codigo.Text) Then
                MsgBox("Selecione um Registro para excluir", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If

            Dim Resp = MsgBox("Confirma a Exclusão do Registro?", MsgBoxStyle.YesNo, "Confirmação")

            If Resp = MsgBoxResult.No Then
                Exit Sub
            End If

            Dim Excluiu = AcessoNatureza.Exclui(CLng(Codigo.Text))

            If Excluiu Then
                MsgBox("Exclusão efetuada com Sucesso.", MsgBoxStyle.Information, "Aviso")
                ' Seguinte keeps the same index on the reloaded list, so the record that followed
                ' the deleted one is shown.
                CarregaRegistro(PosicaodoRegistro.Seguinte)
            Else
                MsgBox("Erro Excluindo o Registro.", MsgBoxStyle.Information, "Aviso")
            End If

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte Erro Excluindo o Registro:" & ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try

    End Sub

    Private Sub CmdPrimeiro_Click(sender As Object, e As EventArgs) Handles CmdPrimeiro.Click
        Posicao = 0
        RecuperaRegistro()
    End Sub

    Private Sub CmdAnterior_Click(sender As Object, e As EventArgs) Handles CmdAnterior.Click
        ' At the first record the index stays put and the same record is shown again.
        If Posicao = 0 Then
            MsgBox("Este é o primeiro Regitro.", MsgBoxStyle.Information, "Aviso")
        Else
            Posicao -= 1
        End If
        RecuperaRegistro()
    End Sub

    Private Sub CmdProximo_Click(sender As Object, e As EventArgs) Handles CmdProximo.Click
        If Posicao = Registros.Count - 1 Then
            MsgBox("Este é o Ùltimo Regitro.", MsgBoxStyle.Information, "Aviso")
        Else
            Posicao += 1
        End If
        RecuperaRegistro()
    End Sub

    Private Sub CmdUltimo_Click(sender As Object, e As EventArgs) Handles CmdUltimo.Click
        Posicao = Registros.Count - 1
        RecuperaRegistro()
    End Sub

    Private Sub Grid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellClick
        Try

            ' Finds the record whose Codigo equals the value in column 0 of the current row. If
            ' nothing matches, Posicao keeps its value.
            Dim Linha As Integer = Grid.CurrentRow.Index

            For i As Integer = 0 To Registros.Count - 1
                If Registros(i).Codigo = Grid.Rows(Linha).Cells(0).Value Then
                    Posicao = i
                    Exit For
                End If
            Next


            RecuperaRegistro()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Grid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellContentClick

    End Sub

    Private Sub CmdNovo_Click(sender As Object, e As EventArgs) Handles CmdNovo.Click
        Limpa()
    End Sub

    Private Sub Grid_Click(sender As Object, e As EventArgs) Handles Grid.Click
        Try

            ' Same lookup as Grid_CellClick: column 0 of the current row is matched against
            ' Codigo.
            Dim Linha As Integer = Grid.CurrentRow.Index

            For i As Integer = 0 To Registros.Count - 1
                If Registros(i).Codigo = Grid.Rows(Linha).Cells(0).Value Then
                    Posicao = i
                    Exit For
                End If
            Next


            RecuperaRegistro()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Grid_Leave(sender As Object, e As EventArgs) Handles Grid.Leave
        Try

            ' Same lookup again, so leaving the grid shows the row it was last on.
            Dim Linha As Integer = Grid.CurrentRow.Index

            For i As Integer = 0 To Registros.Count - 1
                If Registros(i).Codigo = Grid.Rows(Linha).Cells(0).Value Then
                    Posicao = i
                    Exit For
                End If
            Next


            RecuperaRegistro()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Grid_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.RowEnter

    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub


    ''' <summary>
    ''' A blank value leaves the shared UtilNFe name unchanged. The field always takes whatever the
    ''' shared value is after the set.
    ''' </summary>
    Public Property Nome_do_Projeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            If Not String.IsNullOrWhiteSpace(Value) Then
                UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(ByVal Value As String)
            ' Non-blank values are stored upper-cased. The field then mirrors the shared UtilNFe
            ' value.
            If Not String.IsNullOrWhiteSpace(Value) Then
                UtilNFe.Gl_SistemaImplementado = Value.ToUpper
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' NaoAltera keeps the index after a reload. Anterior and Seguinte adjust it from its current
    ''' value.
    ''' </summary>
    Public Enum PosicaodoRegistro
        Primeiro
        Ultimo
        NaoAltera
        Anterior
        Seguinte
    End Enum

End Class
