''' <summary>
''' Totais de impostos de uma nota, somados item a item pelo <see cref="CalculadorTotalizadores"/>
''' e escritos no grupo total pelo <see cref="GeradorTotalizadoresNFe"/>.
''' </summary>
Public Class TotalizadoresImposto

    Public Property BaseCalculoICMS As Decimal
    Public Property ValorICMS As Decimal
    Public Property BaseCalculoICMSST As Decimal
    Public Property ValorICMSST As Decimal
    Public Property BaseCalculoICMSRetido As Decimal
    Public Property ValorFCPST As Decimal
    Public Property ValorFCPSTRetido As Decimal
    Public Property ValorDesoneracaoICMS As Decimal
    Public Property ValorIPI As Decimal
    Public Property ValorIPIDevolucao As Decimal
    Public Property ValorPIS As Decimal
    Public Property ValorCOFINS As Decimal
    Public Property BaseCalculoICMSConsumidorFinal As Decimal
    Public Property ValorICMSConsumidorFinal As Decimal

    ' Reforma tributária
    Public Property BaseCalculoIBSCBS As Decimal
    Public Property ValorTotalIBS As Decimal
    Public Property ValorTotalIBSMun As Decimal
    Public Property ValorTotalCBS As Decimal
    Public Property ValorTotalIS As Decimal
    Public Property ValorDiferimentoIBS As Decimal
    Public Property ValorDiferimentoMun As Decimal
    Public Property ValorDiferimentoCBS As Decimal
    Public Property ValorDevolucaoIBS As Decimal
    Public Property ValorDevolucaoMun As Decimal
    Public Property ValorDevolucaoCBS As Decimal

    ''' <summary>
    ''' O último total calculado por <see cref="CalcularTotais"/>.
    ''' </summary>
    Public Property TotalImpostos As Decimal

    Public Sub Limpar()
        BaseCalculoICMS = 0 : ValorICMS = 0
        BaseCalculoICMSST = 0 : ValorICMSST = 0
        BaseCalculoICMSRetido = 0 : ValorFCPST = 0 : ValorFCPSTRetido = 0
        ValorDesoneracaoICMS = 0
        ValorIPI = 0 : ValorIPIDevolucao = 0
        ValorPIS = 0 : ValorCOFINS = 0
        BaseCalculoICMSConsumidorFinal = 0 : ValorICMSConsumidorFinal = 0
        BaseCalculoIBSCBS = 0
        ValorTotalIBS = 0 : ValorTotalIBSMun = 0 : ValorTotalCBS = 0 : ValorTotalIS = 0
        ValorDiferimentoIBS = 0 : ValorDiferimentoMun = 0 : ValorDiferimentoCBS = 0
        ValorDevolucaoIBS = 0 : ValorDevolucaoMun = 0 : ValorDevolucaoCBS = 0
        TotalImpostos = 0
    End Sub

    ''' <summary>
    ''' IBS estadual mais municipal (vIBSUF + vIBSMun).
    ''' </summary>
    Public Function ObterTotalIBS() As Decimal
        Return ValorTotalIBS + ValorTotalIBSMun
    End Function

    Public Function ObterTotalCBS() As Decimal
        Return ValorTotalCBS
    End Function

    Public Function ObterTotalIBSCBS() As Decimal
        Return ObterTotalIBS() + ObterTotalCBS()
    End Function

    ''' <summary>
    ''' Soma os impostos da nota: ICMS, ICMS ST, IPI, PIS, COFINS, FCP ST, IBS, CBS e IS.
    ''' </summary>
    Public Function CalcularTotais() As Decimal
        TotalImpostos = ValorICMS + ValorICMSST + ValorIPI + ValorPIS + ValorCOFINS + ValorFCPST +
                        ObterTotalIBSCBS() + ValorTotalIS
        Return TotalImpostos
    End Function

End Class
