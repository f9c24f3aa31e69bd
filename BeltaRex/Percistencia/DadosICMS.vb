Imports System.Drawing.Imaging

Namespace Percistencia
''' <summary>
''' Plain holder for one item's ICMS figures. It computes nothing, so every value is whatever the
''' caller stored.
''' </summary>
Public Class DadosICMS

    Public Property TotalTributos As Decimal
    ''' <summary>
    ''' Integer defaults to 0, so an unset origin reads as code 0 rather than as missing.
    ''' </summary>
    Public Property Origem As Integer     'Informar a origem da mercadoria:
    '0 - Nacional, exceto as indicadas nos códigos 3, 4, 5 e 8
    '1 - Estrangeira - Importação direta, exceto a indicada no código 6
    '2 - Estrangeira - Adquirida no mercado interno, exceto a indicada no código 7
    '3 - Nacional, mercadoria ou bem com Conteúdo de Importação superior a 40%;
    '4 - Nacional, cuja  produção tenha sido feita em conformidade com os processos produtivos básicos de que tratam as legislações citadas nos Ajustes;
    '5 - Nacional, mercadoria ou bem com Conteúdo de Importação inferior ou igual a 40%
    '6 - Estrangeira - Importação direta, sem similar nacional, constante em lista da CAMEX e gás natural
    '7 - Estrangeira - Adquirida no mercado interno, sem similar nacional, constante lista da CAMEX e gás natural
    '8 - Nacional, mercadoria ou bem com Conteúdo de Importação superior a 70%
    Public Property CST As String

    Public Property ModalidadeBaseCalculo As Integer
    '0 - Margem Valor Agregado (%)
    '1 - Pauta (valor)
    '2 - Preço Tabelado Máx. (valor)
    '3 – Valor da Operação
    Public Property BaseCalculo As Decimal
    Public Property PercentualReducaoBaseCalculo As Decimal
    Public Property AliquotaICMS As Decimal
    Public Property ValorICMS As Decimal

    Public Property BaseCalculoFCP As Decimal
    Public Property AliquotaFCP As Decimal
    Public Property ValorFCP As Decimal

    ''' <summary>
    ''' This code list differs from ModalidadeBaseCalculo's: margin is 4 here but 0 there, so the
    ''' two codes must not be swapped.
    ''' </summary>
    Public Property ModalidadeBaseCalculoST As Integer
    'Modalidade BCST: 0 - Preço tabelado ou máximo sugerido; 1 - Lista negativa (valor); 2 - Lista positiva (valor); 3 - Lista neutra (valor); 4 - Margem Valor Agregado (%); 5 – Pauta (valor);"
    Public Property AliquotaMargemValorAgregado As Decimal
    Public Property PercentualReducaoBaseCalculoST As Decimal
    Public Property AliquotaIcmsST As Decimal
    Public Property ValorIcmsST As Decimal

    Public Property BaseCalculoIcmsSTRetido As Decimal
    Public Property PercentualIcmsSTRetido As Decimal
    Public Property ValorIcmsSTRetido As Decimal

    Public Property BaseCalculoIcmsST As Decimal

    Public Property PercentualDiferimento As Decimal
    Public Property ValorIcmsDiferimento As Decimal
    Public Property ValorIcmsOperacao As Decimal

    Public Property AliquotaCreditoIcms As Decimal
    Public Property ValorAproveitamentoCreditoIcms As Decimal

    Public Property ValorIcmsDesoneracao As Decimal
    Public Property MotivoDesoneracaoIcms As Integer

    ''' <summary>
    ''' This is a field, not a property, so reflection or binding that lists only properties skips
    ''' it.
    ''' </summary>
    Public AliquotaInternaDestino As Decimal

    Public Property AliquotaInterEstadual As Decimal

    Public Property BaseCalculoUFDestino As Decimal

    Public Property PercentualProvisorioPartilha As Decimal

    Public Property ValorIcmsUFDestino As Decimal

    Public Property ValorIcmsUFRemetente As Decimal

    ' - ICMS ST Ficha 5.2
    Public Property  vBCSTRet As Decimal '"Valor da BC do ICMS ST retido à UF remetente"
    Public Property  pST As Decimal  ' "Alíquota suportada pelo Consumidor Final"
    Public Property vICMSSubstituto As Decimal '"Valor do ICMS próprio do Substituto"
    Public Property  vICMSSTRet As Decimal  '"Valor do ICMS ST retido na UF remetente"

End Class
End Namespace
