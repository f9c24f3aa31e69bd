' Loading half of the manifest-entry form. On Load, Carrega_Form stamps the current date and time,
' then fills the emitter, configuration, city, product, cargo-type, employee and owner data in a
' fixed order. The employee, owner and product loaders build their data-access objects from
' UtilNFe.Gl_NomeProjeto and UtilNFe.Gl_SistemaImplementado, so NomeProjeto and
' Sistema_Implementado must be set before the form loads. Those three loaders catch their own
' exceptions and show the message and stack trace in a message box, so one failed list does not
' stop the next one from loading.
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports BeltaRex.ADO
Partial Public Class FrmNotaFiscalMDFe
    Inherits System.Windows.Forms.Form

    Private WithEvents ClTransmite As TransmissaoMDFe
    Public Event ErroOcorrido As ErroOcorridoEventHandler
    ''' <summary>
    ''' Sempre Informe o Nome do Sistema para Correto Funcionamento 
    ''' Da conexão do Banco de dados, e manipulação de Arquivos 
    ''' Deve ser Iguais Aos Definido no Instalador
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace value leaves the shared global unchanged, and the field is
            ' then reloaded from it; for example, assigning "" keeps the project name that was
            ' already stored.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' Informe o Sistema Implementado deve ser, Mesmo 
    ''' Usado no instalador 
    ''' </summary>
    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' Follows the same rule as NomeProjeto: blank input keeps the existing shared value,
            ' and the local field always ends up equal to the global.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

#Region "Inicio Form"

    Private Sub CmdConfiguracao_Click(sender As Object, e As EventArgs) Handles CmdConfiguracao.Click
        Try
            Dim frmConfig As New FrmConfiguracao
            frmConfig.ShowDialog(Me)

        Catch ex As Exception
            MsgBox($"Erro encontrado:{vbCrLf}Menssagem{ex.Message}{vbCrLf}Rastreamento: {ex.StackTrace} ")

        End Try
    End Sub

    Private Sub TipoProprietario_Click(sender As Object, e As EventArgs) Handles TipoProprietario_Veiculo.Click
    End Sub

    Private Sub TipoProprietario_TextChanged(sender As Object, e As EventArgs) Handles TipoProprietario_Veiculo.TextChanged
        Try

            ' The terceirizado group is enabled or disabled again on every text change of the
            ' owner type, so it always follows the current result of the check.
            If Verifica_Se_Informa_Produto_Predominante() Then
                GroupTerceirizado.Enabled = True
            Else
                GroupTerceirizado.Enabled = False
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub FrmNotaFiscalMDFe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Carrega_Form()
        Catch ex As Exception
            MsgBox($"Erro encontrado:{vbCrLf}Menssagem{ex.Message}{vbCrLf}Rastreamento: {ex.StackTrace} ")
        End Try
    End Sub

    Private Sub Carrega_Form()
        Try
            ' The date is formatted day-first, and the time uses a 24-hour clock without seconds.
            Emissao.Text = Format(Date.Today, "dd/MM/yyyy")
            Hora.Text = Format(Date.Now, "HH:mm")

            Carrega_Emitente()
            RecuperaConfiguracao()
            Carrega_Cidade()
            Carrega_Produto()
            CarregarListaTpCarga()
            Carrega_Funcionario()
            Carrega_Proprietario()

        Catch ex As Exception
            MsgBox($"Erro encontrado:{vbCrLf}Menssagem{ex.Message}{vbCrLf}Rastreamento: {ex.StackTrace} ")
        End Try
    End Sub

    Private Sub Carrega_Funcionario()
        Try

            ' A new data-access object is created on each call from the shared project and system
            ' names, not from this form's own fields.
            Dim Ado As New AdoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Lista_Funcionario = Ado.Lista_Funcionario
            Funcionario.DataSource = Lista_Funcionario
            ' Items are keyed by CPF and display Nome; assigning "" after binding clears the
            ' initial selection unless some row has an empty CPF.
            Funcionario.ValueMember = "CPF"
            Funcionario.DisplayMember = "Nome"
            Funcionario.SelectedValue = ""

        Catch ex As Exception
            MsgBox($"Erro encontrado:{vbCrLf}Menssagem{ex.Message}{vbCrLf}Rastreamento: {ex.StackTrace} ")
        End Try
    End Sub


    Private Sub Carrega_Proprietario()
        Try
            Dim Ado As New AdoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            ' The result is kept in Lista_Propritario as well as bound, so other code in the class
            ' can read the same list the combo shows.
            Lista_Propritario = Ado.Lista_Propritario
            NomeProprietario_Veiculo.DataSource = Lista_Propritario
            NomeProprietario_Veiculo.ValueMember = "CPF"
            NomeProprietario_Veiculo.DisplayMember = "Nome"
            ' Uses the same empty-selection approach as the employee combo, so no owner is
            ' preselected.
            NomeProprietario_Veiculo.SelectedValue = ""

        Catch ex As Exception
            MsgBox($"Erro encontrado:{vbCrLf}Menssagem{ex.Message}{vbCrLf}Rastreamento: {ex.StackTrace} ")
        End Try
    End Sub

    Private Sub Carrega_Produto()

        Try

            Dim Dao_Produto As New DAOProdutoBase(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Lista_Produto = Dao_Produto.Lista_Produto_MDFe

            Dim Item As New Produto_Predominate
            Item.xProd = ""
            Item.Codigo = 0
            Item.NCM = ""
            Item.cEAN = ""


            Lista_Produto.Add(Item)

            CboProduto.DataSource = Lista_Produto
            CboProduto.ValueMember = "Codigo"
            CboProduto.DisplayMember = "xProd"
            CboProduto.SelectedValue = 0


        Catch ex As Exception
            MsgBox($"Erro encontrado:{vbCrLf}Menssagem{ex.Message}{vbCrLf}Rastreamento: {ex.StackTrace} ")
        End Try
    End Sub

#End Region

End Class
