''' <summary>
''' Product register (TblMercadoria) over AdoProduto, with group and brand picked from their
''' registers and the tax fields of the NF-e.
''' </summary>
Public Class FrmProdutoNfe
    Inherits FrmCadastro(Of Produto)
    Dim Dao As New AdoProduto

    Public Sub New()
        MyBase.New("Cadastro de Produtos", "CodMercadoria")
        Campo("Descricao", "Descrição", 360)
        Campo("CodFabricante", "Código Fabricante")
        Campo("barra", "Código de Barras", 140)
        Campo("Unidade", "Unidade", 50)
        Campo("Grupo", "Grupo", New AdoGrupo().Lista(0, "", False), "Contagem", "RazaoSocial")
        Campo("CodMarcaFab", "Marca/Fabricante", New AdoMarca().Lista(), "CodMarcaFab", "DscMarcaFab")
        Campo("ClassificacaoFiscal", "NCM", 90)
        Campo("PrecoCusto", "Preço Custo", 90)
        Campo("PrecoVenda", "Preço Venda", 90)
        Campo("Quantidade", "Estoque", 90)
        Campo("Icms", "ICMS %", 60)
        Campo("Aliquota", "Alíquota", 60)
        Campo("CfopDentro", "CFOP Dentro UF", 60)
        Campo("CfopFora", "CFOP Fora UF", 60)
        Campo("CstPisCofins", "CST PIS/COFINS", 60)
        Campo("AliquotaPis", "PIS %", 60)
        Campo("AliquotaCofins", "COFINS %", 60)
        Campo("Ativo", "Ativo")
        Coluna("Descricao", "Descrição", 300)
        Coluna("PrecoVenda", "Preço Venda", 90)
    End Sub

    ''' <summary>
    ''' Icms goes into the SQL as a bare number, so a new product starts at 0.
    ''' </summary>
    Protected Overrides Function NovoRegistro() As Produto
        Dim Registro = MyBase.NovoRegistro()
        Registro.Icms = "0"
        Return Registro
    End Function

    Protected Overrides Function Listar() As IList
        ' Lets Incluir and Alterar write the CFOP, CST and PIS/COFINS columns.
        Dao.AdicionarColunasSeNaoExistirem()
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As Produto) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As Produto) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As Produto) As Boolean
        Return Dao.Excluir(Registro.CodMercadoria)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            Return Dao.Erro
        End Get
    End Property
End Class
