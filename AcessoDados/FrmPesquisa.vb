''' <summary>
''' Searches the rows of a controller's DataSet for a value in a column the user picks, then moves
''' the controller to the matching row. Setting ClasseControle supplies the controller, takes its
''' DataSet and fills the column list. Choosing a column then sets the allowed match options and the
''' input mask from the column's type. The First, Previous and Next buttons adjust PonteiroPesquisa
''' and call EfetuaPesquisa, which scans table 0 from that pointer with LocalizaDados. On a hit it
''' stores the row in PonteiroPesquisa and ClControle.PosicaoRegistro and calls ExibeDados, while
''' AchouRegistro remembers whether any row matched since the column or value last changed.
''' </summary>
Public Class FrmPesquisa   ' Esta rotina efetua a pesquisa do registro 
    Dim ClControle As ControleFormulario
    Public WriteOnly Property ClasseControle() As ControleFormulario
        Set(ByVal value As ControleFormulario)
            ClControle = value
            ' This setter must run before the form loads, because Load reads ClControle.FormAtual
            ' and every search reads DataSet; carregaCampo comes last since it reads the
            ' controller's EstruturaTb.
            DataSet = ClControle.DataSete
            carregaCampo()
        End Set
    End Property
    ''' <summary>
    ''' Replaced by the controller's DataSet when ClasseControle is set; searches only ever read
    ''' Tables(0).
    ''' </summary>
    Dim DataSet As DataSet = New DataSet()
    ''' <summary>
    ''' Finds the EstruturaTb entry whose NomeExibir equals the chosen column, ignoring case, and
    ''' sets the options and mask from its Tipo: numeric, date and the named masked columns allow
    ''' only an exact match, while other columns allow all three options and default to starts-with.
    ''' </summary>
    Private Sub ConfiguraOpcaoPesquisa()
        Try
            Dim I As Short = 0
            With ClControle
                For I = 0 To UBound(.EstruturaTb)
                    If .EstruturaTb(I).NomeExibir.ToString.ToUpper = Me.CampoPesquisa.Text.ToUpper Then
                        Select Case .EstruturaTb(I).Tipo
                            Case "INT32", "DOUBLE", "DECIMAL"
                                Me.OptInicio.Enabled = False
                                Me.OptQualquerParte.Enabled = False
                                Me.OptIgual.Enabled = True
                                Me.OptIgual.Checked = True
                                Valor.Mask = ""
                            Case "DATETIME"
                                Me.OptInicio.Enabled = False
                                Me.OptQualquerParte.Enabled = False
                                Me.OptIgual.Enabled = True
                                Me.OptIgual.Checked = True
                                ' Date values are compared through Date.TryParse in LocalizaDados,
                                ' so a stored value that carries a time part can still match on
                                ' the date alone.
                                Valor.Mask = "99/99/99"
                            Case Else
                                Me.OptInicio.Enabled = False
                                Me.OptQualquerParte.Enabled = False
                                Me.OptIgual.Enabled = True
                                Me.OptIgual.Checked = True
                                ' Tipo matched neither a number nor a date, so the column's Nome
                                ' decides: a few names get fixed digit masks with exact matching,
                                ' and any other name becomes free text.
                                Select Case .EstruturaTb(I).Nome.ToUpper
                                    Case "CGC", "CNPJ"
                                        Valor.Mask = "99.999.999/9999-99"
                                    Case "CPF"
                                        Valor.Mask = "999.999.999-99"
                                    Case "CEP"
                                        Valor.Mask = "99999-999"
                                    Case Else
                                        Me.OptInicio.Enabled = True
                                        Me.OptQualquerParte.Enabled = True
                                        Me.OptIgual.Enabled = True
                                        Me.OptInicio.Checked = True
                                        Valor.Mask = ""
                                End Select

                        End Select
                    End If
                Next
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmPesquisa_KeyDown(ByVal sender As System.Object,
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Efetua o TAB quando presssionado o Enter
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If

    End Sub
    Private Sub FrmPesquisa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Requires ClControle to be set already; the caption is built from the current form's name
        ' in upper case.
        Me.Text = "Pesquisa de " & ClControle.FormAtual.Name.ToUpper
    End Sub
    ''' <summary>
    ''' Adds each EstruturaTb entry with a non-empty NomeExibir to the list and remembers the one
    ''' equal to CampoPadraoPesquisa, ignoring case. Items are appended without clearing, so each
    ''' call adds the columns again.
    ''' </summary>
    Public Sub carregaCampo()
        Dim CampoPadrao As String = ""
        Try

            Dim I As Short = 0
            With ClControle
                For I = 0 To UBound(.EstruturaTb)
                    If Len(.EstruturaTb(I).NomeExibir) > 0 Then
                        Me.CampoPesquisa.Items.Add(.EstruturaTb(I).NomeExibir)

                        If .EstruturaTb(I).NomeExibir.ToUpper = ClControle.CampoPadraoPesquisa.ToUpper Then
                            CampoPadrao = .EstruturaTb(I).NomeExibir
                        End If
                    End If
                Next
            End With
        Catch ex As Exception

        Finally
            ' Runs in Finally so the list text is set even if the loop fails; it stays empty when
            ' no entry matched the default.
            Me.CampoPesquisa.Text = CampoPadrao
        End Try

    End Sub
    ''' <summary>
    ''' Scans forward from PonteiroPesquisa when Direcao is positive and backward otherwise,
    ''' stopping at the first row LocalizaDados accepts. Example: with 10 rows and the pointer at 3,
    ''' a forward scan checks rows 3 through 9.
    ''' </summary>
    Sub EfetuaPesquisa(ByVal Direcao As Short)
        ' Esta rotuna efetua a pesquisa
        Dim I As Integer = 0          ' Esta variável tem a função de controle do laco da pesquisa
        Dim CampoPesquisar As String = ClControle.RetornaCampoPesquisa(CampoPesquisa.Text)
        ' This local flag covers only the current scan, while Me.AchouRegistro persists across
        ' scans so the message can tell no match at all from no further match.
        Dim AchouRegistro As Boolean = False
        Try
            If Direcao > 0 Then ' Efetua a pesquisa para frente 
                With DataSet.Tables(0)
                    ' If the pointer is already past the last row, the loop runs zero times and
                    ' the scan reports no hit.
                    For I = PonteiroPesquisa To .Rows.Count - 1

                        If LocalizaDados(.Rows(I).Item(CampoPesquisar).ToString) = True Then
                            AchouRegistro = True
                            Me.AchouRegistro = True
                            Exit For
                        End If
                    Next
                End With
            Else ' Efetua a pequisa para trás 
                With DataSet.Tables(0)
                    ' A pointer of -1, which CmdAnterior produces from 0, makes this loop run zero
                    ' times.
                    For I = PonteiroPesquisa To 0 Step -1

                        If LocalizaDados(.Rows(I).Item(CampoPesquisar).ToString) = True Then
                            AchouRegistro = True
                            Me.AchouRegistro = True
                            Exit For
                        End If
                    Next
                End With
            End If
            If AchouRegistro = True Then
                ' Storing the hit row lets the next Previous or Next click start one row away, so
                ' the same row is not found again.
                PonteiroPesquisa = I
                ClControle.PosicaoRegistro = I
                ClControle.ExibeDados()
            Else
                ' An earlier hit with the same column and value means the matches have run out in
                ' this direction rather than never existing.
                If Me.AchouRegistro = False Then ' Não achou com este critério 
                    MsgBox("Não foi encontrado registro com este critério.", vbInformation + vbOKOnly, "Aviso")
                Else
                    MsgBox("Não existe mais registro com este critério.", vbInformation + vbOKOnly, "Aviso")
                End If

            End If
        Catch Exp As Exception
            MsgBox(Exp.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Compares a row value with the typed text, ignoring case, by the checked option: starts-with,
    ''' any part through InStr, or the whole string, with Date columns falling back to comparing
    ''' parsed dates.
    ''' </summary>
    Private Function LocalizaDados(ByVal ValorPesquisado As String) As Boolean
        Dim CampoPesquisar As String = ClControle.RetornaCampoPesquisa(CampoPesquisa.Text)
        Dim ValorPesquisar As String = Valor.Text
        LocalizaDados = False
        If Me.OptInicio.Checked = True Then
            ' Takes as many leading characters as were typed, so typing "jo" matches "JOANA"
            ' because Mid gives "JO"; empty text matches every row here and with InStr.
            If Mid(ValorPesquisado.ToUpper, 1, ValorPesquisar.Length) = ValorPesquisar.ToUpper Then
                LocalizaDados = True
            End If
        End If
        If Me.OptQualquerParte.Checked = True Then
            If InStr(ValorPesquisado.ToUpper, ValorPesquisar.ToUpper) <> 0 Then
                LocalizaDados = True
            End If
        End If
        If Me.OptIgual.Checked = True Then
            If ValorPesquisado.ToUpper = ValorPesquisar.ToUpper Then
                LocalizaDados = True
            ElseIf DataSet.Tables(0).Columns(CampoPesquisar).DataType Is GetType(Date) Then
                Dim DataCampo As Date
                Dim DataValor As Date
                If Date.TryParse(ValorPesquisado, DataCampo) AndAlso Date.TryParse(ValorPesquisar, DataValor) AndAlso DataCampo.Date = DataValor.Date Then
                    LocalizaDados = True
                End If
            End If
        End If

    End Function
    Private Sub CmdPrimeiro_Click(sender As Object, e As EventArgs) Handles CmdPrimeiro.Click
        ' First always restarts a forward scan from row 0.
        PonteiroPesquisa = 0
        ' Direcao = 1    Primeiro 

        Call EfetuaPesquisa(1)
    End Sub

    Private Sub CmdAnterior_Click(sender As Object, e As EventArgs) Handles CmdAnterior.Click
        ' Clamping before the decrement keeps the pointer at -1 or above; after a hit at row 5 the
        ' backward scan starts at row 4.
        If PonteiroPesquisa < 0 Then
            PonteiroPesquisa = 0
        End If
        PonteiroPesquisa -= 1 ' Efetua a pesquisa para trás Direcao = 0   Anterior 
        Call EfetuaPesquisa(0)
    End Sub

    Private Sub CmdSeguinte_Click(sender As Object, e As EventArgs) Handles CmdSeguinte.Click
        ' Capping at the controller's last position before the increment keeps the start at most
        ' one past it, so a scan after the final match finds nothing and shows the no-more
        ' message.
        If PonteiroPesquisa > ClControle.PosicaoUltimoRegistro Then
            PonteiroPesquisa = ClControle.PosicaoUltimoRegistro
        End If
        ' Efetua a pesquisa para frente 
        PonteiroPesquisa += 1
        ' Direcao = 2  Seguinte  
        Call EfetuaPesquisa(2)
    End Sub

    Private Sub CampoPesquisa_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CampoPesquisa.SelectedIndexChanged
        ' Changing the column clears the memory of earlier hits, so a failed search reports no
        ' match rather than no more.
        AchouRegistro = False
    End Sub

    Private Sub Valor_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles Valor.MaskInputRejected
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Try
            Close()
        Catch ex As Exception

        End Try
    End Sub
    Private PonteiroPesquisa As Integer = 0  ' Determina o registro atual que vai ser pesquisado
    Private AchouRegistro As Boolean = False
    Private Sub Valor_TextChanged(sender As Object, e As EventArgs) Handles Valor.TextChanged
        Try
            ' A new search value likewise clears the memory of earlier hits.
            AchouRegistro = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CampoPesquisa_SelectedValueChanged(sender As Object, e As EventArgs) Handles CampoPesquisa.SelectedValueChanged
        ' Reapplies options and mask for whichever column is now selected.
        Call ConfiguraOpcaoPesquisa()
    End Sub

    Private Sub CampoPesquisa_TextChanged(sender As Object, e As EventArgs) Handles CampoPesquisa.TextChanged
    End Sub
End Class
