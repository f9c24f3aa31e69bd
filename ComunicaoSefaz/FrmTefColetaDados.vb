''' <summary>
''' Coleta de um dado numérico ou de valor pedido pelo SiTef: o texto fica em txtDados e OK só
''' aceita entre gTamanhoMinimo e gTamanhoMaximo caracteres (quando informados).
''' </summary>
Public Class FrmTefColetaDados
    Inherits System.Windows.Forms.Form

    Public gTitulo As String = ""
    Public gTamanhoMinimo As Integer
    Public gTamanhoMaximo As Integer
    Public gTipoDeDados As TefFuncaoInterativa.DataTypeEnum = TefFuncaoInterativa.DataTypeEnum.Numeric
    ''' <summary>
    ''' Set only by Voltar, so the caller can tell Voltar apart from closing the window, since both
    ''' end with Cancel.
    ''' </summary>
    Public VoltarSelecionado As Boolean

    Public ReadOnly txtDados As New TextBox With {.Dock = DockStyle.Top}
    Private ReadOnly lblTitulo As New Label With {.Dock = DockStyle.Top, .Height = 40, .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Private WithEvents btnVoltar As New Button With {.Text = "Voltar", .Dock = DockStyle.Left}

    Public Sub New()
        Dim rodape As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        rodape.Controls.Add(btnOk)
        rodape.Controls.Add(btnVoltar)
        Controls.Add(txtDados)
        Controls.Add(lblTitulo)
        Controls.Add(rodape)
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 130)
        ' Enter runs btnOk_Click, so it goes through the same checks as a click.
        AcceptButton = btnOk
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        lblTitulo.Text = gTitulo
        ' Read in OnLoad because the caller fills these fields after construction. Only numeric
        ' data gets a typing limit.
        If gTamanhoMaximo > 0 AndAlso gTipoDeDados = TefFuncaoInterativa.DataTypeEnum.Numeric Then txtDados.MaxLength = gTamanhoMaximo
        MyBase.OnLoad(e)
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim tamanho = txtDados.Text.Length
        ' Numeric data is checked by length only, and other types by IsNumeric only. With minimum
        ' 4 and maximum 6, "123" is refused and "1234" accepted, and a refusal just leaves the
        ' dialog open with no message.
        If gTipoDeDados = TefFuncaoInterativa.DataTypeEnum.Numeric Then
            If gTamanhoMinimo > 0 AndAlso tamanho < gTamanhoMinimo Then Exit Sub
            If gTamanhoMaximo > 0 AndAlso tamanho > gTamanhoMaximo Then Exit Sub
        ElseIf Not IsNumeric(txtDados.Text) Then
            Exit Sub
        End If
        ' Setting DialogResult closes the modal dialog.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnVoltar_Click(sender As Object, e As EventArgs) Handles btnVoltar.Click
        VoltarSelecionado = True
        DialogResult = DialogResult.Cancel
    End Sub

End Class
