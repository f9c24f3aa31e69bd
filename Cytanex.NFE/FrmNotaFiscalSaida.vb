' Declares the state of a Windows Forms form: WithEvents grid columns for tax values, a
' data-access object, a synchronization context, cached lists of products, customers, units,
' referenced notes, CFOP entries and invoices, and flags and helpers for XML generation.
Imports AcessoDados
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.Data.OleDb
Imports System.IO
Imports System.Net.Mail
Imports System.Math
Imports System.Security.Permissions
Imports ComunicaoSefaz
Imports System.Threading
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers with Handles clauses bind to these columns' events.
    ''' </summary>
    Friend WithEvents Txt_IS As DataGridViewTextBoxColumn
    Friend WithEvents Txt_ValorIBS As DataGridViewTextBoxColumn
    Friend WithEvents Txt_ValorCBS As DataGridViewTextBoxColumn
    Friend WithEvents Txt_ValorIS As DataGridViewTextBoxColumn

    Private ClAcesso As AcessoDadosST
    ''' <summary>
    ''' A SynchronizationContext lets worker threads post calls back to the form's UI thread.
    ''' </summary>
    Private m_SyncContext As System.Threading.SynchronizationContext

    Private List_Produto As List(Of Produto)
    Private List_Cliente As List(Of Cliente)
    Private _listaClienteEhFornecedor As Boolean
    Private List_unidade As List(Of Unidade)
    Private List_NotaRef As List(Of NotaReferencia)
    Private List_Vale As List(Of ValeItens)
    Private ResolvedorNota As ResolvedorImposto

    Private List_Cfop As List(Of IcmsProduto)

    Private List_Nota As List(Of NotaFiscal)
    Private Nota_Fiscal As NotaFiscal

    ''' <summary>
    ''' The StreamWriter must be closed or disposed so that buffered text reaches its stream.
    ''' </summary>
    Private fluxoTexto As StreamWriter
    Private LcLiberadoSefaz As Boolean
    Private GeraArquivo As Gera_Arquivo_NFe_XML

    Private SenhaLiberada As Boolean

    Private _DifalPadrao As DifalPadrao

    Private MtIF() As DadsoImposotosFederais

    Protected GlNomeProjeto As String

    Protected SistemaImplementado As String
    Private _consultaSefazEmissao As ConsultaCnpjCadastro

End Class
