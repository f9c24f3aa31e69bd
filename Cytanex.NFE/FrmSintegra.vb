' A form that takes a date range, a purpose and record options, then runs ProcessaSintegra and
' totals the Registro50 items it returns per CFOP into the "Menu" table shown in DataGridView1.
' The project-name, system and location properties write through to shared BeltaRex globals, which
' the rest of the program reads. On load the combo is filled and the third-party database folder
' is read back from localDBF.txt beside the executable. CmdLocaliza overwrites that file, so the
' chosen folder persists between runs.
Imports System.IO
Imports System.Text

Public Class FrmSintegra
    Protected GlNomeProjeto As String
    Public Property Nome_do_Projeto As String
        Set(value As String)
            ' A blank value leaves the global as it was, but the field is still reloaded from the
            ' global, so the getter returns the global's current value.
            If Not String.IsNullOrWhiteSpace(value) Then BeltaRex.UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
        Get
            Return GlNomeProjeto
        End Get
    End Property

    Protected SistemaImplementado As String
    Public Property Sistema_Implementado As String
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then BeltaRex.UtilNFe.Gl_SistemaImplementado = value.ToUpper
            SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
        End Set
        Get
            Return SistemaImplementado
        End Get
    End Property
    Public Property Local_Sintegra As String
        Set(value As String)
            ' Unlike the two properties above, this setter has no blank check and stores the value
            ' uppercased; a Nothing value makes ToUpper throw.
            BeltaRex.Variaveis.GlLocalSintegra = value.ToUpper
        End Set
        Get
            Return BeltaRex.Variaveis.GlLocalSintegra
        End Get
    End Property
    Private Structure Registros
        Public tipoReg As String
        Public CFOP As String
        Public Valor As Single
        Public ValorIcms As Single
    End Structure
    ''' <summary>
    ''' Carga para o Combo box
    ''' </summary>
    Public Sub CarregaCombo()
        Try
            Finalidade.Items.Add("1- Normal.")
            Finalidade.Items.Add("2- Retificação total de arquivo: substituição total de informações prestadas pelo contribuinte referentes a este período.")
            Finalidade.Items.Add("3- Retificação aditiva de arquivo: acréscimo de informação não incluída em arquivos já apresentados.")
            Finalidade.Items.Add("5- Desfazimento: arquivo de informação referente a operações/prestações não efetivadas.")
            ' The chosen text, including its "1- " prefix, is passed unchanged to GeraSintegra as
            ' the purpose.
            Finalidade.Text = "1- Normal."
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmSintegra_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CarregaCombo()

        LeLocalDBF()
    End Sub

    ''' <summary>
    ''' Processa o Sintegra
    ''' </summary>
    Private Sub CmdGerar_Click(sender As Object, e As EventArgs) Handles CmdGerar.Click
        Dim Titulo As String = Text

        ' The folder is required only when a third-party system is selected.
        If SistemaTerceiro.Checked Then
            If BaseTerceiro.Text.Length = 0 Then
                MsgBox("Informe o local da Base de Dados.", MsgBoxStyle.Information, "Aviso")
                BaseTerceiro.Focus()
                Exit Sub
            End If
        End If

        ' The button is disabled and the wait cursor set before the long run; DoEvents repaints
        ' the title and cursor first. The Finally block undoes all of this.
        CmdGerar.Enabled = False
        Text = "Aguarde, Gerando o Sintegra..."
        Application.UseWaitCursor = True
        Application.DoEvents()

        Try

        Dim GerarSin As New ProcessaSintegra
        Dim Registro50 As New List(Of Registro50)
        Dim DTMenu As New DtMenuSintegra
        ' A new dataset on each click, so totals from an earlier run never carry over.
        Dim regs As DataTable = DTMenu.Tables("Menu")

        DataGridView1.DataSource = Nothing
        Application.DoEvents()

        If Registro60.Checked Then
            GerarSin.Gera60A = RegistroA.Checked
            GerarSin.Gera60D = RegitroD.Checked
            GerarSin.Gera60I = RegistroI.Checked
            GerarSin.Gera60M = Registro60M.Checked
            GerarSin.Gera60R = RegistroR.Checked
            BeltaRex.Variaveis.GlBaseDBF = BaseTerceiro.Text
        Else
            GerarSin.Gera60A = False
            GerarSin.Gera60D = False
            GerarSin.Gera60I = False
            GerarSin.Gera60M = False
            GerarSin.Gera60R = False
            BeltaRex.Variaveis.GlBaseDBF = BaseTerceiro.Text
        End If

        ' CDate parses the date boxes with the current culture; an invalid date throws and is
        ' reported by the Catch below.
        GerarSin.GeraSintegra(CDate(DataI.Text), CDate(DataF.Text), Finalidade.Text, SistemaTerceiro.Checked)

        Registro50 = GerarSin.ListaRegistro50

        For Each item As Registro50 In Registro50
            Dim incluirItem As Boolean = False
            Dim lin As Integer = 0

            ' Notes whose situation is "S" are left out of the totals.
            If item.SituacaoNota <> "S" Then
                ' Linear search; the first row with the same CFOP receives the amounts.
                For i As Integer = 0 To regs.Rows.Count - 1
                    If regs.Rows(i)("CFOP").ToString = item.CFOP Then
                        incluirItem = True
                        lin = i
                        Exit For
                    End If
                Next

                Dim vlrIcms1 As String = ""
                ' ValorIcms is a fixed-point string with its last digits as decimals. For example,
                ' "0000000012345" gives "00000000123" and "45", which become "00000000123,45".
                ' Strings shorter than 11 characters make Substring throw.
                Dim vlrIcms2 As String = item.ValorIcms.Substring(0, 11)
                vlrIcms1 = item.ValorIcms.Substring(11)

                Dim vlrNota As String = item.ValorTotal
                ' The comma is only read as the decimal point by CDec under a culture that uses a
                ' comma separator.
                Dim vlrIcms As String = vlrIcms2 & "," & vlrIcms1

                If incluirItem Then
                    ' Existing CFOP row: the note's total and ICMS are added to the running sums.
                    regs.Rows(lin)("Valor") = CDec(regs.Rows(lin)("Valor")) + CDec(vlrNota)
                    regs.Rows(lin)("ICMS") = CDec(regs.Rows(lin)("ICMS")) + CDec(vlrIcms)
                Else
                    ' The four values fill the table's columns by position.
                    Dim linha(3) As Object
                    ' CFOPs beginning with 1 or 2 are entries. For example, 1102 becomes ENTRADA
                    ' and 5102 becomes SAIDA.
                    If Strings.Left(item.CFOP, 1) = "1" Or Strings.Left(item.CFOP, 1) = "2" Then
                        linha(0) = "ENTRADA"
                    Else
                        linha(0) = "SAIDA"
                    End If
                    linha(1) = item.CFOP
                    linha(2) = CDec(vlrNota)
                    linha(3) = CDec(vlrIcms)
                    regs.Rows.Add(linha)
                End If
            End If
        Next

        ' Only the columns defined on the grid are shown, each bound through its DataPropertyName.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = regs

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")
            ' Exit Sub still runs the Finally block, and it skips the success message.
            Exit Sub
        Finally
            Text = Titulo
            Application.DoEvents()
            Application.UseWaitCursor = False
            CmdGerar.Enabled = True
        End Try

        ' Reached only when the whole run finished without an exception.
        MsgBox("Sintegra Processado com Sucesso.", vbInformation, "Aviso")
    End Sub

    Private Sub CmdSair_Click(sender As Object, e As EventArgs) Handles CmdSair.Click
        Me.Close()
    End Sub

    Private Sub Registro60_CheckedChanged(sender As Object, e As EventArgs) Handles Registro60.CheckedChanged
        ' The record-60 subtype options can be changed only while Registro60 is checked.
        Me.GroupBox1.Enabled = Me.Registro60.Checked
    End Sub

    Private Sub SistemaTerceiro_CheckedChanged(sender As Object, e As EventArgs) Handles SistemaTerceiro.CheckedChanged
        Me.CmdLocaliza.Enabled = Me.SistemaTerceiro.Checked
        Me.BaseTerceiro.Enabled = Me.SistemaTerceiro.Checked
        Me.Label3.Enabled = Me.SistemaTerceiro.Checked
    End Sub

    Private Sub CmdLocaliza_Click(sender As Object, e As EventArgs) Handles CmdLocaliza.Click
        ' Mostra o diretório onde serão armazenadas as bases de dados
        Dim Cam As String = System.Windows.Forms.Application.ExecutablePath
        ' The executable's folder, with its separator stripped. The next line adds it back, so
        ' C:\App\prog.exe becomes C:\App\localDBF.txt.
        Cam = Cam.Substring(0, Cam.LastIndexOf(IO.Path.DirectorySeparatorChar))
        If Microsoft.VisualBasic.Right(Cam, 1) <> IO.Path.DirectorySeparatorChar Then Cam = Cam & IO.Path.DirectorySeparatorChar
        Cam = Cam & "localDBF.txt"

        ' Cancelling leaves both the text box and the file untouched.
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        BaseTerceiro.Text = FolderBrowserDialog1.SelectedPath

        ' False overwrites the file, so it always holds only the latest folder.
        BeltaRex.Variaveis.fluxoTexto = New IO.StreamWriter(Cam, False)
        BeltaRex.Variaveis.fluxoTexto.WriteLine(BaseTerceiro.Text)
        BeltaRex.Variaveis.fluxoTexto.Close()
    End Sub


    Public Sub LeLocalDBF()
        Dim Cam As String = System.Windows.Forms.Application.ExecutablePath
        Cam = Cam.Substring(0, Cam.LastIndexOf(IO.Path.DirectorySeparatorChar))
        If Microsoft.VisualBasic.Right(Cam, 1) <> IO.Path.DirectorySeparatorChar Then Cam = Cam & IO.Path.DirectorySeparatorChar
        Cam = Cam & "localDBF.txt"

        If File.Exists(Cam) Then
            Dim Leitor As New StreamReader(Cam, Encoding.UTF8)
            Dim Local As String = Leitor.ReadToEnd
            Leitor.Close()

            ' Trim removes the line break that WriteLine added when the file was saved.
            BaseTerceiro.Text = Local.Trim
        End If
    End Sub

    Private Sub OPTInventario_CheckedChanged(sender As Object, e As EventArgs) Handles OPTInventario.CheckedChanged

    End Sub
End Class
