' Holds this form's data-access objects, lookup forms and working state, plus a constructor and
' properties that keep the project and system names in step with shared globals. Setters write
' upper-cased values to UtilNFe and AcessoDados.Utilitarios, then read the global back into the
' form's own field, so the form always shows whatever the shared state ends up holding.
' LePaginaWeb reads the configuration, builds a query URL for one sale number and returns the page
' body as text.
Imports BeltaRex
Imports System.Threading
Imports System.Runtime.InteropServices
Imports AcessoDados.Utilitarios
Imports SYS = System
Imports ComunicaoSefaz
Imports System.IO

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

#Region "Variaveis"
    Private WithEvents Dao_NotaFiscal As DAONotaFiscal
    Private WithEvents LcDadosTransp As FRMDadosTransp
    Private Dao_Vendedor As New DAOVendedor
    ''' <summary>
    ''' Field initializers run before the constructor body, so this DAOCliente receives the global
    ''' project and system values as they stand before New applies its Sistema_Implementado
    ''' argument.
    ''' </summary>
    Private Dao_Cliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    Private Dao_PRoduto As New DAOProduto
    Private Dao_Unidade As New DAOUnidade
    Private Dao_Natureza As New DAONatureza
    Private Dao_Emitente As New DAOEmitente
    Private Dao_Pedido As New DAOPedidoCliente
    Private DaoPedido_Producao As New DAOPedidoProducao
    Private PadraoDifal As New DifalPadrao
    Private List_NotaDados As New List(Of NotaFiscalDados)
    Private WithEvents FRM_PesquisaNotaSaida As New FRMPesquisaNotaSaida
    Private WithEvents FRM_Pesquia_Pedido As FRMListaPedidosCliente
    Private WithEvents FRM_PesquiaLajes As FrmPesquisaPedidoLajes
    Private WithEvents FrmCont As New FrmListaArquivoContigencia
    Private WithEvents FrmVales As New FrmPesquisaVales
    Private WithEvents FRM_Pesquia_Pedido_producao As FrmListaPedidoProducao

    Private List_Emitente As New List(Of Emitente)
    Private Texto As String = ""
    Private List_Cidade As New List(Of Percistencia.Cidade)
    Private PerguntaCfop As Boolean = False
    Private AtualizandoNaturezas As Boolean = False
    Private TratandoImpostoFaltante As Boolean = False
    Private DadosItemNota As New NotaFiscalDados
    Private DadosCidade As New Percistencia.Cidade
    Private DadosImposto As New IcmsProduto
    Private DadosProduto As New Produto
    Private ErroLancandoModoAutomatico As Boolean = False
    Private WithEvents Cl_Importa_NCM_CEST As Importacao_NCM_CEST
    Private Lc_Gerando_NFe_Devolucao_Modo_Automatio As Boolean = False

#End Region

#Region "Classe de dados para teclas de Ataclo"
    Private DadosNF As New DadosDota
    Private DadosTransp As New DadosTransportadora
    Private DadosEntrega As New DadosEnderecoEntrega
    Private DadosForma As New FPag
    Private NumeroItem As Integer = 0

#End Region

    Public Sub New(Optional Sist_Implementado As String = "")
        StartPosition = FormStartPosition.CenterScreen

        ' The shared global value is applied first and a non-blank argument then overrides it; a
        ' blank or omitted argument keeps the global.
        If Not String.IsNullOrEmpty(AcessoDados.Utilitarios.SistemaImplementado) Then Sistema_Implementado = AcessoDados.Utilitarios.SistemaImplementado
        If Not String.IsNullOrWhiteSpace(Sist_Implementado) Then Sistema_Implementado = Sist_Implementado

        InitializeComponent()
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ' Captures the synchronization context of the creating thread, which is Nothing if that
        ' thread has none installed.
        m_SyncContext = SynchronizationContext.Current
    End Sub
    Public Property Codigo_Md5() As String
        Get
            Return Variaveis.GlMD5
        End Get
        Set(ByVal value As String)
            ' The value is upper-cased before storing, so the label and the global never differ in
            ' case; a Nothing value cannot be upper-cased.
            Variaveis.GlMD5 = value.ToUpper
            MD5.Text = Variaveis.GlMD5
        End Set
    End Property
    Public Property Nome_do_Projeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)
            ' A blank value leaves both globals untouched, so the field below is just reloaded
            ' from UtilNFe; "erp" would store "ERP" in both places.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value.ToUpper
                AcessoDados.Utilitarios.NomeProjeto = value.ToUpper
            End If

            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    Public Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value.ToUpper
                AcessoDados.Utilitarios.SistemaImplementado = value.ToUpper
            End If

            ' Reading back from the global rather than the argument keeps the form's copy equal to
            ' UtilNFe even when the setter was given a blank value.
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property


    ''' <summary>
    ''' Despite the name, this returns the single object held in Nota_Fiscal, not a list.
    ''' </summary>
    Public ReadOnly Property List_Nota_Fiscal() As BeltaRex.Percistencia.NotaFiscal
        Get
            Return Nota_Fiscal
        End Get
    End Property
    ''' <summary>
    ''' Returns the form's own list instance, so items a caller adds or removes change the form's
    ''' item data directly.
    ''' </summary>
    Public ReadOnly Property List_Dados_Nota_Fiscal() As List(Of NotaFiscalDados)
        Get
            Return List_NotaDados
        End Get
    End Property
    Private _PerguntaNatureza As Boolean = True
    Public Property PerguntaNatureza() As Boolean
        Get
            Return _PerguntaNatureza
        End Get
        Set(ByVal value As Boolean)
            _PerguntaNatureza = value
        End Set
    End Property

    Private _carregandoNota As Boolean = False



    Public Function LePaginaWeb(NumeroVenda As Integer) As String
        Dim Texto As String = ""
        Dim Pagina As System.Net.WebRequest = Nothing

        Try

            UtilNFe.LeConfiguracaoSomaNFE()

            ' If either the page address or the company id is empty, the user is told and the
            ' function returns an empty string without any request.
            If Variaveis.ConfigSoma.PaginaQualatorl.Length = 0 Or Variaveis.ConfigSoma.EmpresaID.Length = 0 Then
                MsgBox("As informações para a pesquisa no Qualator LV não foram cadastradas.", vbInformation, "Aviso")
                Exit Try
            End If

            ' For sale 123 the request goes to the configured page plus "?Venda=123&EmpresaID="
            ' followed by the configured company id.
            Pagina = System.Net.WebRequest.Create(Variaveis.ConfigSoma.PaginaQualatorl + "?Venda=" + CStr(NumeroVenda) + "&EmpresaID=" + Variaveis.ConfigSoma.EmpresaID)

            Dim Resposta As System.Net.WebResponse = Pagina.GetResponse

            ' The response body is decoded as ISO-8859-1 instead of the stream's default encoding.
            Using Leitor As New StreamReader(Resposta.GetResponseStream(), System.Text.Encoding.GetEncoding("ISO-8859-1"))
                Texto = Leitor.ReadToEnd
                Leitor.Close()
            End Using

        Catch ex As Exception
            ' Any failure, from configuration loading through reading, is reported with the error
            ' description and number instead of being raised to the caller.
            MsgBox("Ocorreu o seguinte erro Buscando a Venda:" + Err.Description, vbInformation, "Nº:" + CStr(Err.Number))
        End Try
        ' Callers get an empty string both when configuration is missing and when the request
        ' fails, so they cannot tell these cases apart from an empty page.
        Return Texto
    End Function

End Class
