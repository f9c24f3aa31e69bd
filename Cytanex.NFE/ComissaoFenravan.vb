' Implements IComissao with no data access. Posting, per-item posting and deletion each return
' True at once, so callers always see success.
Imports BeltaRex
Imports BeltaRex.Percistencia
Public Class ComissaoFenravan
    Implements IComissao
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
        Return True
    End Function

    Public Function LancaComissaoPorItem(DadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem
        Return True
    End Function


    Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean Implements IComissao.Exlui_Comissao
        Return True
    End Function

    ''' <summary>
    ''' With no Return, the search yields Nothing rather than an empty list, so callers must check
    ''' before iterating.
    ''' </summary>
    Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao) Implements IComissao.Pesquisa_Comisao

    End Function

End Class
