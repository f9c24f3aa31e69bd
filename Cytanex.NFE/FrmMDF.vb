' Builds a transport manifest (MDF) from header fields on the form and a grid of chosen invoices,
' then saves it and can generate its file. Invoices come from FrmSelecionaNotaMDF through its
' SelecionadoNFE event into the grid Itens. Picking a state loads that state's cities into a
' combo, and picking a city fills its IBGE code box. The save and generate buttons both run
' ValidaForm first, then SalvaMDF, which copies the controls into the shared MDF field and
' rebuilds listaMdfDados. Generation reads those same two fields, so SalvaMDF must succeed before
' GeraXmlMDF is given them.
Imports AcessoDados
Imports ComunicaoSefaz
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class FrmMDF


#Region "Declaracao"
    ''' <summary>
    ''' Copied from the UtilNFe globals in the constructor, after any non-blank arguments have
    ''' replaced those globals.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

#End Region

#Region "IniciaControles"
    ''' <summary>
    ''' One instance kept for the form's lifetime: each save overwrites its properties and
    ''' CmdGeraMDF_Click hands this same object to the generator.
    ''' </summary>
    Dim MDF As New MDF
    ''' <summary>
    ''' Replaced with a new list by PreencheListaDados on every save, so it always mirrors the grid
    ''' rows at the last save attempt.
    ''' </summary>
    Dim listaMdfDados As New List(Of MDFDados)
    ''' <summary>
    ''' A blank or whitespace argument keeps the current UtilNFe value, while a non-blank one
    ''' changes it for every other reader of UtilNFe too.
    ''' </summary>
    Public Sub New(ByVal Nome_do_Projeto As String, ByVal Sistema_Implementado As String)

        If String.IsNullOrWhiteSpace(Nome_do_Projeto) = False Then
            UtilNFe.Gl_NomeProjeto = Nome_do_Projeto
        End If
        If String.IsNullOrWhiteSpace(Sistema_Implementado) = False Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        Me.GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        Me.SistemaImplementado = UtilNFe.Gl_SistemaImplementado

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Declared WithEvents so SelecionadoNFE reaches the handler below; assigning a new form on
    ''' each click moves the event hookup to that new instance.
    ''' </summary>
    Public WithEvents FrmSelecionaNFe As FrmSelecionaNotaMDF
    Private Sub CmdSelecionarNFe_Click(sender As Object, e As EventArgs) Handles CmdSelecionarNFe.Click
        FrmSelecionaNFe = New FrmSelecionaNotaMDF()

        FrmSelecionaNFe.Show(Me)
    End Sub
    ''' <summary>
    ''' Cities are fetched with code 0 and the given state, bound with COD as value and Nome as
    ''' display, and then selection and text are blanked so no city starts chosen.
    ''' </summary>
    Private Sub PreencheCidade(estado As String, Combo As ComboBox)

        Dim DatasourceCidade As List(Of Cidade) = (New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)).Busca_Cidade(0, estado, "", "")
        Combo.ValueMember = "COD"
        Combo.DisplayMember = "Nome"
        Combo.DataSource = DatasourceCidade
        Combo.SelectedValue = ""
        Combo.Text = ""
    End Sub
    ''' <summary>
    ''' Looks up one city by its numeric code and returns its IBGE code, or an empty string when
    ''' nothing is found; CLng throws if Codigo is not numeric.
    ''' </summary>
    Private Function Recuperaibge(Codigo As String) As String
        Dim ibge As String = ""
        Dim DatasourceCidade As List(Of Cidade) = (New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)).Busca_Cidade(CLng(Codigo), "", "", "")

        If DatasourceCidade.Count > 0 Then
            ibge = DatasourceCidade(0).IBGECidade
        End If

        Return ibge
    End Function
    ''' <summary>
    ''' Replaces the grid contents with the invoices for Dados rather than adding to them. Rows are
    ''' ordered by invoice number descending: numbers 12, 7, 30 sort to 7, 12, 30 and Reverse makes
    ''' 30, 12, 7.
    ''' </summary>
    Private Sub FrmSelecionaNFe_SelecionadoNFE(ByVal Dados As String) Handles FrmSelecionaNFe.SelecionadoNFE
        Dim daoNota As New BeltaRex.DAONotaFiscal(Variaveis.ClAcesso.ConexaoBase, Nothing)
        ' Only designer columns show, and PreencheListaDados reads cells by those column names.
        Itens.AutoGenerateColumns = False

        Itens.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Dim listNotas As List(Of BeltaRex.Percistencia.NotaFiscal) = daoNota.Pesquisa_Varios_Codigo(Dados)
        For i1 As Integer = 0 To listNotas.Count - 1
            ' CInt throws here if an invoice number is not numeric.
            listNotas.Item(i1).CodigoOrdem = CInt(listNotas.Item(i1).NumeroNota)
        Next

        listNotas.Sort(Function(p1, p2) p1.CodigoOrdem.CompareTo(p2.CodigoOrdem))
        listNotas.Reverse()
        Itens.DataSource = listNotas
    End Sub

