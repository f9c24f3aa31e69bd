' Plain property holder for ISS values with no logic of its own. It is laid out field for field
' like DadosICMS but lacks the origin, base-modality, exemption-reason and destination-state
' fields.
Namespace Percistencia
Public Class DadosISS

    Public Property TotalTributos As Decimal
    Public Property CST As String
    Public Property BaseCalculo As Decimal
    Public Property PercentualReducaoBaseCalculo As Decimal
    Public Property AliquotaISS As Decimal
    Public Property ValorISS As Decimal

    Public Property BaseCalculoFCP As Decimal
    Public Property AliquotaFCP As Decimal
    Public Property ValorFCP As Decimal

    ''' <summary>
    ''' Stored as a bare Integer with no check, so any value outside the 0–5 codes listed below is
    ''' accepted as is.
    ''' </summary>
    Public Property ModalidadeBaseCalculoST As Integer
    'Modalidade BCST: 0 - Preço tabelado ou máximo sugerido; 1 - Lista negativa (valor); 2 - Lista positiva (valor); 3 - Lista neutra (valor); 4 - Margem Valor Agregado (%); 5 – Pauta (valor);"
    Public Property AliquotaMargemValorAgregado As Decimal
    Public Property PercentualReducaoBaseCalculoST As Decimal
    Public Property AliquotaISS_ST As Decimal
    Public Property ValorISS_ST As Decimal

    ''' <summary>
    ''' Retained, ST and deferral figures are independent properties; nothing here derives one from
    ''' another, so callers set each value themselves.
    ''' </summary>
    Public Property BaseCalculoISS_STRetido As Decimal
    Public Property PercentualIss_STRetido As Decimal
    Public Property ValorISS_STRetido As Decimal

    Public Property BaseCalculoISS_ST As Decimal

    Public Property PercentualDiferimento As Decimal
    Public Property ValorISS_Diferimento As Decimal
    Public Property ValorISS_Operacao As Decimal

    Public Property AliquotaCreditoISS As Decimal
    Public Property ValorAproveitamentoCreditoISS As Decimal

    Public Property ValorISS_Desoneracao As Decimal

    '' - ISS ST Ficha 5.2
    Public Property vBCSTRet As Decimal
    Public Property pST As Decimal
    Public Property vISS_Substituto As Decimal
    Public Property vISS_STRet As Decimal
End Class
End Namespace
