Imports BeltaRex

''' <summary>
''' Os dados de um CT-e para o GerarXMLCTe e a TransmissaoCTE: os da nota fiscal
''' (<see cref="Percistencia.NotaFiscal"/>) e os próprios do conhecimento de transporte.
''' </summary>
Public Class NotaFiscalCTE
    Inherits Percistencia.NotaFiscal

    Public Property NumeroNF As String
    Public Property CFOP As String
    ''' <summary>Dígito verificador da chave de acesso (cDV).</summary>
    Public Property DAC As String
    ''' <summary>Hora da emissão, "HH:mm".</summary>
    Public Property Hora As String
    Public Property TipoCTE As String
    Public Property ModalidadeCTE As String
    Public Property TipoServico As String
    Public Property ValorServico As Decimal
    Public Property ValorReceber As Decimal
    Public Property ValorPedagio As Decimal
    Public Property FretePeso As Decimal

End Class
