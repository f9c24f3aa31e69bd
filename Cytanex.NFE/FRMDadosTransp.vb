Imports System.IO
Imports BeltaRex
Imports ComunicaoSefaz
Imports BeltaRex.Percistencia

''' <summary>
''' Finishing window of an NF-e, opened by FrmNotaFiscalSaida (CmdConfirmaNota), which fills the
''' fields and the lists before showing it. It holds transport, payment and instalments, receiver
''' and complementary information; it saves the note, transmits it to SEFAZ, posts the sale once
''' the use is authorised, and prints the DANFE, the boleto and mails the documents.
''' </summary>
Public Class FRMDadosTransp

    ''' <summary>
    ''' Raised after a save and after each transmission answer, carrying key, status, number,
    ''' protocol and receipt back to the listener. Callers substitute empty text for missing values,
    ''' and a saved note without status reports "Em Lançamento".
    ''' </summary>
    Public Event Dados_XML(ByVal Chave As String, ByVal Status As String, ByVal NumeroNota As String, ByVal NProtocolo As String, ByVal NRecibo As String)
    ''' <summary>
    ''' Raised once Grava_Nota succeeds, with the code the note received, before the referenced
    ''' documents are rewritten.
    ''' </summary>
    Public Event GeradoCodNota(ByVal CodNota As Long)
    ''' <summary>
    ''' Raised only from FormClosed, and only when the note reached authorised status in this window
    ''' or was already authorised on Load.
    ''' </summary>
    Public Event LimpaNota()

    ''' <summary>
    ''' The note being finished. Load tolerates Nothing, but PreencheNota, saving, transmitting and
    ''' the document buttons all read it directly, so it must be set before any of them run.
    ''' </summary>
    Public Property Lista_nota As Percistencia.NotaFiscal
    ''' <summary>
    ''' Referenced documents; GravaNota deletes the stored references of the note and inserts these
    ''' with CodNota overwritten by the saved code.
    ''' </summary>
    Public Property Lista_Ref As List(Of NotaReferencia)
    ''' <summary>
    ''' Items of the note, passed unchanged to saving, XML generation, stock, commission and DANFE
    ''' printing.
    ''' </summary>
    Public Property Lista_nota_Dados As List(Of NotaFiscalDados)
    ''' <summary>
    ''' The window the note came from; the authorised status is shown back there.
    ''' </summary>
    Public Property FrmNotaFiscal As FrmNotaFiscalSaida
    ''' <summary>
    ''' While True, CalculaValorParcelas spreads the note total over the instalments whenever the
    ''' values typed do not add up to it.
    ''' </summary>
    Public Property Calcular_Parcela As Boolean

    ''' <summary>
    ''' Target total for the instalments: CalculaValorParcelas spreads it and ValidaParcelas
    ''' compares the sum against it.
    ''' </summary>
    Private _Valor_Total_Nota As Decimal
    Public Property Valor_Total_Nota As Decimal
        Get
            Return _Valor_Total_Nota
        End Get
        Set(value As Decimal)
            _Valor_Total_Nota = value
            ' The setter mirrors every assignment into TotalNFe with two decimals, so the shown
            ' total always follows the property.
            TotalNFe.Text = FormatNumber(value, 2)
        End Set
    End Property

    ''' <summary>
    ''' Recreated on every Transmite; being WithEvents, its answer event reaches
    ''' ClTransmite_onResposta_TransmissaoNFe, which fills RespostaSefaz and ProtocoloSefaz.
    ''' </summary>
    Private WithEvents ClTransmite As ComunicaoSefaz.TransmissaoNFe
    ''' <summary>
    ''' Set from the stored status on Load and by a Tipo 1 answer in Transmite; it blocks a second
    ''' transmission and gates the DANFE, the boleto and LimpaNota.
    ''' </summary>
    Private Autorizada As Boolean
    ''' <summary>
    ''' Text of the last answer, shown by CmdRecibo; emptied at the start of each transmission so an
    ''' older answer is never shown for a new attempt.
    ''' </summary>
    Private RespostaSefaz As String = ""
    Private ProtocoloSefaz As String = ""
    ''' <summary>
    ''' Full path of the last boleto generated here; CmdEmail attaches it only if the file still
    ''' exists.
    ''' </summary>
    Private ArquivoBoleto As String = ""

    ''' <summary>
    ''' Also compared with the stored status on Load, upper-cased on both sides, so differences in
    ''' letter case still count as authorised.
    ''' </summary>
    Private Const STATUS_AUTORIZADO As String = "Autorizado o uso da NF-e"

    Private Sub FRMDadosTransp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LeiauteTela.Aplicar(Me, LeiauteDadosTransp.Mapa)
        ' A failure while listing the payment types is swallowed; the window opens with an empty
        ' FormaPag list.
        Try
            For Each TipoMon As TipoMonetario In New DaoTipoMonetario().PesquisaTipo_Todos()
                FormaPag.Items.Add(TipoMon.Nome)
            Next
        Catch ex As Exception
        End Try
        If Lista_nota IsNot Nothing Then
            DataContigencia.Text = Lista_nota.DataContigencia
            HoraContigencia.Text = Lista_nota.HoraContigencia
            Justificativa.Text = Lista_nota.JustificativaContigencia
            Operadora.Text = Lista_nota.Operadora
            Bandeira.Text = Lista_nota.Bandeira
            ' If(...,"") turns a missing status into empty text so ToUpper cannot fail; any text
            ' other than the authorised one leaves Autorizada False.
            Autorizada = If(Lista_nota.Status, "").ToUpper = STATUS_AUTORIZADO.ToUpper
        End If
        ' Guarantees at least one instalment before any recalculation reads Parcelas.
        If Parcelas.Text.Length = 0 Then Parcelas.Text = "1"
    End Sub

    Private Sub FRMDadosTransp_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' An authorised note is finished, so the invoice window is cleared for the next one.
        If Autorizada Then RaiseEvent LimpaNota()
    End Sub

