''' <summary>
''' City register (alid005) over AdoCidade. A new city gets the next code.
''' </summary>
Public Class FrmCidade
    Inherits FrmCadastro(Of ALID005)
    ''' <summary>
    ''' Serves the list, include, alter and delete calls, and also CalculaCodigo for new cities.
    ''' </summary>
    Dim Dao As New AdoCidade

    Public Sub New()
        MyBase.New("Cadastro de Cidades", "COD")
        Campo("Nome", "Nome", 250)
        Campo("Estado", "UF", 40)
        Campo("CodigoIBGEMunicipio", "IBGE Município", 90)
        Campo("CodigoIBGEEstado", "IBGE Estado", 60)
        Coluna("Nome", "Nome", 260)
        Coluna("Estado", "UF", 40)
        Coluna("CodigoIBGEMunicipio", "IBGE", 90)
    End Sub

    Protected Overrides Function Listar() As IList
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As ALID005) As Boolean
        ' CalculaCodigo overwrites any COD held by the record just before the insert, so a code
        ' typed for a new city is not kept. Alterar leaves COD as it is.
        Registro.COD = Dao.CalculaCodigo()
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As ALID005) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As ALID005) As Boolean
        ' Only COD is passed, so the delete depends on that key alone.
        Return Dao.Excluir(Registro.COD)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            ' Read after a failed call to give its DAO's message.
            Return Dao.Erro
        End Get
    End Property
End Class
