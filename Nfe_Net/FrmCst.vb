''' <summary>
''' CST register of the incoming invoice (tblTipoCST) over AdoCst.
''' </summary>
Public Class FrmCst
    Inherits FrmCadastro(Of Cst)
    ''' <summary>
    ''' Serves every list and save operation of this window.
    ''' </summary>
    Dim Dao As New AdoCst

    Public Sub New()
        ' "Codigo" names the key property, while the CST column holds the code the user sees.
        MyBase.New("Cadastro de CST - Nota Fiscal Entrada", "Codigo")
        Campo("CST", "CST", 60)
        Campo("Nome", "Nome", 300)
        Campo("Descricao", "Descrição", 360)
        Coluna("CST", "CST", 60)
        Coluna("Nome", "Nome", 300)
    End Sub

    Protected Overrides Function Listar() As IList
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As Cst) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As Cst) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As Cst) As Boolean
        ' Deletes by Codigo, not by the CST text shown in the list.
        Return Dao.Excluir(Registro.Codigo)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            ' Gives AdoCst's error text after a failed operation.
            Return Dao.Erro
        End Get
    End Property
End Class
