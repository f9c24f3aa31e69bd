''' <summary>
''' The plain register window the Cadastro menu opens (FrmCliente, FrmGrupo, ...), laid out like
''' FrmSubGrupo: the fields above, the list below with its key column hidden. A double-click on a
''' row loads it; Lançar includes when the key is empty and alters otherwise; Excluir deletes after
''' a confirmation; Novo clears the fields. Each window names its fields and columns and hands
''' over the calls of its DAO.
''' </summary>
Public MustInherit Class FrmCadastro(Of T As New)

    Private ReadOnly Chave As String
    Private ReadOnly Editores As New Dictionary(Of String, Control)
    ''' <summary>
    ''' The record on screen: a row of the list after a double-click, else a new one.
    ''' </summary>
    Protected Atual As T

    Protected Sub New(Titulo As String, Chave As String)
        InitializeComponent()
        Me.Text = Titulo
        Me.Chave = Chave
        Coluna(Chave, "Código").Visible = False
    End Sub

    Protected MustOverride Function Listar() As IList
    Protected MustOverride Function Incluir(Registro As T) As Boolean
    Protected MustOverride Function Alterar(Registro As T) As Boolean
    Protected MustOverride Function Excluir(Registro As T) As Boolean
    ''' <summary>
    ''' The message the DAO kept from its last failure.
    ''' </summary>
    Protected MustOverride ReadOnly Property ErroDao As String

    ''' <summary>
    ''' A text box for Propriedade, or a check box when it is Boolean.
    ''' </summary>
    Protected Function Campo(Propriedade As String, Rotulo As String, Optional Largura As Integer = 180) As Control
        If GetType(T).GetProperty(Propriedade).PropertyType Is GetType(Boolean) Then
            Return PoeCampo(Propriedade, "", New CheckBox With {.Text = Rotulo, .AutoSize = True})
        End If
        Return PoeCampo(Propriedade, Rotulo, New TextBox With {.Width = Largura})
    End Function

    ''' <summary>
    ''' A combo whose text is the value: one of Opcoes or typed.
    ''' </summary>
    Protected Function Campo(Propriedade As String, Rotulo As String, Opcoes As String()) As Control
        Dim Cbo As New ComboBox With {.Width = 180}
        Cbo.Items.AddRange(Opcoes)
        Return PoeCampo(Propriedade, Rotulo, Cbo)
    End Function

    ''' <summary>
    ''' A combo over Lista whose ValueMember is the value, as CboGrupo in FrmSubGrupo.
    ''' </summary>
    Protected Function Campo(Propriedade As String, Rotulo As String, Lista As IList, Valor As String, Texto As String) As Control
        Dim Cbo As New ComboBox With {.Width = 180, .DropDownStyle = ComboBoxStyle.DropDownList}
        Cbo.ValueMember = Valor
        Cbo.DisplayMember = Texto
        Cbo.DataSource = Lista
        Return PoeCampo(Propriedade, Rotulo, Cbo)
    End Function

    Private Function PoeCampo(Propriedade As String, Rotulo As String, Editor As Control) As Control
        Dim Pnl As New Panel With {.Size = New Size(Math.Max(Editor.Width, 120) + 8, 42)}
        Pnl.Controls.Add(New Label With {.Text = Rotulo, .AutoSize = True, .Location = New Point(0, 0)})
        Editor.Location = New Point(0, 16)
        Editor.Name = Propriedade
        Editor.TabIndex = Editores.Count
        Pnl.TabIndex = Editores.Count
        Pnl.Controls.Add(Editor)
        PnlCampos.Controls.Add(Pnl)
        Editores.Add(Propriedade, Editor)
        Return Editor
    End Function

    Protected Function Coluna(Propriedade As String, Titulo As String, Optional Largura As Integer = 150) As DataGridViewColumn
        Dim Col As New DataGridViewTextBoxColumn With {.Name = Propriedade, .DataPropertyName = Propriedade, .HeaderText = Titulo, .Width = Largura, .ReadOnly = True}
        Grid.Columns.Add(Col)
        Return Col
    End Function

    ''' <summary>
    ''' A new record with its text fields empty instead of Nothing, as the DAOs write them all
    ''' with String methods.
    ''' </summary>
    Protected Overridable Function NovoRegistro() As T
        Dim Registro As New T
        TextosVazios(Registro)
        Return Registro
    End Function

    Private Sub TextosVazios(Registro As T)
        For Each Prop In GetType(T).GetProperties()
            If Prop.PropertyType Is GetType(String) AndAlso Prop.CanWrite AndAlso Prop.GetValue(Registro) Is Nothing Then
                Prop.SetValue(Registro, "")
            End If
        Next
    End Sub

    Protected Sub CarregaGrid()
        Grid.DataSource = Listar()
        Grid.Refresh()
    End Sub

    Protected Sub Novo()
        Atual = NovoRegistro()
        MostraRegistro(Atual)
    End Sub

    Protected Sub MostraRegistro(Registro As T)
        For Each Par In Editores
            Dim Valor As Object = GetType(T).GetProperty(Par.Key).GetValue(Registro)
            Dim Cbo = TryCast(Par.Value, ComboBox)
            If TypeOf Par.Value Is CheckBox Then
                CType(Par.Value, CheckBox).Checked = CBool(If(Valor, False))
            ElseIf Cbo IsNot Nothing AndAlso Cbo.DataSource IsNot Nothing Then
                ' The item whose value reads the same, whatever its numeric type.
                Cbo.SelectedIndex = -1
                For I = 0 To Cbo.Items.Count - 1
                    If CStr(Cbo.Items(I).GetType().GetProperty(Cbo.ValueMember).GetValue(Cbo.Items(I))) = CStr(Valor) Then
                        Cbo.SelectedIndex = I
                        Exit For
                    End If
                Next
            Else
                Par.Value.Text = If(Valor Is Nothing, "", CStr(Valor))
            End If
        Next
    End Sub

    Protected Sub LeTela(Registro As T)
        For Each Par In Editores
            Dim Prop = GetType(T).GetProperty(Par.Key)
            Dim Cbo = TryCast(Par.Value, ComboBox)
            Dim Valor As Object
            If TypeOf Par.Value Is CheckBox Then
                Valor = CType(Par.Value, CheckBox).Checked
            ElseIf Cbo IsNot Nothing AndAlso Cbo.DataSource IsNot Nothing Then
                Valor = If(Cbo.SelectedValue, 0)
            Else
                Valor = Par.Value.Text.Trim
            End If
            If Prop.PropertyType IsNot GetType(String) AndAlso Prop.PropertyType IsNot GetType(Boolean) Then
                ' A blank or non-numeric entry in a numeric field is saved as 0.
                Valor = If(IsNumeric(Valor), CDec(Valor), 0D)
            End If
            Prop.SetValue(Registro, Convert.ChangeType(Valor, Prop.PropertyType))
        Next
    End Sub

    Protected Function ChaveVazia(Registro As T) As Boolean
        Dim Valor As Object = GetType(T).GetProperty(Chave).GetValue(Registro)
        Return Valor Is Nothing OrElse CStr(Valor) = "" OrElse (IsNumeric(Valor) AndAlso CDec(Valor) = 0)
    End Function

    Private Sub MostraErro()
        MsgBox(FrmCliente.MensagemErroSalvar(ErroDao, If(Geral.ClAcesso Is Nothing, "", Geral.ClAcesso.ErroOcorrido)), MsgBoxStyle.Critical, "Aviso")
    End Sub

    Private Sub FrmCadastro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' KeyPreview is on, so Enter moves to the next field as Tab does.
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub FrmCadastro_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            CarregaGrid()
            If Atual Is Nothing Then
                Novo()
            Else
                MostraRegistro(Atual)
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao carregar: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub

    Private Sub CmdNovo_Click(sender As Object, e As EventArgs) Handles CmdNovo.Click
        Novo()
    End Sub

    Private Sub CmdIncluir_Click(sender As Object, e As EventArgs) Handles CmdIncluir.Click
        Try
            LeTela(Atual)
            ' A record read back can hold Nothing in fields the window does not show.
            TextosVazios(Atual)
            Dim Gravou As Boolean = If(ChaveVazia(Atual), Incluir(Atual), Alterar(Atual))
            If Gravou Then
                CarregaGrid()
                Novo()
            Else
                MostraErro()
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao salvar: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub

    Private Sub CmdExcluir_Click(sender As Object, e As EventArgs) Handles CmdExcluir.Click
        Try
            ' A key exists only after a row was double-clicked.
            If ChaveVazia(Atual) Then
                MsgBox("Escolha um registro para excluir.", vbInformation, "Aviso")
                Exit Sub
            End If
            If MsgBox("Deseja excluir o registro?", vbYesNo, "Atenção") = MsgBoxResult.Yes Then
                If Excluir(Atual) Then
                    Novo()
                Else
                    MostraErro()
                End If
            End If
            CarregaGrid()
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao excluir: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub

    Private Sub Grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Grid.CellDoubleClick
        If e.RowIndex > -1 Then
            Atual = CType(Grid.Rows(e.RowIndex).DataBoundItem, T)
            MostraRegistro(Atual)
        End If
    End Sub
End Class
