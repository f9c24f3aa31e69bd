' Drives a Windows Forms screen that issues one service invoice (NFS-e) at a time. On load it
' reads the NFS-e configuration, the emitter, the services, the cities and the clients into lists
' and binds the combo boxes to them. The user picks or types a client and adds one service to
' Lista_Itens. Transmitting then validates, copies the form into Lista_Transmissao, saves it, asks
' for confirmation and sends it through TransmissaoNFSe. That object's response, error and
' protocol events write the outcome back into the text boxes and the database. The configuration
' must load before the emitter check, because the check reads Lista_Configuracao(0) for the
' environment.
Imports BeltaRex

Partial Public Class FrmNFSe

#Region "Variaveis"
    ''' <summary>
    ''' The note being edited or shown. An Id above 0 means it has been saved, and Transmitida is
    ''' set by the response handler. Limpa_Campos replaces it with a fresh object, and a search
    ''' replaces it with the loaded one.
    ''' </summary>
    Dim Lista_Transmissao As New Percistencia.NFSe
    Dim Lista_Cidade As New List(Of Percistencia.Cidade)
    Dim Lista_Emitente As New List(Of Percistencia.Emitente)
    ''' <summary>
    ''' Not created with New, so it stays Nothing until RecuperaConfiguracao assigns it. Item 0
    ''' supplies the environment flag, ISS retention and ISS rate wherever they are used.
    ''' </summary>
    Dim Lista_Configuracao As List(Of Percistencia.Configuracao)
    Dim Lista_Produto As New List(Of Percistencia.Produto_NFSe)
    Dim Lista_Cliente As New List(Of Percistencia.Cliente)
    ''' <summary>
    ''' Services added for the current note. Valida_Dados_Produto refuses a second entry, so it
    ''' holds zero or one item.
    ''' </summary>
    Dim Lista_Itens As New List(Of Percistencia.Produto_NFSe)
    ''' <summary>
    ''' While True, the client and city SelectedIndexChanged handlers return at once, so rebinding a
    ''' combo does not copy record data into the text boxes.
    ''' </summary>
    Dim _Creegando_Form As Boolean = False

    ''' <summary>
    ''' Mirrors of the global project and system values, filled only when the properties below are
    ''' set. Most loaders and DAO calls in this form pass these fields. Carrega_Emitente reads the
    ''' UtilNFe globals directly.
    ''' </summary>
    Dim GlNomeProjeto As String = ""
    Dim SistemaImplementado As String = ""

    ''' <summary>
    ''' The getter always reads the global. The setter ignores null or empty input but still copies
    ''' the current global into the field. Setting "" therefore leaves UtilNFe unchanged and
    ''' refreshes GlNomeProjeto from it.
    ''' </summary>
    Property NomeProjeto As String
        Get
            Return UtilNFe.Gl_NomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrEmpty(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as NomeProjeto: an empty value keeps the existing global, and the field is
    ''' resynced from it either way.
    ''' </summary>
    Property Sistema_Implementado As String
        Get
            Return UtilNFe.Gl_SistemaImplementado
        End Get
        Set(value As String)
            If Not String.IsNullOrEmpty(value) Then
                UtilNFe.Gl_SistemaImplementado = value
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents, so whenever a new instance is assigned here, the Handles clauses on the
    ''' error, response and protocol handlers attach to that instance.
    ''' </summary>
    Private WithEvents ClTransmite As TransmissaoNFSe
#End Region

    ''' <summary>
    ''' Fills the date and time defaults, then runs the loaders in order. RecuperaConfiguracao must
    ''' run first because Carrega_Emitente indexes Lista_Configuracao. The loading flag stays on
    ''' throughout so data binding does not fire the field-copy handlers, and Finally turns it off
    ''' even if a loader throws.
    ''' </summary>
    Private Sub Carrega_Form()
        Try
            _Creegando_Form = True

            Emissao.Text = Format(Date.Today, "dd/MM/yyyy")
            DataCompetencia.Text = Format(Date.Today, "dd/MM/yyyy")
            Hora.Text = Format(Date.Now, "HH:mm")

            Call RecuperaConfiguracao()
            Call Carrega_Emitente()
            Call Carrega_Produto()
            Call Carrega_Cidade()
            Call Carrega_Cliente()

        Catch ex As Exception

        Finally
            _Creegando_Form = False
        End Try
    End Sub

    ''' <summary>
    ''' Loads every city (zero code and blank filters) and binds the combo with Codigo as value and
    ''' Nome as text. Any failure is swallowed, leaving the combo unbound.
    ''' </summary>
    Private Sub Carrega_Cidade()
        Try
            Dim DOAC As New ADO.DAOCidades(GlNomeProjeto, SistemaImplementado)
            Lista_Cidade = DOAC.Pesquisa_Cidades(0, "", "")
            Cidade.DataSource = Lista_Cidade
            Cidade.ValueMember = "Codigo"
            Cidade.DisplayMember = "Nome"
            Cidade.SelectedValue = 0

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses the first emitter record and sets its CRT to 3 in memory only. When the stored
    ''' MunicipioConveniado flag is false, it asks the transmitter whether the municipality has the
    ''' agreement and saves a positive answer, so later loads skip the remote check. The result
    ''' colours the indicator and sets the check box. An empty emitter list throws at index 0 and is
    ''' swallowed, so neither is updated.
    ''' </summary>
    Private Sub Carrega_Emitente()
        Try
            Dim ADOE As New ADO.DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Lista_Emitente = ADOE.RecuperaDadosEmitente("", "")
            '
            '  Gravar o CRT=3
            '
            Lista_Emitente(0).CRT = 3

            Dim Convenio As Boolean = Lista_Emitente(0).MunicipioConveniado

            If Not Convenio Then
                If IsNothing(ClTransmite) Then
                    ClTransmite = New TransmissaoNFSe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, Declaracoes.GlSigla)
                End If
                ' Environment code 2 when Homologacao_NFSe is on, otherwise 1. The same mapping is
                ' used when building the note and when fetching the municipal rate.
                Convenio = ClTransmite.Verifica_Municipio_Conveniado(IIf(Lista_Configuracao.Item(0).Homologacao_NFSe, 2, 1))
                If Convenio Then
                    ADOE.Salva_Municipio_Conveniado()
                End If
            End If

            MudarCor(IIf(Convenio, Color.Green, Color.Red))
            OptConveniado.Checked = Convenio
            If Not Convenio Then
                ErroRetorno.Text = "Município não possui convênio NFS-e Nacional"
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the NFS-e configuration rows. If this fails, Lista_Configuracao stays Nothing and the
    ''' later validations that read its Count land in their own Catch blocks.
    ''' </summary>
    Private Sub RecuperaConfiguracao()
        Try
            Dim ADOC As New ADO.AdoConfiguracao(GlNomeProjeto, SistemaImplementado, "")
            Lista_Configuracao = ADOC.RecuperaConfiguracao_NFSe
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the client list, sorts it by name and rebinds the combo. The DataSource is cleared and
    ''' the members are set before the list is reattached, so the new binding uses Codigo/Nome from
    ''' the start. This also runs after a new client is registered, to pick up the new record.
    ''' </summary>
    Private Sub Carrega_Cliente()
        Try
            Dim [DO] As New DAOCliente(GlNomeProjeto, SistemaImplementado)
            Lista_Cliente = [DO].Pesquisa(0L, "", "", "", False, "", "", "", False, True)
            ' Combo positions then match Lista_Cliente indices, which Verifica_Cliente_Cadastrado
            ' relies on when it selects a client by its index in the list.
            Lista_Cliente.Sort(Function(P1, P2) P1.Nome.CompareTo(P2.Nome))

            CboCliente.DataSource = Nothing
            CboCliente.ValueMember = "Codigo"
            CboCliente.DisplayMember = "Nome"
            CboCliente.DataSource = Lista_Cliente
            CboCliente.SelectedValue = 0

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Binds the services combo with CodProduto as value and Descricao as text. Lista_Produto is
    ''' also the lookup source when a service is added and when the note is built.
    ''' </summary>
    Private Sub Carrega_Produto()
        Try
            Dim ADOP As New ADO.DAOProdutoBase(GlNomeProjeto, SistemaImplementado)
            Lista_Produto = ADOP.Lista_Produto_NFSe

            CboProduto.DataSource = Lista_Produto
            CboProduto.ValueMember = "CodProduto"
            CboProduto.DisplayMember = "Descricao"
            CboProduto.SelectedValue = 0

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets every input, replaces the item list and the note object, and rebinds the grid so the
    ''' total returns to zero. Because the new note has Id 0 and is not transmitted, the transmit,
    ''' save and add-service paths treat the screen as a new note.
    ''' </summary>
    Private Sub Limpa_Campos()
        Try
            Id.Text = ""
            Emissao.Text = Format(Date.Today, "dd/MM/yyyy")
            DataCompetencia.Text = Format(Date.Today, "dd/MM/yyyy")
            Hora.Text = Format(Date.Now, "HH:mm")
            CodProduto.Text = ""
            CboProduto.SelectedValue = 0
            ValorServico.Text = ""
            NumeroNF.Text = ""
            Serie.Text = ""
            ChaveAcessoDPS.Text = ""
            NumeroNFSe.Text = ""
            NumeroNDFSe.Text = ""
            ChaveAcesso.Text = ""
            Status.Text = "Em Lançamento"
            ErroRetorno.Text = ""
            Lista_Itens = New List(Of Percistencia.Produto_NFSe)
            Lista_Transmissao = New Percistencia.NFSe

            Call Preenche_Grid()

            CboCliente.SelectedValue = 0
            CEP.Text = ""
            CPF.Text = ""
            CNPJ.Text = ""
            Endereco.Text = ""
            Numero.Text = ""
            Complemento.Text = ""
            Bairro.Text = ""
            Cidade.Text = ""
            Estado.Text = ""
            CodCidade.Text = ""
            Telefone.Text = ""
            Email.Text = ""

            CboCliente.Focus()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Always builds a new transmitter, so the WithEvents handlers bind to this call. Its response
    ''' event fires while Transmitir runs and updates the form and the database. An exception is
    ''' shown to the user and the method returns False.
    ''' </summary>
    Private Function Transmitir_Servico() As Boolean
        Dim _Retorno As Boolean = False

        Try
            ClTransmite = New TransmissaoNFSe(GlNomeProjeto, SistemaImplementado, Declaracoes.GlSigla)
            _Retorno = ClTransmite.Transmitir(Lista_Transmissao)

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Atenção")
        End Try
        Return _Retorno
    End Function

    Private Sub ClTransmite_Erro(Descricao As String) Handles ClTransmite.onErro_TransmissaoNFSe
        ErroRetorno.Text = Descricao
    End Sub

    ''' <summary>
    ''' Stops at the first failing check, in this order: configuration present, client selected, at
    ''' least one service. An unreadable competence date is replaced by the emission text, so the
    ''' CDate in Gera_Lista_Transmissao gets a date. Any exception returns False.
    ''' </summary>
    Private Function Valida_Dados_Transmissao() As Boolean
        Dim _Retorno As Boolean = True

        Try
            If Lista_Configuracao.Count = 0 Then
                _Retorno = False
                MsgBox("NFS-e não configurada.", vbInformation, "Atenção")
                Return _Retorno
            End If

            If CboCliente.SelectedValue = 0 Then
                _Retorno = False
                MsgBox("Selecione o Cliente", vbInformation, "Aviso")
                CboCliente.Focus()
                Return _Retorno
            End If

            If Lista_Itens.Count = 0 Then
                _Retorno = False
                MsgBox("Nenhum Serviço Lançado", vbInformation, "Aviso")
                CboProduto.Focus()
                Return _Retorno
            End If

            If Not IsDate(DataCompetencia.Text) Then
                DataCompetencia.Text = Emissao.Text
            End If

        Catch ex As Exception
            _Retorno = False
        End Try
        Return _Retorno
    End Function

    ''' <summary>
    ''' When no client is selected, it first tries Verifica_Cliente_Cadastrado, which may register
    ''' the typed-in client and select it, then checks the selection again. It also enforces one
    ''' service per DPS and needs a service chosen either in the combo or by code. The value must
    ''' parse and be above zero, so "0,00" passes IsNumeric but is rejected by the CDec check.
    ''' </summary>
    Private Function Valida_Dados_Produto() As Boolean
        Dim _Retorno As Boolean = True

        Try
            If Lista_Configuracao.Count = 0 Then
                _Retorno = False
                MsgBox("NFS-e não configurada.", vbInformation, "Atenção")
                Return _Retorno
            End If

            If CboCliente.SelectedValue = 0 OrElse IsNothing(CboCliente.SelectedValue) Then
                Call Verifica_Cliente_Cadastrado()
            End If

            If CboCliente.SelectedValue = 0 Then
                _Retorno = False
                MsgBox("Selecione o Cliente", vbInformation, "Aviso")
                CboCliente.Focus()
                Return _Retorno
            End If

            If Lista_Itens.Count > 0 Then
                _Retorno = False
                MsgBox("A NFS-e permite apenas um Serviço por DPS.", vbInformation, "Aviso")
                Return _Retorno
            End If

            If CboProduto.SelectedValue = 0 AndAlso CodProduto.TextLength = 0 Then
                _Retorno = False
                MsgBox("Selecione o Serviço", vbInformation, "Aviso")
                CboProduto.Focus()
                Return _Retorno
            End If

            If Not IsNumeric(ValorServico.Text) Then
                _Retorno = False
                MsgBox("Valor inválido para o serviço", vbInformation, "Aviso")
                ValorServico.Focus()
                Return _Retorno
            End If

            If CDec(ValorServico.Text) <= 0 Then
                _Retorno = False
                MsgBox("Valor inválido para o serviço", vbInformation, "Aviso")
                ValorServico.Focus()
                Return _Retorno
            End If

        Catch ex As Exception

        End Try
        Return _Retorno
    End Function

    ''' <summary>
    ''' Copies the form into Lista_Transmissao and returns True only when it gets through to the
    ''' end. Any exception, including having no matched service to index, returns False and leaves
    ''' the note partly filled.
    ''' </summary>
    Private Function Gera_Lista_Transmissao() As Boolean
        Dim _Retorno As Boolean = False
        Dim AliquotaMunicipal As Decimal

        Try
            If IsNumeric(Id.Text) Then
                Lista_Transmissao.Id = Id.Text
            End If

            ' A blank, non-numeric or zero number reserves a number and series. If reservation
            ' fails, the default tuple (0, Nothing) gives 0, and the check below returns False.
            If NumeroNF.Text.Length = 0 OrElse Not IsNumeric(NumeroNF.Text) OrElse CInt(NumeroNF.Text) = 0 Then
                Dim Nota_Serie As (Numero As Integer, Serie As String) = Recupera_Numero_NFSe()
                NumeroNF.Text = Nota_Serie.Numero
                Serie.Text = Nota_Serie.Serie
            End If

            If Not IsNumeric(NumeroNF.Text) Then
                Return _Retorno
            End If
            If CInt(NumeroNF.Text) <= 0 Then
                Return _Retorno
            End If

            Lista_Transmissao.Numero = CInt(NumeroNF.Text)
            Lista_Transmissao.Serie = Serie.Text
            Lista_Transmissao.TipoEmissao = "1"
            Lista_Transmissao.Status = Status.Text
            Lista_Transmissao.TipoAmbiente = IIf(Lista_Configuracao(0).Homologacao_NFSe, 2, 1)
            ' Emission comes from the current clock, not the Emissao text box. Hora keeps seconds
            ' here, while the screen shows only HH:mm.
            Lista_Transmissao.Emissao = Date.Now
            Lista_Transmissao.Hora = Format(Date.Now, "HH:mm:ss")
            Lista_Transmissao.DataCompetencia = CDate(DataCompetencia.Text)

            ' The client block starts empty, so if no list entry matches the selected code, the
            ' note carries a blank client. Verifica_Cliente_Cadastrado runs first so a client
            ' typed but not yet saved is registered and selected before the lookup.
            Lista_Transmissao.Lista_Cliente = New Percistencia.Cliente
            Call Verifica_Cliente_Cadastrado()

            For Each Dado As Percistencia.Cliente In Lista_Cliente.FindAll(Function(P) P.Codigo = CboCliente.SelectedValue)
                Lista_Transmissao.Lista_Cliente.Codigo = Dado.Codigo
                Lista_Transmissao.Lista_Cliente.Nome = If(Dado.Nome, "")
                Lista_Transmissao.Lista_Cliente.CPF = ""
                Lista_Transmissao.Lista_Cliente.CNPJ = ""
                ' Only one document is filled: CPF for individuals, CNPJ otherwise. Null fields
                ' become "", and the phone has its spaces removed.
                If Dado.Fisico Then
                    Lista_Transmissao.Lista_Cliente.CPF = If(Dado.CPF, "")
                Else
                    Lista_Transmissao.Lista_Cliente.CNPJ = If(Dado.CNPJ, "")
                End If
                '
                ' ---- Dados do Cliente ----
                Lista_Transmissao.Lista_Cliente.Email = If(Dado.Email, "")
                Lista_Transmissao.Lista_Cliente.Cidade = If(Dado.Cidade, "")
                Lista_Transmissao.Lista_Cliente.Estado = If(Dado.Estado, "")
                Lista_Transmissao.Lista_Cliente.CEP = If(Dado.CEP, "")
                Lista_Transmissao.Lista_Cliente.Endereco = If(Dado.Endereco, "")
                Lista_Transmissao.Lista_Cliente.Numero = If(Dado.Numero, "")
                Lista_Transmissao.Lista_Cliente.Complemento = If(Dado.Complemento, "")
                Lista_Transmissao.Lista_Cliente.Bairro = If(Dado.Bairro, "")
                Lista_Transmissao.Lista_Cliente.Fone1 = If(Dado.Fone1, "").Replace(" ", "").Trim
                Lista_Transmissao.Lista_Cliente.CodCidade = Dado.CodCidade
            Next

            Lista_Transmissao.Lista_Servico = New List(Of Percistencia.NFSe_Servicos)

            ' ---- Servicos
            AliquotaMunicipal = 0D
            ' The inner filter compares against the first item's code, whatever the outer item is.
            ' With the one-service rule, the outer loop runs once and adds one NFSe_Servicos per
            ' matching product.
            For Each Servico As Percistencia.Produto_NFSe In Lista_Itens
                For Each Produto As Percistencia.Produto_NFSe In Lista_Produto.FindAll(Function(p) p.CodProduto = Lista_Itens.Item(0).CodProduto)
                    Dim NFS_Servicos As New Percistencia.NFSe_Servicos

                    NFS_Servicos.CodServico = Produto.CodProduto
                    NFS_Servicos.Descricao = Servico.Descricao

                    ' Codes are stored without masks, but the description lookups receive the
                    ' original masked code. When the NBS lookup returns "" (including on an
                    ' exception), the product's own description is used instead.
                    NFS_Servicos.cTribNac = Remove_Mascaras(Produto.cTribNac)
                    '-  Recuperar a Descricao do CTrib
                    NFS_Servicos.xTribNac = Busca_Descricao_Nacional(Produto.cTribNac)
                    NFS_Servicos.Descricao = Servico.Descricao

                    NFS_Servicos.cNBS = Remove_Mascaras(Produto.cNBS)
                    '-  Recuperar a Descricao do CNBS
                    NFS_Servicos.xNBS = Busca_Descricao_NBS(Produto.cNBS)
                    If NFS_Servicos.xNBS.Length = 0 Then
                        NFS_Servicos.xNBS = Produto.Descricao
                    End If

                    NFS_Servicos.cCLASS_TRIB = Produto.cCLASS_TRIB
                    NFS_Servicos.CST_IBS_CBS = Produto.CST_IBS_CBS
                    '
                    '  Para a NFS-e Nacional 
                    '
                    NFS_Servicos.ValorServicos = Servico.Valor
                    NFS_Servicos.ValorDeducoes = 0D
                    NFS_Servicos.ValorLiquido = Servico.Valor
                    ' The note's municipal rate is the one fetched when the service was added.
                    ' With several entries, the last one assigned wins.
                    AliquotaMunicipal = Servico.AliqMun

                    Lista_Transmissao.Lista_Servico.Add(NFS_Servicos)
                Next
            Next

            '
            '  - Retencao de ISS (Nacional)
            '
            Lista_Transmissao.RetemISS = Lista_Configuracao(0).RetemISS
            ' With retention on, the rate is fixed at 11 percent of the first service value. For
            ' example, 1500.00 * 11 / 100 = 165.00. Without retention, Total_Trib uses the
            ' configured ISS rate when it is positive: 1000.00 at 5 gives 50.00. It stays unset
            ' otherwise.
            If Lista_Configuracao(0).RetemISS Then
                Lista_Transmissao.PercISSRetido = 11D
                Lista_Transmissao.ValorISSRetido = (Lista_Transmissao.Lista_Servico(0).ValorServicos * 11D) / 100D
            Else
                Lista_Transmissao.PercISSRetido = 0D
                If Lista_Configuracao(0).AliquotaISS > 0D Then
                    Lista_Transmissao.Total_Trib = (Lista_Transmissao.Lista_Servico(0).ValorServicos * Lista_Configuracao(0).AliquotaISS) / 100D
                End If
            End If
            '
            '  Aliquota Municipal
            '
            Lista_Transmissao.AliqMunicipal = AliquotaMunicipal
            ' Same formula with the municipal rate: 1000.00 at 2.5 gives 25.00. A zero rate leaves
            ' Total_Trib_Municipal untouched.
            If AliquotaMunicipal > 0D Then
                Lista_Transmissao.Total_Trib_Municipal = (Lista_Transmissao.Lista_Servico(0).ValorServicos * AliquotaMunicipal) / 100D
            End If

            ' The note total is taken from the first service only, which matches the one-service
            ' rule.
            Lista_Transmissao.TotalNF = Lista_Transmissao.Lista_Servico(0).ValorServicos
            _Retorno = True
        Catch ex As Exception
            _Retorno = False
        End Try
        Return _Retorno
    End Function

    ''' <summary>
    ''' Decides whether the typed document matches a stored client. It searches by CPF digits when a
    ''' CPF is present, otherwise by CNPJ digits. With no match, it saves a new client built from
    ''' the text boxes and reloads the list, then selects the new record by the code the DAO
    ''' returns. With a match but no combo selection, it selects the first client whose name equals
    ''' the typed text. An empty combo text exits without doing anything.
    ''' </summary>
    Private Sub Verifica_Cliente_Cadastrado()
        Try
            '
            '  Pesquisa por CPF
            '
            Dim _CPF As String = Remove_Mascaras(CPF.Text)
            Dim _CNPJ As String = Remove_Mascaras(CNPJ.Text)

            Dim _Encontrado As Boolean = False


            '
            '  Consulto se cliente esta cadastrado
            '
            If CboCliente.Text.Length = 0 Then Exit Sub


            If _CPF.Length > 0 Then
                For Each Dado As Percistencia.Cliente In Lista_Cliente.FindAll(Function(P) Remove_Mascaras(P.CPF) = _CPF)
                    _Encontrado = True
                Next
            Else
                For Each Dado As Percistencia.Cliente In Lista_Cliente.FindAll(Function(P) Remove_Mascaras(P.CNPJ) = _CNPJ)
                    _Encontrado = True
                Next
            End If
            If Not _Encontrado Then
                Dim [DO] As New DAOCliente(GlNomeProjeto, SistemaImplementado)
                Dim cliente As New Percistencia.Cliente

                ' Codigo goes in empty and Nome is taken from the combo text. Gravar_DadosNF's
                ' return value is the code used below to find the new record.
                cliente.Codigo = ""
                cliente.Ativo = True
                cliente.CEP = CEP.Text
                cliente.Email = Email.Text
                cliente.Endereco = Endereco.Text
                cliente.Bairro = Bairro.Text
                cliente.Cidade = Cidade.Text
                cliente.CodCidade = CodCidade.Text
                cliente.Estado = Estado.Text
                cliente.Nome = CboCliente.Text
                cliente.CNPJ = CNPJ.Text
                cliente.CPF = CPF.Text
                cliente.Fone1 = Telefone.Text
                cliente.Numero = Numero.Text
                cliente.Complemento = Complemento.Text
                ' A client with CPF digits is marked as an individual, and one with CNPJ digits as
                ' a company. Both flags are set independently.
                cliente.Fisico = IIf(_CPF.Length > 0, True, False)
                cliente.Juridico = IIf(_CNPJ.Length > 0, True, False)
                Dim _Codigo As Integer = [DO].Gravar_DadosNF(cliente)
                ' The reload runs with the loading flag on so rebinding does not overwrite the
                ' text boxes. The selection below then runs with the flag off, so the client
                ' handler refills the fields from the saved record.
                _Creegando_Form = True
                Carrega_Cliente()
                _Creegando_Form = False
                For i = 0 To Lista_Cliente.Count - 1
                    If Lista_Cliente(i).Codigo = _Codigo Then
                        CboCliente.SelectedIndex = i
                        Exit For
                    End If
                Next
            Else
                If CboCliente.SelectedIndex = -1 OrElse IsNothing(CboCliente.SelectedValue) Then
                    For i = 0 To Lista_Cliente.Count - 1
                        If Lista_Cliente(i).Nome = CboCliente.Text Then
                            CboCliente.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when the lookup throws, so callers always get a string from this path.
    ''' </summary>
    Private Function Busca_Descricao_Nacional(_Codigo As String) As String
        Dim _Retorno As String = ""

        Try
            _Retorno = New ADO.adoCTribNacional(GlNomeProjeto, SistemaImplementado).Retorna_Descricao(_Codigo)

        Catch ex As Exception

        End Try
        Return _Retorno
    End Function

    Private Function Busca_Descricao_NBS(_Codigo As String) As String
        Dim _Retorno As String = ""

        Try
            _Retorno = New ADO.adoCNBS(GlNomeProjeto, SistemaImplementado).Retorna_Descricao(_Codigo)

        Catch ex As Exception

        End Try
        Return _Retorno
    End Function

    ''' <summary>
    ''' Asks AdoSerie for the next number and series. On an exception it returns the default tuple,
    ''' Numero 0 and Serie Nothing, which Gera_Lista_Transmissao turns into a False result.
    ''' </summary>
    Private Function Recupera_Numero_NFSe() As (Numero As Integer, Serie As String)
        Dim _Retorno As (Numero As Integer, Serie As String)

        Try
            _Retorno = New ADO.AdoSerie(GlNomeProjeto, SistemaImplementado).Reserva_Numero_NFSe()

        Catch ex As Exception

        End Try
        Return _Retorno
    End Function

    ''' <summary>
    ''' A saved and authorized note only offers to print the DANFSe again. Otherwise the steps run
    ''' in order: validate, build, save, confirm, transmit, and print when Transmitir returns True.
    ''' Saving comes before the confirmation, so answering No still leaves a saved note with an Id.
    ''' The title bar shows progress, DoEvents lets it repaint between steps, and Finally restores
    ''' the original title.
    ''' </summary>
    Private Sub CmdTransmitir_Click(sender As Object, e As EventArgs) Handles CmdTransmitir.Click
        Dim TitleForm As String = Me.Text
        Try
            If Lista_Transmissao.Id > 0 AndAlso Lista_Transmissao.Transmitida Then
                If MsgBox("NFS-e já autorizado. Imprimir DANFSe ?", vbYesNo, "Aviso") = MsgBoxResult.Yes Then
                    Me.Text = "NSFe Autorizado. Gerando DANFSe. Aguarde..."
                    Call Gera_Impresssao_Danfe_NFSe()
                    Me.Text = TitleForm
                End If
                Exit Sub
            End If
            '
            '  Validação dos Dados
            '
            Me.Text = "Validando dados para Transmissão. Aguarde..."
            Application.DoEvents()
            If Valida_Dados_Transmissao() Then
                Me.Text = "Dados Validado com Sucesso. Gerando Lista para Transmissão. Aguarde..."
                Application.DoEvents()
                If Gera_Lista_Transmissao() Then
                    Me.Text = "Salvando MFS-e. Aguarde..."
                    Application.DoEvents()
                    If Salva_NFSe() Then
                        Me.Text = "MFS-e Salva com Sucesso. Transmitindo. Aguarde..."
                        If MsgBox("Confirmar Transmissão da NFS-e ?", vbYesNo, "Atenção") = MsgBoxResult.Yes Then
                            If Transmitir_Servico() Then
                                Me.Text = "MFS-e Autorizado. Gerando DANFSe. Aguarde..."
                                Call Gera_Impresssao_Danfe_NFSe()
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        Finally
            Me.Text = TitleForm
        End Try
    End Sub

    ''' <summary>
    ''' Any load failure is swallowed, leaving the form open with whatever was loaded.
    ''' </summary>
    Private Sub FrmNFSe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call Carrega_Form()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmdNovo_Click(sender As Object, e As EventArgs) Handles CmdNovo.Click
        Try
            Call Limpa_Campos()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only positions above 0 fill the code and value. Position 0 or no selection clears both. The
    ''' value is AcertarNumero's result with dots turned into commas, so "150.50" shows as "150,50".
    ''' </summary>
    Private Sub CboProduto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboProduto.SelectedIndexChanged
        Try
            If CboProduto.SelectedIndex > 0 Then
                For Each Produto As Percistencia.Produto_NFSe In Lista_Produto.FindAll(Function(P) P.CodProduto = CboProduto.SelectedValue)
                    CodProduto.Text = CboProduto.SelectedValue
                    ValorServico.Text = AcertarNumero(Produto.Valor, 2).ToString.Replace(".", ",")
                Next

            Else
                CodProduto.Text = ""
                ValorServico.Text = ""
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CodProduto_TextChanged(sender As Object, e As EventArgs) Handles CodProduto.TextChanged

    End Sub

    ''' <summary>
    ''' Keeps the combo and the value in step with a typed code. A positive numeric code selects the
    ''' matching service and fills its price. Anything else clears the combo and the value. A
    ''' numeric code with no matching service leaves the other fields as they were.
    ''' </summary>
    Private Sub CodProduto_LostFocus(sender As Object, e As EventArgs) Handles CodProduto.LostFocus
        Try
            If IsNumeric(CodProduto.Text) AndAlso CodProduto.Text > 0 Then
                For Each Produto In Lista_Produto.FindAll(Function(P) P.CodProduto = CInt(CodProduto.Text))
                    CboProduto.SelectedValue = CInt(CodProduto.Text)
                    ValorServico.Text = AcertarNumero(Produto.Valor, 2).ToString.Replace(".", ",")
                Next

            Else
                CboProduto.SelectedValue = 0
                CboProduto.Text = ""
                ValorServico.Text = ""
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refuses changes to an authorized note, then runs Valida_Dados_Produto. It builds the item
    ''' from the service matching the typed code. The description comes from the combo text in upper
    ''' case, and the value comes from the text box, not the catalog price. The municipal rate is
    ''' fetched for the item's cTribNac and environment, creating the transmitter if none exists
    ''' yet. If no service matches, nothing is added, but the inputs are still cleared.
    ''' </summary>
    Private Sub CmdLancarServiço_Click(sender As Object, e As EventArgs) Handles CmdLancarServiço.Click
        Try
            If Lista_Transmissao.Id > 0 AndAlso Lista_Transmissao.Transmitida Then
                MsgBox("NFS-e já autorizado.", vbInformation, "Atençao")
                Exit Sub
            End If
            '
            '  Valida dados para inserção do Produto
            '
            If Valida_Dados_Produto() = False Then
                Exit Sub
            End If

            Dim Produto_NFSe As New Percistencia.Produto_NFSe
            '
            '  Preenchendo os dados buscando do grid de Produtos
            '
            For Each Produto In Lista_Produto.FindAll(Function(p) p.CodProduto = CodProduto.Text)
                Produto_NFSe.CodProduto = Produto.CodProduto
                Produto_NFSe.Descricao = UCase(CboProduto.Text)
                Produto_NFSe.cTribNac = Produto.cTribNac
                Produto_NFSe.cNBS = Remove_Mascaras(Produto.cNBS)
                Produto_NFSe.Valor = ValorServico.Text
                Produto_NFSe.cCLASS_TRIB = Produto.cCLASS_TRIB
                Produto_NFSe.CST_IBS_CBS = Produto.CST_IBS_CBS
                If IsNothing(ClTransmite) Then
                    ClTransmite = New TransmissaoNFSe(GlNomeProjeto, SistemaImplementado, Declaracoes.GlSigla)
                End If
                Produto_NFSe.AliqMun = ClTransmite.Busca_Aliquota_Municipio(Produto_NFSe.cTribNac, IIf(Lista_Configuracao.Item(0).Homologacao_NFSe, 2, 1))

                Lista_Itens.Add(Produto_NFSe)
                Call Preenche_Grid()

            Next

            CodProduto.Text = ""
            CboProduto.SelectedValue = 0
            ValorServico.Text = ""

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clearing the DataSource first forces the grid to rebind, because the same List instance does
    ''' not notify the grid of changes. With AutoGenerateColumns off, only the columns defined on
    ''' the form show. The total sums item values: a single 150.50 item gives "150,50".
    ''' </summary>
    Private Sub Preenche_Grid()
        Dim _Total As Decimal

        Try
            Grid.DataSource = Nothing
            Grid.Refresh()

            Grid.AutoGenerateColumns = False
            Grid.DataSource = Lista_Itens
            Grid.Refresh()

            _Total = 0D
            '
            '  Calculando o Total
            '
            For Each _Produto In Lista_Itens
                _Total += _Produto.Valor
            Next

            ValorTotal.Text = AcertarNumero(_Total, 2).ToString.Replace(".", ",")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab to move between fields. A form-level KeyDown only sees keys typed in
    ''' child controls when KeyPreview is on.
    ''' </summary>
    Private Sub FrmNFSe_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{tab}")
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Raised by the transmitter with the authority's answer. Only status "100" marks the note as
    ''' transmitted and shows the reason as its status. Any other status keeps "Em Lançamento" and
    ''' shows the reason as the error. The keys, QR code, authorization time and numbers are copied
    ''' into the note (a null DFS-e number becomes ""), then persisted with Atualiza_Status_NFSe.
    ''' </summary>
    Private Sub ClTransmite_RespostaSefaz(CStat As String, _NumeroFSe As String, _NumeroDFSe As String, Chave_Acesso_DPS As String, ChaveAcesso_Nacional As String, Motivo As String, QrCode As String, DataAutorizacao As String) Handles ClTransmite.onResposta_TransmissaoNFSe
        Try
            Lista_Transmissao.Transmitida = (CStat = "100")
            '_NumeroFSe: Numero NFS-e
            NumeroNFSe.Text = _NumeroFSe
            '_NumeroDFSe: Numero DFS-e 
            NumeroNDFSe.Text = _NumeroDFSe

            ChaveAcessoDPS.Text = Chave_Acesso_DPS
            ChaveAcesso.Text = ChaveAcesso_Nacional
            Status.Text = IIf(CStat = "100", Motivo, "Em Lançamento")
            ErroRetorno.Text = IIf(CStat <> "100", Motivo, "")
            Lista_Transmissao.Status = Status.Text

            ' Chave Acesso DPS
            Lista_Transmissao.ChaveAcesso_DPS = Chave_Acesso_DPS
            ' Chave Acesso Nacional (ChNfSe)
            Lista_Transmissao.ChaveAcesso_Nacional = ChaveAcesso_Nacional
            Lista_Transmissao.QrCode = QrCode
            Lista_Transmissao.DataHoraAutorizacao = DataAutorizacao
            Lista_Transmissao.Numero_NFD = If(_NumeroDFSe, "")
            Lista_Transmissao.Numero_NFSe = _NumeroFSe

            Dim ADON As New ADO.AdoNFSe(GlNomeProjeto, SistemaImplementado)
            Call ADON.Atualiza_Status_NFSe(Lista_Transmissao)

            Application.DoEvents()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Validates before the authorized check, the reverse of the transmit path. It then builds and
    ''' saves without transmitting. Once Salva_NFSe has set an Id on the note, later saves pass that
    ''' Id to Salvar_NFSe.
    ''' </summary>
    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Dim TitleForm As String = Me.Text
        Try
            If Valida_Dados_Transmissao() = False Then Exit Sub

            If Lista_Transmissao.Id > 0 AndAlso Lista_Transmissao.Transmitida Then
                If MsgBox("NFS-e já autorizado. Imprimir DANFSe ?", vbYesNo, "Aviso") = MsgBoxResult.Yes Then
                    Me.Text = "NSFe Autorizado. Gerando DANFSe. Aguarde..."
                    Call Gera_Impresssao_Danfe_NFSe()
                    Me.Text = TitleForm
                End If
                Exit Sub
            End If
            '
            '  Validação dos Dados
            '
            If Not Gera_Lista_Transmissao() Then Exit Sub
            '
            '  Salvando a NFS-e
            '
            If Salva_NFSe() Then
                MsgBox("NFS-e Salva com sucesso!", vbInformation, "Aviso")
            Else
                MsgBox("Erro Salvando NFS-e", vbExclamation, "Atenção")
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The value returned by Salvar_NFSe replaces the note's Id even when it is 0 or less. Only a
    ''' positive Id counts as success and is shown in the Id box. Exceptions return False with the
    ''' Id unchanged.
    ''' </summary>
    Private Function Salva_NFSe() As Boolean
        Dim _Retorno As Boolean = False

        Try
            Dim ADON As New ADO.AdoNFSe(GlNomeProjeto, SistemaImplementado)
            Lista_Transmissao.Id = ADON.Salvar_NFSe(Lista_Transmissao)
            If Lista_Transmissao.Id > 0 Then
                Id.Text = Lista_Transmissao.Id
                _Retorno = True
            End If

        Catch ex As Exception

        End Try
        Return _Retorno
    End Function

    ''' <summary>
    ''' Fills in the emitter from the first loaded record when the note has none or it has no name.
    ''' It rebuilds the client block from the current combo selection, keeping the phone as stored,
    ''' unlike the transmission copy. It then sends a one-note list to the DANFSe report.
    ''' </summary>
    Private Sub Gera_Impresssao_Danfe_NFSe()
        Dim Lista As List(Of Percistencia.NFSe)
        Try
            Lista = New List(Of Percistencia.NFSe)

            If IsNothing(Lista_Transmissao.Emitente) OrElse IsNothing(Lista_Transmissao.Emitente.Nome) Then
                Lista_Transmissao.Emitente = New Percistencia.Emitente
                Lista_Transmissao.Emitente = Lista_Emitente.Item(0)
            End If

            '
            '  Gerando dados do cliente
            '
            Lista_Transmissao.Lista_Cliente = New Percistencia.Cliente
            For Each Dado As Percistencia.Cliente In Lista_Cliente.FindAll(Function(P) P.Codigo = CboCliente.SelectedValue)
                Lista_Transmissao.Lista_Cliente.Codigo = Dado.Codigo
                Lista_Transmissao.Lista_Cliente.Nome = If(Dado.Nome, "")
                Lista_Transmissao.Lista_Cliente.CPF = ""
                Lista_Transmissao.Lista_Cliente.CNPJ = ""
                If Dado.Fisico Then
                    Lista_Transmissao.Lista_Cliente.CPF = If(Dado.CPF, "")
                Else
                    Lista_Transmissao.Lista_Cliente.CNPJ = If(Dado.CNPJ, "")
                End If
                '
                ' ---- Dados do Cliente ----
                Lista_Transmissao.Lista_Cliente.Email = If(Dado.Email, "")
                Lista_Transmissao.Lista_Cliente.Cidade = If(Dado.Cidade, "")
                Lista_Transmissao.Lista_Cliente.Estado = If(Dado.Estado, "")
                Lista_Transmissao.Lista_Cliente.CEP = If(Dado.CEP, "")
                Lista_Transmissao.Lista_Cliente.Endereco = If(Dado.Endereco, "")
                Lista_Transmissao.Lista_Cliente.Numero = If(Dado.Numero, "")
                Lista_Transmissao.Lista_Cliente.Complemento = If(Dado.Complemento, "")
                Lista_Transmissao.Lista_Cliente.Bairro = If(Dado.Bairro, "")
                Lista_Transmissao.Lista_Cliente.Fone1 = If(Dado.Fone1, "")
                Lista_Transmissao.Lista_Cliente.CodCidade = Dado.CodCidade
            Next

            Lista.Add(Lista_Transmissao)
            Call New Relatorio.Gera_Danfe_NFSe().Gera_Danfe_NFSe(Lista)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clears the screen and opens the search dialog modally. The selection event is subscribed
    ''' only while the dialog is open, and the dialog is disposed by Using. A chosen Id is handed to
    ''' Pesquisa_NFSe_Completo.
    ''' </summary>
    Private Sub CmdPesuisarNFSe_Click(sender As Object, e As EventArgs) Handles CmdPesuisarNFSe.Click
        Call Limpa_Campos()
        Using frm As New FrmPequisaNFSe
            AddHandler frm.NFSeSelecionada, AddressOf Pesquisa_NFSe_Completo
            frm.ShowDialog(Me)
            RemoveHandler frm.NFSeSelecionada, AddressOf Pesquisa_NFSe_Completo
        End Using
    End Sub

    ''' <summary>
    ''' Loads the complete note by Id, with the other filters zero or blank, and takes the first
    ''' result as the note being edited. An empty result clears the screen and reports that nothing
    ''' was found. Exceptions are shown to the user.
    ''' </summary>
    Private Sub Pesquisa_NFSe_Completo(Id As Integer)
        Dim ADON As ADO.AdoNFSe
        Dim NotasFiscais As List(Of Percistencia.NFSe)
        Try
            ADON = New ADO.AdoNFSe(GlNomeProjeto, SistemaImplementado)
            NotasFiscais = New List(Of Percistencia.NFSe)

            NotasFiscais = ADON.Pesquisar_NFSe_Completo(Id, 0, 0, "", "")

            If NotasFiscais.Count > 0 Then
                Call Limpa_Campos()
                Lista_Transmissao = New Percistencia.NFSe
                Lista_Transmissao = NotasFiscais(0)
                Call Preeche_Form_NFSe()
            Else
                Call Limpa_Campos()
                MsgBox("NFS-e não encontrado", vbInformation, "Aviso")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Atenção")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the loaded note into the screen. Setting the client combo's value, with the loading
    ''' flag off, lets its handler fill the client fields. The single item is rebuilt from the first
    ''' stored service. An empty service list throws and is swallowed before the grid is refreshed.
    ''' </summary>
    Private Sub Preeche_Form_NFSe()
        Try
            Id.Text = Lista_Transmissao.Id
            NumeroNF.Text = Lista_Transmissao.Numero
            Serie.Text = Lista_Transmissao.Serie
            Emissao.Text = Format(Lista_Transmissao.Emissao, "dd/MM/yyyy")
            DataCompetencia.Text = Format(Lista_Transmissao.DataCompetencia, "dd/MM/yyyy")
            Hora.Text = Lista_Transmissao.Hora
            ChaveAcessoDPS.Text = Lista_Transmissao.ChaveAcesso_DPS
            NumeroNFSe.Text = Lista_Transmissao.Numero_NFSe
            NumeroNDFSe.Text = Lista_Transmissao.Numero_NFD
            ChaveAcesso.Text = Lista_Transmissao.ChaveAcesso_Nacional
            Status.Text = Lista_Transmissao.Status
            CboCliente.SelectedValue = Lista_Transmissao.Lista_Cliente.Codigo
            ' - Itens
            Lista_Itens = New List(Of Percistencia.Produto_NFSe)
            Dim Produto_NFSe As New Percistencia.Produto_NFSe
            '
            '  Preenchendo os dados buscando do grid de Produtos
            '
            Produto_NFSe.AliqMun = Lista_Transmissao.AliqMunicipal
            Produto_NFSe.xTribNac = Lista_Transmissao.Lista_Servico.Item(0).xTribNac
            Produto_NFSe.cTribNac = Lista_Transmissao.Lista_Servico.Item(0).cTribNac
            Produto_NFSe.cNBS = Lista_Transmissao.Lista_Servico.Item(0).cNBS
            Produto_NFSe.xNBS = Lista_Transmissao.Lista_Servico.Item(0).xNBS
            Produto_NFSe.CodProduto = Lista_Transmissao.Lista_Servico.Item(0).CodServico
            Produto_NFSe.Descricao = Lista_Transmissao.Lista_Servico.Item(0).Descricao
            Produto_NFSe.Valor = Lista_Transmissao.Lista_Servico.Item(0).ValorServicos

            Lista_Itens.Add(Produto_NFSe)

            Call Preenche_Grid()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmdConfig_Click(sender As Object, e As EventArgs) Handles CmdConfig.Click
        Try
            Dim frm As New FrmConfiguracao
            frm.ShowDialog(Me)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Cancellation is offered only for a note that has been saved (Id above 0) and transmitted. An
    ''' unsaved note is ignored silently.
    ''' </summary>
    Private Sub CancelarNFSeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancelarNFSeToolStripMenuItem.Click
        Try
            If Not IsNothing(Lista_Transmissao) _
            AndAlso Lista_Transmissao.Id > 0 Then
                If Lista_Transmissao.Transmitida Then
                    Call Cancela_NFSe()
                Else
                    MsgBox("Cancelamento permitido somente para NFS-e Autorizada", vbInformation, "Aviso")
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, it creates a new transmitter and asks it to cancel using the note's
    ''' number, DFS-e number, environment and national key, with a fixed reason text. Success
    ''' arrives through the protocol event handled below, and failures through the error event.
    ''' </summary>
    Private Sub Cancela_NFSe()
        Try
            If MsgBox("Confirmar cancelamento da NFS-e ?", vbYesNo, "Atenção") = MsgBoxResult.No Then Exit Sub

            ClTransmite = New TransmissaoNFSe(GlNomeProjeto, SistemaImplementado, Declaracoes.GlSigla)
            Call ClTransmite.Cancelar(Lista_Transmissao.Numero, Lista_Transmissao.Numero_NFD, Lista_Transmissao.TipoAmbiente, Lista_Transmissao.ChaveAcesso_Nacional, "ERRO NOS LANCAMENTO DOS DADOS DA NFS-e")

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClTransmite_Protocolo(Protocolo As String) Handles ClTransmite.onProtocolo_TransmissaoNFSe
        Try
            ' The cancellation registered: the stored note is marked cancelled with the event's protocol.
            Call New ADO.AdoNFSe(GlNomeProjeto, SistemaImplementado).Atualiza_Cancelamento_NFSe(Lista_Transmissao.Id, Protocolo, Format(Now, "dd/MM/yyyy HH:mm:ss"))
            MsgBox("NFS-e Cancelada com sucesso!", vbInformation, "Aviso")

        Catch ex As Exception

        End Try
    End Sub

    Private Sub PicConvenio_Click(sender As Object, e As EventArgs) Handles PicConvenio.Click

    End Sub

    ''' <summary>
    ''' Always fills the circle green. Width and height minus one keep the ellipse inside the box.
    ''' Handlers added later by MudarCor run after this one, so their colour is drawn on top.
    ''' </summary>
    Private Sub PicConvenio_Paint(sender As Object, e As PaintEventArgs) Handles PicConvenio.Paint
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.FillEllipse(Brushes.Green, 0, 0, PicConvenio.Width - 1, PicConvenio.Height - 1)
    End Sub

    ''' <summary>
    ''' Invalidate only queues a repaint, so the handler added right after is already attached when
    ''' the paint runs. The lambda captures cor, so each call adds another handler that draws in its
    ''' own colour.
    ''' </summary>
    Private Sub MudarCor(cor As Color)
        PicConvenio.Invalidate()

        AddHandler PicConvenio.Paint, Sub(sender As Object, e As PaintEventArgs)
                                          e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                                          Using brush As New SolidBrush(cor)
                                              e.Graphics.FillEllipse(brush, 0, 0, PicConvenio.Width - 1, PicConvenio.Height - 1)
                                          End Using
                                      End Sub
    End Sub

    ''' <summary>
    ''' Ignored while the form is loading or reloading. For the selected client, it shows the CNPJ
    ''' when the stored value has digits and clears the CPF, otherwise the reverse. It then fills
    ''' the address and contact boxes from the stored record.
    ''' </summary>
    Private Sub CboCliente_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCliente.SelectedIndexChanged
        Try
            If _Creegando_Form = True Then Exit Sub

            If CboCliente.SelectedIndex <> -1 Then
                For Each Dado As Percistencia.Cliente In Lista_Cliente.FindAll(Function(P) P.Codigo = CboCliente.SelectedValue)
                    If Remove_Mascaras(Dado.CNPJ).Length > 0 Then
                        CNPJ.Text = Dado.CNPJ
                        CPF.Text = ""
                    Else
                        CNPJ.Text = ""
                        CPF.Text = Dado.CPF
                    End If

                    CEP.Text = Dado.CEP
                    Endereco.Text = Dado.Endereco
                    Numero.Text = Dado.Numero
                    Complemento.Text = Dado.Complemento
                    Bairro.Text = Dado.Bairro
                    Cidade.Text = Dado.Cidade
                    CodCidade.Text = Dado.CodCidade
                    Estado.Text = Dado.Estado
                    Telefone.Text = Dado.Fone1
                    Email.Text = Dado.Email
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ignored during loading. Copies the selected city's state and code into the text boxes.
    ''' </summary>
    Private Sub Cidade_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cidade.SelectedIndexChanged
        Try
            If _Creegando_Form = True Then Exit Sub

            If Cidade.SelectedIndex <> -1 Then
                For Each Dado As Percistencia.Cidade In Lista_Cidade.FindAll(Function(p) p.Codigo = Cidade.SelectedValue)
                    Estado.Text = Dado.Estado
                    CodCidade.Text = Dado.Codigo
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CNPJ_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles CNPJ.MaskInputRejected

    End Sub

    ''' <summary>
    ''' Looks up the company only when the CNPJ has digits and the address is still empty, so an
    ''' address already typed is not overwritten. The name goes into the combo text, not its
    ''' selection, which leads Verifica_Cliente_Cadastrado to register it as a new client unless its
    ''' CNPJ is already stored.
    ''' </summary>
    Private Sub CNPJ_LostFocus(sender As Object, e As EventArgs) Handles CNPJ.LostFocus
        Try

            Dim _Cnpj As String = Remove_Mascaras(CNPJ.Text)
            If _Cnpj.Length > 0 And Endereco.Text.Length = 0 Then
                Dim Buscar_Cnpj As New ConsultarCNPJ
                Dim _Cliente As New List(Of Percistencia.Cliente)
                _Cliente = Buscar_Cnpj.Sefaz_Dados_Pessoa_Juridica(_Cnpj)
                If _Cliente.Count > 0 Then
                    CboCliente.Text = _Cliente.Item(0).Nome
                    CEP.Text = _Cliente.Item(0).CEP
                    Endereco.Text = _Cliente.Item(0).Endereco
                    Bairro.Text = _Cliente.Item(0).Bairro
                    Cidade.Text = _Cliente.Item(0).Cidade
                    Estado.Text = _Cliente.Item(0).Estado
                    Numero.Text = _Cliente.Item(0).Numero
                    Complemento.Text = _Cliente.Item(0).Complemento
                    Telefone.Text = _Cliente.Item(0).Fone1
                    Email.Text = _Cliente.Item(0).Email
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CEP_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles CEP.MaskInputRejected

    End Sub

    ''' <summary>
    ''' Same guard as the CNPJ lookup: a postcode with digits and an empty address. The first result
    ''' fills street, district, city and state, with "Ã" in the city name replaced by "A".
    ''' </summary>
    Private Sub CEP_LostFocus(sender As Object, e As EventArgs) Handles CEP.LostFocus
        Try
            Dim _Cep As String = Remove_Mascaras(CEP.Text)
            If _Cep.Length > 0 And Endereco.Text.Length = 0 Then
                Dim _Endereco As New List(Of BeltaRex.CEP)
                _Endereco = ConsultarCEP.Buscar_Cep(_Cep)
                If _Endereco.Count > 0 Then
                    Endereco.Text = _Endereco.Item(0).Rua
                    Bairro.Text = _Endereco.Item(0).Bairro
                    Cidade.Text = _Endereco.Item(0).Cidade.Replace("Ã", "A")
                    Estado.Text = _Endereco.Item(0).Estado
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
