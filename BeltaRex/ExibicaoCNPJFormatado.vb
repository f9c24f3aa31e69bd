''' <summary>
''' Validates and formats CNPJ/CGC values, numeric or alphanumeric, for WinForms text boxes, labels,
''' grids and message boxes. The methods share one path: trim the input, normalize it with
''' ValidadorCNPJAlfanumerico.Normalizar, check it with AceitarAmbosFormatos, and call
''' UtilNFe.FormatarCNPJAlfanumerico only when the check passes. Null or empty input is answered
''' before normalizing. Exceptions raised by the helpers are turned into an empty string, False,
''' error text or red colors instead of reaching the caller. No state is kept; every member is
''' shared.
''' </summary>
Public Class ExibicaoCNPJFormatado

    ' ----- FUNÇÕES DE APOIO -----
    Public Shared Function ValidarEFormatar(pCNPJ As String) As String
        If String.IsNullOrEmpty(pCNPJ) Then Return ""

        Try
            ' Trimming first means leading or trailing spaces never reach the validator. An empty
            ' result stands for empty input, invalid input and a failure alike, so callers cannot
            ' tell these apart.
            Dim normalizado As String = ValidadorCNPJAlfanumerico.Normalizar(pCNPJ.Trim())

            If ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(normalizado) Then
                Return UtilNFe.FormatarCNPJAlfanumerico(normalizado)
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Verifica se um CNPJ/CGC é válido (aceita numérico e alfanumérico)
    ''' </summary>
    ''' <param name="pCNPJ">CNPJ/CGC a ser validado</param>
    ''' <returns>True se for válido, False caso contrário</returns>
    Public Shared Function EhValido(pCNPJ As String) As Boolean
        If String.IsNullOrEmpty(pCNPJ) Then Return False

        Try
            Dim normalizado As String = ValidadorCNPJAlfanumerico.Normalizar(pCNPJ.Trim())
            Return ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(normalizado)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Retorna mensagem detalhada sobre a validade do CNPJ/CGC
    ''' </summary>
    Public Shared Function ObterMensagemValidacao(pCNPJ As String) As String
        If String.IsNullOrEmpty(pCNPJ) Then Return "CNPJ/CGC não informado"

        Try
            Dim normalizado As String = ValidadorCNPJAlfanumerico.Normalizar(pCNPJ.Trim())

            ' Length is checked before the validator runs, so a value that normalizes to 13
            ' characters gets the incomplete message without AceitarAmbosFormatos being called.
            ' The final message about forbidden characters is reached only by values of exactly 14
            ' characters.
            If normalizado.Length < 14 Then
                Return "CNPJ/CGC incompleto (mínimo 14 caracteres)"
            ElseIf normalizado.Length > 14 Then
                Return "CNPJ/CGC muito longo (máximo 14 caracteres)"
            ElseIf ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(normalizado) Then
                Return "✅ CNPJ/CGC válido"
            Else
                Return "❌ CNPJ/CGC inválido - caracteres não permitidos"
            End If
        Catch ex As Exception
            ' This is the only method here that passes the exception's own message back to the
            ' caller.
            Return "❌ Erro ao validar CNPJ/CGC: " & ex.Message
        End Try
    End Function

    ' ----- MÉTODO PARA TEXTBOX COM FEEDBACK VISUAL -----
    Public Shared Sub AtualizarTextBoxComValidacao(txtCNPJ As TextBox)
        ' An empty box only gets its background reset; ForeColor keeps whatever an earlier call
        ' set.
        If String.IsNullOrEmpty(txtCNPJ.Text) Then
            txtCNPJ.BackColor = SystemColors.Window
            Return
        End If

        Try
            Dim normalizado As String = ValidadorCNPJAlfanumerico.Normalizar(txtCNPJ.Text.Trim())

            If ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(normalizado) Then
                ' On a valid value the user's text is replaced by its formatted form, which raises
                ' the box's TextChanged event. An invalid value is left unchanged so the user can
                ' correct it.
                txtCNPJ.Text = UtilNFe.FormatarCNPJAlfanumerico(normalizado)
                txtCNPJ.BackColor = Color.LightGreen
                txtCNPJ.ForeColor = Color.DarkGreen
            Else
                txtCNPJ.BackColor = Color.LightCoral
                txtCNPJ.ForeColor = Color.DarkRed
            End If
        Catch
            ' On an exception only the background changes; the text color stays as it was before
            ' the call.
            txtCNPJ.BackColor = Color.LightCoral
        End Try
    End Sub

    ' ----- MÉTODO PARA LABEL (EXIBIÇÃO) -----
    Public Shared Sub AtualizarLabelComValidacao(lblCNPJ As Label, pCNPJ As String)
        If String.IsNullOrEmpty(pCNPJ) Then
            lblCNPJ.Text = "(CNPJ/CGC não informado)"
            lblCNPJ.ForeColor = Color.Gray
            Return
        End If

        Try
            Dim normalizado As String = ValidadorCNPJAlfanumerico.Normalizar(pCNPJ.Trim())

            If ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(normalizado) Then
                lblCNPJ.Text = "✅ " & UtilNFe.FormatarCNPJAlfanumerico(normalizado)
                lblCNPJ.ForeColor = Color.DarkGreen
            Else
                lblCNPJ.Text = "❌ CNPJ/CGC inválido"
                lblCNPJ.ForeColor = Color.DarkRed
            End If
        Catch ex As Exception
            lblCNPJ.Text = "❌ Erro ao validar"
            lblCNPJ.ForeColor = Color.DarkRed
        End Try
    End Sub

    ' ----- MÉTODO PARA VALIDAÇÃO COM MENSAGEM -----
    Public Shared Function ValidarComFeedback(pCNPJ As String, Optional pMostrarErro As Boolean = True) As String
        ' With pMostrarErro False the same checks run silently, and an empty return is the only
        ' sign of failure.
        If String.IsNullOrEmpty(pCNPJ) Then
            If pMostrarErro Then
                MessageBox.Show("CNPJ/CGC é obrigatório", "Validação",
                               MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Return ""
        End If

        Try
            Dim normalizado As String = ValidadorCNPJAlfanumerico.Normalizar(pCNPJ.Trim())

            If Not ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(normalizado) Then
                If pMostrarErro Then
                    MessageBox.Show("CNPJ/CGC inválido!" & vbCrLf & vbCrLf &
                                   "Formatos aceitos:" & vbCrLf &
                                   "• Numérico: 11.222.333/0001-81" & vbCrLf &
                                   "• Alfanumérico: AA.222.333/0001-81",
                                   "Validação", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Return ""
            End If

            ' Success is the only path that returns a non-empty string, so the formatted value
            ' doubles as the validity flag.
            Return UtilNFe.FormatarCNPJAlfanumerico(normalizado)

        Catch ex As Exception
            If pMostrarErro Then
                MessageBox.Show("Erro ao validar CNPJ/CGC: " & ex.Message, "Erro",
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return ""
        End Try
    End Function

    ' ----- MÉTODO ESPECÍFICO PARA GRID -----
    Public Shared Sub FormatarCNPJsNoGrid(dgvGrid As DataGridView, pColunaCNPJ As Integer)
        Try
            For Each row As DataGridViewRow In dgvGrid.Rows
                ' Cells holding Nothing are skipped. A DBNull value converts to an empty string,
                ' fails EhValido, and is colored red.
                If Not row.Cells(pColunaCNPJ).Value Is Nothing Then
                    Dim CNPJ As String = row.Cells(pColunaCNPJ).Value.ToString()
                    ' A valid cell is normalized and validated twice, once by EhValido and again
                    ' inside ValidarEFormatar, before its value is replaced with the formatted
                    ' text. Invalid cells keep their original value and only turn red.
                    If EhValido(CNPJ) Then
                        row.Cells(pColunaCNPJ).Value = ValidarEFormatar(CNPJ)
                        row.Cells(pColunaCNPJ).Style.ForeColor = Color.DarkGreen
                    Else
                        row.Cells(pColunaCNPJ).Style.ForeColor = Color.DarkRed
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception, such as a column index outside the row, stops the loop. Rows already
            ' processed keep their new values and colors.
            MessageBox.Show("Erro ao formatar CNPJs: " & ex.Message)
        End Try
    End Sub

End Class
