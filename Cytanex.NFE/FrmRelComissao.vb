' Builds and shows a commission report for a date range and a chosen seller. On load it starts the
' shared system state through Variaveis and fills the Vendedor combo. On an Imprimir click it
' checks both dates, fetches commission records through DAOComissao and copies each into a row of
' a fresh RelComissao table. It then binds that dataset to a new report, sets header parameters
' from the first Emitente record and opens a Visualizar window. The three properties write through
' to BeltaRex globals, so they change state beyond this form.
Imports BeltaRex
Public Class FrmRelComissao
    ''' <summary>
    ''' A new DsRelComissao replaces this on each click, so rows from earlier clicks do not pile up.
    ''' </summary>
    Dim DtRel As DataSet
    ''' <summary>
    ''' Each click on Imprimir makes a new report object and sets its data source and parameters
    ''' on it.
    ''' </summary>
    Dim Rel As New CrysRElComissaoSintetico
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String


    Public Property Nome_do_Projeto() As String
        Get
            Nome_do_Projeto = GlNomeProjeto
        End Get
        Set(ByVal value As String)
            ' A blank value leaves the global as it was, and the field is then re-read from it. So
            ' setting "" after "X" still gives "X".
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If

            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Sistema_Implementado = SistemaImplementado
        End Get

        Set(ByVal value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                ' Stored in upper case, so "nfe" becomes "NFE".
                BeltaRex.UtilNFe.Gl_SistemaImplementado = value.ToUpper()
            End If

            SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
        End Set
    End Property


    ''' <summary>
    ''' This property has no backing field and reads and writes the global directly. Unlike the
    ''' other setters, it does not filter out blank values.
    ''' </summary>
    Public Property LocalAccess() As String
        Get
            LocalAccess = BeltaRex.Variaveis.GlLocalAccess
        End Get
        Set(ByVal value As String)
            BeltaRex.Variaveis.GlLocalAccess = value.ToUpper()
        End Set
    End Property

    Private Sub FrmRelComissao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The shared start-up runs before the seller combo is filled.
        Variaveis.iniciaSistema()

        Dim Vend As New DAOVendedor

        Vend.CarregaComboVendedor(Vendedor)
    End Sub

    Private Sub CmdImprimir_Click(sender As Object, e As EventArgs) Handles CmdImprimir.Click
        Dim VIS As New Visualizar
        ' The array has fifteen slots (0 to 14), one per column in order, because Rows.Add places
        ' values by position.
        Dim c(14) As Object
        Dim DaoEmit As New DAOEmitente
        Dim Emit As New List(Of Emitente)
        Dim Tabela As DataTable
        Dim Titulo As String
        Dim Calcular As New DAOComissao
        Dim comiss As New List(Of Comissao)
        DtRel = New DsRelComissao
        Tabela = DtRel.Tables("RelComissao")
        Titulo = Me.Text


        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------



        If (Not IsDate(DataI.Text)) Then
            MsgBox("Informe a data incial do periodo.", MsgBoxStyle.Information, "Aviso")
            DataI.Focus()
            Exit Sub
        ElseIf (Not IsDate(DataF.Text)) Then
            MsgBox("Informe a data Final do periodo.", MsgBoxStyle.Information, "Aviso")
            DataF.Focus()
            Exit Sub
        ElseIf CDate(DataI.Text) > CDate(DataF.Text) Then

            ' Equal start and end dates pass. A period is refused only when the start is later
            ' than the end.
            MsgBox("IO periodo informado é invalido.", MsgBoxStyle.Information, "Aviso")
            DataI.Focus()
            Exit Sub
        End If

        ' The combo's selected value is converted to Long to give the seller code.
        comiss = Calcular.Pesquisa_Comisao(CDate(DataI.Text), CDate(DataF.Text), CLng(Vendedor.SelectedValue))

        ' If the result is Nothing, no rows are added, but the report is still built and shown
        ' with an empty table.
        If comiss IsNot Nothing Then
            For i = 0 To comiss.Count - 1
                ' The same array is reused on each pass. Every slot is reassigned, so no value
                ' carries over between records.
                c(0) = comiss.Item(i).NF ''Numero da NF

                c(1) = (comiss.Item(i).DataVenda) ''Data da Venda
                c(2) = (comiss.Item(i).NomeCliente)  ''Nome do Cliente
                c(3) = comiss.Item(i).ValorTotal ''Valor Total
                c(4) = comiss.Item(i).ValorComissao ''Valor da Comissão
                c(5) = comiss.Item(i).Produto  'Produto
                c(6) = comiss.Item(i).NomeProduto   'NomeProduto
                ' Column 7 is always an empty string.
                c(7) = "" ''Data do Baixo

                c(8) = comiss.Item(i).Quantidade
                c(9) = comiss.Item(i).ValorUnitario
                ' Column 10 repeats ValorTotal from column 3, and columns 11 and 12 both take
                ' ItemBaixo.
                c(10) = comiss.Item(i).ValorTotal
                c(11) = comiss.Item(i).ItemBaixo
                c(12) = comiss.Item(i).ItemBaixo
                c(13) = comiss.Item(i).Percentual
                c(14) = comiss.Item(i).VENDEDOR
                '---------------------------------


                '-----------------------------------------------------
                '   - Adiciona itens Tabela de Lançamento


                Tabela.Rows.Add(c)

            Next


        End If
        '----------------------------------------
        Me.Cursor = Cursors.WaitCursor
        ' A new report object per click, so values of an earlier click are not kept.
        Rel = New CrysRElComissaoSintetico
        ' The data source is bound only after the table has been filled.
        Rel.SetDataSource(DtRel)
        '-------------------------------------
        'Titulo
        Emit = DaoEmit.RecuperaDadosEmitente()
        Dim TituloR As String
        Dim Telefones As String

        ' The dates appear exactly as typed in the text boxes.
        TituloR = "Relatorio de Comissão do periodo:" & DataI.Text & " a " & DataF.Text
        Rel.ParameterFields("Titulo").CurrentValues.AddValue(TituloR)
        ' Only the first Emitente is used, and an empty list raises an exception here.
        Rel.ParameterFields("Empresa").CurrentValues.AddValue(Emit(0).Nome)
        ' The address comes out as "Endereco,Numero Bairro", for example "Rua A,10 Centro".
        Rel.ParameterFields("Endereco").CurrentValues.AddValue(Emit(0).Endereco & "," & Emit(0).Numero & " " & Emit(0).Bairro)
        Telefones = Emit(0).Telefone

        ''------------------------------------------------------
        Rel.ParameterFields("Telefone").CurrentValues.AddValue(Telefones)



        VIS.Crystal.ReportSource = Rel
        Me.Cursor = Cursors.Default
        ' The caption is set back to the text saved at the start of the click.
        Me.Text = Titulo
        ' The viewer opens without blocking, with this form as its owner.
        VIS.Show(Me)


    End Sub
End Class
