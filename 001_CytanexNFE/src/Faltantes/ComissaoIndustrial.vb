Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' Commission of the FABRICA edition over the ADO base: the same fixed results as its twin
''' ComissaoIndustrialDapper.
''' </summary>
Public Class ComissaoIndustrial
    Implements IComissao

    Private _Erro As String
    Public Property Erro As String Implements IComissao.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    Public Function LancaComissao(dadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissao
        Return True
    End Function

    Public Function LancaComissaoPorItem(DadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem
        Return True
    End Function

    Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean Implements IComissao.Exlui_Comissao
        Return True
    End Function

    Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao) Implements IComissao.Pesquisa_Comisao
        Return New List(Of Comissao)
    End Function
End Class
