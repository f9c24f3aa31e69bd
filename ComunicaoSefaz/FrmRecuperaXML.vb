''' <summary>
''' Windows form that exports stored XML documents to a folder the user picks. The folder button
''' fills the path box, and the export button turns the checked boxes into a comma-separated list of
''' service types. It queries AdoArquivoXML for records between the two picked dates and writes each
''' returned XML to disk. The file name comes from the record's operation and NumeroNF. The Load
''' handler only sets how the two date pickers display.
''' </summary>
Public Class FrmRecuperaXML

  Private _SistemaImplementado As String
  Public Property SistemaImplementado() As String
    Get
      Return _SistemaImplementado
    End Get
    Set(ByVal value As String)
      _SistemaImplementado = value
    End Set
  End Property

  Private _GLNomeProgeto As String
  Public Property GLNomeProgeto() As String
    Get
      Return _GLNomeProgeto
    End Get
    Set(ByVal value As String)
      _GLNomeProgeto = value
    End Set
  End Property

  Private Sub CmlLocalizaPasta_Click(sender As Object, e As EventArgs) Handles CmlLocalizaPasta.Click
    Dim Local As String = ""
    Try
      AbrePasta.ShowDialog()
      Local = AbrePasta.SelectedPath
      ' Only a non-empty selected path replaces the text box, so an empty result from the dialog
      ' keeps the folder already shown.
      If Local.Length > 0 Then
        LocalArquivo.Text = Local
      End If
    Catch ex As Exception

    End Try
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    Try

      If LocalArquivo.Text.Length = 0 Then
        MsgBox("Informe o local para salvar os arquivos XML.", MsgBoxStyle.Information, "Aviso")
        Exit Sub
      End If

      Dim ADO As New BeltaRex.ADO.AdoArquivoXML(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
      ' The selection is a comma-separated list of service types: checking Emitidas and Canceladas
      ' gives TransmitirNFe & "," & CancelarNFe. The comma is added only when something is already
      ' in the list, so there is no leading comma. With nothing checked it stays empty.
      Dim Selecao As String = ""
      If NotasEmitidas.Checked Then Selecao = BeltaRex.Percistencia.TipoServico.TransmitirNFe
      If NotasCanceladas.Checked Then
        If Selecao.Length > 0 Then
          Selecao &= ","
        End If
        Selecao &= BeltaRex.Percistencia.TipoServico.CancelarNFe
      End If
      If Inutilizados.Checked Then
        If Selecao.Length > 0 Then
          Selecao &= ","
        End If
        Selecao &= BeltaRex.Percistencia.TipoServico.InutilizarNumeroNFe
      End If
      If ContigenciaNaoTransmitida.Checked Then
        If Selecao.Length > 0 Then
          Selecao &= ","
        End If
        Selecao &= BeltaRex.Percistencia.TipoServico.CadastroContribuinte
      End If
      If NFeEntrada.Checked Then
        If Selecao.Length > 0 Then
          Selecao &= ","
        End If
        Selecao &= BeltaRex.Percistencia.TipoServico.DownloadXMLEntrada
      End If

      ' Dates go to the query as dd/MM/yyyy text whatever the pickers display; the empty strings
      ' and NaoSelecionado leave those filters unset, so only the date range and the service-type
      ' list narrow the result.
      Dim ArquivoXML As List(Of BeltaRex.Percistencia.ArquivoXML) = ADO.Recuperar(Format(Inicio.Value, "dd/MM/yyyy"), Format(Final.Value, "dd/MM/yyyy"), "", BeltaRex.Percistencia.TipoServico.NaoSelecionado, "", Selecao)


      ' Any exception in this loop jumps to the Catch, which shows the error, so the files after it
      ' are not written and the completion message is not shown.
      For I As Integer = 0 To ArquivoXML.Count - 1
        Dim Arquivo As New Xml.XmlDocument
        Dim NomeArquivo As String = LocalArquivo.Text
        Arquivo.LoadXml(ArquivoXML(I).Arquivo)
        ' A trailing separator is added once so that the file or subfolder name can be appended
        ' directly, turning a chosen folder into folder\NumeroNF.Xml.
        If Microsoft.VisualBasic.Strings.Right(NomeArquivo, 1) <> IO.Path.DirectorySeparatorChar Then
          NomeArquivo &= IO.Path.DirectorySeparatorChar
        End If
        Select Case ArquivoXML(I).Operacao
          Case BeltaRex.Percistencia.TipoServico.TransmitirNFe
            NomeArquivo &= ArquivoXML(I).NumeroNF & ".Xml"
          Case BeltaRex.Percistencia.TipoServico.CancelarNFe
            NomeArquivo &= "Cancelamento - " & ArquivoXML(I).NumeroNF & ".Xml"
          Case BeltaRex.Percistencia.TipoServico.InutilizarNumeroNFe
            NomeArquivo &= "Inutilizacao - " & ArquivoXML(I).NumeroNF & ".Xml"
          Case BeltaRex.Percistencia.TipoServico.CadastroContribuinte
            NomeArquivo &= "Contigencia Nao Trans - " & ArquivoXML(I).NumeroNF & ".Xml"
          Case BeltaRex.Percistencia.TipoServico.DownloadXMLEntrada
            ' Entry XMLs go into an Entradas subfolder, created on first need.
            NomeArquivo &= "Entradas"
            If Not IO.Directory.Exists(NomeArquivo) Then
              IO.Directory.CreateDirectory(NomeArquivo)
            End If
            NomeArquivo &= IO.Path.DirectorySeparatorChar
            NomeArquivo &= ArquivoXML(I).NumeroNF & ".Xml"


          Case BeltaRex.Percistencia.TipoServico.ReconstruirRegistros
          Case BeltaRex.Percistencia.TipoServico.CancelarNFe
          Case BeltaRex.Percistencia.TipoServico.ConsultarNFe
        End Select
        ' Save writes to the built path, replacing any file of the same name.
        Arquivo.Save(NomeArquivo)

      Next
      MsgBox("Processo Concluido")
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")
    End Try

  End Sub

  Private Sub FrmRecuperaXML_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' The custom format changes only what the pickers show, not the date text sent to the query.
    Inicio.Format = DateTimePickerFormat.Custom
    Final.Format = DateTimePickerFormat.Custom
    Inicio.CustomFormat = "ddd dd MMM yyyy"
    Final.CustomFormat = "ddd dd MMM yyyy"
  End Sub
End Class
