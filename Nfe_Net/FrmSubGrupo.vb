''' <summary>
''' Maintains the subgroups that belong to a chosen group. On load it fetches the groups and binds
''' them to the combo. Picking a group lists that group's subgroups in the grid. Double-clicking a
''' grid row copies its code and description into the text boxes. The save button inserts or updates
''' depending on that code, and the delete button removes the record after confirmation. Both
''' buttons then reload the grid for the combo's current group.
''' </summary>
Public Class FrmSubGrupo
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Replaced on every reload and bound to the grid, so it always mirrors the selected group's
    ''' subgroups.
    ''' </summary>
    Dim Lista As New List(Of SubGrupo)
    Dim ListaGrupo As New List(Of Grupo)
    Dim Dao As New AdoSubGrupo
    Dim DaoGrupo As New AdoGrupo
    Dim Posicao As Integer = 0
    ''' <summary>
    ''' Stays False while Load binds the combo, so the value-change events raised by that binding
    ''' are ignored.
    ''' </summary>
    Dim LcCarregado As Boolean = False
    Public Enum PosicaodoRegistro
        Primeiro = 0
        Ultimo = 1
        NaoAltera = 2
        Anterior = 3
        Seguinte = 4
    End Enum
    Public Sub CarregaListas()
        ListaGrupo = DaoGrupo.Lista(0, "", False)
    End Sub

    Public Sub CarregaCombos()
        ' The group's Contagem becomes the combo value, which is both the grid filter and the
        ' Grupo saved on a subgroup.
        CboGrupo.ValueMember = "Contagem"
        CboGrupo.DisplayMember = "RazaoSocial"
        CboGrupo.DataSource = ListaGrupo
        ' Blanks the selection after binding so no group appears chosen until the user picks one.
        CboGrupo.SelectedValue = ""
        CboGrupo.Text = ""
        CboGrupo.Refresh()
    End Sub

    Private Sub FrmSubGrupo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Enter moves focus to the next control as Tab would.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub FrmSubGrupo_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The flag is lowered before the lists are bound and raised only afterwards, so early
        ' combo events skip the query.
        LcCarregado = False
        CarregaListas()
        CarregaCombos()
        LcCarregado = True
    End Sub



    Private Sub CboGrupo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboGrupo.SelectedIndexChanged

    End Sub

    Private Sub CboGrupo_SelectedValueChanged(sender As Object, e As EventArgs) Handles CboGrupo.SelectedValueChanged
        Try
            If LcCarregado = True Then
                ' A value of zero or less means no usable group, so nothing is queried.
                If CboGrupo.SelectedValue <= 0 Then
                    Exit Sub
                End If
                Dim CodigoGrupo As Long = CboGrupo.SelectedValue
                Lista = Dao.Lista(0, "", CodigoGrupo, False)
                If Lista.Count > 0 Then
                    GridSubGrupo.AutoGenerateColumns = False
                    GridSubGrupo.DataSource = Lista
                    GridSubGrupo.Refresh()
                Else
                    GridSubGrupo.AutoGenerateColumns = False
                    ' An empty result unbinds the grid so the previous group's rows do not stay
                    ' visible.
                    GridSubGrupo.DataSource = Nothing
                    GridSubGrupo.Refresh()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The message FrmCadastro shows for a save or delete its DAO refused.
    ''' </summary>
    Private Sub MostraErro()
        MsgBox(FrmCliente.MensagemErroSalvar(Dao.Erro, If(Geral.ClAcesso Is Nothing, "", Geral.ClAcesso.ErroOcorrido)), MsgBoxStyle.Critical, "Aviso")
    End Sub

    Private Sub CmdIncluir_Click(sender As Object, e As EventArgs) Handles CmdIncluir.Click
        Try
            ' For example, a blank description or a combo value of 0 stops the save with a prompt.
            If SubGrupo.TextLength = 0 OrElse Not IsNumeric(CboGrupo.SelectedValue) OrElse CLng(CboGrupo.SelectedValue) <= 0 Then
                MsgBox("Escolha um grupo e informe a descrição.", vbInformation, "Aviso")
                Exit Sub
            End If
            Dim ItemSub As New SubGrupo
            ' The code box chooses the action. "15" (filled by a double-click) updates subgroup
            ' 15, while empty or non-numeric text yields 0 and inserts.
            ItemSub.Contagem = IIf(IsNumeric(CodSubGrupo.Text) = True, CodSubGrupo.Text, 0)
            ItemSub.Descricao = SubGrupo.Text
            ItemSub.Grupo = CLng(CboGrupo.SelectedValue)
            Dim Gravou As Boolean
            If ItemSub.Contagem = 0 Then
                Gravou = Dao.Incluir(ItemSub)
            Else
                Gravou = Dao.Alterar(ItemSub)
            End If
            ' The DAO keeps its errors and returns False; they are shown here.
            If Not Gravou Then MostraErro()
            ' The grid reloads whether or not the save succeeded.
            CarregaGrid()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Erro")
        End Try

    End Sub
    Sub CarregaGrid()
        ' Uses the same query as the combo handler, but rebinds even when the list is empty.
        Dim CodigoGrupo As Long = CboGrupo.SelectedValue
        Lista = Dao.Lista(0, "", CodigoGrupo, False)
        GridSubGrupo.AutoGenerateColumns = False
        GridSubGrupo.DataSource = Lista
        GridSubGrupo.Refresh()
    End Sub

    Private Sub CmdExcluir_Click(sender As Object, e As EventArgs) Handles CmdExcluir.Click
        Try
            If SubGrupo.TextLength = 0 Then
                Exit Sub
            End If
            ' A numeric code exists only after a row was double-clicked, so this check makes sure
            ' a record is selected.
            If IsNumeric(CodSubGrupo.Text) = True Then
                If MsgBox("Deseja excluir o subgrupo " + SubGrupo.Text + " ?", vbYesNo, "Atenção") = MsgBoxResult.Yes Then
                    If Dao.Excluir(CodSubGrupo.Text) Then
                        ' Clearing the boxes keeps a deleted code from being sent to Alterar on
                        ' the next save.
                        CodSubGrupo.Text = ""
                        SubGrupo.Text = ""
                    Else
                        MostraErro()
                    End If
                End If
            Else
                MsgBox("Escolha um subgrupo para excluir.", vbInformation, "Aviso")
            End If
            CarregaGrid()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Erro")
        End Try

    End Sub

    Private Sub GridSubGrupo_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridSubGrupo.CellDoubleClick
        Try
            If e.ColumnIndex > -1 AndAlso e.RowIndex > -1 Then
                If TypeOf sender.CurrentCell Is DataGridViewTextBoxCell Then
                    ' The cells are read by column name, so the grid columns must be named
                    ' Contagem and Descricao.
                    CodSubGrupo.Text = GridSubGrupo.Rows(e.RowIndex).Cells("Contagem").Value
                    SubGrupo.Text = GridSubGrupo.Rows(e.RowIndex).Cells("Descricao").Value
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
