' A Windows Forms screen that searches records through DAONotaFiscal by number, customer and date
' range, lists them in the Itens grid, and has the XML of each checked row written to a chosen
' folder. Filtering fills Lista and binds it to the grid. Exporting walks the grid twice: first to
' count the checked rows, then to export each one through RecuperaArquivo while a progress bar and
' a label are updated. The target folder is stored in PastaBuscaXML.txt beside the executable.
' GravaPasta writes it when a folder is picked, and BuscaPasta reads it back on Load.
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports BeltaRex.Variaveis

Public Class FrmExportaXMLsaida
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Dim Lista As New List(Of NotaFiscal)
    ''' <summary>
    ''' A blank value leaves the shared UtilNFe.Gl_NomeProjeto unchanged, and the field is always
    ''' re-read from that shared value, so it mirrors whatever the shared setting holds.
    ''' </summary>
    Public Property Nome_do_Projeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(Value As String)
            If Not String.IsNullOrWhiteSpace(Value) Then
                UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as Nome_do_Projeto, but non-blank values are stored upper-cased in
    ''' UtilNFe.Gl_SistemaImplementado.
    ''' </summary>
    Public Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(Value As String)
            If Not String.IsNullOrWhiteSpace(Value) Then
                UtilNFe.Gl_SistemaImplementado = Value.ToUpper
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property
    ''' <summary>
    ''' Each click opens a new DAO, replaces Lista and rebinds the grid. With AutoGenerateColumns
    ''' off, the grid shows only the columns defined on it, such as Exporta and NumeroNota.
    ''' </summary>
    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles CmdFiltrar.Click
        Dim DAO As New DAONotaFiscal(Variaveis.IniciaBase(ClAcesso, False).ConexaoBase, Nothing)
        Try
            Lista = DAO.Pesquisa_Para_Recuperar_XML(NFe.Text, Cliente.Text, DataI.Text, DataF.Text)
            Itens.AutoGenerateColumns = False
            Itens.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Itens.DataSource = Lista
            MarcaDesmarca()
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Aviso")
        End Try
    End Sub

    ''' <summary>
    ''' Aborts without a folder and creates the folder if it is missing. The first loop's count sets
    ''' the progress maximum and the divisor for the percentage.
    ''' </summary>
    Private Sub CmdExportar_Click(sender As Object, e As EventArgs) Handles CmdExportar.Click
        Dim itNota, itSelecionados As Integer
        itNota = 0 : itSelecionados = 0
        If Pasta.Text.Length = 0 Then
            MsgBox("Informe a pasta para Salvar os XML", vbInformation, "Aviso")
            Exit Sub
        End If
        If Not System.IO.Directory.Exists(Pasta.Text) Then
            System.IO.Directory.CreateDirectory(Pasta.Text)
        End If
        For Each linha In Itens.Rows
            If linha.cells("Exporta").value Then
                itNota = itNota + 1
            End If
        Next
        ProgressBar1.Maximum = itNota : ProgressBar1.Step = 1 : ProgressBar1.Value = 0
        System.Windows.Forms.Application.DoEvents()
        For Each linha In Itens.Rows
            If linha.cells("Exporta").value Then
                itSelecionados = itSelecionados + 1
                LbPosicao.Text = "Exportando Nota " + linha.Cells("NumeroNota").Value.ToString + " - " + itSelecionados.ToString + " de " + itNota.ToString
                ProgressBar1.Value = itSelecionados

                ' Only reached for a checked row, so itNota is at least 1. For example, the 3rd of
                ' 8 gives 37.5, shown as 37.50 % using the current culture's separator.
                Dim Per As Decimal = (itSelecionados / itNota) * 100
                Me.Per.Text = FormatNumber(Per, 2) + " %"
                ' Lets the label, bar and percentage repaint before the export call blocks the UI
                ' thread.
                System.Windows.Forms.Application.DoEvents()
                Dim numeroNFE As String = linha.Cells("NumeroNota").Value.ToString
                RecuperaArquivo(numeroNFE, Pasta.Text)
            End If
        Next
        MsgBox("Processo terminado com sucesso!", vbInformation, "Aviso")
    End Sub

    ''' <summary>
    ''' Opens its own DAO for every note and passes the grouping checkbox straight through.
    ''' </summary>
    Sub RecuperaArquivo(NumeroNFE As String, Pasta As String)
        Dim DAO As New DAONotaFiscal(Variaveis.IniciaBase(ClAcesso, False).ConexaoBase, Nothing)
        DAO.RecuperaArquivo(NumeroNFE, Pasta, ChkAgrupa.Checked)
    End Sub

    Private Sub CmdLocalizaPasta_Click(sender As Object, e As EventArgs) Handles CmdLocalizaPasta.Click
        ' The dialog result is ignored; the path is kept and saved whenever SelectedPath is
        ' non-empty, which includes the path restored on Load.
        Pastas.ShowDialog()
        If Pastas.SelectedPath.Length > 0 Then
            Pasta.Text = Pastas.SelectedPath
            GravaPasta(Pasta.Text)
        End If
    End Sub

    Private Sub CmdSelecionarTodos_Click(sender As Object, e As EventArgs) Handles CmdSelecionarTodos.Click
        MarcaDesmarca()
    End Sub

    ''' <summary>
    ''' Inverts each row's Exporta mark rather than setting it, so the select-all button flips the
    ''' current choices.
    ''' </summary>
    Sub MarcaDesmarca()
        For Each linha As DataGridViewRow In Itens.Rows
            linha.Cells("Exporta").Value = Not linha.Cells("Exporta").Value
        Next
    End Sub

    ''' <summary>
    ''' Overwrites the file (append is False) with the single line pasta=&lt;folder&gt;; any write
    ''' error is silently ignored.
    ''' </summary>
    Sub GravaPasta(Pasta As String)
        Dim penderecoArquivo As String = Application.StartupPath
        If Strings.Right(penderecoArquivo, 1) <> "\" Then penderecoArquivo = penderecoArquivo + "\"
        penderecoArquivo = penderecoArquivo + "PastaBuscaXML.txt"
        Dim linha As String = ""
        Try
            Using eSCRITA As New System.IO.StreamWriter(penderecoArquivo, False)
                linha = "pasta=" + Pasta : eSCRITA.WriteLine(linha)
                eSCRITA.Close()
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads only the first line. A missing file leaves Ler empty, so an empty string is returned.
    ''' </summary>
    Function BuscaPasta() As String
        Dim rETORNO As String = ""
        Dim penderecoArquivo As String = Application.StartupPath
        If Strings.Right(penderecoArquivo, 1) <> "\" Then penderecoArquivo = penderecoArquivo + "\"
        penderecoArquivo = penderecoArquivo + "PastaBuscaXML.txt"
        Try
            Dim Ler As String = ""
            If System.IO.File.Exists(penderecoArquivo) Then
                Using reader As New System.IO.StreamReader(penderecoArquivo)
                    Ler = reader.ReadLine : reader.Close()
                End Using
            End If
            If Ler.Length > 0 Then
                ' Keeps all the text after the first "=", from the "pasta=" line
                ' that GravaPasta writes.
                rETORNO = Ler.Substring(Ler.IndexOf("=") + 1)
            Else
                rETORNO = ""
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return rETORNO
    End Function
    ''' <summary>
    ''' Restores the saved folder into both the text box and the folder dialog's starting path, so
    ''' the dialog opens there.
    ''' </summary>
    Private Sub FrmExportaXMLsaida_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Pastas As String = BuscaPasta()
        If Pastas.Length > 0 Then
            Pasta.Text = Pastas
            Me.Pastas.SelectedPath = Pastas
        End If
        ' Built from the date parts, so the start is the first day of the current month
        ' under any date format.
        DataI.Value = New Date(Date.Today.Year, Date.Today.Month, 1)
        ' The default range runs from the first of the current month up to today.
        DataF.Value = Date.Today


    End Sub
End Class
