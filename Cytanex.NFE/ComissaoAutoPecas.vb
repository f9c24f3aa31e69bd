' Gives commission handling with no effect. Each launch and delete call returns True without
' touching data, and the search returns Nothing.
Imports BeltaRex.Percistencia

Public Class ComissaoAutoPecas
    Implements IComissao

    ''' <summary>
    ''' Holds text for the Erro property; no method here sets it.
    ''' </summary>
    Private _Erro As String

    Public Property Erro() As String Implements IComissao.Erro
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    ''' <summary>
    ''' Reports success without recording anything.
    ''' </summary>
    Public Function LancaComissao(ByVal dadosNota As BeltaRex.Percistencia.NotaFiscal, ByVal DadosItemNota As System.Collections.Generic.List(Of BeltaRex.NotaFiscalDados)) As Boolean Implements IComissao.LancaComissao
        Return True
    End Function

    Public Function LancaComissaoPorItem(ByVal DadosNota As BeltaRex.Percistencia.NotaFiscal, ByVal DadosItemNota As System.Collections.Generic.List(Of BeltaRex.NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem
        Return True
    End Function

    Public Function Exlui_Comissao(ByVal Nf As String, ByVal Cliente As String) As Boolean Implements IComissao.Exlui_Comissao
        Return True
    End Function

    ''' <summary>
    ''' retorno is never assigned, so callers get Nothing and must check for it.
    ''' </summary>
    Public Function Pesquisa_Comisao(ByVal DataI As Date, ByVal dataf As Date, ByVal codigoVendedor As Long) As System.Collections.Generic.List(Of Comissao) Implements IComissao.Pesquisa_Comisao
        Dim retorno As List(Of Comissao)
        Return retorno
    End Function
End Class
