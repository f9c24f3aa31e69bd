''' <summary>
''' Payment type register (TblFormaPag) over AdoTipoMonetario, with the fields it writes.
''' </summary>
Public Class FrmTipoMonetario
    Inherits FrmCadastro(Of TipoMonetario)
    ''' <summary>
    ''' Serves every operation of the payment type window.
    ''' </summary>
    Dim Dao As New AdoTipoMonetario

    Public Sub New()
        ' The key is Codigo. Nome, Valor and DescricaoNFE are the only fields edited.
        MyBase.New("Cadastro de Tipo Monetário", "Codigo")
        Campo("Nome", "Nome", 250)
        Campo("Valor", "Valor", 90)
        Campo("DescricaoNFE", "Descrição NF-e", 250)
        Coluna("Nome", "Nome", 250)
        Coluna("DescricaoNFE", "Descrição NF-e", 250)
    End Sub

    Protected Overrides Function Listar() As IList
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As TipoMonetario) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As TipoMonetario) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As TipoMonetario) As Boolean
        ' Deletes by Codigo only.
        Return Dao.Excluir(Registro.Codigo)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            Return Dao.Erro
        End Get
    End Property
End Class
