Imports DllBoleto

''' <summary>
''' Bank account / boleto issuer register (contabancaria) over DaoCedente. ICedente has no delete,
''' so the window lists, includes and alters.
''' </summary>
Public Class FrmCedente
    Inherits FrmCadastro(Of PCedente)
    ''' <summary>
    ''' One DaoCedente instance serves Listar, Incluir and Alterar for the whole life of the window.
    ''' Excluir never uses it.
    ''' </summary>
    Dim Dao As New DaoCedente

    Public Sub New()
        ' The window title and the property name "Codigo" go to the FrmCadastro constructor. Every
        ' Campo and Coluna call below comes after it.
        MyBase.New("Dados Emissão Boleto", "Codigo")
        ' Each Campo call passes a PCedente property name, a label and sometimes a width. Banco
        ' and PadraoBoleto give no width, so they get whatever FrmCadastro uses by default.
        Campo("Nome_Emitente", "Cedente", 300)
        Campo("Banco", "Banco")
        Campo("CodigoBanco", "Código Banco", 60)
        Campo("Agencia", "Agência", 80)
        Campo("DVAgencia", "DV", 30)
        Campo("Conta", "Conta", 100)
        Campo("DigitoConta", "DV", 30)
        Campo("Carteira", "Carteira", 60)
        Campo("EspecieDoc", "Espécie Doc.", 60)
        Campo("CodConvenio", "Convênio", 90)
        Campo("NossoNumero", "Nosso Número", 100)
        Campo("NumRemessa", "Nº Remessa", 60)
        Campo("Instrucao1", "Instrução 1", 300)
        Campo("CodInstrucao1", "Cód. Instr. 1", 60)
        Campo("ValorInstrucao1", "Mora", 60)
        Campo("instrucao2", "Instrução 2", 300)
        Campo("DiasInstrucao2", "Dias", 40)
        Campo("Instrucao3", "Instrução 3", 300)
        Campo("Instrucao4", "Instrução 4", 300)
        Campo("Instrucao5", "Instrução 5", 300)
        Campo("ArquivoRemessa", "Arquivo Remessa", 300)
        Campo("PadraoBoleto", "Padrão")
        ' Four properties are named again through Coluna, starting with Banco, so their order
        ' differs from the Campo order above.
        Coluna("Banco", "Banco", 150)
        Coluna("Agencia", "Agência", 80)
        Coluna("Conta", "Conta", 100)
        Coluna("Nome_Emitente", "Cedente", 250)
        ' Hiding the delete button matches Excluir below, which refuses every delete.
        CmdExcluir.Visible = False
    End Sub

    ''' <summary>
    ''' A new account starts with the agency check digit 0.
    ''' </summary>
    Protected Overrides Function NovoRegistro() As PCedente
        Dim Registro = MyBase.NovoRegistro()
        ' The record from MyBase.NovoRegistro gets DVAgencia "0" before it is returned, so every
        ' new account shows that value until the user edits it.
        Registro.DVAgencia = "0"
        Return Registro
    End Function

    Protected Overrides Function Listar() As IList
        ' Lista gets the same fixed arguments, 0 and "", on every reload.
        Return Dao.Lista(0, "")
    End Function
    Protected Overrides Function Incluir(Registro As PCedente) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As PCedente) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As PCedente) As Boolean
        ' Returns False without calling the DAO, so any delete that reaches here reports failure.
        Return False
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            ' Returns an empty text, unlike the other registers, which return their DAO's Erro.
            ' Failures here carry no DAO detail.
            Return ""
        End Get
    End Property
End Class
