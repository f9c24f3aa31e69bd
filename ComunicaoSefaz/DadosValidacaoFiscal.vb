' Carries every input of a fiscal validation in one object: emitter and recipient tax data,
' operation and DIFAL flags, the note items, the note-level PIS/COFINS totals and the recipient's
' address.
Imports BeltaRex

Public Class DadosValidacaoFiscal
    ''' <summary>
    ''' Text fields start as "" rather than Nothing, so callers can compare or trim them without
    ''' null checks.
    ''' </summary>
    Public Property UfEmitente As String = ""
    Public Property UfDestinatario As String = ""
    ''' <summary>
    ''' Numeric codes start non-zero (3 here, 1 for DestinoOperacao and Finalidade), so an unset
    ''' code never reads as 0.
    ''' </summary>
    Public Property CrtEmitente As Integer = 3
    Public Property TipoContribuinte As String = ""
    Public Property InscricaoEstadual As String = ""
    Public Property ConsumidorFinal As Boolean
    Public Property DestinoOperacao As Integer = 1
    Public Property Finalidade As Integer = 1
    ''' <summary>
    ''' Both DIFAL flags default to True, while DifalPorDentroPorConfiguracao starts False and is
    ''' kept apart from DifalPorDentro.
    ''' </summary>
    Public Property CalculaDifal As Boolean = True
    Public Property DifalPorDentro As Boolean = True
    Public Property DifalPorDentroPorConfiguracao As Boolean
    ''' <summary>
    ''' Created empty with each instance, so Itens reads as an empty list unless a caller assigns
    ''' Nothing.
    ''' </summary>
    Public Property Itens As New List(Of NotaFiscalDados)
    Public Property TotalPisNota As Decimal
    Public Property TotalCofinsNota As Decimal
    Public Property CnpjDestinatario As String = ""
    Public Property CpfDestinatario As String = ""
    Public Property FisicoDestinatario As Boolean
    Public Property EnderecoDestinatario As String = ""
    Public Property NumeroDestinatario As String = ""
    Public Property BairroDestinatario As String = ""
    Public Property CidadeDestinatario As String = ""
    Public Property CepDestinatario As String = ""
    Public Property CodigoIbgeMunicipioDestinatario As String = ""
    Public Property ClienteExterior As Boolean
End Class
