''' <summary>
''' Tela que lista os arquivos XML Contingenciados para que o operador selecione o arquivo que deseja Transmitir
''' </summary>
Public Class FrmListaArquivoContigencia

    ''' <summary>
    ''' Raised with the text before the first hyphen of the chosen file name as the access key, plus
    ''' the whole file name, right before the form closes.
    ''' </summary>
    Public Event NumeroChaveSelecionada(ByVal ChaveAcesso As String, ByVal NomeArquivo As String)

    Private Sub FrmListaArquivoContigencia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE() 'Carrega a configuração do ERP Soma
        ' The configuration must be loaded first; an empty storage path leaves the list empty.
        If BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento.Length > 0 Then
            Dim PathDir As String
            PathDir = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
            ' Adds a trailing backslash so the subfolder is joined correctly, e.g. "C:\NFe"
            ' becomes "C:\NFe\Contigencia\".
            If Microsoft.VisualBasic.Right(PathDir, 1) <> "\" Then
                PathDir = PathDir & "\"
            End If
            PathDir = PathDir & "Contigencia\"            'Carrega os Arquivo da NF-e Gerada
            If System.IO.Directory.Exists(PathDir) Then
            For Each arquivo As String In System.IO.Directory.GetFiles(PathDir, "*")
                Dim PartesDoArquivo As String()
                ' Keeps only the last path segment, so the list shows bare file names without the
                ' folder.
                PartesDoArquivo = arquivo.ToString().Split(IO.Path.DirectorySeparatorChar)
                Arquivos.Items.Add(PartesDoArquivo(PartesDoArquivo.Length - 1))

            Next
            End If
        End If

    End Sub

    Private Sub Arquivos_KeyDown(sender As Object, e As KeyEventArgs) Handles Arquivos.KeyDown
        Try
            If e.KeyCode = Keys.Return Then
                Dim PartesDoArquivo As String()
                ' SelectedIndex is -1 when nothing is selected, so indexing throws and the Catch
                ' shows the message.
                Dim arquivoSelecionado As String = Arquivos.Items(Arquivos.SelectedIndex).ToString
                ' "123-nfe.xml" yields key "123"; a name without a hyphen is passed whole as the
                ' key.
                PartesDoArquivo = arquivoSelecionado.Split("-"c)
                RaiseEvent NumeroChaveSelecionada(PartesDoArquivo(0), arquivoSelecionado)
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Selecionando o Arquivo:" + ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Double-click follows the same selection path as pressing Enter.
    ''' </summary>
    Private Sub Arquivos_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Arquivos.MouseDoubleClick
        Try
            Dim PartesDoArquivo As String()
            Dim arquivoSelecionado As String = Arquivos.Items(Arquivos.SelectedIndex).ToString
            PartesDoArquivo = arquivoSelecionado.Split("-"c)
            RaiseEvent NumeroChaveSelecionada(PartesDoArquivo(0), arquivoSelecionado)
            Me.Close()

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Selecionando o Arquivo:" + ex.Message)
        End Try
    End Sub

    Private Sub Arquivos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Arquivos.SelectedIndexChanged

    End Sub


End Class
