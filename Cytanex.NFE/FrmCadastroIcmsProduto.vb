' Designer part of a Windows Form that frees its components container on explicit disposal and
' declares two grid text columns and two protected strings.
Imports Cytanex.NFE.FactoryService
Imports BeltaRex.ProdutoCadastro
Imports BeltaRex
Imports Cytanex.NFE.CadastroProduto
Imports Cytanex.NFE.ImprimirRelatorio
Imports Cytanex.NFE.FlagCodigoError
Imports Cytanex.NFE.SalaoHabilitacao
Imports BeltaRex.TabelaIcmsProdutoTableAdapters
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCadastroIcmsProduto
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        ' Components are freed only on explicit Dispose, and only if a container exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base Form disposal runs in either case.
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TxtIcmsDesoneracao As DataGridViewTextBoxColumn
    Friend WithEvents TxtMotivoDesoneracao As DataGridViewTextBoxColumn

    ''' <summary>
    ''' Protected for derived forms; Nothing until assigned.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

End Class
