' A Windows Forms test screen takes a typed CNPJ, runs it through
' ValidadorCNPJAlfanumerico.Normalizar, and then passes the normalized text to
' UtilNFe.AcertaCamposNumero, UtilNFe.FormatarCNPJAlfanumerico and
' ValidadorCNPJAlfanumerico.AceitarAmbosFormatos. Each result is shown in a read-only box. The
' constructor builds the whole layout in code. The Testar click handler drives each test and hands
' every message to AdicionarLog, which writes both the scrolling log and the status label. A
' counter numbers each 14-character test until Limpar resets it. ExecutarCasosTesteProntos replays
' a fixed list of inputs by filling the entry box and calling the click handler directly.
Imports System.Windows.Forms
Imports BeltaRex
Imports BeltaRex.CytanexPersistencia

''' <summary>
''' Form Simples para Testar CNPJ Alfanumérico
''' Permite testes manuais e automatizados
''' </summary>
Public Partial Class FrmTesterCNPJAlfanumerico
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sequence number shown as [n] in the log; only tests that pass the 14-character length check
    ''' increase it.
    ''' </summary>
    Private iResultados As Integer = 0

    ''' <summary>
    ''' ConfigurarUI sets properties on the txt, chk, btn, lst and lblResultado fields without
    ''' creating them, so those fields must already hold instances when the constructor runs.
    ''' </summary>
    Public Sub New()
        Me.Text = "✅ TESTE: CNPJ Alfanumérico - Fase 5"
        Me.Size = New System.Drawing.Size(800, 600)
        Me.StartPosition = FormStartPosition.CenterScreen

        ConfigurarUI()
    End Sub

