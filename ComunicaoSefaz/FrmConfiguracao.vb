' Declares the fields of a designer-generated partial Windows Forms class for a configuration
' form: labels, text boxes, check boxes, buttons, tab pages and data grid columns, plus two
' protected strings. WithEvents lets other parts of the class handle these controls' events with
' Handles clauses, so renaming a field means renaming it wherever it is handled or created.
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports AcessoDados
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmConfiguracao
    Inherits System.Windows.Forms.Form

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents CodNFC As TextBox
    ''' <summary>
    ''' Two check box columns and four text columns; their order in a grid comes from the order they
    ''' are added, not from the order of these fields.
    ''' </summary>
    Friend WithEvents Column1 As DataGridViewCheckBoxColumn
    Friend WithEvents Column2 As DataGridViewCheckBoxColumn
    Friend WithEvents Estado1 As DataGridViewTextBoxColumn
    Friend WithEvents Serv As DataGridViewTextBoxColumn
    Friend WithEvents Endere As DataGridViewTextBoxColumn
    Friend WithEvents Codigoa As DataGridViewTextBoxColumn
    Friend WithEvents SenhaHomologacao As TextBox
    Friend WithEvents Label74 As Label
    Friend WithEvents OptQuestionarImpressao As CheckBox
    Friend WithEvents TabPage19 As TabPage
    Friend WithEvents OptNaoPermitirContigencia As CheckBox
    Friend WithEvents Permitir_Emitir_Com_Estoque_Existente As CheckBox
    Friend WithEvents Emitir_Somente_Produto_Com_Estoque As CheckBox
    Friend WithEvents OptUtilizaTef As CheckBox
    Friend WithEvents TabPage20 As TabPage
    Friend WithEvents Label47 As Label
    Friend WithEvents CmdSalvarMDFe As Button
    Friend WithEvents LocalArquivoXMLMDFe As TextBox
    Friend WithEvents LocalShemaMDFe As TextBox
    Friend WithEvents OptModoHomologacao_MDFe As CheckBox
    Friend WithEvents Label48 As Label
    Friend WithEvents RNTRC As TextBox
    Friend WithEvents Label46 As Label
    Friend WithEvents CIOT As TextBox
    Friend WithEvents Label73 As Label
    Friend WithEvents TabPage21 As TabPage
    Friend WithEvents CmdSalvarNFSe As Button
    Friend WithEvents Label75 As Label
    Friend WithEvents LocalArquivoXMLNFSe As TextBox
    Friend WithEvents LocalShemaNFSe As TextBox
    Friend WithEvents OptModoHomologacao_NFSe As CheckBox
    Friend WithEvents Label76 As Label

    ''' <summary>
    ''' Protected, so derived forms can read and set them; both hold Nothing until assigned.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
End Class
