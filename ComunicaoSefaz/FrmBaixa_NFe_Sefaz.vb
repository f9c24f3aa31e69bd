''' <summary>
''' Form that lists stored NF-e headers, downloads new records from Sefaz, filters and totals them,
''' saves the XML of checked rows to disk, and hands a chosen note's Id to its listener through
''' On_IdEvento. The NomeProjeto and Sistema_Implementado setters write shared BeltaRex.UtilNFe
''' globals, and every ADO and transmission object built here reads them; Load already uses them, so
''' they need to be set before the form is shown. Filtra replaces Lista_NFe and binds it to GridC.
''' The save handler reads Lista_NFe by grid row index, so it relies on the grid rows staying in
''' list order.
''' </summary>
Public Class FrmBaixa_NFe_Sefaz
    Public Event On_IdEvento(IdEvento As Integer)
    ''' <summary>
    ''' Rows currently bound to GridC; row c in the grid is element c here, as long as the grid is
    ''' not re-sorted.
    ''' </summary>
    Private Lista_NFe As New List(Of BeltaRex.Percistencia.CabecalhoNFe)

    Private Caminho_Salvar As String = ""
    Private ListaConfig As New List(Of BeltaRex.Percistencia.Configuracao)
    Private WithEvents ClTransmite As Recepcao_Manifesto_NF_Entrada
    Public Event ArquivoXML(NomeArquivo As String)
    ''' <summary>
    ''' Untyped holder for the supplier source; it is bound to CboFornecedor, so its items must
    ''' expose CodFornecedor and RazaoSocial.
    ''' </summary>
    Private Lista_Fornecedor
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property ListaFornecedor
        Get
            Return Lista_Fornecedor
        End Get
        Set(value)
            Lista_Fornecedor = value
        End Set
    End Property

    Public Property CaminhoSalvar As String
        Get
            Return Caminho_Salvar
        End Get
        Set(value As String)
            Caminho_Salvar = value
        End Set
    End Property

    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value keeps the current global, and the field is then read back from the
            ' global, so it always mirrors UtilNFe after a set.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' Same rule as NomeProjeto: blank input leaves the shared global unchanged, and the
            ' field copies whatever the global holds.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_SistemaImplementado = value
            End If
            SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Private Sub CmdBaixar_Click(sender As Object, e As EventArgs) Handles CmdBaixar.Click
        Dim wCaption = Text
        Try
            Text = "Recuperando Registros na Sefaz. Aguarde..."
            ' Both buttons are disabled so a filter cannot run while the download is in progress;
            ' Finally re-enables them and restores the caption even if the download throws.
            CmdBaixar.Enabled = False
            CmdFiltrar.Enabled = False
            Dim ClPrincipal As New Recepcao_Manifesto_NF_Entrada(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            ClPrincipal.RecuperaXML_NFe_Sefaz()
            ' Runs after the download so the grid shows the records that were just fetched.
            Filtra()
        Catch ex As Exception

        Finally
            CmdBaixar.Enabled = True
            CmdFiltrar.Enabled = True
            Text = wCaption
        End Try
    End Sub

    Private Sub FrmBaixa_NFe_Sefaz_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim ClTransmite As New Recepcao_Manifesto_NF_Entrada(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            ' Shows the data returned for the last manifest retrieved, so the user can see how far
            ' earlier downloads reached.
            LBUltimaNSR.Text = ClTransmite.Busca_Dados_Ultimo_Manifeto()
            Carrega_Fornecedor()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Carrega_Fornecedor()
        Try
            ' Value and display members are set before DataSource so the combo binds with the
            ' supplier code and name columns.
            CboFornecedor.ValueMember = "CodFornecedor"
            CboFornecedor.DisplayMember = "RazaoSocial"
            CboFornecedor.DataSource = Lista_Fornecedor
            CboFornecedor.SelectedValue = 0
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CarregaConfiguracao()
        Try
            Dim clConfiguracao As New BeltaRex.ADO.AdoConfiguracao(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            ListaConfig = New List(Of BeltaRex.Percistencia.Configuracao)
            ListaConfig = clConfiguracao.RecuperaConfiguracao
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles CmdFiltrar.Click
        Try
            Filtra()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GridC_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridC.CellContentClick
        Try
            Dim Linha As Integer = e.RowIndex
            'indica a coluna de Ação na linha selecionada
            If e.ColumnIndex = 2 Then
                Dim resposta As Integer = 0
                Dim Lancado As Boolean = False
                Dim CodFornec = 0

                If GridC.Rows(Linha).Cells(2).Value = "Lançado" Then
                    Lancado = True
                End If

                CodFornec = GridC.Rows(Linha).Cells(3).Value

                ' Code 0 means no supplier is linked to the note, so its full XML is fetched by
                ' access key first, and the user is only asked to confirm if that fetch and header
                ' update succeed.
                If CodFornec = 0 Then

                    Dim Id As Integer = GridC.Rows(Linha).Cells("GId").Value

                    If BAIXA_XML_POR_ChaveAcesso(Id, GridC.Rows(Linha).Cells(9).Value) Then
                        resposta = MsgBox("Confirmar Lançamento da NF no Sistema ?", vbYesNo, "Atenção")
                        If resposta = vbNo Then Return

                        ' The form is hidden before the event is raised, so the listener works
                        ' with the Id while this window is out of the way.
                        Me.Hide()

                        Retorna_Id_Evento(Id)
                    End If
                Else
                    ' For a supplier-linked note, the status text only changes the wording of the
                    ' prompt; both answers of Yes lead to the same hand-off.
                    If Lancado = True Then
                        resposta = MsgBox("Nota fiscal já lançada no sistema. Continuar ?", vbYesNo, "Atenção")
                    Else
                        resposta = MsgBox("Confirmar Lançamento da NF no Sistema ?", vbYesNo, "Atenção")
                    End If

                    If resposta = vbNo Then Return
                    Dim Id As Integer = GridC.Rows(Linha).Cells("GId").Value

                    Me.Hide()

                    Retorna_Id_Evento(Id)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Filtra()
        Try
            Dim wRadio As String = "TODOS"
            If OptLancado.Checked Then wRadio = "LANÇADAS"
            If OptNLancado.Checked Then wRadio = "NÃO LANÇADAS"

            If OptLancado.Checked = True AndAlso OptEventos.Checked = True Then wRadio = "EVENTOSLANÇADOS"
            If OptNLancado.Checked = True AndAlso OptEventos.Checked = True Then wRadio = "EVENTOSNAOLANÇADOS"

            Dim wNumeroNF = 0

            ' Non-numeric text in NF leaves the note-number filter at 0.
            If IsNumeric(NF.Text) Then
                wNumeroNF = NF.Text
            End If
            Lista_NFe = New List(Of BeltaRex.Percistencia.CabecalhoNFe)
            Dim ClCabecalho As New BeltaRex.ADO.ADOCabecalhoNFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            Lista_NFe = ClCabecalho.Lista(0, "", "", wNumeroNF, CboFornecedor.Text, Chave.Text, DataI.Text, DataF.Text, 0, "", "", "", "", wRadio)

            Dim ValorTotal As Decimal
            ValorTotal = 0

            ' Totals the value of every listed note; for example, notes of 100.25 and 50 give
            ' 150.25, shown with two decimals.
            For c = 0 To Lista_NFe.Count - 1
                ValorTotal += Lista_NFe(c).ValorTotal
            Next c
            ValorNF.Text = FormatNumber(ValorTotal, 2)
            QuantTotal.Text = Lista_NFe.Count
            ' AutoGenerateColumns is off, so only the columns defined on GridC are shown, bound to
            ' list properties by their own settings.
            GridC.AutoGenerateColumns = False
            GridC.DataSource = Lista_NFe
            GridC.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Retorna_Id_Evento(Id As Integer)
        Try
            ' Exceptions thrown by a listener are caught here and do not reach the grid click
            ' handler.
            RaiseEvent On_IdEvento(Id)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub FrmBaixa_NFe_Sefaz_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Enter is turned into Tab so the user can move through the filter fields with Enter.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{tab}")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmdSalvarXML_Click(sender As Object, e As EventArgs) Handles CmdSalvarXML.Click
        Dim wCaption = Text
        Try

            Dim Selecionou As Boolean = False
            'Verifica se selecionou alguma NF
            For c = 0 To GridC.Rows.Count - 1
                If GridC.Rows(c).Cells(1).Value = True Then
                    Selecionou = True
                    Exit For
                End If
            Next c
            If Selecionou = False Then
                MsgBox("Selecione a NF para Salvar o XML", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If

            Dim Local As String = ""
            Dim Erros As String = ""

            ' A preset save path is created when missing and used without asking; otherwise the
            ' user picks a folder, and the save loop only runs if the chosen path exists.
            If Caminho_Salvar.Length > 0 Then
                Local = Caminho_Salvar
                Try
                    If Not System.IO.Directory.Exists(Caminho_Salvar) Then
                        System.IO.Directory.CreateDirectory(Caminho_Salvar)
                    End If
                Catch ex As Exception

                End Try
            Else
                Dim FolderL As New FolderBrowserDialog
                FolderL.SelectedPath = Caminho_Salvar
                FolderL.ShowDialog()
                Local = FolderL.SelectedPath
            End If


            If System.IO.Directory.Exists(Local) Then
                For c = 0 To GridC.Rows.Count - 1
                    If GridC.Rows(c).Cells(1).Value = True Then
                        Text = "Salvando XML NF - " & Lista_NFe(c).NumeroNF
                        ' Each XML goes to a subfolder named from the authorization month and
                        ' four-digit year, so month 7 gives a name starting with 07; the file is
                        ' named with the access key plus .xml.
                        If Not System.IO.Directory.Exists(System.IO.Directory.Exists(Local & IO.Path.DirectorySeparatorChar & Format(CDate(Lista_NFe(c).DataAutorizacao), "MMyyyy"))) Then
                            System.IO.Directory.CreateDirectory(Local & IO.Path.DirectorySeparatorChar & Format(CDate(Lista_NFe(c).DataAutorizacao), "MMyyyy"))
                        End If
                        Try
                            Salva_Arquivo_XML(Lista_NFe(c).Arquivo, Local & IO.Path.DirectorySeparatorChar & Format(CDate(Lista_NFe(c).DataAutorizacao), "MMyyyy") & IO.Path.DirectorySeparatorChar & Lista_NFe(c).ChaveAcesso & ".xml")
                        Catch ex As Exception
                            ' A failure on one row is recorded and the loop moves on, so the other
                            ' checked notes are still saved and every error is reported together
                            ' at the end.
                            Erros &= vbLf & "NF " & Lista_NFe(c).NumeroNF & ": " & ex.Message
                        End Try
                    End If
                Next c
                If Erros.Length > 0 Then
                    MsgBox("Ocorreu o seguinte erro salvando o XML:" & Erros, MsgBoxStyle.Information, "Aviso")
                ElseIf MsgBox("Arquivos XML gerados com sucesso em: " & Local & vbLf & vbLf & "Abrir Local do Arquivo ? ", MsgBoxStyle.YesNo, "Atenção") = vbYes Then
                    ' The "/," argument makes Explorer open the folder where the files were saved.
                    System.Diagnostics.Process.Start("explorer.exe", "/," & Local)
                End If
            End If
        Catch ex As Exception

        End Try
        ' Runs after the Try block even when an exception was caught, so the caption changed
        ' during the save loop is restored.
        Text = wCaption
    End Sub

    Private Sub Salva_Arquivo_XML(StrXML As String, Local As String)
        Try
            Dim ArquivoXML As New System.Xml.XmlDocument
            ' Text that is not valid XML makes LoadXml throw, so no file is written for that row
            ' and the caller shows the error once the other rows are saved.
            ArquivoXML.LoadXml(StrXML)
            ArquivoXML.Save(Local)
        Catch ex As Exception
            ' Rethrows so the caller's per-row handler records the message for this note.
            Throw
        End Try
    End Sub

    Private Sub OptSelecionarTodos_CheckedChanged(sender As Object, e As EventArgs) Handles OptSelecionarTodos.CheckedChanged
        Try
            For c = 0 To GridC.Rows.Count - 1
                ' Ticking or unticking the option sets the checkbox of every loaded row to match
                ' it.
                GridC.Rows(c).Cells(1).Value = OptSelecionarTodos.Checked
            Next c
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the key has 44 characters, the retrieval by key succeeds and returns
    ''' non-empty log text, and the header for Id is then updated with the downloaded XML and that
    ''' text. Any other outcome returns False.
    ''' </summary>
    Private Function BAIXA_XML_POR_ChaveAcesso(Id As Integer, _ChaveAcesso As String) As Boolean
        BAIXA_XML_POR_ChaveAcesso = False
        Try
            ' An NF-e access key has 44 characters; any other length returns False without a query
            ' or a message.
            If _ChaveAcesso.Length = 44 Then
                Dim ClNota As New Recepcao_NF_Entrada_Chave(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
                Dim XMLDocument As New System.Xml.XmlDocument
                Dim TextoLogErro As String = ""

                If ClNota.RecuperaXML_Entrada_Chave(_ChaveAcesso, "", XMLDocument, TextoLogErro) Then

                    If TextoLogErro.Length > 0 Then
                        'Atualiza o flag do evento gerado
                        Dim AdoCb As New BeltaRex.ADO.ADOCabecalhoNFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
                        AdoCb.Atualiza_Cabecalho_Evento(Id, XMLDocument.InnerXml, TextoLogErro)
                        BAIXA_XML_POR_ChaveAcesso = True
                    End If
                Else
                    MsgBox("Nota Fiscal não Encontrado pelo Evento.", MsgBoxStyle.Information, "Aviso")
                End If
            End If

        Catch ex As Exception

        End Try
    End Function

    Private Sub NF_TextChanged(sender As Object, e As EventArgs) Handles NF.TextChanged

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub
End Class
