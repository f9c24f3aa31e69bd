<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPrincipal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ArquivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfiguraçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigurarBaseDeDadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AtualizarVersãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FuncionáriosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FornecedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransportadoraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CidadesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DadosEmissãoBoletoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.GruposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubGrupoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProdutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarcaFabricanteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformaçõesComplementaresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDocumentoCFOPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TipoMonetarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.EmpresaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponsávelTécnicoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.DIFALPadrãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpostosPorProdutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpostosIbsCbsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabelasDeImpostosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestarCNPJAlfanuméricoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportarXMLSaídaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecuperarXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BaixarNFeSefazToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadXMLEntradaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManifestoDestinatárioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComissãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FiscalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotaFiscalEntradaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.NotaFiscalEletronicaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelarNotaFiscalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InutilizarNúmeroNFeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportaçãoViaXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MDFeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GerarMDFeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GerarEventoMDFeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NFSeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.SintegraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RelátoriosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FornecedorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProdutosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.NotaFiscalEntradaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotaFiscaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RankingProdutosVendidosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.InutilizaçãoDeNúmerosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PosisãoContabilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RodapeMaquina = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RodapeUsuario = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RodapeHora = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArquivoToolStripMenuItem, Me.CadastroToolStripMenuItem, Me.FiscalToolStripMenuItem, Me.RelátoriosToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(5, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1013, 28)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ArquivoToolStripMenuItem
        '
        Me.ArquivoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfiguraçãoToolStripMenuItem, Me.ConfigurarBaseDeDadosToolStripMenuItem, Me.AtualizarVersãoToolStripMenuItem, Me.SairToolStripMenuItem})
        Me.ArquivoToolStripMenuItem.Name = "ArquivoToolStripMenuItem"
        Me.ArquivoToolStripMenuItem.Size = New System.Drawing.Size(73, 24)
        Me.ArquivoToolStripMenuItem.Text = "&Arquivo"
        '
        'ConfiguraçãoToolStripMenuItem
        '
        Me.ConfiguraçãoToolStripMenuItem.Name = "ConfiguraçãoToolStripMenuItem"
        Me.ConfiguraçãoToolStripMenuItem.Size = New System.Drawing.Size(251, 24)
        Me.ConfiguraçãoToolStripMenuItem.Text = "&Configuração E-mail"
        '
        'ConfigurarBaseDeDadosToolStripMenuItem
        '
        Me.ConfigurarBaseDeDadosToolStripMenuItem.Name = "ConfigurarBaseDeDadosToolStripMenuItem"
        Me.ConfigurarBaseDeDadosToolStripMenuItem.Size = New System.Drawing.Size(251, 24)
        Me.ConfigurarBaseDeDadosToolStripMenuItem.Text = "Configurar Base de Dados"
        Me.ConfigurarBaseDeDadosToolStripMenuItem.Visible = False
        '
        'AtualizarVersãoToolStripMenuItem
        '
        Me.AtualizarVersãoToolStripMenuItem.Name = "AtualizarVersãoToolStripMenuItem"
        Me.AtualizarVersãoToolStripMenuItem.Size = New System.Drawing.Size(251, 24)
        Me.AtualizarVersãoToolStripMenuItem.Text = "Atualizar Versão"
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(251, 24)
        Me.SairToolStripMenuItem.Text = "&Sair"
        '
        'CadastroToolStripMenuItem
        '
        Me.CadastroToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClientesToolStripMenuItem, Me.FuncionáriosToolStripMenuItem, Me.FornecedorToolStripMenuItem, Me.TransportadoraToolStripMenuItem, Me.CidadesToolStripMenuItem, Me.DadosEmissãoBoletoToolStripMenuItem, Me.ToolStripMenuItem1, Me.GruposToolStripMenuItem, Me.SubGrupoToolStripMenuItem, Me.ProdutoToolStripMenuItem, Me.MarcaFabricanteToolStripMenuItem, Me.CSTToolStripMenuItem, Me.InformaçõesComplementaresToolStripMenuItem, Me.TipoDocumentoCFOPToolStripMenuItem, Me.ToolStripMenuItem2, Me.TipoMonetarioToolStripMenuItem, Me.ToolStripMenuItem5, Me.NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem, Me.ToolStripMenuItem6, Me.EmpresaToolStripMenuItem, Me.ResponsávelTécnicoToolStripMenuItem, Me.ToolStripMenuItem9, Me.DIFALPadrãoToolStripMenuItem, Me.ImpostosPorProdutoToolStripMenuItem, Me.ImpostosIbsCbsToolStripMenuItem, Me.TabelasDeImpostosToolStripMenuItem, Me.TestarCNPJAlfanuméricoToolStripMenuItem})
        Me.CadastroToolStripMenuItem.Name = "CadastroToolStripMenuItem"
        Me.CadastroToolStripMenuItem.Size = New System.Drawing.Size(80, 24)
        Me.CadastroToolStripMenuItem.Text = "&Cadastro"
        '
        'ClientesToolStripMenuItem
        '
        Me.ClientesToolStripMenuItem.Name = "ClientesToolStripMenuItem"
        Me.ClientesToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.ClientesToolStripMenuItem.Text = "&Clientes"
        '
        'FuncionáriosToolStripMenuItem
        '
        Me.FuncionáriosToolStripMenuItem.Name = "FuncionáriosToolStripMenuItem"
        Me.FuncionáriosToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.FuncionáriosToolStripMenuItem.Text = "&Funcionários"
        '
        'FornecedorToolStripMenuItem
        '
        Me.FornecedorToolStripMenuItem.Name = "FornecedorToolStripMenuItem"
        Me.FornecedorToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.FornecedorToolStripMenuItem.Text = "For&necedor"
        '
        'TransportadoraToolStripMenuItem
        '
        Me.TransportadoraToolStripMenuItem.Name = "TransportadoraToolStripMenuItem"
        Me.TransportadoraToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.TransportadoraToolStripMenuItem.Text = "Transportadora"
        '
        'CidadesToolStripMenuItem
        '
        Me.CidadesToolStripMenuItem.Name = "CidadesToolStripMenuItem"
        Me.CidadesToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.CidadesToolStripMenuItem.Text = "Ci&dades"
        '
        'DadosEmissãoBoletoToolStripMenuItem
        '
        Me.DadosEmissãoBoletoToolStripMenuItem.Name = "DadosEmissãoBoletoToolStripMenuItem"
        Me.DadosEmissãoBoletoToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.DadosEmissãoBoletoToolStripMenuItem.Text = "Dados Emissão Boleto"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(396, 6)
        '
        'GruposToolStripMenuItem
        '
        Me.GruposToolStripMenuItem.Name = "GruposToolStripMenuItem"
        Me.GruposToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.GruposToolStripMenuItem.Text = "&Grupos"
        '
        'SubGrupoToolStripMenuItem
        '
        Me.SubGrupoToolStripMenuItem.Name = "SubGrupoToolStripMenuItem"
        Me.SubGrupoToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.SubGrupoToolStripMenuItem.Text = "SubGrupo"
        Me.SubGrupoToolStripMenuItem.Visible = False
        '
        'ProdutoToolStripMenuItem
        '
        Me.ProdutoToolStripMenuItem.Name = "ProdutoToolStripMenuItem"
        Me.ProdutoToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.ProdutoToolStripMenuItem.Text = "&Produto"
        '
        'MarcaFabricanteToolStripMenuItem
        '
        Me.MarcaFabricanteToolStripMenuItem.Name = "MarcaFabricanteToolStripMenuItem"
        Me.MarcaFabricanteToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.MarcaFabricanteToolStripMenuItem.Text = "Marca/Fabricante"
        '
        'CSTToolStripMenuItem
        '
        Me.CSTToolStripMenuItem.Name = "CSTToolStripMenuItem"
        Me.CSTToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.CSTToolStripMenuItem.Text = "CST - Nota Fiscal Entrada"
        '
        'InformaçõesComplementaresToolStripMenuItem
        '
        Me.InformaçõesComplementaresToolStripMenuItem.Name = "InformaçõesComplementaresToolStripMenuItem"
        Me.InformaçõesComplementaresToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.InformaçõesComplementaresToolStripMenuItem.Text = "Informações complementares"
        '
        'TipoDocumentoCFOPToolStripMenuItem
        '
        Me.TipoDocumentoCFOPToolStripMenuItem.Name = "TipoDocumentoCFOPToolStripMenuItem"
        Me.TipoDocumentoCFOPToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.TipoDocumentoCFOPToolStripMenuItem.Text = "Tipo Documento/CFOP - Nota Fiscal de Entrada"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(396, 6)
        '
        'TipoMonetarioToolStripMenuItem
        '
        Me.TipoMonetarioToolStripMenuItem.Name = "TipoMonetarioToolStripMenuItem"
        Me.TipoMonetarioToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.TipoMonetarioToolStripMenuItem.Text = "Tipo Monetario"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(396, 6)
        '
        'NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem
        '
        Me.NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem.Name = "NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem"
        Me.NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem.Text = "Natureza de Operação Para Nota Fiscal de Saída"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(396, 6)
        '
        'EmpresaToolStripMenuItem
        '
        Me.EmpresaToolStripMenuItem.Name = "EmpresaToolStripMenuItem"
        Me.EmpresaToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.EmpresaToolStripMenuItem.Text = "&Empresa"
        '
        'ResponsávelTécnicoToolStripMenuItem
        '
        Me.ResponsávelTécnicoToolStripMenuItem.Name = "ResponsávelTécnicoToolStripMenuItem"
        Me.ResponsávelTécnicoToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.ResponsávelTécnicoToolStripMenuItem.Text = "Responsável Técnico"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(396, 6)
        '
        'DIFALPadrãoToolStripMenuItem
        '
        Me.DIFALPadrãoToolStripMenuItem.Name = "DIFALPadrãoToolStripMenuItem"
        Me.DIFALPadrãoToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.DIFALPadrãoToolStripMenuItem.Text = "DIFAL Padrão"
        '
        'ImpostosPorProdutoToolStripMenuItem
        '
        Me.ImpostosPorProdutoToolStripMenuItem.Name = "ImpostosPorProdutoToolStripMenuItem"
        Me.ImpostosPorProdutoToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.ImpostosPorProdutoToolStripMenuItem.Text = "Impostos por Produto"
        '
        'ImpostosIbsCbsToolStripMenuItem
        '
        Me.ImpostosIbsCbsToolStripMenuItem.Name = "ImpostosIbsCbsToolStripMenuItem"
        Me.ImpostosIbsCbsToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.ImpostosIbsCbsToolStripMenuItem.Text = "IBS/CBS/IS por Estado"
        '
        'TabelasDeImpostosToolStripMenuItem
        '
        Me.TabelasDeImpostosToolStripMenuItem.Name = "TabelasDeImpostosToolStripMenuItem"
        Me.TabelasDeImpostosToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.TabelasDeImpostosToolStripMenuItem.Text = "Impostos (CFOP, CST, PIS/COFINS, Estados, NCM)"
        '
        'TestarCNPJAlfanuméricoToolStripMenuItem
        '
        Me.TestarCNPJAlfanuméricoToolStripMenuItem.Name = "TestarCNPJAlfanuméricoToolStripMenuItem"
        Me.TestarCNPJAlfanuméricoToolStripMenuItem.Size = New System.Drawing.Size(399, 24)
        Me.TestarCNPJAlfanuméricoToolStripMenuItem.Text = "Testar CNPJ Alfanumérico"
        '
        'FiscalToolStripMenuItem
        '
        Me.FiscalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NotaFiscalEntradaToolStripMenuItem, Me.ToolStripMenuItem3, Me.NotaFiscalEletronicaToolStripMenuItem, Me.CancelarNotaFiscalToolStripMenuItem, Me.InutilizarNúmeroNFeToolStripMenuItem, Me.ImportaçãoViaXMLToolStripMenuItem, Me.ExportarXMLSaídaToolStripMenuItem, Me.RecuperarXMLToolStripMenuItem, Me.BaixarNFeSefazToolStripMenuItem, Me.DownloadXMLEntradaToolStripMenuItem, Me.ManifestoDestinatárioToolStripMenuItem, Me.MDFeToolStripMenuItem, Me.NFSeToolStripMenuItem, Me.ToolStripMenuItem8, Me.SintegraToolStripMenuItem})
        Me.FiscalToolStripMenuItem.Name = "FiscalToolStripMenuItem"
        Me.FiscalToolStripMenuItem.Size = New System.Drawing.Size(57, 24)
        Me.FiscalToolStripMenuItem.Text = "&Fiscal"
        '
        'NotaFiscalEntradaToolStripMenuItem
        '
        Me.NotaFiscalEntradaToolStripMenuItem.Name = "NotaFiscalEntradaToolStripMenuItem"
        Me.NotaFiscalEntradaToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.NotaFiscalEntradaToolStripMenuItem.Text = "Nota Fiscal &Entrada"
        Me.NotaFiscalEntradaToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(226, 6)
        Me.ToolStripMenuItem3.Visible = False
        '
        'NotaFiscalEletronicaToolStripMenuItem
        '
        Me.NotaFiscalEletronicaToolStripMenuItem.Name = "NotaFiscalEletronicaToolStripMenuItem"
        Me.NotaFiscalEletronicaToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.NotaFiscalEletronicaToolStripMenuItem.Text = "&Nota Fiscal Eletronica"
        '
        'CancelarNotaFiscalToolStripMenuItem
        '
        Me.CancelarNotaFiscalToolStripMenuItem.Name = "CancelarNotaFiscalToolStripMenuItem"
        Me.CancelarNotaFiscalToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.CancelarNotaFiscalToolStripMenuItem.Text = "&Cancelar Nota Fiscal"
        '
        'InutilizarNúmeroNFeToolStripMenuItem
        '
        Me.InutilizarNúmeroNFeToolStripMenuItem.Name = "InutilizarNúmeroNFeToolStripMenuItem"
        Me.InutilizarNúmeroNFeToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.InutilizarNúmeroNFeToolStripMenuItem.Text = "Inutilizar Número NF-e"
        '
        'ImportaçãoViaXMLToolStripMenuItem
        '
        Me.ImportaçãoViaXMLToolStripMenuItem.Name = "ImportaçãoViaXMLToolStripMenuItem"
        Me.ImportaçãoViaXMLToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.ImportaçãoViaXMLToolStripMenuItem.Text = "Importação via XML"
        '
        'ExportarXMLSaídaToolStripMenuItem
        '
        Me.ExportarXMLSaídaToolStripMenuItem.Name = "ExportarXMLSaídaToolStripMenuItem"
        Me.ExportarXMLSaídaToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.ExportarXMLSaídaToolStripMenuItem.Text = "Exportar XML de Saída"
        '
        'RecuperarXMLToolStripMenuItem
        '
        Me.RecuperarXMLToolStripMenuItem.Name = "RecuperarXMLToolStripMenuItem"
        Me.RecuperarXMLToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.RecuperarXMLToolStripMenuItem.Text = "Recuperar XML"
        '
        'BaixarNFeSefazToolStripMenuItem
        '
        Me.BaixarNFeSefazToolStripMenuItem.Name = "BaixarNFeSefazToolStripMenuItem"
        Me.BaixarNFeSefazToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.BaixarNFeSefazToolStripMenuItem.Text = "Baixar NF-e da SEFAZ"
        '
        'DownloadXMLEntradaToolStripMenuItem
        '
        Me.DownloadXMLEntradaToolStripMenuItem.Name = "DownloadXMLEntradaToolStripMenuItem"
        Me.DownloadXMLEntradaToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.DownloadXMLEntradaToolStripMenuItem.Text = "Download XML de Entrada"
        '
        'ManifestoDestinatárioToolStripMenuItem
        '
        Me.ManifestoDestinatárioToolStripMenuItem.Name = "ManifestoDestinatárioToolStripMenuItem"
        Me.ManifestoDestinatárioToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.ManifestoDestinatárioToolStripMenuItem.Text = "Manifesto do Destinatário"
        '
        'MDFeToolStripMenuItem
        '
        Me.MDFeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GerarMDFeToolStripMenuItem, Me.GerarEventoMDFeToolStripMenuItem})
        Me.MDFeToolStripMenuItem.Name = "MDFeToolStripMenuItem"
        Me.MDFeToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.MDFeToolStripMenuItem.Text = "MDFe"
        '
        'GerarMDFeToolStripMenuItem
        '
        Me.GerarMDFeToolStripMenuItem.Name = "GerarMDFeToolStripMenuItem"
        Me.GerarMDFeToolStripMenuItem.Size = New System.Drawing.Size(206, 24)
        Me.GerarMDFeToolStripMenuItem.Text = "Gerar MDFe"
        '
        'GerarEventoMDFeToolStripMenuItem
        '
        Me.GerarEventoMDFeToolStripMenuItem.Name = "GerarEventoMDFeToolStripMenuItem"
        Me.GerarEventoMDFeToolStripMenuItem.Size = New System.Drawing.Size(206, 24)
        Me.GerarEventoMDFeToolStripMenuItem.Text = "Gerar Evento MDFe"
        '
        'NFSeToolStripMenuItem
        '
        Me.NFSeToolStripMenuItem.Name = "NFSeToolStripMenuItem"
        Me.NFSeToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.NFSeToolStripMenuItem.Text = "NFS-e"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(226, 6)
        '
        'SintegraToolStripMenuItem
        '
        Me.SintegraToolStripMenuItem.Name = "SintegraToolStripMenuItem"
        Me.SintegraToolStripMenuItem.Size = New System.Drawing.Size(229, 24)
        Me.SintegraToolStripMenuItem.Text = "Sintegra"
        Me.SintegraToolStripMenuItem.Visible = False
        '
        'RelátoriosToolStripMenuItem
        '
        Me.RelátoriosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClientesToolStripMenuItem1, Me.FornecedorToolStripMenuItem1, Me.ProdutosToolStripMenuItem, Me.ToolStripMenuItem4, Me.NotaFiscalEntradaToolStripMenuItem1, Me.NotaFiscaleToolStripMenuItem, Me.RankingProdutosVendidosToolStripMenuItem, Me.ToolStripMenuItem7, Me.InutilizaçãoDeNúmerosToolStripMenuItem, Me.PosisãoContabilToolStripMenuItem, Me.ComissãoToolStripMenuItem})
        Me.RelátoriosToolStripMenuItem.Name = "RelátoriosToolStripMenuItem"
        Me.RelátoriosToolStripMenuItem.Size = New System.Drawing.Size(88, 24)
        Me.RelátoriosToolStripMenuItem.Text = "&Relátorios"
        '
        'ClientesToolStripMenuItem1
        '
        Me.ClientesToolStripMenuItem1.Name = "ClientesToolStripMenuItem1"
        Me.ClientesToolStripMenuItem1.Size = New System.Drawing.Size(260, 24)
        Me.ClientesToolStripMenuItem1.Text = "&Clientes"
        '
        'FornecedorToolStripMenuItem1
        '
        Me.FornecedorToolStripMenuItem1.Name = "FornecedorToolStripMenuItem1"
        Me.FornecedorToolStripMenuItem1.Size = New System.Drawing.Size(260, 24)
        Me.FornecedorToolStripMenuItem1.Text = "&Fornecedor"
        '
        'ProdutosToolStripMenuItem
        '
        Me.ProdutosToolStripMenuItem.Name = "ProdutosToolStripMenuItem"
        Me.ProdutosToolStripMenuItem.Size = New System.Drawing.Size(260, 24)
        Me.ProdutosToolStripMenuItem.Text = "&Produtos"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(257, 6)
        '
        'NotaFiscalEntradaToolStripMenuItem1
        '
        Me.NotaFiscalEntradaToolStripMenuItem1.Name = "NotaFiscalEntradaToolStripMenuItem1"
        Me.NotaFiscalEntradaToolStripMenuItem1.Size = New System.Drawing.Size(260, 24)
        Me.NotaFiscalEntradaToolStripMenuItem1.Text = "&Nota Fiscal Entrada"
        Me.NotaFiscalEntradaToolStripMenuItem1.Visible = False
        '
        'NotaFiscaleToolStripMenuItem
        '
        Me.NotaFiscaleToolStripMenuItem.Name = "NotaFiscaleToolStripMenuItem"
        Me.NotaFiscaleToolStripMenuItem.Size = New System.Drawing.Size(260, 24)
        Me.NotaFiscaleToolStripMenuItem.Text = "Nota Fiscal-e"
        '
        'RankingProdutosVendidosToolStripMenuItem
        '
        Me.RankingProdutosVendidosToolStripMenuItem.Name = "RankingProdutosVendidosToolStripMenuItem"
        Me.RankingProdutosVendidosToolStripMenuItem.Size = New System.Drawing.Size(260, 24)
        Me.RankingProdutosVendidosToolStripMenuItem.Text = "Ranking produtos Vendidos"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(257, 6)
        '
        'InutilizaçãoDeNúmerosToolStripMenuItem
        '
        Me.InutilizaçãoDeNúmerosToolStripMenuItem.Name = "InutilizaçãoDeNúmerosToolStripMenuItem"
        Me.InutilizaçãoDeNúmerosToolStripMenuItem.Size = New System.Drawing.Size(260, 24)
        Me.InutilizaçãoDeNúmerosToolStripMenuItem.Text = "Inutilização de Números"
        '
        'PosisãoContabilToolStripMenuItem
        '
        Me.PosisãoContabilToolStripMenuItem.Name = "PosisãoContabilToolStripMenuItem"
        Me.PosisãoContabilToolStripMenuItem.Size = New System.Drawing.Size(260, 24)
        Me.PosisãoContabilToolStripMenuItem.Text = "Posisão Contabil"
        '
        'ComissãoToolStripMenuItem
        '
        Me.ComissãoToolStripMenuItem.Name = "ComissãoToolStripMenuItem"
        Me.ComissãoToolStripMenuItem.Size = New System.Drawing.Size(260, 24)
        Me.ComissãoToolStripMenuItem.Text = "Comissão"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.RodapeMaquina, Me.ToolStripStatusLabel2, Me.RodapeUsuario, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.RodapeHora})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 434)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1013, 25)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(70, 20)
        Me.ToolStripStatusLabel1.Text = "Maquina:"
        '
        'RodapeMaquina
        '
        Me.RodapeMaquina.Name = "RodapeMaquina"
        Me.RodapeMaquina.Size = New System.Drawing.Size(65, 20)
        Me.RodapeMaquina.Text = "              "
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(78, 20)
        Me.ToolStripStatusLabel2.Text = "|   Usuário:"
        '
        'RodapeUsuario
        '
        Me.RodapeUsuario.Name = "RodapeUsuario"
        Me.RodapeUsuario.Size = New System.Drawing.Size(69, 20)
        Me.RodapeUsuario.Text = "               "
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(13, 20)
        Me.ToolStripStatusLabel3.Text = "|"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(45, 20)
        Me.ToolStripStatusLabel4.Text = "Hora:"
        '
        'RodapeHora
        '
        Me.RodapeHora.Name = "RodapeHora"
        Me.RodapeHora.Size = New System.Drawing.Size(0, 20)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(27, 55)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 29)
        Me.Label1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(27, 97)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 25)
        Me.Label2.TabIndex = 3
        '
        'FrmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 459)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FrmPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Menu - Nota Fiscal - Saída 2.2.7"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ArquivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CadastroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FuncionáriosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FornecedorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CidadesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FiscalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotaFiscalEntradaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GruposToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CSTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipoDocumentoCFOPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubGrupoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TipoMonetarioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProdutoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcaFabricanteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NotaFiscalEletronicaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelarNotaFiscalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RelátoriosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents RodapeMaquina As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RodapeUsuario As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FornecedorToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProdutosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NotaFiscalEntradaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RodapeHora As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents NotaFiscaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InutilizaçãoDeNúmerosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InutilizarNúmeroNFeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NaturezaDeOperaçãoParaNotaFiscalDeSaídaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EmpresaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfiguraçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurarBaseDeDadosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportaçãoViaXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SintegraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PosisãoContabilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RankingProdutosVendidosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransportadoraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DadosEmissãoBoletoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResponsávelTécnicoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MDFeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GerarMDFeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GerarEventoMDFeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NFSeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DIFALPadrãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpostosPorProdutoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpostosIbsCbsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabelasDeImpostosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestarCNPJAlfanuméricoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportarXMLSaídaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecuperarXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BaixarNFeSefazToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadXMLEntradaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManifestoDestinatárioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComissãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents AtualizarVersãoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InformaçõesComplementaresToolStripMenuItem As ToolStripMenuItem
End Class
