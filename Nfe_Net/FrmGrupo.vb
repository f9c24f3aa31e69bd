''' <summary>
''' Product group register (tblGrupos) over AdoGrupo.
''' </summary>
Public Class FrmGrupo
    Inherits FrmCadastro(Of Grupo)
    ''' <summary>
    ''' Serves every operation of the group window.
    ''' </summary>
    Dim Dao As New AdoGrupo

    Public Sub New()
        ' The group key is Contagem. FrmProdutoNfe uses that same property as the value of its
        ' Grupo picker.
        MyBase.New("Cadastro de Grupos", "Contagem")
        Campo("RazaoSocial", "Grupo", 300)
        Campo("Valor", "Valor", 90)
        Campo("ValorPL", "Valor PL", 90)
        Campo("LancaComissao", "Lança Comissão")
        Campo("MaterialPesado", "Material Pesado")
        Coluna("RazaoSocial", "Grupo", 300)
    End Sub

    Protected Overrides Function Listar() As IList
        ' Uses the same arguments (0, "", False) as the group picker in FrmProdutoNfe, so both see
        ' the same list.
        Return Dao.Lista(0, "", False)
    End Function
    Protected Overrides Function Incluir(Registro As Grupo) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As Grupo) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As Grupo) As Boolean
        ' Deletes by Contagem, the value that products store as their group.
        Return Dao.Excluir(Registro.Contagem)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            Return Dao.Erro
        End Get
    End Property
End Class
