''' <summary>
''' Loads and saves the financial and commercial notes of one Alid001 record in the Access database
''' reached through BeltaRex.Variaveis. BuscaDados fills both text boxes from the record's code. The
''' save button writes back only the financial note, matched by the Codigo box, so Codigo must hold
''' the record's code before saving.
''' </summary>
Public Class FrmObsCliente
    Private Sub FrmObsCliente_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LeiauteTela.Aplicar(Me, LeiauteObsCliente.Mapa)
    End Sub
    Public Sub BuscaDados(ByVal LcCod As String)
        Call BeltaRex.Variaveis.IniciaBaseAccess()
        ' An empty code runs no query and leaves both boxes as they were.
        If LcCod.Length = 0 Then

        Else
            Dim rsAm As DataSet
            ' Each single quote is doubled so the code stays inside the SQL string literal.
            BeltaRex.Variaveis.StrSql = "Select ObsFinaceiro,ObsComercial from Alid001 where codigo='" & LcCod.Replace("'", "''") & "'"
            rsAm = BeltaRex.Variaveis.ClAcessoAccess.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            ' If several rows share the code, only the first is shown.
            If rsAm.Tables(0).Rows.Count > 0 Then
                Financeiro.Text = rsAm.Tables(0).Rows(0)("ObsFinaceiro").ToString
                Comercial.Text = rsAm.Tables(0).Rows(0)("ObsComercial").ToString
            Else
                ' When no row matches, both boxes are cleared so notes from an earlier record are
                ' not left showing.
                Financeiro.Text = ""
                Comercial.Text = ""

            End If
        End If
    End Sub

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Call BeltaRex.Variaveis.IniciaBaseAccess()
        ' Only ObsFinaceiro is written, so edits made in Comercial are not saved.
        BeltaRex.Variaveis.StrSql = "update Alid001 set ObsFinaceiro='" & Financeiro.Text.Replace("'", "''") & "' where codigo='" & Codigo.Text.Replace("'", "''") & "'"
        Dim LcLinhas As Long = 0


        ' Any result of zero or less from ExecutaSql shows the error message.
        If BeltaRex.Variaveis.ClAcessoAccess.ExecutaSql(BeltaRex.Variaveis.StrSql, False, LcLinhas) > 0 Then
            MsgBox("Registro Salvo com sucesso", MsgBoxStyle.Information, "Aviso")
        Else
            MsgBox("Erro Salvando o Registro", MsgBoxStyle.Information, "Aviso")
        End If
    End Sub
End Class
