Imports BeltaRex

''' <summary>
''' Documents referred to by the note (NF-e by key, model 1/1A note, rural producer note, ECF
''' coupon), opened from FrmNotaFiscalSaida with its list in _Lista. A key found among the entry
''' notes fills the document and gives the supplier back with the list.
''' </summary>
Public Class FrmRefNFe
    ''' <summary>
    ''' The caller may assign its own list before showing the form. Includes and removals change
    ''' that same object, so the caller sees them even when the form is closed with CmdFechar.
    ''' </summary>
    Public _Lista As List(Of NotaReferencia)
    ''' <summary>
    ''' Stays 0 until a key search finds an entry note. It is only sent with GeraLista. The last
    ''' successful search wins, and removing that document from the grid does not reset it.
    ''' </summary>
    Private CodigoFornecedor As Integer = 0

    ''' <summary>
    ''' The only RaiseEvent (in CmdConfirmar_Click) passes Nothing for Lista_Dados_Nota and 0 for
    ''' Codigo_Cliente, so handlers must cope with both.
    ''' </summary>
    Public Event GeraLista(ByVal ListaNF As List(Of NotaReferencia), ByVal Lista_Dados_Nota As List(Of NotaFiscalDados), ByVal Codigo_Cliente As Integer, ByVal Codigo_Fornecedor As Integer)

    Private Sub FrmRefNFe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Makes sure Add, RemoveAt and the grid binding work when the opener set no list.
        If _Lista Is Nothing Then _Lista = New List(Of NotaReferencia)
        ' Selecting the first kind raises Tipo_SelectedIndexChanged, so Modelo starts filled for
        ' it.
        Tipo.SelectedIndex = 0
        MostraLista()
    End Sub

    Private Sub MostraLista()
        ' Clearing the DataSource first makes the grid rebuild from the same List instance.
        ' Reassigning that instance directly would not refresh the rows.
        Grade.DataSource = Nothing
        Grade.DataSource = _Lista
    End Sub

    ''' <summary>
    ''' The model each kind of document usually carries: 55 NF-e, 01 note, 04 rural producer, 2D ECF.
    ''' </summary>
    Private Sub Tipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Tipo.SelectedIndexChanged
        ' Other texts leave Modelo as it is, and the user can still edit it.
        Select Case Tipo.Text
            Case "NFe" : Modelo.Text = "55"
            Case "NF" : Modelo.Text = "01"
            Case "NFP" : Modelo.Text = "04"
            Case "ECF" : Modelo.Text = "2D"
        End Select
    End Sub

    Private Sub CmdBuscar_Click(sender As Object, e As EventArgs) Handles CmdBuscar.Click
        ' Checks only the trimmed length; digits are checked later in CmdIncluir_Click.
        If ChaveAcesso.Text.Trim.Length <> 44 Then
            MsgBox("Informe a chave de acesso com 44 dígitos.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        Try
            ' When several entry notes share the key, only the first one fills the form.
            Dim Notas = New DaoNotaEntrada().Lista(Chave:=ChaveAcesso.Text.Trim)
            If Notas.Count = 0 Then
                MsgBox("Nota de entrada não encontrada com esta chave.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            Tipo.Text = "NFe"
            Numero.Text = Notas(0).NumNFE
            Serie.Text = Notas(0).Serie
            Modelo.Text = "55"
            ' If CInt throws on a bad code, number, series and model are already filled but the
            ' supplier keeps its old value; the Catch only shows the message.
            CodigoFornecedor = CInt(Notas(0).CodFornecedor)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every field is copied whatever the kind; only the validation depends on Tipo.
    ''' </summary>
    Private Sub CmdIncluir_Click(sender As Object, e As EventArgs) Handles CmdIncluir.Click
        Dim Referencia As New NotaReferencia
        Referencia.Tipo = Tipo.Text
        Referencia.ChaveAcesso = ChaveAcesso.Text.Trim
        Referencia.Numero = Numero.Text.Trim
        Referencia.Serie = Serie.Text.Trim
        Referencia.Modelo = Modelo.Text.Trim
        Referencia.UF = UF.Text.Trim.ToUpper
        Referencia.MesAno = MesAno.Text.Trim
        Referencia.CNPJ = CNPJ.Text.Trim
        Referencia.CPF = CPF.Text.Trim
        Referencia.IE = IE.Text.Trim
        Referencia.Isento = Isento.Checked
        Referencia.TipoCliente = ""
        If Tipo.Text = "NFe" Then
            If Referencia.ChaveAcesso.Length <> 44 OrElse Not IsNumeric(Referencia.ChaveAcesso) Then
                MsgBox("Informe a chave de acesso com 44 dígitos.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            ' The state code is the first two characters of the key, e.g. a key starting "35"
            ' gives "35".
            Referencia.CodigoEstado = Strings.Left(Referencia.ChaveAcesso, 2)
        Else
            ' Other kinds need only a number. With UF blank, CodigoEstado keeps its default.
            If Referencia.Numero.Length = 0 Then
                MsgBox("Informe o número do documento.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            If Referencia.UF.Length > 0 Then Referencia.CodigoEstado = Variaveis.RecuperaCodigoIBGEEstado(Referencia.UF)
        End If
        ' Nothing prevents adding the same document twice.
        _Lista.Add(Referencia)
        MostraLista()
        ' Only key and number are cleared, so series, UF and the rest carry over to the next
        ' entry.
        ChaveAcesso.Text = ""
        Numero.Text = ""
    End Sub

    Private Sub CmdExcluir_Click(sender As Object, e As EventArgs) Handles CmdExcluir.Click
        ' The index guard skips a placeholder or stale row that has no list item behind it.
        If Grade.CurrentRow Is Nothing OrElse Grade.CurrentRow.Index >= _Lista.Count Then Exit Sub
        ' The row index equals the list index because the grid is bound straight to _Lista in
        ' order.
        _Lista.RemoveAt(Grade.CurrentRow.Index)
        MostraLista()
    End Sub

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        RaiseEvent GeraLista(_Lista, Nothing, 0, CodigoFornecedor)
        Me.Close()
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        ' Raises no event, but changes already made to _Lista remain.
        Me.Close()
    End Sub
End Class