#Region "Parcelas"

    ''' <summary>
    ''' The three arrays are parallel: index i is instalment i+1 in each. The Leave handlers find
    ''' the slot with Array.IndexOf, which works because every call returns the same control
    ''' references in the same order.
    ''' </summary>
    Private Function CamposDias() As TextBox()
        Return {Dias1, Dias2, Dias3, dias4, dias5, dias6, dias7, dias8, dias9, dias10}
    End Function

    Private Function CamposVencimento() As TextBox()
        Return {Vencimento1, Vencimento2, Vencimento3, Vencimento4, Vencimento5, Vencimento6, Vencimento7, Vencimento8, Vencimento9, Vencimento10}
    End Function

    Private Function CamposValor() As TextBox()
        Return {Valor1, Valor2, Valor3, valor4, valor5, valor6, valor7, valor8, valor9, valor10}
    End Function

    ''' <summary>
    ''' Base date for every days/due-date conversion. With no note, or an unset emission date, today
    ''' is used instead.
    ''' </summary>
    Private Function DataEmissao() As Date
        If Lista_nota IsNot Nothing AndAlso Lista_nota.Emissao <> Nothing Then Return Lista_nota.Emissao.Date
        Return Date.Today
    End Function

    ''' <summary>
    ''' Days from the emission date to the given due date; 0 when it is not a date.
    ''' </summary>
    Public Function Calcular_Dias(Vencimento As String) As Integer
        ' Example: emission 10/03 and due date 09/04 of the same year give 30; a due date before
        ' the emission gives a negative count.
        If Not IsDate(Vencimento) Then Return 0
        Return CInt(DateDiff(DateInterval.Day, DataEmissao, CDate(Vencimento).Date))
    End Function

    ''' <summary>
    ''' Clamps the typed count to 1..10, the number of slots: "abc" or "0" give 1, "15" gives 10.
    ''' </summary>
    Private Function QuantidadeParcelas() As Integer
        Dim Quantidade As Integer = 1
        If IsNumeric(Parcelas.Text) Then Quantidade = CInt(Parcelas.Text)
        Return Math.Max(1, Math.Min(10, Quantidade))
    End Function

    ''' <summary>
    ''' A cash sale is one instalment of the whole total on the emission date. On term, the slots
    ''' past Parcelas are cleared, and a slot with days but no due date gets emission + days. With
    ''' Calcular_Parcela set, empty days become 30, 60, 90..., every due date follows its days, and
    ''' the total is spread when the values are missing or do not add up (the last one takes the
    ''' cents left over).
    ''' </summary>
    Public Sub CalculaValorParcelas()
        Dim Dias() As TextBox = CamposDias()
        Dim Vencimentos() As TextBox = CamposVencimento()
        Dim Valores() As TextBox = CamposValor()
        Dim Quantidade As Integer = QuantidadeParcelas()

        ' Matches the exact combo text; any other wording is treated as a term sale.
        If CondPag.Text = "0 - A Vista" Then
            Quantidade = 1
            Parcelas.Text = "1"
            Dias(0).Text = "0"
            Vencimentos(0).Text = Format(DataEmissao, "dd/MM/yy")
            Valores(0).Text = FormatNumber(Valor_Total_Nota, 2)
        End If

        Dim Soma As Decimal = 0
        Dim FaltaValor As Boolean = False
        For i As Integer = 0 To 9
            ' Slots past the count are emptied so PreencheNota, which counts every slot holding a
            ' date, does not pick up leftovers from a larger earlier count.
            If i >= Quantidade Then
                Dias(i).Text = ""
                Vencimentos(i).Text = ""
                Valores(i).Text = ""
                Continue For
            End If
            ' Default days step by 30 per slot: slot 1 gets 30, slot 3 gets 90. Typed numeric days
            ' are kept.
            If Calcular_Parcela AndAlso Not IsNumeric(Dias(i).Text) Then Dias(i).Text = CStr(30 * (i + 1))
            ' With Calcular_Parcela off, a typed due date wins and only a missing or invalid one
            ' is filled. Example: emission 01/03/25 with 30 days gives 31/03/25.
            If IsNumeric(Dias(i).Text) AndAlso (Calcular_Parcela OrElse Not IsDate(Vencimentos(i).Text)) Then
                Vencimentos(i).Text = Format(DataEmissao.AddDays(CInt(Dias(i).Text)), "dd/MM/yy")
            End If
            ' Zero, negative or non-numeric values count as missing, which forces the spread when
            ' Calcular_Parcela is on.
            If IsNumeric(Valores(i).Text) AndAlso CDec(Valores(i).Text) > 0 Then
                Soma += CDec(Valores(i).Text)
            Else
                FaltaValor = True
            End If
        Next

        If Calcular_Parcela AndAlso (FaltaValor OrElse Soma <> Valor_Total_Nota) Then
            ' Example: total 100.00 over 3 gives Parte 33.33; slots 1 and 2 get 33.33 and the last
            ' gets 100.00 - 66.66 = 33.34, so the values always add up to the total.
            Dim Parte As Decimal = Math.Round(Valor_Total_Nota / Quantidade, 2)
            For i As Integer = 0 To Quantidade - 1
                If i = Quantidade - 1 Then
                    Valores(i).Text = FormatNumber(Valor_Total_Nota - Parte * (Quantidade - 1), 2)
                Else
                    Valores(i).Text = FormatNumber(Parte, 2)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Changing the count or the condition turns Calcular_Parcela on only for this call. Other
    ''' calls to CalculaValorParcelas keep typed dates and values unless their caller sets the flag.
    ''' </summary>
    Private Sub RecalculaParcelas(sender As Object, e As EventArgs) Handles Parcelas.Leave, CondPag.SelectedIndexChanged
        Calcular_Parcela = True
        CalculaValorParcelas()
        Calcular_Parcela = False
    End Sub

    Private Sub Dias_Leave(sender As Object, e As EventArgs) Handles Dias1.Leave, Dias2.Leave, Dias3.Leave, dias4.Leave, dias5.Leave, dias6.Leave, dias7.Leave, dias8.Leave, dias9.Leave, dias10.Leave
        ' Slot index of the box that lost focus; the days are turned into a due date from the
        ' emission date, the reverse of Vencimento_Leave.
        Dim i As Integer = Array.IndexOf(CamposDias(), sender)
        If IsNumeric(CamposDias()(i).Text) Then
            CamposVencimento()(i).Text = Format(DataEmissao.AddDays(CInt(CamposDias()(i).Text)), "dd/MM/yy")
        End If
    End Sub

    Private Sub Vencimento_Leave(sender As Object, e As EventArgs) Handles Vencimento1.Leave, Vencimento2.Leave, Vencimento3.Leave, Vencimento4.Leave, Vencimento5.Leave, Vencimento6.Leave, Vencimento7.Leave, Vencimento8.Leave, Vencimento9.Leave, Vencimento10.Leave
        Dim i As Integer = Array.IndexOf(CamposVencimento(), sender)
        If IsDate(CamposVencimento()(i).Text) Then
            ' Keeps the days of this slot in step with a typed due date, through Calcular_Dias.
            CamposDias()(i).Text = CStr(Calcular_Dias(CamposVencimento()(i).Text))
        End If
    End Sub

#End Region

#Region "Transportadora"

    Private Sub CodTransp_Leave(sender As Object, e As EventArgs) Handles CodTransp.Leave
        ' Only a numeric code is looked up; other text leaves the carrier fields as they are.
        If Not IsNumeric(CodTransp.Text) Then Exit Sub
        Try
            Dim Dao As New DaoTransportadora(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
            Dim Lista As List(Of Transportadora) = Dao.Pesquisa(CLng(CodTransp.Text))
            If Lista.Count > 0 Then
                Transportadora.Text = Lista(0).Nome
                ' Falls back to the CPF when the carrier has no CNPJ.
                cnpj.Text = If(String.IsNullOrEmpty(Lista(0).CNPJ), Lista(0).CPF, Lista(0).CNPJ)
                inscricao.Text = Lista(0).InscricaoEstaduas
                ' The address, number and district are joined and cut to 60 characters.
                endereco.Text = Strings.Left(Lista(0).Endereco & ", " & Lista(0).Numero & " - " & Lista(0).Bairro, 60)
                municipio.Text = Lista(0).Cidade
                uf.Text = Lista(0).Estado
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

    Private Sub btnEscolherInformacoes_Click(sender As Object, e As EventArgs) Handles btnEscolherInformacoes.Click
        Using Frm As New FrmSelecionarInformacoesComplementares
            If Frm.ShowDialog(Me) = DialogResult.OK Then
                ' A space separates the chosen text from text already present; empty or blank text
                ' gets no leading space.
                If Informacoes.Text.Trim.Length > 0 Then Informacoes.Text &= " "
                Informacoes.Text &= Frm.InformacoesResultado
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Copies the screen into Lista_nota. Empty due dates stay Nothing, so the note is saved and
    ''' the XML written without them.
    ''' </summary>
    Private Sub PreencheNota()
        Dim Nota = Lista_nota
        Nota.Transportadora = Transportadora.Text
        Nota.TipoTrans = tipo.Text
        Nota.CNPJTrans = cnpj.Text
        Nota.InscricaoTransp = inscricao.Text
        Nota.EndTrans = endereco.Text
        Nota.MunicipioTrans = municipio.Text
        Nota.UFTrans = uf.Text
        ' The carrier UF is written to both UFTrans and UFmunic.
        Nota.UFmunic = uf.Text
        Nota.PlacaTrans = Placa.Text
        Nota.UFVeiculo = UFVeiculo.Text
        Nota.RNTC = RNTC.Text
        Nota.Volume = volume.Text
        Nota.Especie = Especie.Text
        Nota.Peso = Peso.Text
        Nota.UfEmbarque = UfEmbarque.Text
        Nota.LocalEmbarque = LocalEmbarque.Text
        Nota.InformacoesComplementares = Informacoes.Text.Trim
        Nota.Oc = OrdemCompra.Text
        Nota.EnderecoEntrega = EnderecoEntrega.Text
        Nota.Condicao_Pagamento = CondPag.Text
        Nota.FormaPagamanto = FormaPag.Text
        Nota.Operadora = Operadora.Text
        Nota.Bandeira = Bandeira.Text
        Nota.ChaveComplementar = CHComplementar.Text
        ' Supplier mode only when the text is "SIM" in any letter case; it also picks the e-mail
        ' recipient in CmdEmail.
        Nota.efornecedor = Fornecedor.Text.ToUpper = "SIM"
        Nota.DataContigencia = DataContigencia.Text
        Nota.HoraContigencia = HoraContigencia.Text
        Nota.JustificativaContigencia = Justificativa.Text
        ' The same text fills both the contingency justification and Justificativa.
        Nota.Justificativa = Justificativa.Text
        ' Non-numeric text is stored as 0 instead of failing the conversion.
        Nota.VlSemDesconto = If(IsNumeric(VlSemDesconto.Text), CDec(VlSemDesconto.Text), 0D)
        Nota.VlIcmsdoDesconto = If(IsNumeric(VlIcmsdoDesconto.Text), CDec(VlIcmsdoDesconto.Text), 0D)

        Nota.Recebedor = Recebedor.Text
        Nota.Recebedor_CNPJ = CNPJ_Recebedor.Text
        Nota.Recebedor_IE = IE_REcebedor.Text
        Nota.Recebedor_Endereco = Endereco_Recebedor.Text
        Nota.Recebedor_Numero = Numero_Recebedor.Text
        Nota.Recebedor_Complemento = Complemento_Recebedor.Text
        Nota.Recebedor_Bairro = Recebedor_Bairro.Text
        Nota.Recebedor_Municipio = CboCidade.Text
        Nota.Recebedor_UF = Recebedor_UF.Text
        Nota.Recebedor_CEP = CEP_Recebedor.Text
        Nota.Recebedor_Tel = Fone_Recebedor.Text
        Nota.Recebedor_Email = Email_Recebedor.Text

        Dim Dias() As TextBox = CamposDias()
        ' Unfilled elements stay Nothing, which is how a slot without a due date reaches the note.
        Dim Vencimentos(9) As String
        Dim Valores(9) As Decimal
        Dim ListaDias As New List(Of String)
        Dim Quantidade As Integer = 0
        For i As Integer = 0 To 9
            ' A slot is stored only when its due date parses, and it keeps its position. Example:
            ' dates in slots 1 and 3 give Vencimento1 and Vencimento3, Vencimento2 Nothing, and
            ' QuantidadeParcela 2.
            If IsDate(CamposVencimento()(i).Text) Then
                ' Two-digit years typed on screen are stored with four digits.
                Vencimentos(i) = Format(CDate(CamposVencimento()(i).Text), "dd/MM/yyyy")
                ' A dated slot with a non-numeric value is stored with value 0.
                Valores(i) = If(IsNumeric(CamposValor()(i).Text), CDec(CamposValor()(i).Text), 0D)
                ListaDias.Add(Dias(i).Text)
                Quantidade += 1
            End If
        Next
        Nota.Vencimento1 = Vencimentos(0) : Nota.ValorPromissoria1 = Valores(0)
        Nota.Vencimento2 = Vencimentos(1) : Nota.ValorPromissoria2 = Valores(1)
        Nota.Vencimento3 = Vencimentos(2) : Nota.ValorPromissoria3 = Valores(2)
        Nota.Vencimento4 = Vencimentos(3) : Nota.ValorPromissoria4 = Valores(3)
        Nota.Vencimento5 = Vencimentos(4) : Nota.ValorPromissoria5 = Valores(4)
        Nota.Vencimento6 = Vencimentos(5) : Nota.ValorPromissoria6 = Valores(5)
        Nota.Vencimento7 = Vencimentos(6) : Nota.ValorPromissoria7 = Valores(6)
        Nota.Vencimento8 = Vencimentos(7) : Nota.ValorPromissoria8 = Valores(7)
        Nota.Vencimento9 = Vencimentos(8) : Nota.ValorPromissoria9 = Valores(8)
        Nota.Vencimento10 = Vencimentos(9) : Nota.ValorPromissoria10 = Valores(9)
        Nota.QuantidadeParcela = Quantidade
        ' Days of the dated slots joined in order, for example "30/60/90"; empty days text still
        ' adds an empty part.
        Nota.dias = String.Join("/", ListaDias)
    End Sub

    ''' <summary>
    ''' On term the instalments must carry dates and add up to the note total.
    ''' </summary>
    Private Function ValidaParcelas() As Boolean
        ' Cash sales skip the check, since CalculaValorParcelas fills their single slot.
        If CondPag.Text = "0 - A Vista" Then Return True
        Dim Soma As Decimal = 0
        ' Only the first Parcelas slots are checked; dated slots beyond them are not.
        For i As Integer = 0 To QuantidadeParcelas() - 1
            If Not IsDate(CamposVencimento()(i).Text) Then
                MsgBox("Informe o vencimento da parcela " & (i + 1) & ".", MsgBoxStyle.Information, "Aviso")
                Return False
            End If
            ' Non-numeric values add nothing, so they usually make the sum fall short of the
            ' total.
            If IsNumeric(CamposValor()(i).Text) Then Soma += CDec(CamposValor()(i).Text)
        Next
        ' One cent of tolerance: 99.99 against 100.00 passes, 99.98 fails.
        If Math.Abs(Soma - Valor_Total_Nota) > 0.01D Then
            MsgBox("A soma das parcelas (" & FormatNumber(Soma, 2) & ") é diferente do total da nota (" & FormatNumber(Valor_Total_Nota, 2) & ").", MsgBoxStyle.Information, "Aviso")
            Return False
        End If
        Return True
    End Function

    Private Function Conexao() As IDbConnection
        ' Opens the shared access on first use; later calls reuse the same connection.
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
        End If
        Return BeltaRex.Variaveis.ClAcesso.ConexaoBase
    End Function

    ''' <summary>
    ''' Saves the note with its items and its referenced documents. The saved code goes back to
    ''' the invoice window through GeradoCodNota.
    ''' </summary>
    Private Function GravaNota() As Boolean
        PreencheNota()
        Dim Dao As New DAONotaFiscal(Conexao, Nothing)
        ' On failure the DAO message is shown, and neither the event nor the references run.
        If Not Dao.Grava_Nota(Lista_nota, Lista_nota_Dados) Then
            MsgBox("Erro gravando a nota fiscal:" & vbCr & Dao.Erro, MsgBoxStyle.Critical, "Aviso")
            Return False
        End If
        RaiseEvent GeradoCodNota(Lista_nota.Codigo)

        ' The references are replaced in a transaction of their own, committed here: without one,
        ' the reference class begins it on the shared connection and leaves it open.
        Dim Resultado = Variaveis.GetConexao()
        Using LcCon As IDbConnection = Resultado.Item1
            Dim DaoRef As New DaoNotaRef
            ' Existing references are deleted first, so saving again replaces them instead of
            ' adding duplicates.
            DaoRef.Excluir(CInt(Lista_nota.Codigo), LcCon, Resultado.Item2)
            If Lista_Ref IsNot Nothing AndAlso Lista_Ref.Count > 0 Then
                For Each Referencia As NotaReferencia In Lista_Ref
                    ' The saved Long code is narrowed with CInt for the reference rows.
                    Referencia.CodNota = CInt(Lista_nota.Codigo)
                Next
                DaoRef.incluir(Lista_Ref, LcCon, Resultado.Item2)
            End If
            ' Commit is reached only when delete and insert return; an exception leaves the
            ' transaction uncommitted and propagates to the caller, while Using still disposes the
            ' connection.
            Resultado.Item2.Commit()
        End Using
        Return True
    End Function

    ''' <summary>
    ''' "Gravar" asks FrmSelecionaGravaNota whether to save only or to finish the note; closing it
    ''' without its button saves nothing.
    ''' </summary>
    Private Sub CmdSoGravar_Click(sender As Object, e As EventArgs) Handles CmdSoGravar.Click
        ' Instalments are validated before the dialog opens, so an invalid note never reaches
        ' saving through this button.
        If Not ValidaParcelas() Then Exit Sub
        Using Frm As New FrmSelecionaGravaNota
            ' The dialog decides the mode by raising Gravar_NFe with SoGravar True or False;
            ' closing it without doing so saves nothing.
            AddHandler Frm.Gravar_NFe, AddressOf Gravar_NFe
            Frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Saves the note; to finish it (SoGravar False) it is also marked transmitted and posted as an
    ''' authorised note is (LancaVenda).
    ''' </summary>
    Private Sub Gravar_NFe(SoGravar As Boolean)
        Try
            If GravaNota() Then
                If Not SoGravar Then
                    ' Finishing without transmission marks the note transmitted and then posts it
                    ' through LancaVenda, in that order.
                    Call New DAONotaFiscal(Conexao, Nothing).GravaTransmitida(Lista_nota.Codigo)
                    LancaVenda()
                End If
                RaiseEvent Dados_XML(If(Lista_nota.ChaveAcesso, ""), If(Lista_nota.Status, "Em Lançamento"), Lista_nota.NumeroNota, If(Lista_nota.Protocolo, ""), If(Lista_nota.NumeroRecibo, ""))
                MsgBox("Nota Gravada com Sucesso.", MsgBoxStyle.Information, "Aviso")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        ' An authorised note cannot be generated and transmitted again from this window.
        If Autorizada Then
            MsgBox("Esta nota já foi autorizada.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        If Not ValidaParcelas() Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Exit Sub inside the Try still runs Finally, so the cursor is restored on every path.
            If Not LiberadoPelaLicenca() Then Exit Sub
            If Not GravaNota() Then Exit Sub

            Dim Conexoes = Variaveis.GetConexao()
            ' The generator works on its own connection and transaction, committed only when the
            ' XML is generated and rolled back otherwise.
            Dim Gerador As New Gera_Arquivo_NFe_XML(Conexoes.Item1, Conexoes.Item2)
            Gerador.Nome_Projeto = UtilNFe.Gl_NomeProjeto
            Gerador.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado
            Gerador.eFornecedor = Lista_nota.efornecedor
            Dim Gerou As Boolean = Gerador.GerarNFe(Lista_nota, Lista_nota_Dados)
            If Gerou Then Conexoes.Item2.Commit() Else Conexoes.Item2.Rollback()
            ' The generator connection is closed on both outcomes before the result is checked.
            Conexoes.Item1.Close()
            If Not Gerou Then Exit Sub

            ' The access key is stored on the note and in the database before transmitting, so a
            ' failed transmission is still recorded against that key.
            Lista_nota.ChaveAcesso = Gerador.Chave_Acesso
            Dim Dao As New DAONotaFiscal(Conexao, Nothing)
            Dao.GravaChaveAcesso(Lista_nota.Codigo, Lista_nota.ChaveAcesso)
            ' The XML is read from the file the generator names, relative to the program folder.
            Dim Xml As String = File.ReadAllText(Path.Combine(Application.StartupPath, Gerador.NomeArquivoXML))
            ' Forms 6 and 7 are the SVC contingencies, sent to the contingency service.
            Dim Forma As String = Strings.Left(If(Lista_nota.FomaEmissao, "1"), 1)
            Transmite(Xml, Forma = "6" OrElse Forma = "7")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sends again the XML kept from a note issued in contingency.
    ''' </summary>
    Private Sub CmdTransmiteContigencia_Click(sender As Object, e As EventArgs) Handles CmdTransmiteContigencia.Click
        ' The path typed in ArquivoContigencia must point to an existing file before anything is
        ' saved.
        If Not File.Exists(ArquivoContigencia.Text) Then
            MsgBox("Arquivo de contingência não encontrado.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Try
            If Not LiberadoPelaLicenca() Then Exit Sub
            If Not GravaNota() Then Exit Sub
            ' The kept XML is sent as is, without regeneration, and to the normal service (False).
            Transmite(File.ReadAllText(ArquivoContigencia.Text), False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The licence check of the invoice window: a blocked system issues no note while the
    ''' licence service answers.
    ''' </summary>
    Private Function LiberadoPelaLicenca() As Boolean
        Dim Bloqueio As New ControleBloqueioNFe(New DAONotaFiscal(Conexao, Nothing))
        Bloqueio.VerificaBloqueio()
        ' A blocked system is stopped only while the licence service is active; when
        ' WebServiceNaoAtivo is True the note goes ahead.
        If Bloqueio.WebServiceNaoAtivo = False AndAlso Bloqueio.SistemaBloquado Then
            MsgBox(Bloqueio.Msg1 & vbCr & Bloqueio.Msg2, MsgBoxStyle.Critical, "Aviso")
            Return False
        End If
        Return True
    End Function

    Private Sub ClTransmite_onResposta_TransmissaoNFe(CodigoSefaz As String, ProtocoloNFE As String, ChaveAcesso As String, Motivo As String, QrCode As String, DataAutorizacao As String) Handles ClTransmite.onResposta_TransmissaoNFe
        ' This answer text takes precedence in Transmite, which falls back to code and description
        ' only when the handler left RespostaSefaz empty.
        ProtocoloSefaz = If(ProtocoloNFE, "")
        RespostaSefaz = CodigoSefaz & " - " & Motivo & vbCrLf & "Protocolo: " & ProtocoloSefaz & vbCrLf & "Data: " & DataAutorizacao
    End Sub

    ''' <summary>
    ''' Transmits the XML directly to SEFAZ and records the answer on the note. An authorised note
    ''' is then posted (LancaVenda) and reported to the licence service.
    ''' </summary>
    Private Sub Transmite(Xml As String, EmContigencia As Boolean)
        UtilNFe.LeConfiguracaoSomaNFE()
        ClTransmite = New ComunicaoSefaz.TransmissaoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        ' tpAmb: 2 homologation (test environment), 1 production.
        ClTransmite.AmbienteNFe = If(BeltaRex.Variaveis.ConfigSoma.AmientedeTeste, 2, 1)
        ClTransmite.Local_Armazenamento = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

        Dim Dao As New DAONotaFiscal(Conexao, Nothing)
        Dim Resposta As respostaSefaz
        Dim Status As String
        RespostaSefaz = ""
        Try
            ' Any exception takes the failure path: history entry, event with "Falha na
            ' transmissão", and a message; the stored status of the note is not changed.
            Resposta = ClTransmite.Transmitir(Lista_nota.NumeroNota, Xml, EmContigencia)
        Catch ex As Exception
            RespostaSefaz = ex.Message
            Status = "Falha na transmissão"
            Dao.GravaHistorico(0, Lista_nota.NumeroNota, Lista_nota.ChaveAcesso, "Transmissão da NF-e: " & ex.Message, False, CStr(Lista_nota.Cliente))
            RaiseEvent Dados_XML(Lista_nota.ChaveAcesso, Status, Lista_nota.NumeroNota, "", "")
            MsgBox("Falha na transmissão da NF-e:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Aviso")
            Exit Sub
        End Try

        If RespostaSefaz.Length = 0 Then RespostaSefaz = Resposta.Codigo & " - " & Resposta.Descricao
        ' Tipo 1 is the only answer treated as authorised here; every other type stores "code -
        ' description" as the status.
        If Resposta.Tipo = 1 Then
            Status = STATUS_AUTORIZADO
            Lista_nota.Status = Status
            Lista_nota.Protocolo = ProtocoloSefaz
            ' Protocol, status, receipt and key are recorded together, followed by the transmitted
            ' mark.
            Dao.RegistraProtocolo_Status_Recibo(Lista_nota.Codigo, Status, Lista_nota.NumeroNota, ProtocoloSefaz, If(Lista_nota.NumeroRecibo, ""), Lista_nota.ChaveAcesso)
            Dao.GravaTransmitida(Lista_nota.Codigo)
            Autorizada = True
            ' Posting runs in its own transaction; if it fails, the authorisation already recorded
            ' stays.
            LancaVenda()
            Dim Bloqueio As New ControleBloqueioNFe(Dao)
            ' The note number is reported to the licence control only for authorised notes.
            Bloqueio.AlteraDadosEmissao(Lista_nota.NumeroNota)
        Else
            Status = Resposta.Codigo & " - " & Resposta.Descricao
            Dao.GravaStatus(Lista_nota.Codigo, Status, Lista_nota.ChaveAcesso)
        End If
        ' Written for both outcomes, with the authorised flag saying which.
        Dao.GravaHistorico(0, Lista_nota.NumeroNota, Lista_nota.ChaveAcesso, "Transmissão da NF-e Resposta Sefaz:" & Resposta.Codigo & " - " & Resposta.Descricao, Autorizada, CStr(Lista_nota.Cliente))
        RaiseEvent Dados_XML(Lista_nota.ChaveAcesso, Status, Lista_nota.NumeroNota, ProtocoloSefaz, If(Lista_nota.NumeroRecibo, ""))
        ' Lets the invoice window print the DANFE once the note is authorised.
        If FrmNotaFiscal IsNot Nothing AndAlso Autorizada Then FrmNotaFiscal.CmdDanfe.Enabled = True
        MsgBox(RespostaSefaz, If(Autorizada, MsgBoxStyle.Information, MsgBoxStyle.Exclamation), "Resposta da SEFAZ")
    End Sub

    ''' <summary>
    ''' Posts an authorised note in one transaction, as FrmConsultaNFE does for a note found
    ''' authorised: stock (entry or sale), and for a normal sale the receivables, the commission,
    ''' the customer's credit and the order marked as invoiced.
    ''' </summary>
    Private Sub LancaVenda()
        ' Stock movement: never for AUTOPECAS, always for SELVINIX, and for any other system per
        ' the first TEF configuration row; with no row the stock is not moved.
        Dim BaixaEstoque As Boolean = True
        If UtilNFe.Gl_SistemaImplementado.ToUpper = "AUTOPECAS" Then
            BaixaEstoque = False
        ElseIf UtilNFe.Gl_SistemaImplementado.ToUpper <> "SELVINIX" Then
            Dim Configuracao = New BeltaRex.ADO.AdoTEFConfig(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).Pesquisar(0)
            BaixaEstoque = Configuracao.Count > 0 AndAlso Configuracao(0).Baixa_Estoque_Aplicacao
        End If

        ' Stock, receivables, commission, credit and order all share this one transaction, so any
        ' failure rolls back every one of them.
        Dim Resultado = Variaveis.GetConexao()
        Using LcCon As IDbConnection = Resultado.Item1
            Try
                Dim DaoProduto As New BeltaRex.DAOProdutoDapper(LcCon, Resultado.Item2)
                ' First character "0" of the operation type means an entry, matching tpNF 0 of the
                ' NF-e layout; anything else is a sale that lowers the stock.
                Dim Entrada As Boolean = Strings.Left(Lista_nota.TipoOperacao, 1) = "0"
                If BaixaEstoque Then
                    Variaveis.GeraLog("Movimentando o Estoque Função:CmdConfirmar_Click", Lista_nota.NumeroNota)
                    If Entrada Then
                        ' A False result from the DAO becomes an exception so the catch rolls back
                        ' everything.
                        If Not DaoProduto.Entrada_Estoque(Lista_nota, Lista_nota_Dados) Then Throw New Exception(BeltaRex.Variaveis.GlErro)
                    Else
                        If Not DaoProduto.Baixa_Estoque(Lista_nota, Lista_nota_Dados, Lista_nota.ExibeNumeroPedido) Then Throw New Exception(BeltaRex.Variaveis.GlErro)
                    End If
                End If

                ' Only exits with purpose "1" (normal, finNFe 1) get receivables, commission,
                ' credit and order; entries and other purposes move stock only.
                If Not Entrada AndAlso Strings.Left(Lista_nota.FinalidadeEmissao, 1) = "1" Then
                    ' Receivables are posted only when a payment condition was chosen.
                    If Lista_nota.Condicao_Pagamento.Length > 0 Then
                        Variaveis.GeraLog("Gerando contas a Receber Função:CmdConfirmar_Click", Lista_nota.NumeroNota)
                        Dim DaoReceber As New DAOContasReceberDapper(LcCon, Resultado.Item2)
                        If Not DaoReceber.LancaReceita(Lista_nota) Then Throw New Exception(DaoReceber.erro)
                    End If
                    Dim DaoComissao As New DAOComissaoDapper(LcCon, Resultado.Item2)
                    Dim Comissao As Boolean
                    ' The configuration chooses commission per item or per note; a False result
                    ' aborts the transaction.
                    If BeltaRex.Variaveis.ConfigSoma.LancarComissaoBaixaPorItem Then
                        Comissao = DaoComissao.LancaComissaoPorItem(Lista_nota, Lista_nota_Dados)
                    Else
                        Comissao = DaoComissao.LancaComissao(Lista_nota, Lista_nota_Dados)
                    End If
                    If Not Comissao Then Throw New Exception(DaoComissao.Erro)
                    Dim DaoCliente As New DAOClienteDapper(LcCon, Resultado.Item2)
                    ' The customer credit is changed by the note value, inside the same
                    ' transaction.
                    DaoCliente.AlteraCreditoCliente(Lista_nota.ValorNota, Lista_nota.Cliente)
                    ' The order is marked invoiced only when the note carries an order number.
                    If If(Lista_nota.NumeroPedido, "").Length > 0 Then
                        Variaveis.GeraLog("Marcando o Pedido como Faturado Função:CmdConfirmar_Click", Lista_nota.NumeroNota)
                        Dim DaoPedido As New DAOPedidoClienteDapper
                        DaoPedido.Marca_Pedido_Faturado(Lista_nota.NumeroPedido, LcCon, Resultado.Item2)
                    End If
                End If
                Resultado.Item2.Commit()
            Catch ex As Exception
                ' After the rollback the note stays authorised but has no stock or financial
                ' postings, which the message states.
                Resultado.Item2.Rollback()
                MsgBox("A NF-e foi autorizada, mas houve erro nos lançamentos da venda:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Aviso")
            End Try
        End Using
    End Sub

#Region "Documentos"

    Private Sub CmdVisualizarDanfe_Click(sender As Object, e As EventArgs) Handles CmdVisualizarDanfe.Click
        If Not Autorizada Then
            MsgBox("A NF-e ainda não foi autorizada.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        ' The DANFE is printed only for an authorised note, from the note and items held in
        ' memory.
        Variaveis.ImprimeDAnfe("", False, Lista_nota, Lista_nota_Dados, False)
    End Sub

    Private Sub CmdEspelho_Click(sender As Object, e As EventArgs) Handles CmdEspelho.Click
        Try
            ' The mirror uses the current screen values; PreencheNota fills the note in memory
            ' without saving it.
            PreencheNota()
            Variaveis.GeraDanfeEspelho(Lista_nota, Lista_nota_Dados)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the last answer of SEFAZ.
    ''' </summary>
    Private Sub CmdRecibo_Click(sender As Object, e As EventArgs) Handles CmdRecibo.Click
        Dim Frm As New FrmVerRecibo
        ' Shows a fixed message when no transmission happened in this window, since RespostaSefaz
        ' starts empty.
        Frm.MSGErros.Text = If(RespostaSefaz.Length > 0, RespostaSefaz, "Nenhuma resposta da SEFAZ para esta nota.")
        Frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' One boleto per instalment of the authorised note, as PDFs under LocalArmazenamento\Boletos
    ''' (or the program folder).
    ''' </summary>
    Private Sub CmdEmiteBoleto_Click(sender As Object, e As EventArgs) Handles CmdEmiteBoleto.Click
        If Not Autorizada Then
            MsgBox("A NF-e ainda não foi autorizada.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        Try
            ' Without a configured storage folder the program folder is used; the Boletos
            ' subfolder is created on demand.
            Dim Pasta As String = If(BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento, "")
            If Pasta.Length = 0 Then Pasta = Application.StartupPath
            Pasta = Path.Combine(Pasta, "Boletos")
            If Not Directory.Exists(Pasta) Then Directory.CreateDirectory(Pasta)
            Dim Boleto As New BoletosBancario
            Boleto.NomeProjeto = UtilNFe.Gl_NomeProjeto
            Boleto.NotaFiscal = Lista_nota
            Boleto.InciciaAcessoBase()
            Boleto.GerarBoleto(Pasta)
            ' Remembered so CmdEmail can attach the last boleto.
            ArquivoBoleto = Boleto.Nome_Completo_Arquivo_Boleto
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the e-mail window with the customer's (or supplier's) address, the authorised XML and
    ''' the last boleto.
    ''' </summary>
    Private Sub CmdEmail_Click(sender As Object, e As EventArgs) Handles CmdEmail.Click
        Try
            Dim Frm As New FRMEnviarEmail
            ' The recipient comes from suppliers or customers depending on efornecedor; the first
            ' match supplies the address, and with no match the field stays empty.
            If Lista_nota.efornecedor Then
                Dim Destinatario = New DAOFornecedor().PesquisaFornecedor_Para_Emissao_Nota(CInt(Lista_nota.Cliente), "")
                If Destinatario.Count > 0 Then Frm.Para.Text = Destinatario(0).Email
            Else
                Dim Destinatario = New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).PesquisaCliente_Codigo(Lista_nota.Cliente)
                If Destinatario.Count > 0 Then Frm.Para.Text = Destinatario(0).Email
            End If
            Dim Caminhos = UtilNFe.Get_Caminho_NFe_Completo(0, Lista_nota.ChaveAcesso, CStr(Lista_nota.Emissao), Lista_nota.NumeroNota, 0, False, Lista_nota.NomeCliente)
            ' The first path is preferred when its file exists; otherwise the second is used
            ' without checking it.
            Frm.Arquivo.Text = If(File.Exists(Caminhos.Item1), Caminhos.Item1, Caminhos.Item2)
            If File.Exists(ArquivoBoleto) Then Frm.Boletos.Items.Add(ArquivoBoleto)
            ' Opened non-modal, so this window stays usable while the e-mail is composed.
            Frm.Show(Me)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

    Private Sub CmdCancelar_Click(sender As Object, e As EventArgs) Handles CmdCancelar.Click
        ' Closing runs FormClosed, which raises LimpaNota when the note is authorised.
        Me.Close()
    End Sub

End Class
