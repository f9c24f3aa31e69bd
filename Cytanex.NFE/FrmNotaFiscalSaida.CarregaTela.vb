' Sets up the outgoing-invoice form and drives its data-entry fields. The Load handler prepares
' the database, configuration, combos and folder permissions in a fixed order, then clears the
' form and locks fields. Field event handlers keep seller, client, product and unit fields in step
' with each other and with the shared lists List_Cliente, List_unidade and List_Produto. Client
' lookups fill List_Cliente, and the client checks and item launch later read its index 0.
' bloqueiaCampos switches groups of fields according to ConfigSoma, and CmdLancarProduto_Click
' validates the tax registration before passing the item to Lanca_Item.
Imports System.Data.OleDb
Imports ComunicaoSefaz
Imports System.IO
Imports Boleto2Net
Imports System.Linq
Imports BeltaRex
Imports AcessoDados
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports BeltaRex.Percistencia
Imports System.Net.Mail
Imports EASendMail
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports BeltaRex.Validacoes
Imports BeltaRex.ADO
Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enables or disables input fields, but only when ConfigSoma.BloqueiaCampos is on; otherwise
    ''' no control is touched. The first group always takes the value of bloqueio. The second group
    ''' (order, CFOP, freight, insurance and the like) follows bloqueio only when Total is True, and
    ''' is otherwise forced enabled. For example, bloqueiaCampos(False) locks item and tax fields
    ''' but leaves CFOP and freight editable, while bloqueiaCampos(False, True) locks both groups.
    ''' Any exception is discarded, leaving controls as far as they had been set.
    ''' </summary>
    Public Sub bloqueiaCampos(bloqueio As Boolean, Optional Total As Boolean = False)
        Try

            ' The configuration is re-read on every call, so a changed BloqueiaCampos setting
            ' takes effect the next time fields are toggled.
            Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            If BeltaRex.Variaveis.ConfigSoma.BloqueiaCampos Then
                AlteraBase.Enabled = bloqueio
                FinalidadeEmissao.Enabled = bloqueio
                CmdNotaRef.Enabled = bloqueio
                TipoOperacao.Enabled = bloqueio
                TipoAtendimento.Enabled = bloqueio
                CodVendedor.Enabled = bloqueio
                NomeVendedor.Enabled = bloqueio
                CodCliente.Enabled = bloqueio
                NomeCliente.Enabled = bloqueio
                CodProduto.Enabled = bloqueio
                NomeProduto.Enabled = bloqueio
                Unidade.Enabled = bloqueio
                TxtCom.Enabled = bloqueio
                TxtQuantidade.Enabled = bloqueio
                TxtValorUnitario.Enabled = bloqueio
                Modelo.Enabled = bloqueio
                TxtDescontos.Enabled = bloqueio
                TxtBaseCalculoIcms.Enabled = bloqueio
                TxtValorIcms.Enabled = bloqueio
                TxtBaseCalculoSubst.Enabled = bloqueio
                TxtValorIcmsSubst.Enabled = bloqueio
                BaseCalculoPis.Enabled = bloqueio
                TotalPis.Enabled = bloqueio
                BaseCalculoCofins.Enabled = bloqueio
                TotalConfins.Enabled = bloqueio
                TxtTotalProdutos.Enabled = bloqueio
                TxtTotalNota.Enabled = bloqueio
                BaseCalculoIPI.Enabled = bloqueio
                totalipi.Enabled = bloqueio
                CmdExcluirItem.Enabled = bloqueio
                If Total Then
                    ItemOC.Enabled = bloqueio
                    CmdLancarProduto.Enabled = bloqueio
                    Itens.Enabled = bloqueio
                    TxtCfop.Enabled = bloqueio
                    FinalidadeEmissao.Enabled = bloqueio
                    FormaEmissao.Enabled = bloqueio
                    DestinoOperacao.Enabled = bloqueio
                    Natureza.Enabled = bloqueio
                    Frete.Enabled = bloqueio
                    Seguro.Enabled = bloqueio
                    OutrasDespesas.Enabled = bloqueio
                    OC.Enabled = bloqueio
                Else

                    ' Without Total, this group is turned on whatever bloqueio is, so a partial
                    ' lock never leaves it disabled from an earlier full lock.
                    OC.Enabled = True
                    ItemOC.Enabled = True
                    CmdLancarProduto.Enabled = True
                    Itens.Enabled = True
                    TxtCfop.Enabled = True
                    FinalidadeEmissao.Enabled = True
                    FormaEmissao.Enabled = True
                    DestinoOperacao.Enabled = True
                    Natureza.Enabled = True
                    Frete.Enabled = True
                    Seguro.Enabled = True
                    OutrasDespesas.Enabled = True
                End If
            End If
        Catch ex As Exception


        End Try

    End Sub
    Private Sub FrmNotaFiscalSaida_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate

    End Sub

    ''' <summary>
    ''' Enter is marked handled and its key press suppressed, so the focused control does not also
    ''' act on it; focus instead moves to the next tab stop, wrapping at the end and descending into
    ''' nested containers. F9 opens the observation lookup.
    ''' </summary>
    Private Sub FrmNotaFiscalSaida_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If
        If e.KeyCode = Keys.F9 Then
            BuscaOBS()
        End If
    End Sub

    ''' <summary>
    ''' While LcLiberadoSefaz is set, every character that reaches this handler is marked handled,
    ''' so typed text is not applied.
    ''' </summary>
    Private Sub FrmNotaFiscalSaida_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If LcLiberadoSefaz Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Gives the form a fixed size of 1025 by 755 pixels.
    ''' </summary>
    Sub Acerta_Tamanho_Tela()
        Width = 1025
        Height = 755
    End Sub
    ''' <summary>
    ''' Initialises the form in a set order: layout and grid columns, then the database connection
    ''' and its update check, then configuration, lock checks and folder permissions, then combos
    ''' and lists, and finally clearing the form and locking fields. If the database update check
    ''' fails, the form closes and the rest is skipped. Any other exception shows its full text in a
    ''' message box, and the remaining steps after the failing one do not run.
    ''' </summary>
    Private Sub FrmNotaFiscalSaida_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try


            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Carregando o Formulario NFe metodo load, aguarde...", MsgBoxStyle.Information, "Aguarde")
            End If
            LeiauteNotaFiscalSaida.Aplicar(Me)
            ConfiguraMenuConsultaClienteSefaz()

            OrganizaColunasItens()
            Copia_Configuracao_IBPT()
            ' The NCM/CEST importer looks for its CSV files next to the executable; the paths are
            ' built by plain concatenation with StartupPath.
            Cl_Importa_NCM_CEST = New Importacao_NCM_CEST
            Cl_Importa_NCM_CEST.LcArquivoCEst = Application.StartupPath + "\CEST.csv"
            Cl_Importa_NCM_CEST.LcArquivoNCM = Application.StartupPath + "\NCM.csv"
            Cl_Importa_NCM_CEST.LcCaminho = Application.ExecutablePath
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox($"Arquivos verificados: {Cl_Importa_NCM_CEST.LcArquivoCEst} e {Cl_Importa_NCM_CEST.LcArquivoNCM}, local padrão {Cl_Importa_NCM_CEST.LcCaminho} ", MsgBoxStyle.Information, "Aviso")
            End If
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox($"Sistema implementado {Utilitarios.SistemaImplementado}",, Nothing)
            End If
            ' The system name is rewritten to "AUTOPECAS" here, so every later comparison in this
            ' method sees the replaced value.
            If Utilitarios.SistemaImplementado.ToUpper = "FENROTRO" Then

                Utilitarios.SistemaImplementado = "AUTOPECAS"
            End If
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Vrificando bloqueio",, Nothing)
            End If
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("iniciando Base",, Nothing)
            End If

            ' The connection must be opened before GarantirAtualizado; a False result closes the
            ' form and returns at once, so nothing below runs on an outdated database.
            ClAcesso = Variaveis.IniciaBase(ClAcesso, False)
            If AtualizacaoBanco.GarantirAtualizado(ClAcesso, Me) = False Then
                Close()
                Return
            End If
            Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            VerificaEstruturaDoImposto()
            VerBloqueio()
            ' The installation check runs only when direct transmission is off.
            If Variaveis.Transmissao_Direta() = False Then
                If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                    MsgBox("Sistema não implementado para transmissão direta, verifique com o administrador do sistema.", MsgBoxStyle.Critical, "Aviso")
                End If
                Call Variaveis.VerificaInstalacao()
            End If
            VerificaPermissoesPasta()


            ' PerguntaCfop stays True through system start, form clearing and the default CFOP
            ' lookup, and is cleared only after BuscaCFOPPadrao, so those startup steps all run
            ' with it set.
            PerguntaCfop = True
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Iniciando o Sistema",, Nothing)
            End If
            Call Variaveis.iniciaSistema()

            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Carregando Estados, aguarde...",, Nothing)
            End If
            Call BeltaRex.Variaveis.CarregaEstados()
            UsarPrecoCusto.Visible = Utilitarios.SistemaImplementado.ToUpper = "AUTOPECAS" Or Utilitarios.SistemaImplementado = "FENROTRO"
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Habilitando custos",, Nothing)
            End If
            Call HabilitaUsarCusto()

            ' The XML generator is built on the connection opened above, so it must come after
            ' IniciaBase.
            GeraArquivo = New Gera_Arquivo_NFe_XML(ClAcesso.ConexaoBase, Nothing)


            ' Each value falls back to the UtilNFe global when the Utilitarios value is Nothing;
            ' IIf evaluates both arguments before choosing.
            GlNomeProjeto = IIf(Utilitarios.NomeProjeto IsNot Nothing, Utilitarios.NomeProjeto, UtilNFe.Gl_NomeProjeto)
            Dao_Emitente.Sistema_Implementado = IIf(Utilitarios.SistemaImplementado IsNot Nothing, Utilitarios.SistemaImplementado, UtilNFe.Gl_SistemaImplementado)
            Dao_Emitente.Nome_Projeto = IIf(Utilitarios.NomeProjeto IsNot Nothing, Utilitarios.NomeProjeto, UtilNFe.Gl_NomeProjeto)
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Recuperando dados do emitente",, Nothing)
            End If
            List_Emitente = Dao_Emitente.RecuperaDadosEmitente()

            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Carregando dados dos vendedores",, Nothing)
            End If
            Call Dao_Vendedor.CarregaComboVendedor(NomeVendedor)
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Carregando dados das unidade",, Nothing)
            End If
            Call Dao_Unidade.CarregaComboLista(Unidade)
            ' List_unidade is kept for Unidade_SelectedIndexChanged, which looks up a unit's Com
            ' value by symbol.
            List_unidade = Dao_Unidade.PesquisaUnidade_Todos

            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Carregando dados das natureza de operação",, Nothing)
            End If
            AtualizaNaturezasCompativeis(False)

            TxtStatus.Text = "Em Lançamento"
            CmdEnviaEmailCancelamento.Enabled = False
            If BeltaRex.Variaveis.ConfigSoma.CodigoManual = False Then
                CodUsuario.Visible = False
            End If
            CalculaDifalPorDentro.Checked = BeltaRex.Variaveis.ConfigSoma.difalporDentro

            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Limpando o formulario",, Nothing)
            End If
            ' The form is cleared after all combos and lists are loaded, then a default CFOP is
            ' filled in.
            Call LimpaFormuario()

            Call BuscaCFOPPadrao()

            PerguntaCfop = False
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Carregando dados Operação Natureza",, Nothing)
            End If
            Call BuscaOperacaoNatureza()
            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Bolquando os campos",, Nothing)
            End If
            ' Starts with both field groups locked, which takes effect only when
            ' ConfigSoma.BloqueiaCampos is on.
            Call bloqueiaCampos(False, True)

            If Utilitarios.SistemaImplementado.ToUpper = "SELVINIX" Then
                CmdVales.Visible = True
            Else
                CmdVales.Visible = False
            End If


            If Utilitarios.SistemaImplementado.ToUpper = "SELVINIX" Or Utilitarios.SistemaImplementado.ToUpper = "AUTOPECAS" Then
                CmdDevolucaoXML.Visible = False
            Else
                CmdDevolucaoXML.Visible = True

            End If

            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Verificando bloqueio",, Nothing)
            End If

            ' VerBloqueio runs on a thread-pool thread and the load does not wait for it. An exception
            ' inside VerBloqueio is not caught by this Try, and any control it touches must be reached
            ' through the UI thread.
            ThreadPool.QueueUserWorkItem(Sub() VerBloqueio())

            If BeltaRex.Variaveis.Ativa_Depuracao = True Then
                MsgBox("Verificando finalidade de emissão",, Nothing)
            End If

            ' The IPI-return field is enabled only when the first character of the issue-purpose
            ' text equals 4.
            If FinalidadeEmissao.Text IsNot Nothing Then

                If Microsoft.VisualBasic.Left(FinalidadeEmissao.Text, 1) = 4 Then
                    IPIDevolucao.Enabled = True
                Else
                    IPIDevolucao.Enabled = False


                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString,, Nothing)
        End Try
        If BeltaRex.Variaveis.Ativa_Depuracao = True Then
            MsgBox("Processo Load Terminado",, Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Returns the schema folder from the first configuration row. It returns Nothing when there
    ''' are no rows or when reading fails, since the exception is discarded.
    ''' </summary>
    Private Function RecuperacaminhoEschema() As String
        RecuperacaminhoEschema = Nothing
        Dim ListConfig As New List(Of BeltaRex.Percistencia.Configuracao)
        Try

            ListConfig = (New BeltaRex.ADO.AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")).RecuperaConfiguracao()
            If ListConfig.Count > 0 Then

                RecuperacaminhoEschema = ListConfig(0).EnderecoSchema
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Grants access for all users on each candidate folder that exists and lacks it: the startup
    ''' folder, a fixed folder on drive C, the parent of the send folder, the database path and the
    ''' schema folder. Folders that do not exist are skipped, and any failure is discarded.
    ''' </summary>
    Sub VerificaPermissoesPasta()
        Try
            Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            Call BeltaRex.UtilNFe.LeXMLConfiguracao()

            Dim pasta1 As String = Application.StartupPath
            Dim pasta2 As String = "C:\Unimake"


            Dim s As String = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviar
            ' The parent of the send folder is derived here. For "C:\NFe\Enviar\", the trailing
            ' "\" is removed, InStrRev finds the last "\" at position 7, and Substring(0, 7) gives
            ' "C:\NFe\". With no "\" at all the result is empty, and Directory.Exists then skips
            ' it.
            If Microsoft.VisualBasic.Right(s, 1) = "\" Then
                s = s.Substring(0, s.Length - 1)
            End If
            Dim i As Integer = InStrRev(s, "\")
            s = s.Substring(0, i)
            Dim camimXmlnfe As String = s
            Dim camimXmlnfe2 As String = ""
            camimXmlnfe2 = ClAcesso.BancoDados
            Dim camimEschema As String = ""
            camimEschema = RecuperacaminhoEschema()

            If Directory.Exists(pasta1) Then
                If BeltaRex.Usuarios.PastaTemPermissaoTodos(pasta1) = False Then
                    BeltaRex.Usuarios.GarantirPermissaoTodos(pasta1)
                End If
            End If
            If Directory.Exists(pasta2) Then
                If BeltaRex.Usuarios.PastaTemPermissaoTodos(pasta2) = False Then
                    BeltaRex.Usuarios.GarantirPermissaoTodos(pasta2)
                End If
            End If
            If Directory.Exists(camimXmlnfe) Then
                If BeltaRex.Usuarios.PastaTemPermissaoTodos(camimXmlnfe) = False Then
                    BeltaRex.Usuarios.GarantirPermissaoTodos(camimXmlnfe)
                End If
            End If
            If Directory.Exists(camimXmlnfe2) Then
                If BeltaRex.Usuarios.PastaTemPermissaoTodos(camimXmlnfe2) = False Then
                    BeltaRex.Usuarios.GarantirPermissaoTodos(camimXmlnfe2)
                End If
            End If
            If Directory.Exists(camimEschema) Then
                If BeltaRex.Usuarios.PastaTemPermissaoTodos(camimEschema) = False Then
                    BeltaRex.Usuarios.GarantirPermissaoTodos(camimEschema)
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub



    ''' <summary>
    ''' Code and name are kept in step both ways: choosing a name fills the code, and leaving the
    ''' code field fills the name.
    ''' </summary>
    Private Sub NomeVendedor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NomeVendedor.SelectedIndexChanged
        Call Dao_Vendedor.MostraCodigoVendedor(NomeVendedor, CodVendedor)

    End Sub

    Private Sub CodVendedor_LostFocus(sender As Object, e As EventArgs) Handles CodVendedor.LostFocus
        Call Dao_Vendedor.MostraNomePeloCodigo(NomeVendedor, CodVendedor)
    End Sub

    Private Sub CodCliente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCliente.LostFocus
        Call PreencheDadosCliente(True)

    End Sub

    ''' <summary>
    ''' Before a product can be entered, the client must be chosen and, for clients whose country is
    ''' Brazil in any letter case, must have a CPF or CNPJ, a state, and an IE when the contributor
    ''' type starts with 1. If anything is missing, the client code is cleared and focus goes back
    ''' to it.
    ''' </summary>
    Private Sub CodProduto_GotFocus(sender As Object, e As EventArgs) Handles CodProduto.GotFocus
        Try

            If CodCliente.Text.Length = 0 Then
                CodCliente.Focus()
                Return
            End If
            ' List_Cliente must already hold the client at index 0. An empty list or a null field
            ' throws here, and the catch below discards it with no message.
            Dim CNPJ As String = List_Cliente(0).CNPJ
            Dim Estado As String = List_Cliente(0).Estado
            Dim IE As String = (List_Cliente(0).InscricaoEstaduas)
            Dim CPF As String = List_Cliente(0).CPF
            Dim LcMensagem As String = ""
            ' Punctuation and spaces are removed before the length checks, so "12.345/6-7" becomes
            ' "1234567" and a field holding only separators counts as empty.
            CNPJ = CNPJ.Replace(".", "").Replace(",", "").Replace("-", "").Replace("/", "").Replace(" ", "")
            Estado = Estado.Replace(".", "").Replace(",", "").Replace("-", "").Replace("/", "").Replace(" ", "")
            IE = IE.Replace(".", "").Replace(",", "").Replace("-", "").Replace("/", "").Replace(" ", "")
            CPF = CPF.Replace(".", "").Replace(",", "").Replace("-", "").Replace("/", "").Replace(" ", "")
            If List_Cliente(0).Pais.ToUpper = "BRASIL" Then

                ' Missing items are joined with commas into one message, so a client lacking both
                ' document and state gets "CPF ou CNPJ, Estado não cadastrado.".
                If (CNPJ.Length = 0) And (CPF.Length = 0) Then
                    LcMensagem = "CPF ou CNPJ"
                End If
                If Estado.Length = 0 Then
                    If LcMensagem.Length > 0 Then
                        LcMensagem += ","
                    End If
                    LcMensagem += " Estado não cadastrado."
                End If
                If Microsoft.VisualBasic.Left(List_Cliente(0).TipoContribuinte, 1) = 1 AndAlso (IE.Length = 0) Then
                    If LcMensagem.Length > 0 Then
                        LcMensagem += ","
                    End If
                    LcMensagem += " Inscrição Estadual não cadastrado."
                End If
            End If
            If LcMensagem.Length > 0 Then
                CodCliente.Text = ""
                MsgBox("Foi encontrado(s) o(s) seguinte(s)erro(s) no cadastro deste cliente:" + Chr(13) + LcMensagem + Chr(13) + "Corriga antes de emitir a nota", MsgBoxStyle.Information, "Aviso")
                CodCliente.Text = ""
                CodCliente.Focus()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CodProduto_LostFocus(sender As Object, e As EventArgs) Handles CodProduto.LostFocus
        Call PreencheDadosProduto()
    End Sub

    Private Sub NomeProduto_KeyDown(sender As Object, e As KeyEventArgs) Handles NomeProduto.KeyDown
        If e.KeyCode = Keys.F5 Or e.KeyCode = Keys.Down Then

            ' F5 or the Down key opens the product search, which fills the code, the name and
            ' List_Produto. When codes are not entered manually, the found code is copied into
            ' CodPro, the field CmdLancarProduto_Click reads in manual mode.
            Dao_PRoduto.Abre_Form_Pesquisa_Produto(NomeProduto.Text, CodProduto, NomeProduto, List_Produto)
            Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            If BeltaRex.Variaveis.ConfigSoma.CodigoManual = False Then
                CodPro.Text = CodProduto.Text
            End If
            Call PreencheDadosProduto()

        End If
    End Sub

    ''' <summary>
    ''' Each empty field among unit, code and CFOP triggers its own call, so with all three empty
    ''' PreencheDadosProduto runs three times.
    ''' </summary>
    Private Sub NomeProduto_LostFocus(sender As Object, e As EventArgs) Handles NomeProduto.LostFocus
        If Unidade.Text.Length = 0 Then
            Call PreencheDadosProduto()
        End If
        If CodProduto.Text.Length = 0 Then
            Call PreencheDadosProduto()
        End If
        If TxtCfop.Text.Length = 0 Then
            Call PreencheDadosProduto()
        End If
    End Sub
    Private Sub NomeCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles NomeCliente.KeyDown
        If e.KeyCode = Keys.F5 Or e.KeyCode = Keys.Down Then
            ' A Boolean set to Nothing is False, so the search targets suppliers only when
            ' PesquisarFornecedor shows exactly "SIM".
            Dim FlagFornecedor As Boolean = Nothing
            If PesquisarFornecedor.Text = "SIM" Then
                FlagFornecedor = True
            End If

            Dao_Cliente.Abre_Form_Pesquisa_Cliente(NomeCliente.Text.Trim(), CodCliente, NomeCliente, List_Cliente, FlagFornecedor)
        End If

    End Sub
    Private Sub NomeCliente_LostFocus(sender As Object, e As EventArgs) Handles NomeCliente.LostFocus
        Call PreencheDadosCliente(True)
    End Sub
    Private Sub Unidade_LostFocus(sender As Object, e As EventArgs) Handles Unidade.LostFocus
        Call CalculasubTotal()
    End Sub
    ''' <summary>
    ''' Takes the Com value of the first unit whose symbol matches the selected text. The unit value
    ''' is recalculated before the subtotal, the same order TxtCom_LostFocus uses. Nothing happens
    ''' when the text is empty, the list is not loaded or no symbol matches.
    ''' </summary>
    Private Sub Unidade_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Unidade.SelectedIndexChanged
        If Unidade.Text.Length = 0 Then
            Exit Sub
        End If
        If List_unidade Is Nothing Then
            Exit Sub
        End If
        For I As Integer = 0 To List_unidade.Count - 1
            If List_unidade(I).Simbolo = Unidade.Text Then
                TxtCom.Text = List_unidade(I).Com
                Call RecalculaValorUnitario()
                Call CalculasubTotal()
                Exit Sub
            End If
        Next

    End Sub
    Private Sub TxtQuantidade_LostFocus(sender As Object, e As EventArgs) Handles TxtQuantidade.LostFocus
        Call CalculasubTotal()
    End Sub
    Private Sub TxtValorUnitario_LostFocus(sender As Object, e As EventArgs) Handles TxtValorUnitario.LostFocus
        Call CalculasubTotal()
    End Sub
    Private Sub TxtCom_LostFocus(sender As Object, e As EventArgs) Handles TxtCom.LostFocus
        Call RecalculaValorUnitario()
        Call CalculasubTotal()
    End Sub

    ''' <summary>
    ''' Fills List_Cliente from suppliers when PesquisarFornecedor shows "SIM" or an automatic
    ''' return note is being generated, and from clients otherwise. An empty result throws, so
    ''' callers must catch it; otherwise a later read of List_Cliente(0) would fail.
    ''' </summary>
    Public Sub PReencheListaCliente()
        If PesquisarFornecedor.Text = "SIM" Or Lc_Gerando_NFe_Devolucao_Modo_Automatio = True Then
            Dim DaoFornecedor As New BeltaRex.DAOFornecedor()
            List_Cliente = DaoFornecedor.PesquisaFornecedor_Para_Emissao_Nota(CodCliente.Text, "")
            If List_Cliente.Count = 0 Then
                Throw New Exception("O Fornecedor não foi encontrado.")
            End If
        Else
            List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodCliente.Text)
            If List_Cliente.Count = 0 Then
                Throw New Exception("O Cliente não foi encontrado.")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Launches the current product as an item only after its tax registration passes validation.
    ''' The state comes from the first client in List_Cliente, or stays empty if none is loaded. A
    ''' non-numeric tax code counts as 0, and a non-numeric product code throws inside CInt, which
    ''' the catch reports as a message.
    ''' </summary>
    Private Sub CmdLancarProduto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdLancarProduto.Click
        Try

            Dim cod_imposto As Integer = 0
            Dim Codigo_Produto As Integer = 0

            Dim Estado As String = ""
            Call BeltaRex.UtilNFe.LeXMLConfiguracao()
            Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()

            If CodProduto.Text.Trim().Length = 0 Then
                MsgBox("Selecione o produto antes de lançar", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            If List_Cliente IsNot Nothing Then
                If List_Cliente.Count > 0 Then
                    Estado = List_Cliente(0).Estado
                End If

            End If
            If IsNumeric(Codigo_Imposto.Text) Then
                cod_imposto = CInt(Codigo_Imposto.Text)
            End If


            ' The product code is read from CodPro in manual-code mode and from CodProduto
            ' otherwise, matching how NomeProduto_KeyDown fills these fields.
            If BeltaRex.Variaveis.ConfigSoma.CodigoManual Then
                Codigo_Produto = CInt(CodPro.Text)
            Else
                Codigo_Produto = CInt(CodProduto.Text)

            End If
            Dim flgFaltaCadastorImposto As Boolean = False
            Dim mensagemErroImposto As String = ValidaCadastroImposto(cod_imposto, Codigo_Produto, TxtCfop.Text, Estado, flgFaltaCadastorImposto)

            ' When validation reports a missing tax registration (the flag read after the call),
            ' the user is offered the chance to register one. If they accept, validation runs
            ' again; if they decline, the launch stops without a message.
            If (mensagemErroImposto.Length > 0) Then
                If (flgFaltaCadastorImposto) Then
                    If OferecerCadastroImposto(TxtCfop.Text) Then
                        mensagemErroImposto = ValidaCadastroImposto(cod_imposto, Codigo_Produto, TxtCfop.Text, Estado, flgFaltaCadastorImposto)

                    Else
                        Exit Sub
                    End If
                End If

            End If

            ' Any error still left, whether it was never a missing-registration case or remained
            ' after registering, is shown and stops the launch.
            If mensagemErroImposto.Length > 0 Then
                MsgBox(mensagemErroImposto, MsgBoxStyle.Critical, "Aviso")
                Exit Sub

            End If


            Lanca_Item(True)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")
        End Try
    End Sub

End Class
