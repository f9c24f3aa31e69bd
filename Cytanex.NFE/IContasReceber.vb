Imports BeltaRex

''' <summary>
''' Receivables of each edition (ContasReceber*, ContasReceber*Dapper).
''' </summary>
Public Interface IContasReceber

    Property Erro As String

    Property NomeProjeto As String

    ''' <summary>
    ''' A Sub with no result, unlike IEmitente's version, which returns an AcessoDadosST.
    ''' </summary>
    Sub InciciaAcessoBase()

    ''' <summary>
    ''' Gets only the note header, with no item list.
    ''' </summary>
    Function LancaReceita(ByVal DadosNota As Percistencia.NotaFiscal) As Boolean

    Function BuscaCodigoTipoMonetario(ByVal Nome As String) As String

    ''' <summary>
    ''' The client is a Long here, while IComissao.Exlui_Comissao takes it as a String.
    ''' </summary>
    Function Exclui_Contas(ByVal NumeroNF As String, ByVal Cliente As Long) As Boolean

    ''' <summary>
    ''' Returns a Single rather than a Boolean despite its name, so callers compare the value.
    ''' </summary>
    Function TemContasAtrasadas(ByVal CodigoCliente As Long) As Single

    ''' <summary>
    ''' Every filter is optional, defaulting to 0 or "", and dates travel as strings. A call with no
    ''' arguments binds to this overload.
    ''' </summary>
    Function ListaReceita(Optional ByVal Codigo As Long = 0, Optional ByVal NF As String = "", Optional ByVal EmissaoI As String = "", Optional ByVal EmissaoF As String = "",
                          Optional ByVal VencimentoI As String = "", Optional ByVal VencimentoF As String = "", Optional ByVal Cliente As String = "", Optional ByVal Gerado As String = "") As List(Of ContasReceber)

    ''' <summary>
    ''' Told apart from the other overload by its two Integers and two Booleans, all required.
    ''' </summary>
    Function ListaReceita(ByVal NFe1 As Integer, ByVal NFe2 As Integer, ByVal Nao_Incluir_Pago As Boolean, ByVal SoBoleto As Boolean) As List(Of ContasReceber)

    ''' <summary>
    ''' Takes every value, the due date included, as a string.
    ''' </summary>
    Function SalvaNossoNumero(ByVal LcNossoNumero As String, ByVal Venciemnto As String, ByVal LcDoc As String, ByVal Cliente As String, ByVal LinhaDigitavel As String, ByVal CodigoBarra As String) As Boolean

    ''' <summary>
    ''' Uses an Integer code, as do MarcaBoletoCaixa and QuitaConta, while Exclui_Contas keys by
    ''' note and client.
    ''' </summary>
    Function MarcaBoletoGerado(ByVal Codigo As Integer) As Boolean

    Function MarcaBoletoCaixa(ByVal Codigo As Integer) As Boolean

    ''' <summary>
    ''' The payment date is a string; the amount and surcharge are Double.
    ''' </summary>
    Function QuitaConta(ByVal Codigo As Integer, ByVal DataPag As String, ByVal ValorPago As Double, ByVal Acrescimo As Double) As Boolean

    ''' <summary>
    ''' A Sub whose amount is a Decimal, unlike the Double values of QuitaConta.
    ''' </summary>
    Sub Grava_Log_Nosso_Numero(ByVal NomeCliente As String, ByVal CodCliente As String, ByVal Fatura As String, ByVal Vencimento As String, ByVal Valor As Decimal, ByVal NossoNumero As String)

End Interface
