' Holds one manifest record as plain properties, with NotaFiscal_MDFe at the top and the smaller
' classes below for the predominant product, the loading and unloading locations and the payment.
' None of these classes has logic, constructors or validation, so each value stays exactly as a
' caller sets it. Reference-typed properties, including the lists and nested objects, are Nothing
' until assigned. Numbers start at zero, and Emissao starts at the default Date.
Imports System
Namespace Percistencia
Public Class NotaFiscal_MDFe

    Public Property Id As Integer
    Public Property DAC As String
    Public Property NumeroAleatorio As String
    Public Property ChaveAcesso As String
    Public Property TipoAmbiente As Integer
    Public Property NumeroNF As String

    ''' <summary>
    ''' Emissao carries the date and Hora keeps the time separately as text; nothing here joins or
    ''' checks the two.
    ''' </summary>
    Public Property Emissao As Date

    Public Property Hora As String
    Public Property TipoTransporte As String
    Public Property Modelo As String
    Public Property Serie As String
    Public Property CidadeOrigem As String
    Public Property UFOrigem As String
    Public Property CidadeDestino As String
    Public Property UFDestino As String
    Public Property TipoEmissao As String
    Public Property IBGE_Municipio_Carregamento As String
    Public Property NomeMunicipio_Carregamento As String
    ''' <summary>
    ''' The list is Nothing until a caller creates it, so adding cities to a fresh instance needs a
    ''' New List first.
    ''' </summary>
    Public Property Lista_Percursos As List(Of Cidade)

    Public Property RNTRC_Transportadora As String


    'sessão 1 do informe do responsável pelo termo
    Public Property RNTRC_Responsavel As String
    Public Property CIOT As String

    Public Property CNPJ_CPF_Responsavel As String

    Public Property IE_Propietario_Veiculo As String

    Public Property Placa_Veiculo As String
    Public Property Renavam As String
    Public Property Peso_Veiculo_Vazio As Decimal
    Public Property Capacidade_Maxima_Veiculo As Decimal
    Public Property Capacidade_Maxima_M3_Veiculo As Decimal
    Public Property Cod_Unid_Medida_Carga As String
    Public Property Unid_Medida_Carga As String
    Public Property Peso_Carga As Decimal
    Public Property UF_Veiculo As String

    Public Property Tipo_Proprietario_Veiculo As Integer

    Public Property CNPJ_CPF_Propietario_Veiculo As String

    Public Property RNTRC_propietario_Veiculo As String
    Public Property Nome_Proprietario_Veiculo As String

    Public Property Motorista_Veiculo As String

    Public Property CPF_Motorista_Veiculo As String


    ''' <summary>
    ''' Quant_NFe_Vinculado and Quant_CTe_Vinculado are stored apart from this list, and no code
    ''' keeps either count equal to its size, so whoever fills the list sets them too.
    ''' </summary>
    Public Property Lista_NFe_Referenciadas As List(Of NFe)
    Public Property Quant_NFe_Vinculado As Integer
    Public Property Quant_CTe_Vinculado As Integer

    Public Property ValorTotal As Decimal

    Public Property Emitente As Emitente

    Public Property Protocolo As String
    Public Property TextoCRCod As String
    Public Property urlChave As String
    Public Property Status As String
    ''' <summary>
    ''' Transmitida, Status, Protocolo and Retorno_Sefaz are set independently, so callers must
    ''' update them together to keep them consistent.
    ''' </summary>
    Public Property Transmitida As Boolean
    ''' <summary>
    ''' Kept as text, so no date parsing or format check happens here.
    ''' </summary>
    Public Property Data_Autorizacao As String
    Public Property Retorno_Sefaz As String
    Public Property CodBarraChave As String

    Public Property Produto_Predominante As Produto_Predominate
    Public Property Informacao_Lotacao As Informacao_Lotacao

    Public Property Informacao_Pagamento As Informacao_Pagamento

End Class

Public Class Produto_Predominate

    Public Property Codigo As Integer
    Public Property tpCarga As String
    Public Property xProd As String
    Public Property cEAN As String
    Public Property NCM As String

End Class

Public Class Informacao_Lotacao

    Public Property Carrega_CEP As String
    ''' <summary>
    ''' CEPs and coordinates are strings, so no numeric range or format is enforced.
    ''' </summary>
    Public Property Carrega_latitude As String
    Public Property Carrega_longitude As String
    Public Property Descarrega_CEP As String
    Public Property Descarrega_latitude As String
    Public Property Descarrega_longitude As String

End Class

Public Class Informacao_Pagamento

    Public Property xNome As String
    Public Property CNPJ As String
    Public Property indPag As String
    Public Property tpPag As String
    ''' <summary>
    ''' Componente and infPrazo each hold one object, not a list, so a payment here carries at most
    ''' one component and one installment entry.
    ''' </summary>
    Public Property Componente As Componente
    Public Property infPrazo As infPrazo
    Public Property infBanco As infBanco
    Public Property vContrato As Decimal

End Class

Public Class Componente

    Public Property tpComp As String
    Public Property vComp As Decimal
    Public Property xComp As String
    Public Property indAltoDesemp As String
    ''' <summary>
    ''' This indPag is Integer, while Informacao_Pagamento.indPag is String.
    ''' </summary>
    Public Property indPag As Integer
    Public Property vAdiant As Decimal
    Public Property indAntecipaAdiant As String

End Class

Public Class infPrazo

    Public Property nParcela As String
    Public Property dVenc As String
    Public Property vParcela As Decimal
    Public Property tpAntecip As Integer

End Class

End Namespace
