''' <summary>
''' Holds one boleto's data as auto-properties with no logic of their own: identifiers, the
''' digitable line and bar string, the text fields grouped for the printed image, the linked
''' PCedente and PPagador objects, and a bar image. Dates, amounts and numbers are all kept as
''' strings, so the code that fills them does any formatting, parsing or checking.
''' </summary>
Public Class PBoleto

    Public Property Codigo As Long

    Public Property LinhaDigitavel As String

#Region "Barras"

    Public Property Barra As String

#End Region

#Region "Imagem"

    Public Property Beneficiario As String

    Public Property CPFCNPJBeneficiario As String

    Public Property AgenciaCodBeneficiario As String

    Public Property EnderecoBeneficiario As String

    Public Property DataDoc As String

    Public Property NumeroDoc As String

    Public Property Aceite As String

    Public Property DataProcess As String

    Public Property NossoNumero As String

    Public Property DacNossoNumero As String

    Public Property Carteira As String

    Public Property CodigoEspecie As String

    Public Property Especie As String

    Public Property Vencimento As String

    Public Property ValorDocumento As String

    Public Property Pagador As String

    Public Property CNPJCPFPagador As String

    Public Property EnderecoPagador As String

    Public Property CodInstrucao1 As String

    Public Property Instrucao1 As String

    Public Property MoraMulta As String

    Public Property Instrucao2 As String

    Public Property DiasInstrucao2 As String

    Public Property Instrucao3 As String

    Public Property Instrucao4 As String

    Public Property Instrucao5 As String

    Public Property EspecieMoeda As String

    Public Property LocalImagem As String

#End Region

    Public Property Lista_Emitente As PCedente

    Public Property Lista_Pagador As PPagador

    Public Property IdContasReceber As Long

    ''' <summary>
    ''' System.Drawing.Image is disposable, and this class never disposes it, so whoever assigns or
    ''' replaces the image must release it.
    ''' </summary>
    Public Property ImagemBarra As System.Drawing.Image

    Public Property NossoNumeroFormatado As String


End Class
