' Lets an operator pick a range of invoice numbers, list the matching receivables in a grid and,
' for each ticked row, generate bank slip PDFs into a chosen folder and optionally e-mail them to
' the customer. Filtering fills the grid, and processing walks its rows, calling GeraBoleto, which
' runs ImprimeBoleto once per receivable, and then Enviar_Email, which finds the slip files
' through recuperaBoletos and sends them with EnviaEmailBoleto. The field LcNomeBoleto carries the
' last generated file name from generation to e-mail, so those two calls must stay paired for each
' row. The output folder is kept between runs in a text file next to the executable.
Imports Cytanex.NFE
Imports BeltaRex
Imports System.Net.Mail
Imports AcessoDados
Imports Cytanex.NFE.Boleto_Net
Imports BeltaRex.Percistencia

Public Class FrmGeraBoleto
    Dim LcProjeto As String = "Selvinix"
    Dim LcImplementado As String = "SELVINIX"

    ''' <summary>
    ''' Set by ImprimeBoleto, reset by GeraBoleto and read by Enviar_Email; it holds only the most
    ''' recent slip file, not one per row.
    ''' </summary>
    Dim LcNomeBoleto As String = ""
    ''' <summary>
    ''' Row count from the last filter, used as the denominator of the progress label while
    ''' processing.
    ''' </summary>
    Dim Total_Registros As Integer = 0
    ''' <summary>
    ''' Text file whose single content is the output folder, read on load and rewritten by
    ''' CmdLocal_Click.
    ''' </summary>
    Dim Local_Salvar As String = Application.StartupPath & "\LocalBoletos.txt"
    ''' <summary>
    ''' Only the row count matters, so the button stays enabled even when no row is ticked.
    ''' </summary>
    Sub Habilita_Botao_Processar()
        If Grid.Rows.Count > 0 Then
            CmdProcessar.Enabled = True
        Else
            CmdProcessar.Enabled = False
        End If

    End Sub
    Private Sub cmdFiltrar_Click(sender As Object, e As EventArgs) Handles cmdFiltrar.Click

        Dim Daocontas As New DAOContasReceber
        Daocontas.Nome_Projeto = LcProjeto.ToUpper
        Daocontas.Sistema_Implementado = LcImplementado.ToUpper

        Dim NFe_Inicio As String = NFe1.Text
        Dim NFe_Final As String = Nfe2.Text
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Each end of the range needs a numeric value unless the single-invoice box holds one;
            ' when that box has text it replaces both ends, so one invoice is searched as the
            ' range N to N.
            If Not (IsNumeric(NFe1.Text)) AndAlso Not (IsNumeric(NFe.Text)) Then
                MsgBox("Informe o numero da NFe inicial")
                Exit Sub
            ElseIf Not (IsNumeric(Nfe2.Text)) AndAlso Not (IsNumeric(NFe.Text)) Then
                MsgBox("Informe o numero da NFe final")
                Exit Sub
            Else
                If NFe.Text.Length > 0 Then
                    NFe_Inicio = NFe.Text
                    NFe_Final = NFe.Text
                End If

            End If


            ' CInt needs numeric text; any exception in this block is caught and discarded, so the
            ' grid keeps its previous contents and only the cursor is restored.
            Dim Contas As List(Of ContasReceber) = Daocontas.ListaReceita(CInt(NFe_Inicio), CInt(NFe_Final), NaoIncluirPago.Checked, SoBoleto.Checked)

            If Sodepois22.Checked Then
                Contas = FiltraSoBoletoComVencimentoAcima2102(Contas)
            End If

            Grid.AutoGenerateColumns = False
            Grid.DataSource = Contas
            Grid.Refresh()

            ' Rows are ticked only when something was found, and the count also drives the
            ' progress label in CmdProcessar_Click.
            If Contas IsNot Nothing Then
                If Contas.Count > 0 Then
                    MarcaTodas(True)
                    CheckBox1.Checked = True
                End If
                Total_Registros = Contas.Count
                LbTotal.Text = Total_Registros.ToString & " encontrado(s)"
            End If

            Habilita_Botao_Processar()
        Catch erro As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Keeps, in the original order, only accounts whose due date parses as a date and falls on or
    ''' after the fixed cutoff; accounts without a valid date are dropped, and an empty list gives
    ''' an empty list.
    ''' </summary>
    Function FiltraSoBoletoComVencimentoAcima2102(Lista As List(Of ContasReceber)) As List(Of ContasReceber)
        Dim Retorno As New List(Of ContasReceber)

        For Each Conta In Lista

            Dim Ok As Boolean = False
            If IsDate(Conta.Vencimento) Then
                If Conta.Vencimento >= #2/22/2025# Then
                    Ok = True
                End If
            End If
            If Ok Then
                Retorno.Add(Conta)
            End If

        Next
        Return Retorno
    End Function
    Private Sub FrmGeraBoleto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim AcessoBase As New AcessoAdoNet
        Dim DaoNota As New DAONotaFiscal(AcessoBase.ConexaoBase, Nothing)


        LbGerados.Text = ""
        LbTotal.Text = ""

        DaoNota.Nome_Projeto = LcProjeto.ToUpper
        DaoNota.Sistema_Implementado = LcImplementado.ToUpper


        ' With no saved folder the default path is shown, and ImprimeBoleto creates it on first
        ' use.
        If ControleArquivoTexto.ArquivoExiste(Local_Salvar) Then
            LocalSalvar.Text = ControleArquivoTexto.LerArquivoTexto(Local_Salvar)
        Else
            LocalSalvar.Text = "C:\BoletosRegerados"
        End If

        Me.Cursor = Cursors.WaitCursor

        Habilita_Campos_Email()
        PreencheCorpo()

        Dim PeriodoInicial As Date = Date.Now.AddMonths(-5)

        ' Seeds the range with the lowest and highest note numbers among notes from the last five
        ' months, for example notes 1200, 1187 and 1195 give 1187 to 1200 after sorting; with no
        ' notes the boxes keep their designer values.
        Dim Lista = DaoNota.Pesquisa_Nota_Geral("", "", Format(PeriodoInicial, "dd/MM/yyyy"), Format(Date.Now, "dd/MM/yyyy"), False, "", False, False, False, False, False, False)
        Lista.Sort(Function(p1, p2) p1.NumeroNota.CompareTo(p2.NumeroNota))

        If Lista.Count > 0 Then
            NFe1.Text = Lista.Item(0).NumeroNota
            Nfe2.Text = Lista.Item(Lista.Count - 1).NumeroNota
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        MarcaTodas(CheckBox1.Checked)
    End Sub
    ''' <summary>
    ''' Only rows whose monetary type is exactly "BOLETO" are ticked or unticked, so other payment
    ''' types keep their checkbox; errors, such as a missing column, are ignored.
    ''' </summary>
    Public Sub MarcaTodas(Valor As Boolean)
        Try
            For I = 0 To Grid.Rows.Count - 1
                If Grid.Rows(I).Cells("TxtTipoMonetario").Value = "BOLETO" Then
                    Grid.Rows(I).Cells("Gerar").Value = Valor
                End If

            Next
        Catch erro As Exception

        End Try
    End Sub

    Private Sub CmdProcessar_Click(sender As Object, e As EventArgs) Handles CmdProcessar.Click
        Dim Contador As Integer = 0

        Dim Selecionados As Integer = 0
        If Chk_Envia_Email.Checked Then
            If Assunto.Text.Length = 0 Then
                MsgBox("Informe o assunto para o email")
                Exit Sub
            End If
            If Corpo.Text.Length = 0 Then
                MsgBox("Informe o corpo/mensagem para o email")
                Exit Sub
            End If
        End If

        If LocalSalvar.Text.Length = 0 Then
            MsgBox("Selecione o local para salvr os Boletos Gerados.", MsgBoxStyle.Critical, "Aviso")
            Exit Sub

        End If

        ' Contador counts every row, ticked or not, so "x de y" shows the position in the grid,
        ' while Selecionados counts only slips generated.
        For I = 0 To Grid.Rows.Count - 1
            Dim Gerar As Boolean = CBool(Grid.Rows(I).Cells("Gerar").Value)
            Contador += 1
            If Gerar = True Then

                ' DoEvents lets the form repaint and respond between slow generation and mail
                ' calls.
                Application.DoEvents()
                Dim Fatura As String = CStr(Grid.Rows(I).Cells("TxtNfe").Value)
                Dim codigo_Cliente As String = CStr(Grid.Rows(I).Cells("txtCodCliente").Value)


                If Cliente_Existe(codigo_Cliente) Then

                    Dim Resposta As String = GeraBoleto(Fatura)
                    Grid.Rows(I).Cells("TxtResposta").Value = Resposta
                    ' Colours: GreenYellow when the slip was made and either no mail was asked for
                    ' or it went out; PaleVioletRed when the customer is missing, has no address,
                    ' or Enviar_Email returned empty; OrangeRed when generation failed, with its
                    ' message in the response column.
                    If Resposta = "OK" Then

                        Selecionados += 1
                        Dim Email As String = ""
                        If Chk_Envia_Email.Checked Then
                            Email = Enviar_Email(CInt(codigo_Cliente))
                            ' Enviar_Email returns the main address on success, so an empty string
                            ' also comes back when only the financial address was filled and the
                            ' send still succeeded.
                            If Email.Length > 0 Then
                                If Not Email = "Email não cadastrado" Then
                                    Grid.Rows(I).DefaultCellStyle.BackColor = Color.GreenYellow
                                    Grid.Rows(I).Cells("txtEmail").Value = Email
                                Else
                                    Grid.Rows(I).DefaultCellStyle.BackColor = Color.PaleVioletRed
                                    Grid.Rows(I).Cells("txtEmail").Value = Email

                                End If
                            Else
                                Grid.Rows(I).DefaultCellStyle.BackColor = Color.PaleVioletRed


                            End If
                        Else
                            Grid.Rows(I).DefaultCellStyle.BackColor = Color.GreenYellow

                        End If
                    Else
                        Grid.Rows(I).DefaultCellStyle.BackColor = Color.OrangeRed
                    End If


                Else
                    Grid.Rows(I).Cells("TxtResposta").Value = "Cliente não encontrado"
                    Grid.Rows(I).DefaultCellStyle.BackColor = Color.PaleVioletRed
                End If
                LbTotal.Text = Contador.ToString & " de " & Total_Registros.ToString
                LbGerados.Text = Selecionados.ToString & " Boleto(s) Gerado(s)"
                Application.DoEvents()
            End If
        Next
        MsgBox("Processo terminado!", MsgBoxStyle.OkOnly, "Aviso")

    End Sub

    ''' <summary>
    ''' Returns "OK" only when every receivable of the invoice produced a file; the first failure
    ''' stops the loop and its message becomes the result. An invoice with no receivables also
    ''' returns "OK" with no file name, so no mail follows.
    ''' </summary>
    Function GeraBoleto(NumeroNota As String) As String
        GeraBoleto = ""
        LcNomeBoleto = ""
        Try
            Dim DAOContas As New DAOContasReceber
            DAOContas.Nome_Projeto = LcProjeto.ToUpper
            DAOContas.Sistema_Implementado = LcImplementado.ToUpper

            Dim Contas As List(Of ContasReceber) = DAOContas.ListaReceita(0, NumeroNota, "", "", "", "", "", "")

            For Each Receita As ContasReceber In Contas

                If Not ImprimeBoleto(Receita) Then Throw New Exception("Erro  gerando o Boleto")

            Next
            GeraBoleto = "OK"

        Catch erro As Exception
            GeraBoleto = erro.Message
        End Try
    End Function
    Function Enviar_Email(CodigoCliente As Integer) As String
        Enviar_Email = ""
        If LcNomeBoleto Is Nothing Then
            LcNomeBoleto = ""
        End If

        ' LcNomeBoleto holds the file from the last ImprimeBoleto call of the most recent
        ' GeraBoleto (empty when it made none), so this must run right after GeraBoleto for the
        ' same row; with no file name nothing is sent and the result is empty.
        If ((LcNomeBoleto.Length) > 0 And Chk_Envia_Email.Checked) Then
            Dim Email_Destino As String = Get_Email_Destino(CodigoCliente)
            Dim Email_Financeiro As String = Get_Email_Financeiro(CodigoCliente)
            ' Sending proceeds if either address exists; only when both are empty is the fixed
            ' "not registered" text returned, which the caller paints red.
            If Email_Destino.Length > 0 Or Len(Email_Financeiro) > 0 Then
                If EnviaEmailBoleto(Email_Destino, Email_Financeiro, LcNomeBoleto) Then
                    Enviar_Email = Email_Destino

                Else
                    Enviar_Email = ""
                End If
            Else
                Enviar_Email = "Email não cadastrado"
            End If

        End If
    End Function
    ''' <summary>
    ''' Each call reloads the configuration and writes one slip into the chosen folder, creating the
    ''' folder if needed; success is judged only by a non-empty file name coming back from the
    ''' generator.
    ''' </summary>
    Private Function ImprimeBoleto(Receita As ContasReceber) As Boolean
        ImprimeBoleto = True
        Dim NfeBoleto As New BoletosBancario


        UtilNFe.LeXMLConfiguracao()

        NfeBoleto.NomeProjeto = LcProjeto.ToUpper
        Dim PastaBoleto = LocalSalvar.Text
        If Not System.IO.Directory.Exists(PastaBoleto) Then
            System.IO.Directory.CreateDirectory(PastaBoleto)
        End If
        NfeBoleto.Receita = Receita
        NfeBoleto.InciciaAcessoBase()
        ' With the "don't print" box ticked the slip is only exported to file, and the printer is
        ' never asked for.
        NfeBoleto.So_Exportar = Chk_Nao_Imprimir.Checked

        NfeBoleto.Selecionar_Impressora = ControlaBoleto.EscolherImpressora.Nao
        ' The second argument comes from the cutoff filter box's CheckState, so Checked gives True
        ' and Unchecked gives False.
        NfeBoleto.GerarBoleto(PastaBoleto, CBool(Sodepois22.CheckState))
        LcNomeBoleto = NfeBoleto.Nome_Completo_Arquivo_Boleto
        If LcNomeBoleto.Length = 0 Then
            ImprimeBoleto = False
        End If
        NfeBoleto = Nothing
    End Function
    ''' <summary>
    ''' A null result is treated as an empty list, so only a found customer returns True; CLng needs
    ''' a numeric code.
    ''' </summary>
    Function Cliente_Existe(codigo_Cliente As String) As Boolean
        Cliente_Existe = True
        Dim DAOCliente As New DAOCliente(LcProjeto, LcImplementado)
        DAOCliente.Nome_Projeto = LcProjeto
        DAOCliente.Sistema_Implementado = LcImplementado
        Dim Clientes As List(Of Cliente) = DAOCliente.PesquisaCliente_Codigo(CLng(codigo_Cliente))
        If Clientes Is Nothing Then
            Clientes = New List(Of Cliente)
        End If
        If Clientes.Count = 0 Then Cliente_Existe = False

    End Function

    ''' <summary>
    ''' Each lookup queries the customer again and takes the first match's field, returning an empty
    ''' string when none is found.
    ''' </summary>
    Function Get_Email_Destino(Codigo_Cliente As String) As String
        Get_Email_Destino = ""
        Dim DAOCliente As New DAOCliente(LcProjeto, LcImplementado)
        DAOCliente.Nome_Projeto = LcProjeto
        DAOCliente.Sistema_Implementado = LcImplementado
        Dim Clientes As List(Of Cliente) = DAOCliente.PesquisaCliente_Codigo(CLng(Codigo_Cliente))
        If Clientes.Count > 0 Then
            Get_Email_Destino = Clientes(0).Email
        End If


    End Function

    Function Get_Email_Financeiro(Codigo_Cliente As String) As String
        Get_Email_Financeiro = ""
        Dim DAOCliente As New DAOCliente(LcProjeto, LcImplementado)
        DAOCliente.Nome_Projeto = LcProjeto
        DAOCliente.Sistema_Implementado = LcImplementado
        Dim Clientes As List(Of Cliente) = DAOCliente.PesquisaCliente_Codigo(CLng(Codigo_Cliente))
        If Clientes.Count > 0 Then
            Get_Email_Financeiro = Clientes(0).EmailFinanceiro
        End If


    End Function

    ''' <summary>
    ''' Returns False and shows the full exception when anything fails, including loading settings,
    ''' an invalid address or the SMTP send.
    ''' </summary>
    Function EnviaEmailBoleto(Email_Destino As String, Email_Financeiro As String, Nome_Boleto As String) As Boolean
        EnviaEmailBoleto = True
        Try
            Dim Senha As String = ""
            ' The port is always 587; the settings supply server, user, password, sender and the
            ' SSL flag.
            Dim PortaSmtp As String = "587"
            Dim configuracao As New DAOConfiguracoes
            Dim Email As New configuracoesEmail

            Email = DAOConfiguracoes.BuscaConfiguracoesEmail()


            Dim Credencial As New Net.NetworkCredential(Email.UsuarioEmail, Email.SenhaEmail)
            Dim Mensagem As New MailMessage
            Mensagem.From = New MailAddress(Email.EmailEnvio)

            If Not Email_Destino.Trim.Length = 0 Then

                ' Addresses are separated by semicolons, and each part must be a valid address, or
                ' MailAddress throws and the whole send is abandoned.
                Dim Lista = Email_Destino.Split(";"c)
                For I = 0 To Lista.Length - 1
                    Mensagem.To.Add(New MailAddress(Lista(I)))
                Next

            End If
            If Not Email_Financeiro.Trim.Length = 0 Then

                Dim Lista = Email_Financeiro.Split(";"c)
                For I = 0 To Lista.Length - 1
                    Mensagem.To.Add(New MailAddress(Lista(I)))
                Next

            End If

            ' A fixed finance recipient is added to every message, even when the customer lists
            ' are empty.
            Mensagem.To.Add(New MailAddress("financeiro@empresa.example"))

            Mensagem.Subject = Assunto.Text
            Mensagem.Body = Corpo.Text
            Mensagem.IsBodyHtml = True
            Mensagem.Priority = MailPriority.Normal

            Dim client As New SmtpClient(Email.ServidorSMPT, CInt(PortaSmtp))
            client.UseDefaultCredentials = False
            client.Credentials = Credencial

            ' SSL is only ever switched on here, never off, so it stays at SmtpClient's default
            ' unless the setting is True.
            If Email.SSl = True Then
                client.EnableSsl = Email.SSl
            End If

            ' adiciona anexos do arquivo
            Dim listaBoletos As List(Of System.IO.FileInfo) = recuperaBoletos(Nome_Boleto)

            For Each boleto As System.IO.FileInfo In listaBoletos
                Mensagem.Attachments.Add(New System.Net.Mail.Attachment(boleto.FullName))
            Next

            client.Send(Mensagem)

        Catch erro As Exception
            EnviaEmailBoleto = False
            MsgBox(erro.ToString)


        End Try


    End Function
    Function recuperaBoletos(Nome_Arquivo As String) As List(Of System.IO.FileInfo)


        UtilNFe.LeXMLConfiguracao()
        ' Splits the last slip's path at the final folder separator; for "C:\Boletos\1234-1.pdf" the
        ' folder is "C:\Boletos\" and the name prefix before the first dash is "1234".
        Dim Caminho = Nome_Arquivo.Substring(0, Nome_Arquivo.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        Dim Nome = Nome_Arquivo.Substring(Nome_Arquivo.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        ' When the file name has no dash, the whole name including ".pdf" becomes the prefix, so
        ' only files containing that full name match.
        Dim Lista_Nome = Nome.Split("-"c)
        Nome = Lista_Nome(0)
        Dim FileMask As String = "*.pdf"
        ' The mask resolves to "*.pdf" (BoletosBancario's file names) in the top folder only; every
        ' PDF whose name contains the prefix, ignoring case, is attached, so "51234.pdf" also
        ' matches "1234".
        Dim files = From f In System.IO.Directory.GetFiles(Caminho, "*" & If(FileMask.StartsWith("*"), FileMask.Substring(1), FileMask), System.IO.SearchOption.TopDirectoryOnly)
                    Where f.ToLower.Contains(Nome.ToLower)
                    Select New IO.FileInfo(f)

        Return files.ToList
    End Function

    Private Sub Chk_Envia_Email_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Envia_Email.CheckedChanged

    End Sub

    Private Sub Chk_Envia_Email_Click(sender As Object, e As EventArgs) Handles Chk_Envia_Email.Click
        Habilita_Campos_Email()
    End Sub
    ''' <summary>
    ''' Called from Load and on each click, so the subject and body boxes follow the checkbox from
    ''' the start.
    ''' </summary>
    Sub Habilita_Campos_Email()
        Assunto.Enabled = Chk_Envia_Email.Checked
        Corpo.Enabled = Chk_Envia_Email.Checked
    End Sub

    ''' <summary>
    ''' The default mail body comes from configuration, and the operator can edit it before
    ''' processing.
    ''' </summary>
    Sub PreencheCorpo()
        Corpo.Text = UtilNFe.LeCorpoEmail


    End Sub

    ''' <summary>
    ''' Typing a single invoice clears the range and the cutoff filter, so filtering then searches
    ''' that invoice alone.
    ''' </summary>
    Private Sub NFe_TextChanged(sender As Object, e As EventArgs) Handles NFe.TextChanged
        If NFe.Text.Length > 0 Then
            NFe1.Text = ""
            Nfe2.Text = ""
            Sodepois22.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens at the current folder; cancelling leaves SelectedPath unchanged, and a path
    ''' is saved only when that folder exists, which rewrites the text file read on load.
    ''' </summary>
    Private Sub CmdLocal_Click(sender As Object, e As EventArgs) Handles CmdLocal.Click
        Dim LocalAtual As String = ""
        If LocalSalvar.Text.Length > 0 Then LocalAtual = LocalSalvar.Text


        Pasta.SelectedPath = LocalAtual
        Pasta.ShowDialog()
        LocalAtual = Pasta.SelectedPath

        If LocalAtual.Length > 0 Then
            If ControleArquivoTexto.PastaExiste(LocalAtual) Then

                ControleArquivoTexto.EscreverArquivoTexto(Local_Salvar, LocalAtual)
                LocalSalvar.Text = LocalAtual
            End If
        End If
    End Sub
    ''' <summary>
    ''' Re-checks the processing button after grid clicks, which still depends only on whether any
    ''' rows exist.
    ''' </summary>
    Private Sub Grid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Grid.CellMouseClick
        Habilita_Botao_Processar()
    End Sub
End Class
