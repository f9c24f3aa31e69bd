' Implements IComissao with nothing behind it. Every method body is empty, so Visual Basic returns
' the type's default value: False for LancaComissao, LancaComissaoPorItem and Exlui_Comissao, and
' Nothing for Pesquisa_Comisao.
Imports BeltaRex
Imports BeltaRex.Percistencia


Public Class ComissaoDralevel
    Implements IComissao
    ''' <summary>
    ''' Backing field for Erro; no method in this class writes it.
    ''' </summary>
    Private _Erro As String
    Public Property Erro As String Implements IComissao.Erro
        Get
            Return Me._Erro
        End Get

        Set
            Me._Erro = Value
        End Set
    End Property

    Public Function LancaComissao(dadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissao

    End Function

    Public Function LancaComissaoPorItem(DadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem

    End Function


    Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean Implements IComissao.Exlui_Comissao

    End Function

    Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao) Implements IComissao.Pesquisa_Comisao

    End Function
End Class
