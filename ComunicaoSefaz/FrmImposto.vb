Imports BeltaRex
Imports BeltaRex.Percistencia
Imports AcessoDados

''' <summary>
''' Keeps the tax reference tables in the database: NCM, CFOP, PIS/COFINS CST, per-state ICMS rates
''' and ICMS CST, all read and written through ClAcesso. Each Busca method runs one SELECT, copies
''' the rows into typed objects and binds that list to its grid. The Load handler prepares the
''' grids, calls all five loads and only then sets LcFormLiberado, so that filter-change handlers do
''' not query during startup. Changes reach the database in two ways. CellEndEdit handlers turn the
''' edited grid row into an UPDATE. The CFOP and NCM side panels, filled by double-clicking a row,
''' are validated and then saved as an INSERT or an UPDATE depending on whether they hold a record
''' id. Every statement is built by concatenation, with single quotes doubled in text and decimal
''' commas turned into dots.
''' </summary>
Public Class FrmImposto
    ''' <summary>
    ''' Data-access object behind every query and save on this form. The form never creates it, so
    ''' the caller must assign it before the form loads, because the first load in FrmImposto_Load
    ''' already uses it.
    ''' </summary>
    Public Property ClAcesso As AcessoDadosST


    ''' <summary>
    ''' Stays False until FrmImposto_Load has run all five loads. The CRT and entrada/saída handlers
    ''' test it, so events raised while the controls are being set up do not start queries before
    ''' the grids are ready.
    ''' </summary>
    Dim LcFormLiberado As Boolean = False
    ''' <summary>
    ''' Reads the whole ncm table and shows it in GridNCM. It is called again after every NCM
    ''' insert, update or delete, so the grid always reflects the database rather than local edits.
    ''' </summary>
    Public Sub BuscaNCM()
        Dim Resultado As List(Of NCM) = New List(Of NCM)
        Dim Dr As IDataReader
        Dim sql As String

        sql = "Select * from ncm (nolock)  order by NCM"
        ' The reader is consumed row by row in the loop below.
        Dr = ClAcesso.ObtemDataRead(sql, False)
        While Dr.Read()
            Dim NewItem As New NCM
            NewItem.ID = Dr("id")
            NewItem.Aliquota = Dr("aliqNac")
            ' The ToString calls turn NULL text columns into empty strings. The id and aliqNac
            ' columns are assigned as read, without that conversion.
            NewItem.NCM = Dr("NCM").ToString
            NewItem.Nome = Dr("descricao").ToString
            NewItem.CEST = Dr("CEST").ToString
            Resultado.Add(NewItem)
        End While

        ' Binding a new list replaces the previous data source entirely. Because
        ' AutoGenerateColumns is turned off in Load, only the designer columns appear, each
        ' matched to a property by its DataPropertyName.
        GridNCM.DataSource = Resultado

    End Sub

    ''' <summary>
    ''' Builds the CFOP query from the three filter check boxes and binds the result to GridCFOP. It
    ''' is rerun by the filter handlers and after a save from the side panel.
    ''' </summary>
    Public Sub BuscaCFOP()
        Dim Resultado As List(Of CFOP) = New List(Of CFOP)
        Dim Dr As IDataReader
        Dim sql As String

        sql = "Select * from Cfop (nolock)"
        ' Each flag is 1 only when its box is ticked, otherwise 0, and both go into the WHERE
        ' clause as literals.
        Dim Entrada As Integer = 0
        Dim Saida As Integer = 0

        If VerEntrada.Checked = True Then
            Entrada = 1
        End If
        If VerSaidas.Checked Then
            Saida = 1
        End If

        ' VerConsumidor takes priority and ignores the two direction boxes. Otherwise the filter
        ' is an OR of both flags. With only VerEntrada ticked it becomes "where entrada=1 or
        ' Saida=0", which also returns any row whose Saida is 0. With neither box ticked it
        ' becomes "where entrada=0 or Saida=0".
        If VerConsumidor.Checked = True Then
            sql = sql + " where Consumidor=1"
        Else
            sql = sql + " where entrada=" & Entrada & " or Saida=" & Saida
        End If


        sql = sql + " order by cfop"
        Dr = ClAcesso.ObtemDataRead(sql, False)
        While Dr.Read()
            Dim NewItem As New CFOP
            ' The numeric and flag columns are assigned directly from the reader, while descricao,
            ' ListaCST and ListaCSTSimples pass through ToString, so NULL text becomes an empty
            ' string.
            NewItem.id = Dr("id")
            NewItem.CFOP = Dr("CFOP")
            NewItem.Comunicacao = Dr("Comunicacao")
            NewItem.Descricao = Dr("descricao").ToString
            NewItem.Devolucao = Dr("Devolucao")
            NewItem.Transporte = Dr("Transporte")
            NewItem.ListaCST = Dr("ListaCST").ToString
            NewItem.Padrao = Dr("Padrao")
            NewItem.Entrada = Dr("Entrada")
            NewItem.Saida = Dr("Saida")
            NewItem.Consumidor = Dr("Consumidor")
            NewItem.ListaCSTSimples = Dr("ListaCSTSimples").ToString
            Resultado.Add(NewItem)
        End While

        GridCFOP.DataSource = Resultado

    End Sub

    ''' <summary>
    ''' Reads the whole Pis_Cofins table, ordered by CST, into Pis_Cofins objects for GridPisCofins,
    ''' with no filter.
    ''' </summary>
    Public Sub BuscaPisConfins()
        Dim Resultado As List(Of Pis_Cofins) = New List(Of Pis_Cofins)
        Dim Dr As IDataReader
        Dim sql As String

        sql = "Select * from Pis_Cofins (nolock)  order by cst"
        Dr = ClAcesso.ObtemDataRead(sql, False)
        While Dr.Read()
            Dim NewItem As New Pis_Cofins
            NewItem.id = Dr("ID")
            NewItem.AliquotaCofins = Dr("AliquotaCofins")
            NewItem.AliquotaPis = Dr("AliquotaPis")
            NewItem.Descricao = Dr("descricao").ToString
            NewItem.CST = Dr("CST").ToString
            NewItem.EditaAliquota = Dr("EditaAliquota")
            NewItem.Padrao = Dr("Padrao")
            Resultado.Add(NewItem)
        End While

        GridPisCofins.DataSource = Resultado

    End Sub
    ''' <summary>
    ''' Reads the ImpostoEstado table, ordered by id, into GridEstados. Any exception is swallowed
    ''' by the empty Catch, so a failure leaves the grid with whatever it was bound to before.
    ''' </summary>
    Public Sub BuscaEstados()
        Try
            Dim Resultado As List(Of ImpostoEstado) = New List(Of ImpostoEstado)
            Dim EmpresaSimples As String = Strings.Left(CRT.Text, 1)

            ' CInt on the first character of CRT.Text throws when CRT is empty or does not start
            ' with a digit. The empty Catch then skips the query and the binding entirely.
            If CInt(EmpresaSimples) <> 1 Then
                EmpresaSimples = 0
            End If

            Dim Dr As IDataReader
            Dim sql As String

            sql = "Select * from ImpostoEstado (nolock) order by id"
            Dr = ClAcesso.ObtemDataRead(sql, False)
            While Dr.Read()
                Dim NewItem As New ImpostoEstado
                NewItem.AliquotaFCP = Dr("AliquotaFCP")
                NewItem.AliquotaICMS = Dr("AliquotaICMS")
                NewItem.AliquotaInterEstadual = Dr("AliquotaInterEstadual")
                NewItem.Estado = Dr("Estado").ToString
                NewItem.ID = Dr("id")
                Resultado.Add(NewItem)
            End While

            GridEstados.DataSource = Resultado

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the ICMS CST rows that match the company regime chosen in CRT and binds them to
    ''' GridCST. It also rebuilds the three combo lists that GridCST uses for the code columns. CRT
    ''' changes call it again after load.
    ''' </summary>
    Public Sub BuscaCST()
        Try
            Dim Resultado As List(Of CST) = New List(Of CST)
            Dim Dr As IDataReader
            Dim sql As String
            Dim EmpresaSimples As String = Strings.Left(CRT.Text, 1)

            ' Only a CRT text starting with "1" keeps the value 1. Any other leading digit becomes
            ' 0. For example, a text starting with "3" gives "3", which is not 1, so the query
            ' uses SimplesNacional=0. EmpresaSimples is a String, so the 0 is stored as "0", and
            ' CInt turns it back into a number in the SQL below.
            If CInt(EmpresaSimples) <> 1 Then
                EmpresaSimples = 0
            End If

            sql = "Select * from cst (nolock) where SimplesNacional=" & CInt(EmpresaSimples) & " order by id"
            Dr = ClAcesso.ObtemDataRead(sql, False)
            While Dr.Read()
                Dim NewItem As New CST
                NewItem.AproveitaCredito = Dr("AproveitaCredito")
                NewItem.ConsFinal = Dr("ConsFinal")
                NewItem.Descricao = Dr("descricao").ToString
                NewItem.CST = Dr("CST").ToString
                NewItem.ID = Dr("id")
                ' These columns go through ToString and then CInt or CBool. A NULL gives an empty
                ' string, which makes CInt throw. The Catch at the end reports that as a message
                ' box, and the grid is not rebound.
                NewItem.ModalidadeBaseCalculo = CInt(Dr("ModalidadeBaseCalculo").ToString)
                NewItem.ModalidadeBaseCalculoST = CInt(Dr("ModalidadeBaseCalculoST").ToString)
                NewItem.MotivoDesoneracao = CInt(Dr("MotivoDesoneracao").ToString)
                NewItem.ReduzBC = CBool(Dr("ReduzBC").ToString)
                NewItem.ReduzBCST = CBool(Dr("ReduzBCST").ToString)
                NewItem.SimplesNacional = CBool(Dr("SimplesNacional").ToString)
                NewItem.CalculaDiferimento = CBool(Dr("CalculaDiferimento").ToString)
                NewItem.CalculaST = CBool(Dr("CalculaST").ToString)
                NewItem.Padrao = Dr("Padrao")
                ' Turns each numeric code into the same label text that PreencheModCalculo,
                ' PreencheModBCST and PreencheMotivoDesoneracao put in the combo columns. The grid
                ' cell value is that label, so the two sets of strings must match exactly. A code
                ' not listed here, such as -1 written for a blank choice, leaves the name unset
                ' and the cell blank.
                Select Case NewItem.ModalidadeBaseCalculo
                    Case 0
                        NewItem.NomeModBC = "0-Margem Valor Agregado (%)"
                    Case 1
                        NewItem.NomeModBC = "1-Pauta (Valor)"
                    Case 2
                        NewItem.NomeModBC = "2-Preço Tabelado Máx. (valor)"
                    Case 3
                        NewItem.NomeModBC = "3-Valor da operação"
                End Select
                Select Case NewItem.ModalidadeBaseCalculoST
                    Case 0
                        NewItem.NomeModBCST = "0-Preço tabelado ou máximo sugerido"
                    Case 1
                        NewItem.NomeModBCST = "1-Lista Negativa (valor)"
                    Case 2
                        NewItem.NomeModBCST = "2-Lista Positiva (valor)"
                    Case 3
                        NewItem.NomeModBCST = "3-Lista Neutra (valor)"
                    Case 4
                        NewItem.NomeModBCST = "4-Margem Valor Agregado (%)"
                    Case 5
                        NewItem.NomeModBCST = "5-Pauta (valor)"
                End Select
                ' Code 2 has no case here and is also absent from PreencheMotivoDesoneracao, so
                ' the two stay consistent.
                Select Case NewItem.MotivoDesoneracao
                    Case 1
                        NewItem.NomeDesoneracao = "1-Táxi"
                    Case 3
                        NewItem.NomeDesoneracao = "3-Uso na agropecuária"
                    Case 4
                        NewItem.NomeDesoneracao = "4-Frotista/Locadora"
                    Case 5
                        NewItem.NomeDesoneracao = "5-Diplomático/Consular"
                    Case 6
                        NewItem.NomeDesoneracao = "6-Utilitários e Motocicletas da Amazônia Ocidental e Áreas de Livre Comércio (Resolução 714/88 e 790/94 – CONTRAN e suas alterações)"
                    Case 7
                        NewItem.NomeDesoneracao = "7-SUFRAMA"
                    Case 8
                        NewItem.NomeDesoneracao = "8-Venda a Órgão Público"
                    Case 9
                        NewItem.NomeDesoneracao = "9-Outros"
                    Case 10
                        NewItem.NomeDesoneracao = "10-Deficiente Condutor (Convênio ICMS 38/12)"
                    Case 11
                        NewItem.NomeDesoneracao = "11-Deficiente Não Condutor (Convênio ICMS 38/12)"
                    Case 12
                        NewItem.NomeDesoneracao = "12-Órgão de fomento e desenvolvimento agropecuário"
                End Select

                Resultado.Add(NewItem)
            End While

            ' The combo item lists are filled before the grid is bound, so every label set above
            ' already has a matching item when the rows appear.
            PreencheModCalculo()
            PreencheModBCST()
            PreencheMotivoDesoneracao()

            GridCST.DataSource = Resultado

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Processando a informação:" & vbCr & ex.Message, vbCritical, "Aviso")
        End Try

    End Sub
    ''' <summary>
    ''' Fills the base-calculation combo column with a blank row followed by the four labels. "Mod"
    ''' is both the value and the display member, so the cell stores the full label.
    ''' GridCST_CellEndEdit reads the code back from the label's first character, so "3-Valor da
    ''' operação" gives 3. The blank row lets the user clear the choice, which is then saved as -1.
    ''' </summary>
    Public Sub PreencheModCalculo()

        Dim IDt As New DataTable
        IDt.Columns.Add("Mod")
        IDt.Rows.Add("")
        IDt.Rows.Add("0-Margem Valor Agregado (%)")
        IDt.Rows.Add("1-Pauta (Valor)")
        IDt.Rows.Add("2-Preço Tabelado Máx. (valor)")
        IDt.Rows.Add("3-Valor da operação")

        TxtModalidadeBaseCalculo.ValueMember = "Mod"
        TxtModalidadeBaseCalculo.DisplayMember = "Mod"
        TxtModalidadeBaseCalculo.DataSource = IDt

    End Sub

    ''' <summary>
    ''' Fills the ST base-calculation combo column with a blank row and codes 0 to 5. Every code is
    ''' a single digit, so reading the first character back in GridCST_CellEndEdit recovers it, for
    ''' example "4-Margem Valor Agregado (%)" gives 4.
    ''' </summary>
    Public Sub PreencheModBCST()

        Dim IDt As New DataTable
        IDt.Columns.Add("Mod")
        IDt.Rows.Add("")
        IDt.Rows.Add("0-Preço tabelado ou máximo sugerido")
        IDt.Rows.Add("1-Lista Negativa (valor)")
        IDt.Rows.Add("2-Lista Positiva (valor)")
        IDt.Rows.Add("3-Lista Neutra (valor)")
        IDt.Rows.Add("4-Margem Valor Agregado (%)")
        IDt.Rows.Add("5-Pauta (valor)")

        TxtModalidadeBaseCalculoST.ValueMember = "Mod"
        TxtModalidadeBaseCalculoST.DisplayMember = "Mod"
        TxtModalidadeBaseCalculoST.DataSource = IDt

    End Sub

    ''' <summary>
    ''' Fills the exemption-reason combo column. Codes run up to 12, so the first character alone is
    ''' not enough: "10-Deficiente Condutor…" would read as 1. GridCST_CellEndEdit therefore splits
    ''' on "-" for this column.
    ''' </summary>
    Public Sub PreencheMotivoDesoneracao()

        Dim IDt As New DataTable
        IDt.Columns.Add("Mod")
        IDt.Rows.Add("")
        IDt.Rows.Add("1-Táxi")
        IDt.Rows.Add("3-Uso na agropecuária")
        IDt.Rows.Add("4-Frotista/Locadora")
        IDt.Rows.Add("5-Diplomático/Consular")
        IDt.Rows.Add("6-Utilitários e Motocicletas da Amazônia Ocidental e Áreas de Livre Comércio (Resolução 714/88 e 790/94 – CONTRAN e suas alterações)")
        IDt.Rows.Add("7-SUFRAMA")
        IDt.Rows.Add("8-Venda a Órgão Público")
        IDt.Rows.Add("9-Outros")
        IDt.Rows.Add("10-Deficiente Condutor (Convênio ICMS 38/12)")
        IDt.Rows.Add("11-Deficiente Não Condutor (Convênio ICMS 38/12)")
        IDt.Rows.Add("12-Órgão de fomento e desenvolvimento agropecuário")

        TxtMotivoDesoneracao.ValueMember = "Mod"
        TxtMotivoDesoneracao.DisplayMember = "Mod"
        TxtMotivoDesoneracao.DataSource = IDt

    End Sub


    Private Sub FrmImposto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' With automatic columns off, binding the typed lists shows only the columns built in
            ' the designer. The CellEndEdit handlers look those columns up by name.
            GridNCM.AutoGenerateColumns = False
            GridCFOP.AutoGenerateColumns = False
            GridPisCofins.AutoGenerateColumns = False
            GridEstados.AutoGenerateColumns = False
            GridCST.AutoGenerateColumns = False

            ' Full-row selection makes CurrentCell.RowIndex identify the chosen record for
            ' double-click, save repositioning and the Delete key.
            GridNCM.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            GridCFOP.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            GridPisCofins.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            GridEstados.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            GridCST.SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' BuscaCFOP, BuscaPisConfins and BuscaNCM have no Try of their own. If one of them
            ' throws, the empty Catch here skips the remaining loads and LcFormLiberado stays
            ' False. After that, CRT and entrada/saída changes no longer reload anything.
            BuscaCFOP()
            BuscaCST()
            BuscaPisConfins()
            BuscaEstados()
            BuscaNCM()
            ' Set last so that the change handlers start reacting only after every grid is filled.
            LcFormLiberado = True

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' The CST list depends on the regime digit in CRT, so a new selection reloads it through
    ''' BuscaCST.
    ''' </summary>
    Private Sub CRT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CRT.SelectedIndexChanged
        If LcFormLiberado = True Then
            BuscaCST()
        End If

    End Sub

    ''' <summary>
    ''' Reloads GridCFOP with the new direction filter. Any error is discarded.
    ''' </summary>
    Private Sub VerSaidas_CheckedChanged(sender As Object, e As EventArgs) Handles VerSaidas.CheckedChanged
        Try
            If LcFormLiberado = False Then Exit Sub
            BuscaCFOP()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub VerEntrada_CheckedChanged(sender As Object, e As EventArgs) Handles VerEntrada.CheckedChanged
        Try
            If LcFormLiberado = False Then Exit Sub
            BuscaCFOP()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the CFOP side panel. An empty or non-numeric CodigoCFOP means a new record and takes
    ''' the INSERT path, while a numeric id takes the UPDATE path. All validation messages are
    ''' collected into ComplErro, separated by Chr(13), and shown together in one box. Nothing is
    ''' written while any message is present.
    ''' </summary>
    Private Sub CmdLancar_Click(sender As Object, e As EventArgs) Handles CmdLancar.Click
        Try
            Dim Linha As Integer = 0
            Dim id As Integer = 0
            Dim ComplErro As String = ""

            If IsNumeric(CodigoCFOP.Text) Then
                id = CodigoCFOP.Text
            End If

            ' A CFOP code is required. The duplicate lookup runs only when creating, because an
            ' existing record (id not 0) is expected to be found by its own code.
            If CFOP.Text.Length = 0 Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o CFOP para o Lançamento."
            Else

                If id = 0 Then
                    ' Quotes in the typed code are doubled before it goes into the literal. Any
                    ' row returned means the code already exists.
                    Dim Dsp As DataSet = ClAcesso.ObtemDataset("Select id,cfop from cfop where cfop='" & CFOP.Text.Replace("'", "''") & "'", "")
                    If Dsp.Tables(0).Rows.Count > 0 Then
                        If ComplErro.Length > 0 Then
                            ComplErro = ComplErro & Chr(13)
                        End If

                        ComplErro = ComplErro & "O CFOP " & CFOP.Text & " já foi cadastrado."

                    End If
                End If

            End If

            If CSTPossiveis.Text.Length = 0 Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o(s) CST(s) vinculados a este CFOP."
            End If
            ' These two checks together require exactly one of Entrada and Saída to be ticked.
            ' Neither ticked and both ticked each produce their own message.
            If Entrada.Checked = False And Saida.Checked = False Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe Se será usado para emissão de Nota de Saída ou entrada."
            End If
            If Entrada.Checked = True And Saida.Checked = True Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Não pode ser informado que será usado na entrada e saída ao mesmo tempo."
            End If

            If ComplErro.Length > 0 Then
                MsgBox("Corriga o(s) seguinte(s) erro(s) para salvar o Lançamento:" & Chr(13) & ComplErro, vbInformation, "Aviso")
            Else
                Dim Sql As String = ""
                ' indNFe starts at 1 and becomes 0 when Comunicacao or Transporte is ticked. With
                ' neither ticked it is saved as 1, and with either or both ticked it is saved as
                ' 0.
                Dim indNFE As Integer = 1 'Somente saída

                If Comunicacao.Checked = True Then
                    indNFE = 0
                End If
                If Transporte.Checked = True Then
                    indNFE = 0
                End If

                If id = 0 Then

                    ' The column list and the values appended below must stay in the same order.
                    ' Each value is a quoted text with doubled quotes, or a 1/0 flag produced by
                    ' IIf.
                    Sql = "Insert into Cfop (CFOP,descricao,indNFe,Comunicacao,Transporte,Devolucao,ListaCST,Padrao,Entrada,Saida,Consumidor,ListaCSTSimples) Values("
                    Sql = Sql & "'" & CFOP.Text.Replace("'", "''") & "',"
                    Sql = Sql & "'" & Descricao.Text.Replace("'", "''") & "',"
                    Sql = Sql & "" & indNFE & ","
                    Sql = Sql & IIf(Comunicacao.Checked = True, 1, 0) & ","
                    Sql = Sql & IIf(Transporte.Checked = True, 1, 0) & ","
                    Sql = Sql & IIf(Devolucao.Checked = True, 1, 0) & ","
                    Sql = Sql & "'" & CSTPossiveis.Text.Replace("'", "''") & "',"
                    Sql = Sql & IIf(Padrao.Checked = True, 1, 0) & ","
                    Sql = Sql & IIf(Entrada.Checked = True, 1, 0) & ","
                    Sql = Sql & IIf(Saida.Checked = True, 1, 0) & ","
                    Sql = Sql & IIf(Consumidor.Checked = True, 1, 0) & ","
                    Sql = Sql & "'" & CSTSimples.Text.Replace("'", "''") & "')"
                Else
                    ' Remembers the selected row so the grid can scroll back to it after the
                    ' reload. This needs a current cell in GridCFOP, otherwise the outer Catch
                    ' reports the error and nothing is saved.
                    Linha = GridCFOP.CurrentCell.RowIndex

                    Sql = "Update Cfop set "
                    Sql = Sql & "CFOP='" & CFOP.Text.Replace("'", "''") & "',"
                    Sql = Sql & "descricao='" & Descricao.Text.Replace("'", "''") & "',"
                    Sql = Sql & "indNFe=" & indNFE & ","
                    Sql = Sql & "Comunicacao=" & IIf(Comunicacao.Checked = True, 1, 0) & ","
                    Sql = Sql & "Transporte=" & IIf(Transporte.Checked = True, 1, 0) & ","
                    Sql = Sql & "Devolucao=" & IIf(Devolucao.Checked = True, 1, 0) & ","
                    Sql = Sql & "ListaCST='" & CSTPossiveis.Text.Replace("'", "''") & "',"
                    Sql = Sql & "Padrao=" & IIf(Padrao.Checked = True, 1, 0) & ","
                    Sql = Sql & "Entrada=" & IIf(Entrada.Checked = True, 1, 0) & ","
                    Sql = Sql & "Consumidor=" & IIf(Consumidor.Checked = True, 1, 0) & ","
                    Sql = Sql & "ListaCSTSimples='" & CSTSimples.Text.Replace("'", "''") & "',"
                    Sql = Sql & "Saida=" & IIf(Saida.Checked = True, 1, 0)
                    Sql = Sql & " Where id=" & id
                End If

                ' On success the grid is reloaded from the database and scrolled to Linha, which
                ' stays 0 after an insert. On failure ClAcesso.ErroOcorrido holds the text shown
                ' to the user.
                If ClAcesso.ExecutaSql(Sql, id <> 0, 0, False) Then
                    ' id still holds the value read at the start, so after an insert the box shows
                    ' 0. The next click then takes the insert path again, where the duplicate
                    ' check stops it.
                    CodigoCFOP.Text = id
                    MsgBox("Registro Salvo com sucesso!", vbInformation, "Aviso")
                    BuscaCFOP()
                    PossionaGrid(Linha)


                Else
                    MsgBox("Ocorreu o seguinte erro salvando o registro " & vbCr & ClAcesso.ErroOcorrido, vbCritical, "Aviso")
                End If

            End If

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Processando a informação:" & vbCr & ex.Message, vbCritical, "Aviso")
        End Try

    End Sub

    ''' <summary>
    ''' Scrolls GridCFOP so that row Linha is the first visible row. Linha must be a valid index in
    ''' the freshly bound grid. If it is not, the setter throws and the caller's Catch reports it.
    ''' </summary>
    Public Sub PossionaGrid(Linha As Integer)
        GridCFOP.FirstDisplayedScrollingRowIndex = Linha
        GridCFOP.Refresh()
    End Sub

    Private Sub GridCFOP_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridCFOP.CellContentClick

    End Sub

    Private Sub GridCFOP_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridCFOP.CellContentDoubleClick
    End Sub

    ''' <summary>
    ''' Copies the selected CFOP row into the side panel so CmdLancar_Click can update it. Filling
    ''' CodigoCFOP with the row id is what switches the save to the UPDATE path. Cells are looked up
    ''' by their designer column names, including "TxrEntrada" and "TxTListaSimples" as they stand.
    ''' </summary>
    Private Sub GridCFOP_DoubleClick(sender As Object, e As EventArgs) Handles GridCFOP.DoubleClick
        If GridCFOP.CurrentCell Is Nothing Then Exit Sub
        ' RowIndex is held in an Int16, so it covers row indexes up to 32767.
        Dim RowIndex As Int16 = GridCFOP.CurrentCell.RowIndex

        CodigoCFOP.Text = GridCFOP.Rows(RowIndex).Cells("TxtIDCfop").Value
        CFOP.Text = GridCFOP.Rows(RowIndex).Cells("TxtCFOP").Value
        Descricao.Text = GridCFOP.Rows(RowIndex).Cells("TxtDescricaoCFOP").Value
        CSTPossiveis.Text = GridCFOP.Rows(RowIndex).Cells("TxtListaCST").Value
        Devolucao.Checked = GridCFOP.Rows(RowIndex).Cells("TxtDevolucao").Value
        Comunicacao.Checked = GridCFOP.Rows(RowIndex).Cells("TxtComunicacao").Value
        Transporte.Checked = GridCFOP.Rows(RowIndex).Cells("TxtTransporte").Value
        Entrada.Checked = GridCFOP.Rows(RowIndex).Cells("TxrEntrada").Value
        Saida.Checked = GridCFOP.Rows(RowIndex).Cells("TxtSaida").Value
        Padrao.Checked = GridCFOP.Rows(RowIndex).Cells("TxtPadraoCfop").Value
        Consumidor.Checked = GridCFOP.Rows(RowIndex).Cells("TxtConsumidor").Value

        CSTSimples.Text = GridCFOP.Rows(RowIndex).Cells("TxTListaSimples").Value

    End Sub

    Private Sub GridCST_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridCST.CellContentClick

    End Sub

    Private Sub GridCST_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles GridCST.CellBeginEdit
        Dim RowIndex As Integer = GridCST.Rows.Count

    End Sub
    ''' <summary>
    ''' Writes the whole edited GridCST row back to the cst table whenever any cell finishes
    ''' editing. The three combo labels are turned back into numeric codes first. A combo cell that
    ''' is Nothing or blank keeps -1 and is saved as -1.
    ''' </summary>
    Private Sub GridCST_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridCST.CellEndEdit
        Dim LinhaAtual As Integer
        LinhaAtual = e.RowIndex
        Try

            Dim sql As String = ""
            Dim ModalidadeBaseCalculo As Integer = -1
            Dim MotivoDesoneracao As Integer = -1
            Dim ModalidadeBaseCalculoST As Integer = -1


            If GridCST.Rows(LinhaAtual).Cells("TxtModalidadeBaseCalculo").Value IsNot Nothing Then
                If GridCST.Rows(LinhaAtual).Cells("TxtModalidadeBaseCalculo").Value.ToString.Length > 0 Then
                    ' Base-calculation codes are single digits, so Left(…, 1) gives the code. For
                    ' example, "2-Preço Tabelado Máx. (valor)" gives "2", which becomes 2.
                    ModalidadeBaseCalculo = CInt(Strings.Left(GridCST.Rows(LinhaAtual).Cells("TxtModalidadeBaseCalculo").Value, 1))
                End If
            End If
            If GridCST.Rows(LinhaAtual).Cells("TxtModalidadeBaseCalculoST").Value IsNot Nothing Then
                If GridCST.Rows(LinhaAtual).Cells("TxtModalidadeBaseCalculoST").Value.ToString.Length > 0 Then
                    ModalidadeBaseCalculoST = CInt(Strings.Left(GridCST.Rows(LinhaAtual).Cells("TxtModalidadeBaseCalculoST").Value, 1))
                End If
            End If
            If GridCST.Rows(LinhaAtual).Cells("TxtMotivoDesoneracao").Value IsNot Nothing Then
                If GridCST.Rows(LinhaAtual).Cells("TxtMotivoDesoneracao").Value.ToString.Length > 0 Then
                    ' Exemption-reason codes can have two digits, so the label is split on "-" and
                    ' the first part is trimmed. For example, "11-Deficiente Não Condutor…" gives
                    ' "11", which becomes 11.
                    MotivoDesoneracao = CInt(CType(GridCST.Rows(LinhaAtual).Cells("TxtMotivoDesoneracao").Value.Split("-"), String())(0).Trim)
                End If
            End If

            sql = "Update cst set "
            sql = sql & "CST='" & Replace(CStr(GridCST.Rows(LinhaAtual).Cells("TxtCSTCst").Value), "'", "''") & "',"
            sql = sql & "descricao='" & GridCST.Rows(LinhaAtual).Cells("TxtCstDescricao").Value.replace("'", "''") & "',"
            ' The flag and numeric cells are joined in as their own string form, without quotes or
            ' IIf, unlike the CFOP handlers.
            sql = sql & "ConsFinal=" & GridCST.Rows(LinhaAtual).Cells("TxtConsFinal").Value & ","
            sql = sql & "ModalidadeBaseCalculo=" & ModalidadeBaseCalculo & ","
            sql = sql & "MotivoDesoneracao=" & MotivoDesoneracao & ","
            sql = sql & "ModalidadeBaseCalculoST=" & ModalidadeBaseCalculoST & ","

            sql = sql & "AproveitaCredito=" & GridCST.Rows(LinhaAtual).Cells("TxtAproveitaCredito").Value & ","
            sql = sql & "ReduzBC=" & GridCST.Rows(LinhaAtual).Cells("TxtReduzBC").Value & ","
            sql = sql & "ReduzBCST=" & GridCST.Rows(LinhaAtual).Cells("TxtReduzBCST").Value & ","
            sql = sql & "CalculaST=" & GridCST.Rows(LinhaAtual).Cells("TXTCalculaST").Value & ","
            sql = sql & "CalculaDiferimento=" & GridCST.Rows(LinhaAtual).Cells("TxtCalculaDiferimento").Value & ","
            sql = sql & "Padrao=" & GridCST.Rows(LinhaAtual).Cells("TxtPadraoCst").Value

            ' The row is matched by the id held in the TxtIDCST column.
            sql = sql & " Where id=" & GridCST.Rows(LinhaAtual).Cells("TxtIDCST").Value

            ' Nothing is reloaded after the save, so the grid keeps showing the edited values.
            If ClAcesso.ExecutaSql(sql, False, 0, False) = False Then
                MsgBox("Ocorreu o seguinte erro salvando o registro " & vbCr & ClAcesso.ErroOcorrido, vbCritical, "Aviso")
            End If

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Processando a informação:" & vbCr & ex.Message, vbCritical, "Aviso")
        End Try
    End Sub


    ''' <summary>
    ''' Saves an edited GridCFOP row with the same checks as CmdLancar_Click: code and CST list
    ''' present, and exactly one direction ticked. It always issues an UPDATE by the row id and runs
    ''' no duplicate-code lookup.
    ''' </summary>
    Private Sub GridCFOP_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridCFOP.CellEndEdit
        Dim LinhaAtual As Integer
        LinhaAtual = e.RowIndex

        Try

            Dim id As Integer = 0
            Dim ComplErro As String = ""

            id = GridCFOP.Rows(LinhaAtual).Cells("TxtIDCfop").Value

            If GridCFOP.Rows(LinhaAtual).Cells("TxtCFOP").Value.ToString.Length = 0 Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o CFOP para o Lançamento."
            End If


            If GridCFOP.Rows(LinhaAtual).Cells("TxtListaCST").Value.ToString.Length = 0 Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o(s) CST(s) vinculados a este CFOP."
            End If
            ' These comparisons are late-bound. A cell whose value is Nothing compares equal to
            ' False, so an unset check cell counts as unticked.
            If GridCFOP.Rows(LinhaAtual).Cells("TxrEntrada").Value = False And GridCFOP.Rows(LinhaAtual).Cells("TxtSaida").Value = False Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe Se será usado para emissão de Nota de Saída ou entrada."
            End If
            If GridCFOP.Rows(LinhaAtual).Cells("TxrEntrada").Value = True And GridCFOP.Rows(LinhaAtual).Cells("TxtSaida").Value = True Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Não pode ser informado que será usado na entrada e saída ao mesmo tempo."
            End If

            If ComplErro.Length > 0 Then
                MsgBox("Corriga o(s) seguinte(s) erro(s) para salvar o Lançamento:" & Chr(13) & ComplErro, vbInformation, "Aviso")
            Else


                Dim Sql As String = ""
                Dim indNFE As Integer = 1 'Somente saída

                ' Same indNFe rule as the side panel: 0 when Comunicacao or Transporte is ticked,
                ' otherwise 1.
                If GridCFOP.Rows(LinhaAtual).Cells("TxtComunicacao").Value = True Then
                    indNFE = 0
                End If
                If GridCFOP.Rows(LinhaAtual).Cells("TxtTransporte").Value = True Then
                    indNFE = 0
                End If

                Dim LinhaGrid As Integer = GridCFOP.CurrentCell.RowIndex

                Sql = "Update Cfop set "
                Sql = Sql & "CFOP='" & GridCFOP.Rows(LinhaAtual).Cells("TxtCFOP").Value.ToString.Replace("'", "''") & "',"
                Sql = Sql & "descricao='" & GridCFOP.Rows(LinhaAtual).Cells("TxtDescricaoCFOP").Value.ToString.Replace("'", "''") & "',"
                Sql = Sql & "indNFe=" & indNFE & ","
                Sql = Sql & "Comunicacao=" & IIf(GridCFOP.Rows(LinhaAtual).Cells("TxtComunicacao").Value = True, 1, 0) & ","
                Sql = Sql & "Transporte=" & IIf(GridCFOP.Rows(LinhaAtual).Cells("TxtTransporte").Value = True, 1, 0) & ","
                Sql = Sql & "Devolucao=" & IIf(GridCFOP.Rows(LinhaAtual).Cells("TxtDevolucao").Value = True, 1, 0) & ","
                Sql = Sql & "ListaCST='" & GridCFOP.Rows(LinhaAtual).Cells("TxtListaCST").Value.ToString.Replace("'", "''") & "',"
                Sql = Sql & "Padrao=" & IIf(GridCFOP.Rows(LinhaAtual).Cells("TxtPadraoCfop").Value = True, 1, 0) & ","
                Sql = Sql & "Entrada=" & IIf(GridCFOP.Rows(LinhaAtual).Cells("TxrEntrada").Value = True, 1, 0) & ","
                ' Consumidor is joined in as the cell's own value, while the other flags go
                ' through IIf to become 1 or 0.
                Sql = Sql & "Consumidor=" & GridCFOP.Rows(LinhaAtual).Cells("TxtConsumidor").Value & ","
                Sql = Sql & "ListaCSTSimples='" & GridCFOP.Rows(LinhaAtual).Cells("TxTListaSimples").Value.ToString.Replace("'", "''") & "',"
                Sql = Sql & "Saida=" & IIf(GridCFOP.Rows(LinhaAtual).Cells("TxtSaida").Value = True, 1, 0)
                Sql = Sql & " Where id=" & id


                If ClAcesso.ExecutaSql(Sql, id <> 0, 0, False) = False Then
                    MsgBox("Ocorreu o seguinte erro salvando o registro " & vbCr & ClAcesso.ErroOcorrido, vbCritical, "Aviso")
                End If


            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Processando a informação:" & vbCr & ex.Message, vbCritical, "Aviso")
        End Try


    End Sub

    Private Sub GridPisCofins_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridPisCofins.CellContentClick

    End Sub

    ''' <summary>
    ''' Saves an edited GridPisCofins row. A non-numeric rate is replaced by 0 in the cell itself,
    ''' so the grid shows the same 0 that gets saved. A CST value is required before any SQL is
    ''' built.
    ''' </summary>
    Private Sub GridPisCofins_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridPisCofins.CellEndEdit
        Dim LinhaAtual As Integer
        LinhaAtual = e.RowIndex
        Try

            Dim id As Integer = 0
            Dim ComplErro As String = ""

            id = GridPisCofins.Rows(LinhaAtual).Cells("TxtIDPisCofins").Value

            If Not IsNumeric(GridPisCofins.Rows(LinhaAtual).Cells("TxtAliquotaPis").Value) Then
                GridPisCofins.Rows(LinhaAtual).Cells("TxtAliquotaPis").Value = 0
            End If
            If Not IsNumeric(GridPisCofins.Rows(LinhaAtual).Cells("TxtAliquotaCofins").Value) Then
                GridPisCofins.Rows(LinhaAtual).Cells("TxtAliquotaCofins").Value = 0
            End If

            If GridPisCofins.Rows(LinhaAtual).Cells("TxtCSTPisConfis").Value.ToString.Length = 0 Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o CST para o Lançamento."
            End If

            If ComplErro.Length > 0 Then
                MsgBox("Corriga o(s) seguinte(s) erro(s) para salvar o Lançamento:" & Chr(13) & ComplErro, vbInformation, "Aviso")
            Else


                Dim Sql As String = ""

                Sql = "Update Pis_Cofins set "
                Sql = Sql & "CST='" & GridPisCofins.Rows(LinhaAtual).Cells("TxtCSTPisConfis").Value.ToString.Replace("'", "''") & "',"
                Sql = Sql & "descricao='" & GridPisCofins.Rows(LinhaAtual).Cells("TxtDescricaoPisCofins").Value.ToString.Replace("'", "''") & "',"
                ' Under a culture that writes decimals with a comma, a rate such as 1,65 becomes
                ' "1,65" and is turned into 1.65, so the SQL literal stays a single number.
                Sql = Sql & "AliquotaPis=" & GridPisCofins.Rows(LinhaAtual).Cells("TxtAliquotaPis").Value.ToString.Replace(",", ".") & ","
                Sql = Sql & "AliquotaCofins=" & GridPisCofins.Rows(LinhaAtual).Cells("TxtAliquotaCofins").Value.ToString.Replace(",", ".") & ","
                Sql = Sql & "Padrao=" & IIf(GridPisCofins.Rows(LinhaAtual).Cells("TxtPadrao").Value = True, 1, 0)
                Sql = Sql & " Where id=" & id


                ' The error box appears only when ErroOcorrido has text, so a failed call with no
                ' message stays silent.
                If ClAcesso.ExecutaSql(Sql, id <> 0, 0, False) = False Then
                    If ClAcesso.ErroOcorrido.Length > 0 Then
                        MsgBox("Ocorreu o seguinte erro salvando o registro " & vbCr & ClAcesso.ErroOcorrido, vbCritical, "Aviso")
                    End If
                End If

            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Processando a informação:" & vbCr & ex.Message, vbCritical, "Aviso")
        End Try
    End Sub

    Private Sub GridEstados_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridEstados.CellContentClick

    End Sub

    ''' <summary>
    ''' Saves an edited GridEstados row. Any of the three rates that is not numeric is reset to 0 in
    ''' the cell first. The state name is required. The decimal commas in the rates are turned into
    ''' dots, as in the PIS/COFINS handler.
    ''' </summary>
    Private Sub GridEstados_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridEstados.CellEndEdit
        Dim LinhaAtual As Integer
        LinhaAtual = e.RowIndex

        Try

            Dim id As Integer = 0
            Dim ComplErro As String = ""

            id = GridEstados.Rows(LinhaAtual).Cells("TxtIDEstado").Value

            If Not IsNumeric(GridEstados.Rows(LinhaAtual).Cells("TxtAliquotaICMS").Value) Then
                GridEstados.Rows(LinhaAtual).Cells("TxtAliquotaICMS").Value = 0
            End If
            If Not IsNumeric(GridEstados.Rows(LinhaAtual).Cells("txtAliquotaInterEstadual").Value) Then
                GridEstados.Rows(LinhaAtual).Cells("txtAliquotaInterEstadual").Value = 0
            End If
            If Not IsNumeric(GridEstados.Rows(LinhaAtual).Cells("AliquotaFCP").Value) Then
                GridEstados.Rows(LinhaAtual).Cells("AliquotaFCP").Value = 0
            End If

            If GridEstados.Rows(LinhaAtual).Cells("TxtEstado").Value.ToString.Length = 0 Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o Estado para o Lançamento."
            End If


            If ComplErro.Length > 0 Then
                MsgBox("Corriga o(s) seguinte(s) erro(s) para salvar o Lançamento:" & Chr(13) & ComplErro, vbInformation, "Aviso")
            Else

                Dim Sql As String = ""

                Sql = "Update ImpostoEstado set "
                Sql = Sql & "Estado='" & GridEstados.Rows(LinhaAtual).Cells("TxtEstado").Value.ToString.Replace("'", "''") & "',"
                Sql = Sql & "AliquotaICMS=" & GridEstados.Rows(LinhaAtual).Cells("TxtAliquotaICMS").Value.ToString.Replace(",", ".") & ","

                Sql = Sql & "AliquotaInterEstadual=" & GridEstados.Rows(LinhaAtual).Cells("txtAliquotaInterEstadual").Value.ToString.Replace(",", ".") & ","
                Sql = Sql & "AliquotaFCP=" & GridEstados.Rows(LinhaAtual).Cells("AliquotaFCP").Value.ToString.Replace(",", ".")

                Sql = Sql & " Where id=" & id


                If ClAcesso.ExecutaSql(Sql, id <> 0, 0, False) = False Then
                    If ClAcesso.ErroOcorrido.Length > 0 Then
                        MsgBox("Ocorreu o seguinte erro salvando o registro " & vbCr & ClAcesso.ErroOcorrido, vbCritical, "Aviso")
                    End If

                End If

            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Processando a informação:" & vbCr & ex.Message, vbCritical, "Aviso")
        End Try

    End Sub

    ''' <summary>
    ''' Saves the NCM side panel. As with CFOP, an empty or non-numeric IDNCM means insert and a
    ''' numeric one means update. The NCM code is required, must be new when inserting, and
    ''' ImpostoTotal must be numeric. All problems are shown together in one box.
    ''' </summary>
    Private Sub CmdSAlvarNCM_Click(sender As Object, e As EventArgs) Handles CmdSAlvarNCM.Click
        Try
            Dim Linha As Integer = 0
            Dim id As Integer = 0
            Dim ComplErro As String = ""

            If IsNumeric(IDNCM.Text) Then
                id = IDNCM.Text
            End If

            If Cad_NCM.Text.Length = 0 Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o NCM para o Lançamento."
            Else

                If id = 0 Then
                    Dim Dsp As DataSet = ClAcesso.ObtemDataset("Select id,NCM from ncm where ncm='" & Cad_NCM.Text.Replace("'", "''") & "'", "")
                    If Dsp.Tables(0).Rows.Count > 0 Then
                        If ComplErro.Length > 0 Then
                            ComplErro = ComplErro & Chr(13)
                        End If

                        ComplErro = ComplErro & "O NCM " & Cad_NCM.Text & " já foi cadastrado."

                    End If
                End If

            End If

            If Not IsNumeric(ImpostoTotal.Text) Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o Valor do % do Imposto total referente a este NCM."
            End If

            If ComplErro.Length > 0 Then
                MsgBox("Corriga o(s) seguinte(s) erro(s) para salvar o Lançamento:" & Chr(13) & ComplErro, vbInformation, "Aviso")
            Else
                Dim Sql As String = ""
                Dim indNFE As Integer = 1 'Somente saída

                If Comunicacao.Checked = True Then
                    indNFE = 0
                End If
                If Transporte.Checked = True Then
                    indNFE = 0
                End If

                If id = 0 Then

                    ' A new row gets 0 for tipo and the federal, state and municipal columns, and
                    ' an empty fonte. Only the code, description, aliqNac and CEST come from the
                    ' panel.
                    Sql = "Insert into ncm (NCM,tipo,descricao,nacionalfederal,importadosfederal,estadual,municipal,fonte,aliqNac,CEST) Values("
                    Sql = Sql & "'" & Cad_NCM.Text.Replace("'", "''") & "',"
                    Sql = Sql & "0,"
                    Sql = Sql & "'" & Cad_Descricao.Text.Replace("'", "''") & "',"
                    Sql = Sql & "0,"
                    Sql = Sql & "0,"
                    Sql = Sql & "0,"
                    Sql = Sql & "0,"
                    Sql = Sql & "'',"
                    ' ImpostoTotal already passed IsNumeric, so only its decimal comma needs
                    ' replacing. For example, "4,5" becomes 4.5.
                    Sql = Sql & ImpostoTotal.Text.Replace(",", ".") & ","
                    Sql = Sql & "'" & Cad_CEST.Text.Replace("'", "''") & "')"

                    ' Linha is taken from the grid before it is reloaded. After the insert the
                    ' reloaded grid has one more row, so RowCount - 1 of the old grid is still a
                    ' valid index. The new NCM itself may sort to a different position.
                    Linha = GridNCM.RowCount - 1

                Else
                    ' For an update, the selected row is remembered so the reload can scroll back
                    ' to it. This needs a current cell in GridNCM.
                    Linha = GridNCM.CurrentCell.RowIndex

                    Sql = "Update ncm set "
                    Sql = Sql & "NCM='" & Cad_NCM.Text.Replace("'", "''") & "',"
                    Sql = Sql & "descricao='" & Cad_Descricao.Text.Replace("'", "''") & "',"
                    Sql = Sql & "aliqNac=" & ImpostoTotal.Text.Replace(",", ".") & ","
                    Sql = Sql & "CEST='" & Cad_CEST.Text.Replace("'", "''") & "'"
                    Sql = Sql & " Where id=" & id
                End If

                If ClAcesso.ExecutaSql(Sql, id <> 0, 0, False) Then
                    ' As with CFOP, id is still the value read at the start, so after an insert
                    ' IDNCM shows 0.
                    IDNCM.Text = id
                    MsgBox("Registro Salvo com sucesso!", vbInformation, "Aviso")
                    BuscaNCM()
                    PossionaGridNcm(Linha)
                Else
                    MsgBox("Ocorreu o seguinte erro salvando o registro " & vbCr & ClAcesso.ErroOcorrido, vbCritical, "Aviso")
                End If

            End If

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Processando a informação:" & vbCr & ex.Message, vbCritical, "Aviso")
        End Try
    End Sub

    ''' <summary>
    ''' Scrolls GridNCM so row Linha is first visible, under the same valid-index condition as
    ''' PossionaGrid.
    ''' </summary>
    Public Sub PossionaGridNcm(Linha As Integer)
        GridNCM.FirstDisplayedScrollingRowIndex = Linha
        GridNCM.Refresh()
    End Sub

    Private Sub GridNCM_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridNCM.CellContentClick

    End Sub

    ''' <summary>
    ''' Saves an edited GridNCM row by id with an UPDATE of the code, description, rate and CEST. A
    ''' non-numeric rate is reset to 0 in the cell before validation. The NCM code must not be
    ''' empty.
    ''' </summary>
    Private Sub GridNCM_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridNCM.CellEndEdit
        Dim LinhaAtual As Integer
        LinhaAtual = e.RowIndex
        Try

            Dim id As Integer = 0
            Dim ComplErro As String = ""

            id = GridNCM.Rows(LinhaAtual).Cells("txtIDNcm").Value

            If Not IsNumeric(GridNCM.Rows(LinhaAtual).Cells("txtAliquota").Value) Then
                GridNCM.Rows(LinhaAtual).Cells("txtAliquota").Value = 0
            End If

            If GridNCM.Rows(LinhaAtual).Cells("txtNCM").Value.ToString.Length = 0 Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o NCM para o Lançamento."
            End If

            If Not IsNumeric(GridNCM.Rows(LinhaAtual).Cells("txtAliquota").Value) Then
                If ComplErro.Length > 0 Then
                    ComplErro = ComplErro & Chr(13)
                End If
                ComplErro = ComplErro & "Informe o Valor do % do Imposto total referente a este NCM."
            End If


            If ComplErro.Length > 0 Then
                MsgBox("Corriga o(s) seguinte(s) erro(s) para salvar o Lançamento:" & Chr(13) & ComplErro, vbInformation, "Aviso")
            Else


                Dim Sql As String = ""

                Sql = "Update NCM set "
                ' The TxtDescricao and TxtCest cells are read with ToString, so they must hold a
                ' value, otherwise the Catch reports the error.
                Sql = Sql & "NCM='" & GridNCM.Rows(LinhaAtual).Cells("txtNCM").Value.ToString.Replace("'", "''") & "',"
                Sql = Sql & "descricao='" & GridNCM.Rows(LinhaAtual).Cells("TxtDescricao").Value.ToString.Replace("'", "''") & "',"
                Sql = Sql & "aliqNac=" & GridNCM.Rows(LinhaAtual).Cells("txtAliquota").Value.ToString.Replace(",", ".") & ","
                Sql = Sql & "CEST='" & GridNCM.Rows(LinhaAtual).Cells("TxtCest").Value.ToString.Replace("'", "''") & "'"
                Sql = Sql & " Where id=" & id


                If ClAcesso.ExecutaSql(Sql, id <> 0, 0, False) = False Then
                    If ClAcesso.ErroOcorrido.Length > 0 Then
                        MsgBox("Ocorreu o seguinte erro salvando o registro " & vbCr & ClAcesso.ErroOcorrido, vbCritical, "Aviso")
                    End If

                End If

            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Processando a informação:" & vbCr & ex.Message, vbCritical, "Aviso")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the selected NCM row into the side panel. Setting IDNCM makes the next
    ''' CmdSAlvarNCM_Click update this record instead of inserting.
    ''' </summary>
    Private Sub GridNCM_DoubleClick(sender As Object, e As EventArgs) Handles GridNCM.DoubleClick
        Dim RowIndex As Int16 = GridNCM.CurrentCell.RowIndex

        IDNCM.Text = GridNCM.Rows(RowIndex).Cells("txtIDNcm").Value
        Cad_NCM.Text = GridNCM.Rows(RowIndex).Cells("txtNCM").Value
        Cad_Descricao.Text = GridNCM.Rows(RowIndex).Cells("TxtDescricao").Value
        ImpostoTotal.Text = GridNCM.Rows(RowIndex).Cells("txtAliquota").Value
        Cad_CEST.Text = GridNCM.Rows(RowIndex).Cells("TxtCest").Value

    End Sub

    ''' <summary>
    ''' Clears the side panel, including IDNCM. An empty id fails IsNumeric, so the next save takes
    ''' the insert path.
    ''' </summary>
    Private Sub CmNovo_Click(sender As Object, e As EventArgs) Handles CmNovo.Click
        IDNCM.Text = ""
        Cad_NCM.Text = ""
        Cad_Descricao.Text = ""
        ImpostoTotal.Text = ""
        Cad_CEST.Text = ""
        Cad_NCM.Focus()
    End Sub

    ''' <summary>
    ''' Pressing Delete removes the selected NCM after a Yes/No confirmation. Only a numeric,
    ''' non-zero id is deleted. The row is matched by id, not by NCM code. The grid is reloaded only
    ''' when the delete succeeds.
    ''' </summary>
    Private Sub GridNCM_KeyDown(sender As Object, e As KeyEventArgs) Handles GridNCM.KeyDown
        If e.KeyCode = Keys.Delete Then
            Dim RowIndex As Int16 = GridNCM.CurrentCell.RowIndex
            If RowIndex >= 0 Then
                Dim IDRegistro As String = GridNCM.Rows(RowIndex).Cells("txtIDNcm").Value
                If IsNumeric(IDRegistro) Then
                    If CInt(IDRegistro) <> 0 Then

                        If MsgBox("Confirma a Exlusão do NCM " & GridNCM.Rows(RowIndex).Cells("txtNCM").Value & " ?", vbYesNo, "Confirmação") = vbYes Then

                            Dim Sql As String = "Delete from ncm where id=" & IDRegistro
                            If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
                                MsgBox("Registro Excluido com sucesso!", vbInformation, "Aviso")
                                BuscaNCM()
                            Else
                                MsgBox("Ocorreu um erro excluido o Registro, tente novamente.", vbCritical, "Aviso")

                            End If
                        End If
                    End If
                End If

            End If

        End If
    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles CSTSimples.TextChanged

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles Consumidor.CheckedChanged

    End Sub

    ''' <summary>
    ''' Reloads GridCFOP when the consumer filter changes, with any error discarded. Unlike the
    ''' entrada/saída handlers, it does not test LcFormLiberado first.
    ''' </summary>
    Private Sub VerConsumidor_CheckedChanged(sender As Object, e As EventArgs) Handles VerConsumidor.CheckedChanged
        Try
            BuscaCFOP()
        Catch ex As Exception
        End Try
    End Sub
End Class
