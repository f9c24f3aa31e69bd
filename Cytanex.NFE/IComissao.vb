Imports BeltaRex

''' <summary>
''' Sales commission of each edition (Comissao*, Comissao*Dapper).
''' </summary>
Public Interface IComissao

    Property Erro As String

    ''' <summary>
    ''' Takes the note header with its items. LancaComissaoPorItem has the same parameters, so the
    ''' caller chooses between them.
    ''' </summary>
    Function LancaComissao(ByVal dadosNota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean

    Function LancaComissaoPorItem(ByVal DadosNota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean

    ''' <summary>
    ''' The note and client are strings here, while Pesquisa_Comisao filters by a Long seller code.
    ''' </summary>
    Function Exlui_Comissao(ByVal Nf As String, ByVal Cliente As String) As Boolean

    Function Pesquisa_Comisao(ByVal DataI As Date, ByVal dataf As Date, ByVal codigoVendedor As Long) As List(Of Comissao)

End Interface
