''' <summary>
''' Document type / CFOP register of the incoming invoice (tblTipoDoc) over AdoTipoDoc.
''' </summary>
Public Class FrmTipoDoc
    Inherits FrmCadastro(Of TipoDoc)
    ''' <summary>
    ''' Serves every operation of the document type window.
    ''' </summary>
    Dim Dao As New AdoTipoDoc

    Public Sub New()
        ' CodTipoDoc is passed as the key. The CFOP is an ordinary edited field.
        MyBase.New("Cadastro de Tipo Documento/CFOP - NF Entrada", "CodTipoDoc")
        Campo("DscTipoDoc", "Tipo Documento", 300)
        Campo("NomeAbreviado", "Nome Abreviado")
        Campo("CFOP", "CFOP", 60)
        Campo("Descricao", "Descrição", 360)
        ' Receita, Despesa and NLancaCaixa are given no width, like the other fields with only a
        ' name and label.
        Campo("Receita", "Receita")
        Campo("Despesa", "Despesa")
        Campo("NLancaCaixa", "Não Lança no Caixa")
        Coluna("DscTipoDoc", "Tipo Documento", 300)
        Coluna("CFOP", "CFOP", 60)
    End Sub

    Protected Overrides Function Listar() As IList
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As TipoDoc) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As TipoDoc) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As TipoDoc) As Boolean
        ' Deletes by CodTipoDoc only, whatever the CFOP holds.
        Return Dao.Excluir(Registro.CodTipoDoc)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            Return Dao.Erro
        End Get
    End Property
End Class
