' Implements a Windows form for registering tax rates (IBS, CBS and IS) for a state, backed by
' AdoImpostosNovo. The constructor pushes the project name and system into the shared UtilNFe
' globals, and every data call here builds a new AdoImpostosNovo from those globals, so the
' constructor must run first. On load the form makes sure the tax table exists before it fills the
' grid. Saving validates the fields, builds an Imposto, hands it to SalvarImposto and reloads the
' grid on success.
Imports BeltaRex
Public Class FrmCadastroNovoImposto 
#Region "Construtores"
    Protected GlNomeProjeto As String
    Public Property Nome_do_Projeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the shared global untouched, and the field is then copied from
            ' that global. Setting "" therefore keeps whatever project name was stored earlier.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If

            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    Protected SistemaImplementado As String
    Public Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' Same pattern as Nome_do_Projeto, with the stored value uppercased.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value.ToUpper
            End If

            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property
    Public Sub New(Nome_do_Projeto As String, Sistema_Implementado As String)
        ' These uppercased values go through the properties into UtilNFe, which the data calls
        ' below use. Passing Nothing throws here.
        Me.Nome_do_Projeto = Nome_do_Projeto.ToUpper
        Me.Sistema_Implementado = Sistema_Implementado.ToUpper
        InitializeComponent()

    End Sub
#End Region

    Public Sub CarregaGridImposto()
        Dim ListaImposto As List(Of Imposto) = New AdoImpostosNovo(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).ListaImposto("")
        ' With auto-generation off, only the columns defined on the grid are shown.
        GridImpostos.AutoGenerateColumns = False
        ' Clearing the source first makes the grid drop its old binding and rebind to the new
        ' list.
        GridImpostos.DataSource = Nothing
        GridImpostos.DataSource = ListaImposto
        GridImpostos.Refresh()
    End Sub

    Private Sub FrmCadastroNovoImposto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This runs first so the table exists before CarregaGridImposto queries it.
        Me.VerificaSeTemTabelaCadastrada()
        Me.CarregaGridImposto()

    End Sub
    Public Sub VerificaSeTemTabelaCadastrada()
        Dim ado As AdoImpostosNovo = New AdoImpostosNovo(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        If Not ado.VerificaSeTemTabelaCadastrada Then
            ado.CriarTabelaImpostos()
        End If
    End Sub
    Public Sub PreencheImpostos()
        Dim ado As AdoImpostosNovo = New AdoImpostosNovo(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim imposto = ado.ObtemImposto()
        ' When no record is returned, the fields keep their current contents. Any non-numeric
        ' value is shown as 0.
        If imposto IsNot Nothing Then
            If IsNumeric(imposto.ID) Then
                Me.ID.Text = imposto.ID
            Else
                ID.Text = 0
            End If
            If IsNumeric(imposto.IBS) Then
                Me.IBS.Text = imposto.IBS
            Else
                Me.IBS.Text = 0
            End If
            If IsNumeric(imposto.CBS) Then
                Me.CBS.Text = imposto.CBS
            Else
                Me.CBS.Text = 0
            End If
            If IsNumeric(imposto.IS_) Then
                Me.TxtIS.Text = imposto.IS_
            Else
                Me.TxtIS.Text = 0
            End If
            Me.Estado.Text = imposto.UF.ToString
        End If
    End Sub

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Try
            Dim ado As AdoImpostosNovo = New AdoImpostosNovo(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim imposto As Imposto = New Imposto
            Dim mensageErro = ""
            ' All problems are collected before anything is shown, one per CRLF-separated line.
            ' For example, a non-numeric IBS and no state give a single two-line message box.
            If Not IsNumeric(Me.IBS.Text) Then
                mensageErro &= "O valor do IBS deve ser numérico." & Chr(13) & Chr(10)
            End If
            If Not IsNumeric(Me.CBS.Text) Then
                mensageErro &= "O valor do CBS deve ser numérico." & Chr(13) & Chr(10)
            End If
            If Not IsNumeric(Me.TxtIS.Text) Then
                mensageErro &= "O valor do IS deve ser numérico." & Chr(13) & Chr(10)
            End If
            If Me.Estado.Text = "" Then
                mensageErro &= "O estado deve ser selecionado." & Chr(13) & Chr(10)
            End If

            If mensageErro <> "" Then
                MsgBox(mensageErro)
                Exit Sub
            End If

            ' A blank or non-numeric ID is sent to SalvarImposto as 0.
            If Not IsNumeric(Me.ID.Text) Then
                Me.ID.Text = 0
            End If
            imposto.ID = Me.ID.Text
            imposto.IBS = Me.IBS.Text
            imposto.CBS = Me.CBS.Text
            imposto.IS_ = Me.TxtIS.Text
            imposto.UF = Me.Estado.Text

            If ado.SalvarImposto(imposto) Then
                MsgBox("Imposto salvo com sucesso!")
                ' The grid is reloaded only after a successful save.
                Me.CarregaGridImposto()
            Else
                MsgBox("Erro ao salvar o imposto.")
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao salvar o imposto: " & ex.Message)
        End Try
    End Sub
End Class
