' Window where the user enters a date range; the code loads the matching records from
' DAONumerosInutilizados.Pesquisa_Inutilizacao, copies them into the Inutilizados table of a
' DtNumerosInutilizados dataset and shows them through CrysNumerosInutilizados in a Visualizar
' window. The two properties keep a local field in step with globals held by BeltaRex.UtilNFe.
Imports System.Data
Imports Decisao.Rede.DAO
Imports Decisao.Rede.Modelos
Public Class FrmRelNumerosInutilizados
    Inherits System.Windows.Forms.Form
    Private DtRel As DataSet
    Private Rel As CrysNumerosInutilizados = New CrysNumerosInutilizados
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
#Region "Rotina inicial do sistema"

    Public Property Nome_do_Projeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)

            ' A blank value leaves the global unchanged, and the field is then reloaded from the
            ' global, so a blank assignment yields the current global value.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If

            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(ByVal value As String)

            If Not String.IsNullOrWhiteSpace(value) Then
                ' Stored in uppercase, so reads return the uppercased form.
                BeltaRex.UtilNFe.Gl_SistemaImplementado = value.ToUpper
            End If

            SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

#End Region

    Private Sub FrmRelNumerosInutilizados_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub CmdVisualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVisualizar.Click
        Dim Vis As New Visualizar
        Dim aLinha(6) As Object
        Dim daoNo As New DAONumerosInutilizados
        DtRel = New DtNumerosInutilizados
        Dim Tab As DataTable = DtRel.Tables("Inutilizados")
        Dim Lista As New List(Of numerosinutilizados)
        Dim dti As String = ""
        Dim dtf As String = ""
        Dim tt = Me.Text
        ' Both dates must parse; if either fails, both filters stay empty strings.
        If IsDate(Me.Datai.Text) And IsDate(Me.DataF.Text) Then
            dti = Me.Datai.Text
            dtf = Me.DataF.Text
        End If
        Me.Text = "Gerando Relatorio..."
        Lista = daoNo.Pesquisa_Inutilizacao(dti, dtf)

        ' Rows.Add copies the array's values into a new row, so aLinha can be reused; element
        ' order must match the column order of Inutilizados.
        For II As Int32 = 0 To Lista.Count - 1
            aLinha(0) = Lista(II).Codigo
            aLinha(1) = Lista(II).Inicio
            aLinha(2) = Lista(II).Final
            aLinha(3) = Lista(II).data
            aLinha(4) = Lista(II).Protocolo
            aLinha(5) = Lista(II).Justificativa
            aLinha(6) = Lista(II).RespostaSefaz
            Tab.Rows.Add(aLinha)
        Next


        Me.Cursor = Cursors.WaitCursor
        ' Rel is a field reused on every click; binding it to the new dataset replaces the
        ' previous data.
        Rel.SetDataSource(DtRel)
        Vis.Crystal.ReportSource = Rel
        Me.Cursor = Cursors.Default
        Me.Text = tt
        Vis.Show(Me)

    End Sub

    Private Sub CmdSsair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSsair.Click
        ' Errors raised while closing are ignored.
        On Error Resume Next
        Me.Close()
    End Sub

End Class
