''' <summary>
''' Brand/manufacturer register (tblMarcaFab) over AdoMarca.
''' </summary>
Public Class FrmMarca
    Inherits FrmCadastro(Of Marca)
    ''' <summary>
    ''' Serves every operation of the brand window.
    ''' </summary>
    Dim Dao As New AdoMarca

    Public Sub New()
        ' CodMarcaFab is the key here and also the value that the brand picker in FrmProdutoNfe
        ' stores on a product.
        MyBase.New("Cadastro de Marcas/Fabricantes", "CodMarcaFab")
        Campo("DscMarcaFab", "Marca/Fabricante", 300)
        Coluna("DscMarcaFab", "Marca/Fabricante", 300)
    End Sub

    Protected Overrides Function Listar() As IList
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As Marca) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As Marca) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As Marca) As Boolean
        ' Deletes by CodMarcaFab, the value that products reference.
        Return Dao.Excluir(Registro.CodMarcaFab)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            Return Dao.Erro
        End Get
    End Property
End Class
