' A search form for fiscal notes. Filtrar queries DAONotaFiscal.Pesquisa_Nota_Geral with the
' filter boxes and binds the result to the Itens grid, highest note number first. Entering a row
' loads that note's data into ItensP. Finaliza and the duplicate button raise
' Nota_Fiscal_Selecionada with the row's "codigo" cell, then close the form. The shared
' BeltaRex.Variaveis.ClAcesso connection feeds the DAO. CmdRecuperar walks the rows ticked in the
' "Eletronica" column and asks UtilNFe to recover their XML.
Imports BeltaRex.Percistencia
Imports BeltaRex

Public Class FRMPesquisaNotaSaida
    ''' <summary>
    ''' Set in Load and again in every Filtrar; Carrega_Itens_NFe uses it without creating one, so
    ''' it relies on Load having run first.
    ''' </summary>
    Dim DAO_Notafiscal As DAONotaFiscal

    ''' <summary>
    ''' ParaDuplicar is False when raised from Finaliza and True when raised from the duplicate
    ''' button.
    ''' </summary>
    Public Event Nota_Fiscal_Selecionada(ByVal NumeroNota As String, ByVal ParaDuplicar As Boolean)
    ''' <summary>
    ''' Holds the last search result; CmdRecuperar finds notes here by Codigo, so it matches the
    ''' grid only as of the last Filtrar.
    ''' </summary>
    Dim Lista As New List(Of NotaFiscal)()

    Sub Finaliza()
        ' Without a current cell in the grid (no rows found) there is nothing to return.
        If Itens.CurrentCell Is Nothing Then Exit Sub
        Dim Linha As Integer = Itens.CurrentCell.RowIndex
        Dim Prossegue As Integer = 1
        Dim CodigoNota As String
        ' The title is saved so it can be restored after the temporary wait message.
        Dim aux_titulo As String = Me.Text
        CodigoNota = Me.Itens.Rows(Linha).Cells("codigo").Value
        If Prossegue <> 0 Then
            Me.Text = "Aguarde... Buscando dados da NFe"
            ' Lets the wait title repaint, because the event handlers below run synchronously
            ' before the form closes.
            System.Windows.Forms.Application.DoEvents()

            RaiseEvent Nota_Fiscal_Selecionada(CodigoNota, False)
            Me.Text = aux_titulo
            Me.Close()
        End If
    End Sub

    Sub Filtrar()
        LBtotalNotas.Text = ""
        Itens.AutoGenerateColumns = False
        Itens.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        Lista = New List(Of NotaFiscal)()


        ' Unlike Load, every search re-initializes and reopens the shared connection, even when
        ' one already exists.
        BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(Nothing, False)
        BeltaRex.Variaveis.ClAcesso.AbreConexao(False, True)
        DAO_Notafiscal = New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        ' The date boxes carry the dd/MM/yy text set on load or typed by the user.
        Lista = DAO_Notafiscal.Pesquisa_Nota_Geral(TxtNumeroNota.Text, TxtCliente.Text, TxtDatai.Text, txtDataF.Text, Soeletronica.CheckState, "", False, OptLancamento.Checked, OptLancamento.Checked, OptAutorizado.Checked, OptInutilizadas.Checked, OptCanceladas.Checked)
        If Not Lista Is Nothing Then
            For k = 0 To Lista.Count - 1
                ' The numeric copy of NumeroNota makes sorting numeric: "100" sorts after "99",
                ' where a text comparison would put it first.
                Lista.Item(k).CodigoOrdem = CInt(Lista.Item(k).NumeroNota)
            Next

            ' Ascending sort followed by Reverse gives descending order, e.g. 7, 99, 100 becomes
            ' 100, 99, 7.
            Lista.Sort(Function(p1, p2) p1.CodigoOrdem.CompareTo(p2.CodigoOrdem))
            Lista.Reverse()

        End If
        Itens.DataSource = Lista
        LBtotalNotas.Text = "Total de Notas: " + Itens.Rows.Count().ToString()
    End Sub

    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles CmdFiltrar.Click
        Filtrar()
    End Sub

    Private Sub Itens_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellContentClick

    End Sub

    Private Sub Itens_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellContentDoubleClick
        Finaliza()
    End Sub

    Private Sub Itens_KeyDown(sender As Object, e As KeyEventArgs) Handles Itens.KeyDown
        If e.KeyCode = Keys.Enter Then
            Finaliza()
        End If
    End Sub

    Private Sub FRMPesquisaNotaSaida_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{tab}")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FRMPesquisaNotaSaida_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LeiauteTela.Aplicar(Me, LeiautePesquisaNotaSaida.Mapa)
        ' The connection is only created here when none exists or it has no ConexaoBase.
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(Nothing, False)
            BeltaRex.Variaveis.ClAcesso.AbreConexao(False, True)
        End If
        DAO_Notafiscal = New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)

        ' For the "AUTOPECAS" system the date boxes stay empty and no initial search runs, so the
        ' grid is empty until the user filters.
        If BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper() <> "AUTOPECAS" Then

            Itens.AutoGenerateColumns = False
            TxtDatai.Text = Format(Date.Now(), "dd/MM/yy")
            txtDataF.Text = Format(Date.Now(), "dd/MM/yy")

            Filtrar()
        End If
    End Sub

    Private Sub Soeletronica_CheckedChanged(sender As Object, e As EventArgs) Handles Soeletronica.CheckedChanged

    End Sub

    Private Sub Soeletronica_Click(sender As Object, e As EventArgs) Handles Soeletronica.Click
        Filtrar()
    End Sub

    Private Sub FrmDuplicar_Click(sender As Object, e As EventArgs) Handles FrmDuplicar.Click
        ' -1 stands for "no current cell", which leads to the warning instead of an index error.
        Dim Linha As Integer = If(Itens.CurrentCell Is Nothing, -1, Itens.CurrentCell.RowIndex)
        If Linha < 0 Then
            MsgBox("Selecione a NFe que será duplicada.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If

        Dim CodigoNota As String = Me.Itens.Rows(Linha).Cells("codigo").Value
        RaiseEvent Nota_Fiscal_Selecionada(CodigoNota, True)
        Me.Close()


    End Sub

    Private Sub FRMPesquisaNotaSaida_Load_1()

    End Sub

    Private Sub Itens_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellEnter
        Try
            Dim Linha As Integer = e.RowIndex
            ' The first column is read as the note code; a value CInt cannot convert throws and is
            ' swallowed, leaving ItensP as it was. Codes of zero or less load nothing.
            Dim lccodigo As Integer = CInt(Me.Itens.Rows(Linha).Cells(0).Value)
            If lccodigo > 0 Then
                Carrega_Itens_NFe(lccodigo)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Carrega_Itens_NFe(LcCod As Integer)
        Try
            If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
                BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
            End If
            ItensP.AutoGenerateColumns = False
            ItensP.SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' The note code is passed with an empty second argument, and the result is bound as
            ' returned.
            Dim Lista = DAO_Notafiscal.Busca_Dados_Nota(LcCod, "")

            ItensP.DataSource = Lista

        Catch ex As Exception

        End Try
    End Sub

    Private Sub OptRecriar_Click(sender As Object, e As EventArgs) Handles OptRecriar.Click
        Try
            ' Copies the OptRecriar check state into every row's "Eletronica" cell, acting as
            ' select all or none.
            For Each linha As DataGridViewRow In Me.Itens.Rows
                If Not linha.IsNewRow Then
                    linha.Cells("Eletronica").Value = OptRecriar.Checked
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CmdRecuperar_Click(sender As Object, e As EventArgs) Handles CmdRecuperar.Click
        Try
            ' This first pass only decides which message to show; the second pass does the work.
            Dim HaEletronica As Boolean = False
            For Each linha As DataGridViewRow In Me.Itens.Rows
                If Not linha.IsNewRow Then
                    If Convert.ToBoolean(linha.Cells("Eletronica").Value) = True Then
                        HaEletronica = True
                        Exit For
                    End If
                End If
            Next

            If HaEletronica Then

                Dim Chave As String = ""


                For Each linha As DataGridViewRow In Me.Itens.Rows
                    If Not linha.IsNewRow Then
                        If Convert.ToBoolean(linha.Cells("Eletronica").Value) = True Then

                            ' Grid rows are tied back to Lista through the "Codigo" cell converted
                            ' with CLng.
                            For Each Nota In Lista.FindAll(Function(P) P.Codigo = CLng(linha.Cells("Codigo").Value))

                                Chave = Nota.ChaveAcesso
                                Dim Documento As New Xml.XmlDocument


                                ' Status is matched by upper-cased substring, so any status
                                ' containing "AUTORIZ", "CANCELAD" or "INUTI" qualifies.
                                If Nota.Status.ToUpper.Contains("AUTORIZ") _
                                    Or Nota.Status.ToUpper.Contains("CANCELAD") _
                                Or Nota.Status.ToUpper.Contains("INUTI") Then

                                    Call UtilNFe.Recupera_NFe_Base_Dados(linha.Cells("NumeroNota").Value, TipoServico.ConsultarNFe, Chave, linha.Cells("Cliente").Value)
                                End If

                            Next

                        End If
                    End If
                Next

                ' Shown once after the loop, even when no ticked note passed the status check. Any
                ' exception is swallowed without a message.
                MessageBox.Show("Arquivo(s) XML Recuperado(s) com Sucesso!")
            Else
                MessageBox.Show("Nenhuma NF-e foi selecionado.")
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
