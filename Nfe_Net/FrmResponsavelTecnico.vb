' Maintains one technical-responsible record on a form. On load, the DAO's records are read into
' Lista and the first one fills the fields. Saving checks the required fields, then either updates
' or inserts, depending on whether the code label holds a positive number. After saving, the data
' is reloaded from the base. Deleting asks for confirmation, removes the record by that code and
' blanks the form. The CNPJ box is recolored as its text changes to show whether the document is
' valid.
Imports BeltaRex

Public Class FrmResponsavelTecnico

    ''' <summary>
    ''' Strips dots, slashes, dashes and spaces before validating, so "12.345.678/0001-90" is
    ''' checked as "12345678000190". The background is white when empty, green when valid, and coral
    ''' when invalid or when an exception occurs. Uppercasing rewrites Text, which raises
    ''' TextChanged once more, but the second pass leaves the text unchanged.
    ''' </summary>
    Private Sub ValidarCNPJInterno()
        Try
            cnpj.ForeColor = Color.Black
            If Not String.IsNullOrEmpty(cnpj.Text) Then
                cnpj.Text = cnpj.Text.ToUpper()
            End If
            Dim doc As String = cnpj.Text.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "").Trim()
            If doc.Length = 0 Then
                cnpj.BackColor = Color.White   'limpa a TextBox
            ElseIf UtilNFe.ValidarCNPJ(doc) Then
                cnpj.BackColor = Color.LightGreen   'válido
            Else
                cnpj.BackColor = Color.LightCoral      'inválido
            End If
        Catch ex As Exception
            cnpj.BackColor = Color.LightCoral
            cnpj.ForeColor = Color.Black
        End Try
    End Sub

    ''' <summary>
    ''' Blanking LbCodigo matters: the next save sees a non-numeric code and therefore inserts
    ''' instead of updating.
    ''' </summary>
    Public Sub LimpaForm()
        LbCodigo.Text = ""
        Empresa.Text = ""
        cnpj.Text = ""
        telefone.Text = ""
        Email.Text = ""
        Responsavel.Text = ""
        CSRT.Text = ""
        hash_CSRT.Text = ""
    End Sub

    ''' <summary>
    ''' Records returned by the DAO; only the first item is ever displayed.
    ''' </summary>
    Private Lista As New List(Of ResponsavelTecnico)
    Private Dao As New AdoResponsavelTecnico
    Private Posicao As Integer = 0

    ''' <summary>
    ''' Replaces Lista with the DAO result; if the call throws, the previous list is kept and the
    ''' error is shown.
    ''' </summary>
    Sub BuscaDadosBase()
        Try
            Lista = Dao.Lista()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies Lista(0) into the fields; with an empty or null list the fields keep whatever they
    ''' already held.
    ''' </summary>
    Sub CarregaDados()

        Try
            If Lista IsNot Nothing AndAlso Lista.Count > 0 Then
                LbCodigo.Text = Lista(0).Codigo
                Empresa.Text = Lista(0).Empresa
                cnpj.Text = Lista(0).Cnpj
                telefone.Text = Lista(0).Telefone
                Email.Text = Lista(0).Email
                Responsavel.Text = Lista(0).Responsavel
                CSRT.Text = Lista(0).CSRT
                hash_CSRT.Text = Lista(0).hash_CSRT
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click

        Try
            Dim contato = New ResponsavelTecnico
            Dim Retorno As Boolean = False

            ' Separators are removed first so a masked box holding only punctuation counts as
            ' empty; the first missing field stops the save.
            If Empresa.Text.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Replace(" ", "").Length = 0 Then
                MsgBox("Informe o nome da empresa.", vbInformation, "Aviso")
                Exit Sub
            End If

            If cnpj.Text.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Length = 0 Then
                MsgBox("Informe o CNPJ da empresa.", vbInformation, "Aviso")
                Exit Sub
            End If

            If telefone.Text.Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "").Replace(" ", "").Length = 0 Then
                MsgBox("Informe o Telefone do contato.", vbInformation, "Aviso")
                Exit Sub
            End If

            If Email.Text.Length = 0 Then
                MsgBox("Informe o E-mail da empresa.", vbInformation, "Aviso")
                Exit Sub
            End If

            If Responsavel.Text.Length = 0 Then
                MsgBox("Informe o Responsável Técnico.", vbInformation, "Aviso")
                Exit Sub
            End If

            ' A blank or non-numeric label gives 0. For example, after LimpaForm, Codigo is 0, so
            ' Incluir is called; a label of "5" calls Alterar.
            contato.Codigo = IIf(IsNumeric(LbCodigo.Text), LbCodigo.Text, 0)
            contato.Empresa = Empresa.Text.Trim()
            contato.Cnpj = cnpj.Text.Trim()
            contato.Telefone = telefone.Text.Trim()
            contato.Email = Email.Text.Trim()
            contato.Responsavel = Responsavel.Text.Trim()
            contato.CSRT = CSRT.Text.Trim()
            contato.hash_CSRT = hash_CSRT.Text.Trim()

            If contato.Codigo > 0 Then
                Retorno = Dao.Alterar(contato)
            Else
                Retorno = Dao.Incluir(contato)
            End If

            If Retorno = True Then
                MsgBox("Registro salvo com sucesso.", vbInformation, "")
            Else
                MsgBox("Ocorreu um Erro Registrando o Sistema." & vbCr & "Verifique os dados digitados e tente novamente.", vbInformation, "")
            End If

            ' Runs whether or not the DAO reported success, so the form is refreshed with the
            ' first stored record.
            BuscaDadosBase()
            CarregaDados()
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao salvar: " + ex.Message, vbCritical, "Erro")
        End Try
    End Sub

    Private Sub FrmResponsavelTecnico_Load(sender As Object, e As EventArgs) Handles Me.Load
        BuscaDadosBase()
        CarregaDados()
    End Sub

    Private Sub CmdExcluir_Click(sender As Object, e As EventArgs) Handles CmdExcluir.Click
        Try

            If Not IsNumeric(LbCodigo.Text) Then
                Exit Sub
            End If

            ' Excluir's result is not checked; the form is cleared once the user confirms.
            If IsNumeric(LbCodigo.Text) AndAlso MsgBox("Deseja excluir o cadastro?", MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                Dao.Excluir(CLng(LbCodigo.Text))
                LimpaForm()
            End If

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao excluir: " + ex.Message, vbCritical, "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Enter acts like Tab, moving focus to the next control; the form sees child controls' keys
    ''' only when KeyPreview is enabled.
    ''' </summary>
    Private Sub FrmResponsavelTecnico_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub cnpj_Leave(sender As Object, e As EventArgs) Handles cnpj.Leave
        ' Formatting and validation on exit are handed to ExibicaoCNPJFormatado.
        ExibicaoCNPJFormatado.AtualizarTextBoxComValidacao(cnpj)
    End Sub

    ''' <summary>
    ''' Reruns the internal coloring after focus leaves, skipped for an empty box so it stays white.
    ''' </summary>
    Private Sub cnpj_LostFocus(sender As Object, e As EventArgs) Handles cnpj.LostFocus
        If Not String.IsNullOrEmpty(cnpj.Text) Then
            cnpj_TextChanged(Nothing, Nothing)
        End If
    End Sub
    Private Sub cnpj_TextChanged(sender As Object, e As EventArgs) Handles cnpj.TextChanged
        ValidarCNPJInterno()
    End Sub


End Class
