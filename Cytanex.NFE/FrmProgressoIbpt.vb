' Modal dialog that runs an NCM table update from the IBPT service and reports its progress. When
' the form is first shown, Iniciar runs the update on the UI thread. The update calls back into
' Andamento with progress, and Andamento pumps messages so the Cancel button can still be clicked.
' That click sets _cancelado, which the update reads through a function it was given. The result
' is stored in Resultado and the dialog closes itself. Executar wraps this flow, and
' TextoResultado turns the outcome into a message for the operator.
Option Strict On
Option Explicit On

Imports ComunicaoSefaz

''' <summary>
''' Acompanha o <see cref="AtualizadorNcmIbpt"/> com barra de andamento
''' e botão de cancelar.
''' </summary>
Public Class FrmProgressoIbpt
    Inherits Form

    Private ReadOnly _atualizador As AtualizadorNcmIbpt
    Private ReadOnly _uf As String
    Private ReadOnly _lblAndamento As New Label
    Private ReadOnly _lblNcm As New Label
    Private ReadOnly _barra As New ProgressBar
    Private ReadOnly _btnCancelar As New Button
    Private _cancelado As Boolean
    Private _iniciou As Boolean

    ''' <summary>
    ''' Stays Nothing until Iniciar finishes; TextoResultado accepts Nothing.
    ''' </summary>
    Public Property Resultado As ResultadoAtualizacaoIbpt

    ''' <summary>
    ''' Roda a atualização e devolve o que aconteceu. Modal sobre o
    ''' dono.
    ''' </summary>
    Public Shared Function Executar(dono As IWin32Window, token As String,
                                    cnpj As String, uf As String) As ResultadoAtualizacaoIbpt
        Using tela As New FrmProgressoIbpt(
            New AtualizadorNcmIbpt(New ClienteIbpt(token, cnpj), New RepositorioNcmBanco),
            uf)
            tela.ShowDialog(dono)
            ' Read inside the Using block, before the form is disposed.
            Return tela.Resultado
        End Using
    End Function

    Public Sub New(atualizador As AtualizadorNcmIbpt, uf As String)
        _atualizador = atualizador
        _uf = uf

        Text = "Atualizando tabela de NCM"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        ' With no close box in the title bar, the normal way out is Iniciar's own Close once the
        ' update returns.
        ControlBox = False
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(520, 170)
        BackColor = Color.FromArgb(250, 251, 252)
        Font = New Font("Segoe UI", 11)

        _lblAndamento.SetBounds(20, 18, 480, 26)
        _lblAndamento.Text = "Consultando o De Olho no Imposto..."
        _lblAndamento.Font = New Font("Segoe UI", 11, FontStyle.Bold)
        _lblNcm.SetBounds(20, 48, 480, 22)
        _lblNcm.ForeColor = Color.FromArgb(96, 125, 139)
        _barra.SetBounds(20, 78, 480, 20)
        _btnCancelar.SetBounds(370, 116, 130, 34)
        _btnCancelar.Text = "Cancelar"
        _btnCancelar.FlatStyle = FlatStyle.Flat
        _btnCancelar.BackColor = Color.White
        _btnCancelar.ForeColor = Color.FromArgb(69, 90, 100)
        _btnCancelar.Font = New Font("Segoe UI", 10)
        _btnCancelar.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)
        Controls.AddRange(New Control() {_lblAndamento, _lblNcm, _barra, _btnCancelar})

        ' The click handler only raises a flag, and it runs only while Andamento's DoEvents is
        ' pumping messages. The update decides when to stop.
        AddHandler _btnCancelar.Click,
            Sub(s, e)
                _cancelado = True
                _btnCancelar.Enabled = False
                _lblAndamento.Text = "Cancelando..."
            End Sub
        ' Starting on Shown, rather than in the constructor, lets the dialog appear before the
        ' blocking work begins.
        AddHandler Shown, AddressOf Iniciar
    End Sub

    Private Sub Iniciar(sender As Object, e As EventArgs)
        ' Keeps the update from running twice if Shown is raised again.
        If _iniciou Then Return
        _iniciou = True
        Try
            Resultado = _atualizador.Atualizar(_uf, AddressOf Andamento, Function() _cancelado)
        Catch ex As Exception
            ' Turns an unexpected exception into a result with a message, so the caller still gets
            ' something to show.
            Resultado = New ResultadoAtualizacaoIbpt With {.Mensagem = "Erro inesperado: " & ex.Message}
        End Try
        Close()
    End Sub

    Private Sub Andamento(feitos As Integer, total As Integer, ncm As String)
        ' Maximum is kept at least 1 and Value is clamped to it, because a ProgressBar throws when
        ' Value is out of range. For example, total 0 and feitos 0 gives Maximum 1 and Value 0.
        _barra.Maximum = Math.Max(total, 1)
        _barra.Value = Math.Min(feitos, _barra.Maximum)
        ' An empty NCM signals the saving phase. The code assumes ncm is never Nothing.
        _lblNcm.Text = If(ncm.Length > 0,
                          "NCM " & ncm & "  (" & feitos & " de " & total & ")",
                          "Gravando...")
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Resumo para o operador, sem jargão: o que foi feito e o que
    ''' ficou pendente por decisão dele.
    ''' </summary>
    Public Shared Function TextoResultado(r As ResultadoAtualizacaoIbpt) As String
        ' The checks run in order: not run, cancelled, access denied, error message, then the
        ' success summary. An earlier case hides the later ones.
        If r Is Nothing Then Return "A atualização não foi executada."
        If r.Cancelado Then Return "Atualização cancelada. A tabela não foi alterada."
        If r.AcessoNegado Then
            Return "O De Olho no Imposto recusou o acesso:" & vbCrLf &
                   r.Mensagem & vbCrLf & vbCrLf &
                   "A tabela não foi alterada. Confira o token e o CNPJ na tela de atualização."
        End If

        ' A nonempty Mensagem is treated as an error. The wording depends on whether some NCMs
        ' were already updated.
        If r.Mensagem.Length > 0 Then
            Return r.Mensagem & vbCrLf & vbCrLf &
                   "A tabela " & If(r.Atualizados > 0, "foi atualizada só em parte.", "não foi alterada.")
        End If

        ' The version and end date are added only when present; the count is shown with digit
        ' grouping.
        Dim msg = r.Atualizados.ToString("#,##0") & " NCM(s) atualizado(s)" &
                  If(r.Versao.Length > 0, ", versão " & r.Versao, "") &
                  If(r.VigenciaFim.HasValue, ", vigência até " & Format(r.VigenciaFim.Value, "dd/MM/yyyy"), "") & "."
        If r.NaoEncontrados.Count > 0 Then
            ' At most eight codes are listed. With 10 codes not found, the first eight appear,
            ' followed by "e outros.".
            msg &= vbCrLf & r.NaoEncontrados.Count & " NCM(s) não existem na tabela do IBPT: " &
                   String.Join(", ", r.NaoEncontrados.Take(8)) &
                   If(r.NaoEncontrados.Count > 8, " e outros.", ".") &
                   vbCrLf & "Confira o NCM desses produtos."
        End If
        ' Failed queries are reported only as a count.
        If r.Falhas.Count > 0 Then
            msg &= vbCrLf & r.Falhas.Count &
                   " consulta(s) falharam e ficaram como estavam."
        End If
        Return msg
    End Function

End Class
