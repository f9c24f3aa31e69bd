Imports System.Security.Cryptography.X509Certificates
Imports ComunicaoSefaz
Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' Consulta pelo CNPJ o cadastro do contribuinte em todas as UFs.
'''
''' <para>Quando aberta a partir de um cadastro de cliente (com CNPJ e a sua
'''  entidade), a lista ganha a opção de aplicar a linha escolhida nesse cadastro:
'''  a tela confirma o que muda e grava os campos. Sem essa entidade a tela só
'''  consulta.</para>
'''
''' <para>Para conferência, a consulta na SEFAZ pode ser confrontada com os dados
'''  da Receita Federal, que entram na lista como uma linha à parte
'''  (<see cref="UfReceita"/>). Os dados chegam pelo <see cref="ConsultaReceita"/>.
'''  A pesquisa na Receita é ação separada e manual.</para>
''' </summary>
Public Class FrmConsultaCadastroSefaz
    Inherits System.Windows.Forms.Form

    Private ReadOnly _txtCnpj As New TextBox
    Private ReadOnly _cboUF As New ComboBox
    Private ReadOnly _btnConsultar As New Button
    Private ReadOnly _btnReceita As New Button

    ''' <summary>
    ''' Valor da UF que identifica a linha com os dados da Receita Federal.
    ''' </summary>
    Public Const UfReceita As String = "Receita"

    ''' <summary>
    ''' Pesquisa o cadastro do contribuinte pelo CNPJ na Receita Federal; a lista
    ''' pode voltar vazia. Só é chamada na ação manual de
    ''' <see cref="PesquisarReceita"/>.
    ''' </summary>
    Public Property ConsultaReceita As Func(Of String, List(Of Percistencia.Cliente)) =
        Function(cnpj) New ConsultarCNPJ().Sefaz_Dados_Pessoa_Juridica(cnpj)

    Private ReadOnly _painelConclusao As New Panel
    Private ReadOnly _lblResumo As New Label
    Private ReadOnly _lblExplicacao As New Label
    Private ReadOnly _grade As New DataGridView

    Private ReadOnly _conferencia As ConferenciaCadastroSefaz
    Private ReadOnly _provedor As ProvedorCertificadoSefaz
    Private _cnpjEmpresa As String = ""
    Private _resultados As List(Of ResultadoConsultaUF) = New List(Of ResultadoConsultaUF)

    ' Cliente em que se aplica uma linha da lista (Nothing: a tela só consulta).
    Private _clienteAtual As Percistencia.Cliente
    Private _aoAplicar As Action(Of Percistencia.Cliente, IEnumerable(Of String))
    Public Sub New()
        _provedor = New ProvedorCertificadoSefaz(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        _conferencia = New ConferenciaCadastroSefaz(_provedor)
        MontaTela()
    End Sub

    ''' <param name="cnpjInicial">CNPJ já digitado, se houver.</param>
    ''' <param name="clienteAtual">Cliente aberto cujo CNPJ é o desta consulta.
    '''   Quando informado, destrava a ação de aplicar em uma linha da lista;
    '''   Nothing mantém a tela só de consulta.</param>
    ''' <param name="aoAplicar">Avisa o programa de origem, depois de gravado, com o
    '''   cliente alterado e os campos aplicados. Opcional.</param>
    Public Sub New(cnpjInicial As String, clienteAtual As Percistencia.Cliente, Optional aoAplicar As Action(Of Percistencia.Cliente, IEnumerable(Of String)) = Nothing)
        Me.New()
        _txtCnpj.Text = cnpjInicial
        _clienteAtual = clienteAtual
        _aoAplicar = aoAplicar
        ' Um cadastro com CNPJ não muda esse CNPJ — a consulta não deve trocar
        ' de cliente por um erro de digitação.
        If _clienteAtual IsNot Nothing Then _txtCnpj.ReadOnly = True
        ' This must run after _clienteAtual is set, since the column depends on it.
        AdicionaColunaAplicar()
        AddHandler Me.Shown, Sub(s, e)
                                 ' Both Shown handlers run in the order they were added. The one
                                 ' from MontaTela comes first, so VerificaCertificado can disable
                                 ' the button before this check, and the automatic query is
                                 ' skipped when there is no certificate.
                                 If _btnConsultar.Enabled Then ConsultarAsync(Nothing, EventArgs.Empty)
                             End Sub
    End Sub

    ''' <summary>
    ''' Monta as linhas da grade, em ordem alfabética pela UF.
    ''' </summary>
    Public Shared Function Linhas(resultados As IList(Of ResultadoConsultaUF)) As List(Of LinhaConsultaUF)
        Dim lista As New List(Of LinhaConsultaUF)
        For Each r In resultados.OrderBy(Function(x) x.UF)
            ' Only the first registration of each UF is shown. A Nothing or empty list leaves IE,
            ' name, address and town blank.
            Dim inscricao As InscricaoSefaz = If(r.Inscricoes IsNot Nothing AndAlso r.Inscricoes.Count > 0, r.Inscricoes(0), Nothing)
            Dim endereco As EnderecoCadastroSefaz = inscricao?.Endereco
            lista.Add(New LinhaConsultaUF With {
                .UF = r.UF,
                .Situacao = TextoSituacao(r.Status),
                .Codigo = r.cStat,
                .Motivo = r.xMotivo,
                .IE = If(inscricao IsNot Nothing, inscricao.IE, ""),
                .SituacaoIE = If(inscricao Is Nothing, "", If(inscricao.cSit = "1", "Habilitada", "Não habilitada")),
                .Nome = If(inscricao IsNot Nothing, inscricao.xNome, ""),
                .Fantasia = If(inscricao IsNot Nothing, inscricao.xFant, ""),
                .Endereco = If(endereco Is Nothing, "", MontaEndereco(endereco)),
                .Municipio = If(endereco Is Nothing, "", endereco.xMun)
            })
        Next
        Return lista
    End Function

    Private Shared Function TextoSituacao(status As StatusConsultaUF) As String
        Select Case status
            Case StatusConsultaUF.Encontrado : Return "Encontrado"
            Case StatusConsultaUF.NaoCadastrado : Return "Não cadastrado"
            Case StatusConsultaUF.SemServico : Return "Sem serviço"
            Case Else : Return "Erro"
        End Select
    End Function

    Private Shared Function MontaEndereco(e As EnderecoCadastroSefaz) As String
        Dim partes As New List(Of String)
        ' Example: xLgr "Rua A", nro "10", xCpl "Sala 2", xBairro "Centro" gives "Rua A, 10 - Sala
        ' 2 - Centro". Blank parts are dropped along with their separator.
        Dim rua As String = (e.xLgr & If(String.IsNullOrWhiteSpace(e.nro), "", ", " & e.nro)).Trim
        If rua.Length > 0 Then partes.Add(rua)
        If Not String.IsNullOrWhiteSpace(e.xCpl) Then partes.Add(e.xCpl)
        If Not String.IsNullOrWhiteSpace(e.xBairro) Then partes.Add(e.xBairro)
        Return String.Join(" - ", partes)
    End Function

    Private Sub MontaTela()
        Me.Text = "Cadastro do cliente na SEFAZ (CNPJ)"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(1100, 640)
        Me.MinimumSize = New Size(900, 520)
        Me.BackColor = Color.FromArgb(250, 251, 252)
        Me.Font = New Font("Segoe UI", 11)

        ' Consulta.
        Dim painelConsulta As New Panel With {.Dock = DockStyle.Top, .Height = 60, .BackColor = Color.White}
        painelConsulta.Controls.Add(New Label With {.Text = "CNPJ", .Left = 20, .Top = 18, .Width = 60, .Height = 28})
        _txtCnpj.SetBounds(84, 14, 230, 30)
        ' 18 characters fits the punctuated form: 14 digits plus 4 separators (2.3.3/4-2).
        _txtCnpj.MaxLength = 18
        painelConsulta.Controls.Add(New Label With {.Text = "UF do endereço", .Left = 336, .Top = 18, .Width = 130, .Height = 28})
        _cboUF.SetBounds(468, 14, 90, 30)
        _cboUF.DropDownStyle = ComboBoxStyle.DropDownList
        ' The blank first item means no UF chosen. SelectedItem is then "" or Nothing when passed
        ' to Avaliar.
        _cboUF.Items.Add("")
        For Each uf In ConsultaCadastroSefaz.UFs.OrderBy(Function(x) x.Sigla)
            _cboUF.Items.Add(uf.Sigla)
        Next
        _btnConsultar.SetBounds(580, 12, 230, 34)
        _btnConsultar.Text = "Consultar todas as UFs"
        _btnConsultar.FlatStyle = FlatStyle.Flat
        _btnConsultar.BackColor = Color.FromArgb(21, 101, 192)
        _btnConsultar.ForeColor = Color.White
        _btnConsultar.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        _btnConsultar.FlatAppearance.BorderSize = 0

        ' Pesquisa na Receita Federal — manual, a critério de quem pesquisa.
        _btnReceita.SetBounds(822, 12, 210, 34)
        _btnReceita.Text = "Pesquisar na Receita"
        _btnReceita.FlatStyle = FlatStyle.Flat
        _btnReceita.BackColor = Color.White
        _btnReceita.ForeColor = Color.FromArgb(17, 82, 156)
        _btnReceita.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        _btnReceita.FlatAppearance.BorderColor = Color.FromArgb(21, 101, 192)
        _btnReceita.FlatAppearance.BorderSize = 1
        painelConsulta.Controls.AddRange(New Control() {_txtCnpj, _cboUF, _btnConsultar, _btnReceita})

        ' Conclusão sobre o contribuinte.
        _painelConclusao.Dock = DockStyle.Top
        _painelConclusao.Height = 146
        _painelConclusao.BackColor = Color.FromArgb(245, 247, 250)
        _painelConclusao.Visible = False
        _lblResumo.SetBounds(20, 10, 1040, 32)
        _lblResumo.Font = New Font("Segoe UI", 14, FontStyle.Bold)
        _lblExplicacao.SetBounds(20, 46, 1040, 44)
        _lblExplicacao.ForeColor = Color.FromArgb(55, 71, 79)
        ' Repete o significado da situação para não ter de lembrar de cada termo.
        Dim lblDefinicao As New Label With {.Left = 20, .Top = 92, .Width = 1040, .Height = 48,
            .Font = New Font("Segoe UI", 8.5), .ForeColor = Color.FromArgb(96, 125, 139),
            .Text = ComunicaoSefaz.SituacaoContribuinteSefaz.Definicao}
        _painelConclusao.Controls.AddRange(New Control() {_lblResumo, _lblExplicacao, lblDefinicao})

        ConfiguraGrade()

        ' Docked controls added later are laid out first. The query panel (added last) goes on
        ' top, the conclusion panel below it, and the grid fills what remains.
        Me.Controls.Add(_grade)
        Me.Controls.Add(_painelConclusao)
        Me.Controls.Add(painelConsulta)

        AddHandler _btnConsultar.Click, AddressOf ConsultarAsync
        AddHandler _btnReceita.Click, AddressOf PesquisarReceita
        ' Ao abrir, avisa na hora se não há certificado.
        AddHandler Me.Shown, Sub(s, e) VerificaCertificado()
    End Sub

    Private Sub ConfiguraGrade()
        _grade.Dock = DockStyle.Fill
        _grade.BorderStyle = BorderStyle.None
        _grade.BackgroundColor = Color.FromArgb(250, 251, 252)
        _grade.AllowUserToAddRows = False
        _grade.ReadOnly = True
        _grade.RowHeadersVisible = False
        _grade.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grade.EnableHeadersVisualStyles = False
        _grade.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(238, 242, 246)
        _grade.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        _grade.DefaultCellStyle.Font = New Font("Segoe UI", 10)
        _grade.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(245, 247, 250)
        _grade.AutoGenerateColumns = False
        AdicionaColuna("UF", "UF", 50)
        AdicionaColuna("Situacao", "Situação", 110)
        AdicionaColuna("Codigo", "Código", 60)
        AdicionaColuna("Motivo", "Motivo", 150, True)
        AdicionaColuna("IE", "Inscrição estadual", 130)
        AdicionaColuna("SituacaoIE", "Situação da IE", 110)
        AdicionaColuna("Nome", "Razão social", 150, True)
        AdicionaColuna("Fantasia", "Fantasia", 110)
        AdicionaColuna("Endereco", "Endereço", 150, True)
        AdicionaColuna("Municipio", "Município", 120)
    End Sub

    ''' <param name="preencher">Quando o texto é comprido, a coluna preenche a
    '''   largura que sobra da grade em vez de ficar curta demais para ler.</param>
    Private Sub AdicionaColuna(propriedade As String, titulo As String, largura As Integer, Optional preencher As Boolean = False)
        ' DataPropertyName must match a LinhaConsultaUF property name. After a rename the column
        ' silently shows nothing.
        Dim c As New DataGridViewTextBoxColumn With {.DataPropertyName = propriedade, .HeaderText = titulo, .Width = largura}
        If preencher Then
            c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            c.MinimumWidth = largura
        End If
        _grade.Columns.Add(c)
    End Sub

    Private Shared Function SistemaTemGravacaoDeCliente(sistema As String) As Boolean
        ' Nothing is treated as an empty name, and the comparison is case-insensitive through
        ' ToUpper.
        Select Case (If(sistema, "")).ToUpper
            Case "FENRAVAN", "FENROTRO", "AUTOPECAS" : Return True
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' Com o cliente aberto em mãos, a lista ganha o botão de aplicar uma
    ''' linha.
    ''' </summary>
    Private Sub AdicionaColunaAplicar()
        ' The apply column needs a client, a non-blank client CNPJ and a system listed in
        ' SistemaTemGravacaoDeCliente. Otherwise the screen stays query-only.
        If _clienteAtual Is Nothing OrElse String.IsNullOrWhiteSpace(_clienteAtual.CNPJ) _
                OrElse Not SistemaTemGravacaoDeCliente(UtilNFe.Gl_SistemaImplementado) Then Return
        ' The name "ColAplicar" must match the check in AplicarNoCadastro_Click.
        Dim c As New DataGridViewButtonColumn With {.Name = "ColAplicar", .HeaderText = "", .Text = "Aplicar no cadastro",
            .UseColumnTextForButtonValue = True, .Width = 150}
        _grade.Columns.Add(c)
        AddHandler _grade.CellContentClick, AddressOf AplicarNoCadastro_Click
    End Sub

    ''' <summary>
    ''' Confirma o que uma linha da lista trocaria e, se confirmado, grava no
    ''' cadastro do cliente. Depois de gravar, avisa o programa de origem.
    ''' </summary>
    Private Sub AplicarNoCadastro_Click(sender As Object, e As DataGridViewCellEventArgs)
        ' CellContentClick fires for every column and for the header row (index -1). Only the
        ' button column named below acts.
        If e.RowIndex < 0 OrElse _grade.Columns(e.ColumnIndex).Name <> "ColAplicar" Then Exit Sub
        Dim linha As LinhaConsultaUF = CType(_grade.Rows(e.RowIndex).DataBoundItem, LinhaConsultaUF)
        If linha.UF = UfReceita Then
            MsgBox("Os dados da Receita são só para conferência. Aplicar no cadastro usa a SEFAZ.", MsgBoxStyle.Information, "Consulta na SEFAZ")
            Exit Sub
        End If
        ' The row is evaluated against _resultados from the last SEFAZ query, not against the grid
        ' text. That is why the Receita row, which has no entry there, is turned away above.
        Dim situacao = ComunicaoSefaz.SituacaoContribuinteSefaz.Avaliar(_resultados, linha.UF)
        If situacao.Inscricao Is Nothing Then
            MsgBox("A UF " & linha.UF & " não tem inscrição cadastrada na SEFAZ para aplicar.", MsgBoxStyle.Information, "Consulta na SEFAZ")
            Exit Sub
        End If
        ' A conferência compara o cadastro de hoje com o que a consulta trouxe.
        Dim consultado = AplicadorCadastroSefaz.Combinar(Nothing, situacao, linha.UF)
        Dim conferencia = AplicadorCadastroSefaz.Comparar(New DestinoCadastroEntidade(_clienteAtual), consultado)
        ' With no differing field, the confirmation dialog is not opened at all.
        If conferencia.Campos.Count = 0 Then
            MsgBox("Nada para atualizar: o cadastro já está igual à SEFAZ para " & linha.UF & ".", MsgBoxStyle.Information, "Consulta na SEFAZ")
            Exit Sub
        End If
        If FrmAplicarCadastroSefaz.Perguntar(Me, conferencia) = Windows.Forms.DialogResult.OK Then
            Dim dao As New BeltaRex.DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Try
                If AplicarEGravar(_clienteAtual, conferencia, AddressOf dao.Alterar) Then
                    ' Only fields marked Aplicar are reported to the calling screen and listed in
                    ' the message.
                    Dim aplicados = conferencia.Campos.Where(Function(c) c.Aplicar).Select(Function(c) c.Campo).ToList()
                    MsgBox("Cadastro do cliente atualizado: " & String.Join(", ", conferencia.Campos.Where(Function(c) c.Aplicar).Select(Function(c) c.Rotulo)) & ".",
                           MsgBoxStyle.Information, "Consulta na SEFAZ")
                    ' Avisa o programa de origem só depois de gravar.
                    _aoAplicar?.Invoke(_clienteAtual, aplicados)
                Else
                    MsgBox("Não foi possível gravar no cadastro do cliente.", MsgBoxStyle.Exclamation, "Consulta na SEFAZ")
                End If
            Catch ex As Exception
                ' A failure here leaves _clienteAtual unchanged, because AplicarEGravar updates it
                ' only after a successful save.
                MsgBox("Não foi possível gravar no cadastro do cliente: " & ex.Message, MsgBoxStyle.Exclamation, "Consulta na SEFAZ")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Grava o que uma linha da lista trocaria no cadastro. A entidade vive na
    ''' tela de origem; por isso aplica primeiro em um rascunho para a alteração
    ''' ser gravada e, confirmada a gravação, aplica na entidade da tela sem
    ''' regravar. Uma gravação que falhe não muda a entidade.
    ''' </summary>
    Private Shared Function AplicarEGravar(clienteAtual As Percistencia.Cliente,
                                           conferencia As ResultadoConferencia,
                                           alterar As Func(Of Percistencia.Cliente, Boolean)) As Boolean
        Dim rascunho As Percistencia.Cliente = ClonarCliente(clienteAtual)
        AplicadorCadastroSefaz.Aplicar(New DestinoCadastroEntidade(rascunho), conferencia)
        ' If alterar returns False or throws, the second Aplicar never runs, so the entity shown
        ' on the calling screen keeps its old values. AplicarNoCadastro_Click catches the
        ' exception.
        If Not alterar(rascunho) Then Return False
        AplicadorCadastroSefaz.Aplicar(New DestinoCadastroEntidade(clienteAtual), conferencia)
        Return True
    End Function

    ''' <summary>Cópia propriedade a propriedade, para a alteração partir de um
    '''   duplicado e a entidade da tela seguir intacta.</summary>
    Private Shared Function ClonarCliente(origem As Percistencia.Cliente) As Percistencia.Cliente
        Dim clone As New Percistencia.Cliente
        For Each p As System.Reflection.PropertyInfo In GetType(Percistencia.Cliente).GetProperties
            ' Only properties that can be both read and written are copied. Reference-type values
            ' are shared with the original, not duplicated. Read-only properties keep the fresh
            ' instance's defaults.
            If p.CanRead AndAlso p.CanWrite Then p.SetValue(clone, p.GetValue(origem, Nothing), Nothing)
        Next
        Return clone
    End Function

    Private Sub VerificaCertificado()
        _cnpjEmpresa = ConsultaCnpjCadastro.CnpjDaEmpresa()
        If _conferencia.TemCertificado(_cnpjEmpresa) Then Exit Sub
        _btnConsultar.Enabled = False
        MsgBox(_conferencia.MotivoSemCertificado(_cnpjEmpresa) & vbCrLf & vbCrLf &
               "Cadastre ou corrija o certificado digital em Configuração da NFe.",
               MsgBoxStyle.Information, "Consulta na SEFAZ")
    End Sub

    Private Sub MostraConclusao(s As ComunicaoSefaz.SituacaoContribuinteSefaz)
        _lblResumo.Text = s.Resumo
        _lblExplicacao.Text = s.Explicacao
        ' Green means a contributor, blue means not a contributor, and orange means EhContribuinte
        ' has no value.
        _lblResumo.ForeColor = If(s.EhContribuinte.HasValue, If(s.EhContribuinte.Value, Color.FromArgb(46, 125, 50), Color.FromArgb(21, 101, 192)), Color.FromArgb(230, 126, 34))
        _painelConclusao.Visible = True
    End Sub

    ''' <summary>
    ''' Monta a linha da Receita na lista, a partir do que a consulta retornou.
    ''' </summary>
    Public Shared Function LinhaReceita(dados As List(Of Percistencia.Cliente)) As LinhaConsultaUF
        ' UF holds UfReceita, which keeps this row when a new SEFAZ query runs and lets the apply
        ' action recognise and refuse it.
        Dim linha As New LinhaConsultaUF With {.UF = UfReceita}
        ' Nothing or an empty list yields a row with only UF and Motivo filled in.
        If dados Is Nothing OrElse dados.Count = 0 Then
            linha.Motivo = "Receita indisponível — tente em 1 minuto"
            Return linha
        End If
        Dim c = dados(0)
        linha.Situacao = "Consultado"
        linha.Nome = c.Nome
        linha.Fantasia = c.Fantasia
        Dim partes As New List(Of String)
        If Not String.IsNullOrWhiteSpace(c.Endereco) Then partes.Add(c.Endereco & If(String.IsNullOrWhiteSpace(c.Numero), "", ", " & c.Numero))
        If Not String.IsNullOrWhiteSpace(c.Bairro) Then partes.Add(c.Bairro)
        linha.Endereco = String.Join(" - ", partes)
        ' Example: Cidade "Campinas", Estado "SP" gives "Campinas - SP". A blank side leaves only
        ' the other, with no dash.
        linha.Municipio = String.Join(" - ", {c.Cidade, c.Estado}.Where(Function(x) Not String.IsNullOrWhiteSpace(x)))
        Return linha
    End Function

    ''' <summary>Consulta a SEFAZ em todas as UFs.</summary>
    Private Async Sub ConsultarAsync(sender As Object, e As EventArgs)
        Dim cnpj As String = ComunicaoSefaz.ConsultaCadastroSefaz.LimparCnpj(_txtCnpj.Text)
        ' The length is checked after LimparCnpj, so a CNPJ typed with punctuation is counted as
        ' the cleaned 14-character form.
        If cnpj.Length <> 14 Then
            MsgBox("Informe um CNPJ com 14 caracteres.", MsgBoxStyle.Exclamation, "Consulta na SEFAZ")
            _txtCnpj.Focus()
            Exit Sub
        End If
        ' The certificate is fetched again at each query, using _cnpjEmpresa from the last
        ' VerificaCertificado. If it is missing, the message is shown and the button is disabled
        ' again.
        Dim cert = _provedor.Obter(_cnpjEmpresa)
        If cert Is Nothing Then
            VerificaCertificado()
            Exit Sub
        End If
        ' The button stays disabled while the query runs, so a second click cannot start a
        ' parallel query. It is re-enabled in Finally.
        _btnConsultar.Enabled = False
        Cursor = Cursors.WaitCursor
        Try
            Dim resultados = Await Task.Run(Function() New ComunicaoSefaz.ConsultaCadastroSefaz(cert).ConsultarTodas(cnpj))
            ' The form may have been closed while the query ran. Touching its controls or fields
            ' after that is skipped.
            If IsDisposed Then Exit Sub
            _resultados = resultados
            ' A pesquisa na Receita é manual: a linha dela, se já exibida, não
            ' some ao consultar a SEFAZ de novo.
            Dim lista = Linhas(resultados)
            ' TryCast gives Nothing when the grid is empty or bound to something else, and ?. then
            ' yields Nothing. In that case there is no Receita row to carry over.
            Dim linhaAnterior = TryCast(_grade.DataSource, List(Of LinhaConsultaUF))?.FirstOrDefault(Function(l) l.UF = UfReceita)
            If linhaAnterior IsNot Nothing Then lista.Add(linhaAnterior)
            _grade.DataSource = lista
            MostraConclusao(ComunicaoSefaz.SituacaoContribuinteSefaz.Avaliar(resultados, _cboUF.SelectedItem))
        Catch ex As Exception
            MsgBox("Não foi possível consultar a SEFAZ:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Consulta na SEFAZ")
        Finally
            ' Without this check, setting Cursor or Enabled on a closed form would raise an error
            ' inside Finally.
            If Not IsDisposed Then
                Cursor = Cursors.Default
                _btnConsultar.Enabled = True
            End If
        End Try
    End Sub

    ''' <summary>Pesquisa a Receita Federal pelo CNPJ e a exibe como mais uma linha
    '''   da grade.</summary>
    Private Async Sub PesquisarReceita(sender As Object, e As EventArgs)
        Await PesquisarReceitaAsync()
    End Sub

    Private Async Function PesquisarReceitaAsync() As Task
        Dim cnpj As String = ComunicaoSefaz.ConsultaCadastroSefaz.LimparCnpj(_txtCnpj.Text)
        If cnpj.Length <> 14 Then
            MsgBox("Informe um CNPJ com 14 caracteres.", MsgBoxStyle.Exclamation, "Consulta na Receita")
            _txtCnpj.Focus()
            Exit Function
        End If
        ' Only the Receita button is disabled. A SEFAZ query can still run at the same time, which
        ' is why the grid is read only after the await.
        _btnReceita.Enabled = False
        Cursor = Cursors.WaitCursor
        Try
            ' Pesquisa na Receita em segundo plano, para a tela seguir utilizável.
            Dim consulta = ConsultaReceita
            ' The delegate is read into a local on the UI thread, so the background task uses the
            ' one set at click time even if ConsultaReceita is reassigned meanwhile.
            Dim dadosReceita = Await Task.Run(Function() consulta(cnpj))
            ' Lê a grade só agora: uma consulta à SEFAZ pode ter terminado enquanto
            ' a Receita era pesquisada.
            If IsDisposed Then Exit Function
            Dim lista = TryCast(_grade.DataSource, List(Of LinhaConsultaUF))
            If lista Is Nothing Then lista = New List(Of LinhaConsultaUF)
            ' Substitui a linha anterior da Receita, se houver.
            lista = lista.Where(Function(l) l.UF <> UfReceita).ToList()
            lista.Add(LinhaReceita(dadosReceita))
            _grade.DataSource = lista
        Finally
            If Not IsDisposed Then
                Cursor = Cursors.Default
                _btnReceita.Enabled = True
            End If
        End Try
    End Function

End Class
