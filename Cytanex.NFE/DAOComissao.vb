Imports BeltaRex

''' <summary>
''' Commission of the running edition (FabricaComissao), the ADO twin of DAOComissaoDapper.
''' Erro holds the message of the last call that failed.
''' </summary>
Public Class DAOComissao

    ''' <summary>
    ''' Replaced after each of the three writing calls with the Erro of the IComissao that served
    ''' it, so it reflects only the latest of those calls.
    ''' </summary>
    Public Property Erro As String = ""

    Public Function LancaComissao(dadosNota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean
        ' A fresh IComissao comes from FabricaComissao on every call, so no state carries between
        ' calls except what is copied back into Erro.
        Dim Comissao As IComissao = FabricaComissao.CriaComissao()
        Comissao.Erro = ""
        LancaComissao = Comissao.LancaComissao(dadosNota, DadosItemNota)
        Erro = Comissao.Erro
    End Function

    Public Function LancaComissaoPorItem(DadosNota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean
        Dim Comissao As IComissao = FabricaComissao.CriaComissao()
        Comissao.Erro = ""
        LancaComissaoPorItem = Comissao.LancaComissaoPorItem(DadosNota, DadosItemNota)
        Erro = Comissao.Erro
    End Function

    Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean
        Dim Comissao As IComissao = FabricaComissao.CriaComissao()
        Comissao.Erro = ""
        Exlui_Comissao = Comissao.Exlui_Comissao(Nf, Cliente)
        Erro = Comissao.Erro
    End Function

    ''' <summary>
    ''' Erro is neither cleared nor updated here, so it still holds the message from an earlier
    ''' call.
    ''' </summary>
    Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao)
        Return FabricaComissao.CriaComissao().Pesquisa_Comisao(DataI, dataf, codigoVendedor)
    End Function

End Class
