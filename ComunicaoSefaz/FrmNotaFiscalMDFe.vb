' Declares the form's controls as WithEvents fields so that Handles clauses can bind their events,
' along with collections of BeltaRex persistence objects the form works with. The constructor
' builds the controls, and Dispose releases the designer's component container before the base
' form cleans up.
Imports BeltaRex
Imports zxing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmNotaFiscalMDFe
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new control to a WithEvents field detaches any Handles-bound handlers from the
    ''' old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents CmdNovo As Button
    Friend WithEvents CmdPesuisarMDFe As Button
    Friend WithEvents CmdExcluirChaves As Button
    Friend WithEvents CmdEncerramento As ToolStripMenuItem
    Friend WithEvents Renavam As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents GroupTerceirizado As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents RNTRCProprietario_Veiculo As TextBox
    Friend WithEvents IEProprietario_Veiculo As TextBox
    Friend WithEvents CNPJCPFProprietario_Veiculo As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents NCM As TextBox
    Friend WithEvents CboTpCarga As ComboBox
    Friend WithEvents Label33 As Label
    Friend WithEvents Barra As TextBox
    Friend WithEvents Label35 As Label
    Friend WithEvents CboProduto As ComboBox
    Friend WithEvents Label32 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Label36 As Label
    Friend WithEvents CEPCarrega As MaskedTextBox
    Friend WithEvents LongitudeCarrega As TextBox
    Friend WithEvents Label38 As Label
    Friend WithEvents LatitudeCarrega As TextBox
    Friend WithEvents Label37 As Label
    Friend WithEvents LongitudeDescarrega As TextBox
    Friend WithEvents Label39 As Label
    Friend WithEvents LatitudeDescarrega As TextBox
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents CEPDescarrega As MaskedTextBox
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents indPag As ComboBox
    Friend WithEvents Label42 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents ValorContrato As TextBox
    Friend WithEvents NomeProprietario_Veiculo As ComboBox
    Friend WithEvents PictureBox1 As PictureBox

#Region "Declaracao de Variaveis Publicas"
    '[Coleção de Classes]
    Dim Lista_Emitente As List(Of BeltaRex.Percistencia.Emitente)
    ''' <summary>
    ''' Holds a single NotaFiscal_MDFe object, not a list, created along with the form.
    ''' </summary>
    Dim Lista_Transmissao As New BeltaRex.Percistencia.NotaFiscal_MDFe
    ''' <summary>
    ''' Each of these starts as an empty list rather than Nothing.
    ''' </summary>
    Dim Lista_Cidade As New List(Of BeltaRex.Percistencia.Cidade)
    Dim Lista_NFe_Vinculadas As New List(Of BeltaRex.Percistencia.NFe)
    Dim Lista_Produto As New List(Of BeltaRex.Percistencia.Produto_Predominate)
    ''' <summary>
    ''' Like Lista_Emitente, this is Nothing until assigned.
    ''' </summary>
    Dim Lista_Configuracao As List(Of BeltaRex.Percistencia.Configuracao)
    Dim Lista_Funcionario As New List(Of BeltaRex.Percistencia.FuncionarioMDFe)
    Dim Lista_Propritario As New List(Of BeltaRex.Percistencia.ProprietarioMDFe)
    ''' <summary>
    ''' Protected, so forms derived from this one can read and set it.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
#End Region

#Region "Declaração de Delegate"
#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because the control fields are Nothing until it creates
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form is disposed even if disposing the components
        ' throws.
        Try
            ' When disposing is False, managed components are skipped, and components is Nothing
            ' when none were registered.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