#End Region

    Private Sub FrmMDF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

#Region "ROTINAS PARA SALVAR A MDFE"
    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Dim mensagem As String = ValidaForm()
        If mensagem.Length = 0 Then
            If SalvaMDF() Then
                MsgBox("MDF Salva com sucesso!", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("Erro Salvando o MDF")
            End If
        Else
            MsgBox(mensagem, MsgBoxStyle.Information, "Erros Encontrados")
        End If
    End Sub
    ''' <summary>
    ''' Returns an empty string when the form is valid, otherwise the messages joined by vbCr. An
    ''' exception inside the Try is swallowed and the messages gathered so far are returned.
    ''' </summary>
    Private Function ValidaForm() As String
        Dim Mensagem As String = ""
        ' The 27 state abbreviations, compared below without regard to case.
        Dim listaEstados As String() = {"AC", "AL", "AP", "AM", "BA", "CE", "DF", "ES", "GO", "MA", "MT", "MS", "MG", "PA", "PB", "PR", "PE", "PI", "RJ", "RN", "RS", "RO", "RR", "SC", "SP", "SE", "TO"}
        Try
            ' Empty or invalid fields get defaults written back into the controls, so the user
            ' sees them and SalvaMDF stores them: model 58, series 1, current date and time, and a
            ' trip 30 minutes ahead.
            If IsNumeric(Me.Modelo.Text) = False Then Me.Modelo.Text = CStr(58)
            If IsNumeric(Me.Serie.Text) = False Then Me.Serie.Text = CStr(1)
            If IsDate(Me.Emissao.Text) = False Then Me.Emissao.Text = Format(Date.Now, "dd/MM/yy")
            If IsDate(Me.HoraEmissao.Text) = False Then Me.HoraEmissao.Text = Format(Date.Now, "HH:mm")
            If IsDate(Me.DataViagem.Text) = False Then Me.DataViagem.Text = Format(If(IsDate(Me.HoraViagem.Text), Date.Now, Date.Now.AddMinutes(30)), "dd/MM/yy")
            ' When both are blank, the date and hour come from the same moment, so a start past
            ' midnight falls on the next day.
            If IsDate(Me.HoraViagem.Text) = False Then Me.HoraViagem.Text = Format(Date.Now.AddMinutes(30), "HH:mm")


            If FormaEmissao.Text.Length = 0 Then
                Mensagem = "Informe a Forma de Emissão"
            Else
                ' Only the first character is checked, so "1 - Normal" passes as "1" and "3 -
                ' Other" fails.
                Select Case Strings.Left(Me.FormaEmissao.Text, 1)
                    Case "1", "2"
                    Case Else
                        Mensagem = "Forma de Emissão informada é inválida"
                End Select
            End If

            If Me.TipoEmitente.Text.Length = 0 Then
                If Mensagem.Length > 0 Then
                    Mensagem = Mensagem & vbCr
                End If
                Mensagem = Mensagem & "Informe o Tipo de Emitente"
            Else
                Select Case Strings.Left(Me.TipoEmitente.Text, 1)
                    Case "1", "2", "3"
                    Case Else
                        If Mensagem.Length > 0 Then
                            Mensagem = Mensagem & vbCr
                        End If
                        Mensagem = Mensagem & "Tipo de Emitente informado é inválido"
                End Select
            End If

            If Me.TipoTransportador.Text.Length = 0 Then
                If Mensagem.Length > 0 Then
                    Mensagem = Mensagem & vbCr
                End If
                Mensagem = Mensagem & "Informe o Tipo de Transportador"
            Else
                Select Case Strings.Left(Me.TipoTransportador.Text, 1)
                    Case "1", "2", "3"
                    Case Else
                        If Mensagem.Length > 0 Then
                            Mensagem = Mensagem & vbCr
                        End If
                        Mensagem = Mensagem & "Tipo de Transportador informado é inválido"
                End Select
            End If

            ' A length other than two gives one message; a two-letter text must also be in
            ' listaEstados, so "XX" fails the second check.
            If Me.UFCarregamento.Text.Length <> 2 Then
                If Mensagem.Length > 0 Then
                    Mensagem = Mensagem & vbCr
                End If
                Mensagem = Mensagem & "Informe um Estado de carregamento Válido"
            Else
                Dim achei As Boolean = False
                For Each item As String In listaEstados
                    If item.ToUpper = UFCarregamento.Text.ToUpper Then
                        achei = True
                        Exit For
                    End If
                Next
                If achei = False Then
                    If Mensagem.Length > 0 Then
                        Mensagem = Mensagem & vbCr
                    End If
                    Mensagem = Mensagem & "Informe um Estado de carregamento"
                End If
            End If
            If Me.UFDescarregamento.Text.Length <> 2 Then
                If Mensagem.Length > 0 Then
                    Mensagem = Mensagem & vbCr
                End If
                Mensagem = Mensagem & "Informe um Estado de descarregamento"
            Else
                Dim achei As Boolean = False
                For Each item As String In listaEstados
                    If item.ToUpper = UFDescarregamento.Text.ToUpper Then
                        achei = True
                        Exit For
                    End If
                Next
                If achei = False Then
                    If Mensagem.Length > 0 Then
                        Mensagem = Mensagem & vbCr
                    End If
                    Mensagem = Mensagem & "Informe um Estado de descarregamento"
                End If
            End If
            ' Only the length is tested, not the digits; the box is normally filled by choosing a
            ' municipality.
            If Me.IBGECidadeCarregamento.Text.Length <> 7 Then
                If Mensagem.Length > 0 Then
                    Mensagem = Mensagem & vbCr
                End If
                Mensagem = Mensagem & "Informe um Municipio de carregamento com código IBGE"

            End If
            If Me.IBGECidadeDesCarregamento.Text.Length <> 7 Then
                If Mensagem.Length > 0 Then
                    Mensagem = Mensagem & vbCr
                End If
                Mensagem = Mensagem & "Informe um Municipio de descarregamento com código IBGE"

            End If
            If Itens.Rows.Count = 0 Then
                If Mensagem.Length > 0 Then
                    Mensagem = Mensagem & vbCr
                End If
                Mensagem = Mensagem & "Selecione no mínimo uma NFe para gerar o MDF"
            End If

        Catch ex As Exception

        End Try

        Return Mensagem
    End Function
    ''' <summary>
    ''' Returns True only when GravaMDF does. Any exception, such as a CInt on a blank combo text or
    ''' no municipality chosen, ends in False without a message beyond the caller's.
    ''' </summary>
    Private Function SalvaMDF() As Boolean
        Dim Retorno As Boolean = False

        Try

            Dim DaoMDF As New MDFFenravan_Refatorado()
            Dim CodMDOR As Integer = 0
            ' A number is fetched only while the box holds no number, so repeated saves keep the
            ' same number, even after a failed save.
            If IsNumeric(NumeroMDF.Text) = False Then

                NumeroMDF.Text = CStr(DaoMDF.Busca_Numero_MDF())
            End If

            ' A blank or non-numeric code becomes 0.
            If IsNumeric(Me.Codigo.Text) Then CodMDOR = CInt(Me.Codigo.Text)

            MDF.ChaveAcesso = Me.ChaveAcesso.Text
            MDF.CodCidadeCarregamento = CInt(MunicipioCarregamento.SelectedValue.Codigo)
            MDF.CodCidadeDesCarregamento = CInt(MunicipioDesCarregamento.SelectedValue.Codigo)
            MDF.IBGECidadeCarregamento = Me.IBGECidadeCarregamento.Text
            MDF.IBGECidadeDesCarregamento = Me.IBGECidadeDesCarregamento.Text
            MDF.Codigo = CodMDOR
            MDF.CPF_CNPJ_Motorista = Me.CPF_CNPJ_Motorista.Text
            MDF.DataViagem = Me.DataViagem.Text
            MDF.Emissao = Me.Emissao.Text
            MDF.FormaEmissao = CInt(Strings.Left(FormaEmissao.Text, 1))
            MDF.HoraEmissao = Me.HoraEmissao.Text
            MDF.HoraViagrem = Me.HoraViagem.Text
            ' Modalidade is not among ValidaForm's checks, so a text not starting with a digit
            ' makes CInt throw and the save return False.
            MDF.Modalidade = CInt(Strings.Left(Modalidade.Text, 1))
            MDF.Motorista = Motorista.Text
            MDF.NomeCidadeCarregamento = MunicipioCarregamento.Text
            MDF.NomeCidadeDesCarregamento = MunicipioDesCarregamento.Text
            MDF.NumeroMDF = NumeroMDF.Text
            MDF.Placa = Me.Placa.Text

            MDF.Protocolo = Me.Protocolo.Text
            MDF.RNTRC = Me.RNTRC.Text
            MDF.Status = Me.Status.Text
            MDF.Tara = Me.Tara.Text
            MDF.TipoCarroceria = TipoCarroceria.Text
            MDF.TipoEmitente = CInt(Strings.Left(TipoEmitente.Text, 1))
            MDF.TipoRodado = TipoRodado.Text
            MDF.TipoTransportador = CInt(Strings.Left(Me.TipoTransportador.Text, 1))
            MDF.UFCarregamento = UFCarregamento.Text
            MDF.UFDesCarregamento = UFDescarregamento.Text
            MDF.UFVeiculo = UFVeiculo.Text
            MDF.Modelo = Me.Modelo.Text
            MDF.Serie = Me.Serie.Text
            ' The list is built with MDF.Codigo as it stands before GravaMDF runs, which is 0 when
            ' Codigo was blank.
            PreencheListaDados(MDF.Codigo)
            Retorno = DaoMDF.GravaMDF(MDF, listaMdfDados, MDF.Codigo)
            If Retorno Then
                ' The code is written back so a later save uses this stored manifest.
                Codigo.Text = CStr(MDF.Codigo)
                Status.Text = "MDF salva"
            End If

        Catch ex As Exception
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Starts a fresh list each call so rows do not pile up across saves. CInt and CDec throw on
    ''' cells that will not convert, and SalvaMDF catches that.
    ''' </summary>
    Private Sub PreencheListaDados(CodigoMDF As Integer)
        listaMdfDados = New List(Of MDFDados)
        For i As Integer = 0 To Itens.Rows.Count - 1
            Dim dadosMdf As New MDFDados()
            dadosMdf.ChaveAcesso = CStr(Itens.Rows(i).Cells("TxtChaveAcesso").Value)

            dadosMdf.Cliente = CStr(Itens.Rows(i).Cells("Cliente").Value)
            dadosMdf.Codigo = CInt(Itens.Rows(i).Cells("TxtCodigo").Value)
            dadosMdf.CodigoMDF = CodigoMDF
            dadosMdf.NumeroNfe = CStr(Itens.Rows(i).Cells("NumeroNota").Value)
            dadosMdf.Valor = CDec(Itens.Rows(i).Cells("Valor").Value)
            listaMdfDados.Add(dadosMdf)
        Next

    End Sub

#End Region

    ''' <summary>
    ''' The DataSource is set to Nothing before Items.Clear because WinForms does not allow clearing
    ''' the items of a data-bound ComboBox.
    ''' </summary>
    Private Sub UFCarregamento_SelectedIndexChanged(sender As Object, e As EventArgs) Handles UFCarregamento.SelectedIndexChanged
        If UFCarregamento.Text.Trim.Length > 0 Then
            PreencheCidade(UFCarregamento.Text, MunicipioCarregamento)
        Else
            MunicipioCarregamento.DataSource = Nothing
            MunicipioCarregamento.Items.Clear()
        End If
    End Sub

    Private Sub UFDescarregamento_SelectedIndexChanged(sender As Object, e As EventArgs) Handles UFDescarregamento.SelectedIndexChanged
        If UFDescarregamento.Text.Trim.Length > 0 Then
            PreencheCidade(UFDescarregamento.Text, MunicipioDesCarregamento)
        Else
            MunicipioDesCarregamento.DataSource = Nothing
            MunicipioDesCarregamento.Items.Clear()
        End If
    End Sub

    Private Sub MunicipioCarregamento_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MunicipioCarregamento.SelectedIndexChanged
        ' PreencheCidade clears the selection, which these checks skip.
        If MunicipioCarregamento.SelectedValue IsNot Nothing AndAlso MunicipioCarregamento.SelectedValue.ToString.Length > 0 Then
            ' SelectedValue is read late-bound here, so the member is resolved at run time and
            ' fails there if missing.
            Me.IBGECidadeCarregamento.Text = CStr(MunicipioCarregamento.SelectedValue.ibgecidade)
        End If
    End Sub

    Private Sub MunicipioDesCarregamento_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MunicipioDesCarregamento.SelectedIndexChanged
        If MunicipioDesCarregamento.SelectedValue IsNot Nothing AndAlso MunicipioDesCarregamento.SelectedValue.ToString.Length > 0 Then
            Me.IBGECidadeDesCarregamento.Text = CStr(MunicipioDesCarregamento.SelectedValue.ibgecidade)
        End If
    End Sub

    ''' <summary>
    ''' Runs the same validation as the save button, and the file is only generated after a
    ''' successful save.
    ''' </summary>
    Private Sub CmdGeraMDF_Click(sender As Object, e As EventArgs) Handles CmdGeraMDF.Click
        Dim mensagem As String = ValidaForm()
        If mensagem.Length = 0 Then
            Dim podeSalva As Boolean = True
            ' Save before every generation, so edits made on screen since the last save reach
            ' the file. A stored code in Codigo is passed on to the save.
            If podeSalva Then
                If SalvaMDF() = False Then
                    MsgBox("Erro Salvando o MDF")
                    Exit Sub
                End If
            End If

            ' The file is generated from the fields just saved.
            Dim X As New GeraXmlMDF()
            ' The generator receives the same MDF object and list that SalvaMDF just filled, not
            ' copies taken at this point.
            X._MDF = MDF
            X.ListaDados = listaMdfDados
            X.GeraArquivoMDF()
        Else
            MsgBox(mensagem, MsgBoxStyle.Information, "Erros Encontrados")
        End If
    End Sub
End Class