#Region "Configuração UI"

    ''' <summary>
    ''' Every control is placed by absolute pixel position on the fixed 800x600 form, with the
    ''' result rows 30 pixels apart at y 90, 120 and 150; the captions are local labels reachable
    ''' only through Controls.
    ''' </summary>
    Private Sub ConfigurarUI()
        ' Label Entrada
        Dim lblEntrada As New Label
        lblEntrada.Text = "📝 ENTRADA (Teste Manual)"
        lblEntrada.Location = New System.Drawing.Point(10, 10)
        lblEntrada.Font = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
        Me.Controls.Add(lblEntrada)

        ' TextBox Entrada
        txtEntrada.Location = New System.Drawing.Point(10, 35)
        txtEntrada.Size = New System.Drawing.Size(300, 20)
        Me.Controls.Add(txtEntrada)

        ' Label Resultado
        Dim lblResultadoLabel As New Label
        lblResultadoLabel.Text = "📊 RESULTADOS"
        lblResultadoLabel.Location = New System.Drawing.Point(10, 65)
        lblResultadoLabel.Font = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
        Me.Controls.Add(lblResultadoLabel)

        ' Label: Normalizado
        Dim lblLblNormalizado As New Label
        lblLblNormalizado.Text = "Normalizado:"
        lblLblNormalizado.Location = New System.Drawing.Point(10, 90)
        Me.Controls.Add(lblLblNormalizado)

        ' TextBox: Normalizado
        txtNormalizado.Location = New System.Drawing.Point(100, 90)
        txtNormalizado.Size = New System.Drawing.Size(200, 20)
        txtNormalizado.ReadOnly = True
        Me.Controls.Add(txtNormalizado)

        ' Label: Dígitos
        Dim lblLblDigitos As New Label
        lblLblDigitos.Text = "Dígitos:"
        lblLblDigitos.Location = New System.Drawing.Point(10, 120)
        Me.Controls.Add(lblLblDigitos)

        ' TextBox: Dígitos
        txtDigitos.Location = New System.Drawing.Point(100, 120)
        txtDigitos.Size = New System.Drawing.Size(200, 20)
        txtDigitos.ReadOnly = True
        Me.Controls.Add(txtDigitos)

        ' Label: Formatado
        Dim lblLblFormatado As New Label
        lblLblFormatado.Text = "Formatado:"
        lblLblFormatado.Location = New System.Drawing.Point(10, 150)
        Me.Controls.Add(lblLblFormatado)

        ' TextBox: Formatado
        txtFormatado.Location = New System.Drawing.Point(100, 150)
        txtFormatado.Size = New System.Drawing.Size(200, 20)
        txtFormatado.ReadOnly = True
        Me.Controls.Add(txtFormatado)

        ' CheckBox: Válido
        chkValido.Text = "Válido ✓"
        chkValido.Location = New System.Drawing.Point(10, 180)
        chkValido.Enabled = False
        Me.Controls.Add(chkValido)

        ' Label Componente
        Dim lblComponente As New Label
        lblComponente.Text = "🧩 TESTE COMPONENTE TextBoxCNPJ"
        lblComponente.Location = New System.Drawing.Point(10, 220)
        lblComponente.Font = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
        Me.Controls.Add(lblComponente)

        ' Label: TextBoxCNPJ
        Dim lblLblComponente As New Label
        lblLblComponente.Text = "TextBoxCNPJ:"
        lblLblComponente.Location = New System.Drawing.Point(10, 245)
        Me.Controls.Add(lblLblComponente)

        ' TextBoxCNPJ
        txtBoxCNPJ.Location = New System.Drawing.Point(100, 245)
        txtBoxCNPJ.Size = New System.Drawing.Size(200, 20)
        Me.Controls.Add(txtBoxCNPJ)

        ' Botões
        btnTestar.Text = "🧪 Testar"
        btnTestar.Location = New System.Drawing.Point(10, 280)
        btnTestar.Size = New System.Drawing.Size(80, 30)
        Me.Controls.Add(btnTestar)

        btnLimpar.Text = "🗑️ Limpar"
        btnLimpar.Location = New System.Drawing.Point(100, 280)
        btnLimpar.Size = New System.Drawing.Size(80, 30)
        Me.Controls.Add(btnLimpar)

        ' Label Log
        Dim lblLog As New Label
        lblLog.Text = "📋 LOG DE TESTES"
        lblLog.Location = New System.Drawing.Point(10, 320)
        lblLog.Font = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
        Me.Controls.Add(lblLog)

        ' ListBox
        lstResultados.Location = New System.Drawing.Point(10, 345)
        lstResultados.Size = New System.Drawing.Size(770, 200)
        lstResultados.Font = New System.Drawing.Font("Courier New", 9)
        Me.Controls.Add(lstResultados)

        ' Label Status
        lblResultado.Text = "Status: Pronto"
        lblResultado.Location = New System.Drawing.Point(10, 555)
        lblResultado.Size = New System.Drawing.Size(770, 30)
        lblResultado.ForeColor = System.Drawing.Color.Blue
        Me.Controls.Add(lblResultado)

    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' An entry that is empty after trimming is rejected before any conversion, so the result boxes
    ''' keep their earlier values.
    ''' </summary>
    Private Sub btnTestar_Click(sender As Object, e As EventArgs) Handles btnTestar.Click
        Try
            Dim entrada As String = txtEntrada.Text.Trim()

            If String.IsNullOrEmpty(entrada) Then
                AdicionarLog("❌ ERRO: Digite um CNPJ para testar", System.Drawing.Color.Red)
                Return
            End If

            ' ✅ TESTE 1: Validador (Normalizar + Digitos + Formato + Validação)
            Dim normalizado As String = ValidadorCNPJAlfanumerico.Normalizar(entrada)
            ' All three follow-up calls take the normalized text, not the raw entry, so they see
            ' the same input the validator sees.
            Dim digitos As String = UtilNFe.AcertaCamposNumero(normalizado)
            Dim formatado As String = UtilNFe.FormatarCNPJAlfanumerico(normalizado)
            Dim valido As Boolean = ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(normalizado)

            ' Exibir resultados
            txtNormalizado.Text = normalizado
            txtDigitos.Text = digitos
            txtFormatado.Text = formatado
            chkValido.Checked = valido

            ' Validar como tamanho
            If normalizado.Length <> 14 Then
                AdicionarLog($"⚠️ Aviso: Comprimento inválido ({normalizado.Length} caracteres)", System.Drawing.Color.Orange)
                chkValido.Checked = False
                Return
            End If

            ' ✅ TESTE 2: Log de resultado
            iResultados += 1
            Dim statusAcao As String = If(valido, "✅ VÁLIDO", "❌ INVÁLIDO")
            AdicionarLog($"[{iResultados}] {statusAcao}: {entrada} → {formatado}", If(valido, System.Drawing.Color.Green, System.Drawing.Color.Red))

            ' ✅ TESTE 3: Também testar via componente
            AdicionarLog($"   TextBoxCNPJ.IsValid = {txtBoxCNPJ.IsValid}", System.Drawing.Color.Blue)

        Catch ex As Exception
            ' Any exception from the calls above is caught here, leaving the boxes already filled
            ' in this run as they were.
            AdicionarLog($"❌ EXCEÇÃO: {ex.Message}", System.Drawing.Color.Red)
        End Try
    End Sub

    Private Sub btnLimpar_Click(sender As Object, e As EventArgs) Handles btnLimpar.Click
        txtEntrada.Clear()
        txtNormalizado.Clear()
        txtDigitos.Clear()
        txtFormatado.Clear()
        chkValido.Checked = False
        txtBoxCNPJ.Limpar()
        lstResultados.Items.Clear()
        ' The counter restarts, so the next logged test is numbered [1] again.
        iResultados = 0
        lblResultado.Text = "Status: Pronto"
        lblResultado.ForeColor = System.Drawing.Color.Blue
        txtEntrada.Focus()
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' The ListBox stores plain strings, so the color affects only the status label; the log line
    ''' gets a 24-hour timestamp, for example "14:05:09 message".
    ''' </summary>
    Private Sub AdicionarLog(pMensagem As String, pCor As Color)
        Dim mensagemCompleta As String = $"{Format(Now(), "HH:mm:ss")} {pMensagem}"

        lstResultados.Items.Add(mensagemCompleta)
        ' Setting TopIndex to the last index keeps the newest entry in view.
        lstResultados.TopIndex = lstResultados.Items.Count - 1

        ' Atualizar cor do label de status
        lblResultado.Text = pMensagem
        lblResultado.ForeColor = pCor
    End Sub


    ''' <summary>
    ''' Each case goes through the same path as a manual click; the empty string takes the "digite
    ''' um CNPJ" branch, and inputs whose normalized length is not 14 take the length warning.
    ''' </summary>
    Private Sub ExecutarCasosTesteProntos()
        ' ✅ TESTE 4: Executar testes automáticos com casos prontos
        Dim casosTeste As New List(Of String) From {
            "11.222.333/0001-81",
            "11222333000181",
            "AA.222.333/0001-81",
            "AA222333000181",
            "aa.222.333/0001-81",
            "11.222.333/0001-8",
            ""
        }

        For Each caso As String In casosTeste
            txtEntrada.Text = caso
            ' The handler never reads sender or e, so passing Nothing works.
            btnTestar_Click(Nothing, Nothing)
            ' Lets the list and status label repaint between cases, since the loop runs on the UI
            ' thread.
            Application.DoEvents()  ' Atualizar UI entre testes
        Next
    End Sub

#End Region

End Class
