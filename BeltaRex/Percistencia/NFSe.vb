Namespace Percistencia
''' <summary>
''' Lighter header shape that repeats a subset of the NFSe fields.
''' </summary>
Public Class NFSe_Cabecalho
    Public Property Id As Integer
    Public Property Numero As Integer
    Public Property Numero_NFSe As Integer
    Public Property Numero_NFD As Integer
    Public Property ChaveAcesso As String
    Public Property Status As String
    Public Property Emissao As Date
    Public Property TotalNF As Decimal
    ''' <summary>
    ''' Starts as an empty string, so a new header never has Nothing here.
    ''' </summary>
    Public Property Cliente As String = ""
End Class
''' <summary>
''' representando uma Nota Fiscal de Serviço Eletrônica (NFSe)
''' </summary>
''' <remarks>
''' Armazena informações completas da NFSe incluindo identificadores, números, chaves de acesso
''' (DPS e Nacional), status de transmissão, datas de emissão e competência, dados do prestador (município),
''' informações do cliente e lista de serviços prestados. Também gerencia dados de cálculo tributário,
''' incluindo retenção de ISS, alíquotas, valores retidos, totais de tributos (Federal, Estadual, Municipal),
''' valor total da nota, emitente, código de barras e texto do CRC.
''' </remarks>
''' <remarks>
''' Namespace: BeltaRex.Percistencia
''' </remarks>
Public Class NFSe
    Public Property Id As Integer
    Public Property Numero As Integer
    Public Property Numero_NFSe As Integer
    Public Property Numero_NFD As Integer
    Public Property Serie As String
    Public Property ChaveAcesso_DPS As String
    Public Property ChaveAcesso_Nacional As String
    Public Property Status As String
    Public Property Transmitida As Boolean
    ''' <summary>
    ''' Kept as text; no date parsing happens here.
    ''' </summary>
    Public Property DataHoraAutorizacao As String
    Public Property QrCode As String
    Public Property TipoAmbiente As Integer
    Public Property TipoEmissao As Integer
    Public Property Emissao As Date
    Public Property DataCompetencia As Date
    Public Property Hora As String
    Public Property CodIBGEMunicipio As String
    ''' <summary>
    ''' The client and the service list stay Nothing until assigned, unlike Emitente.
    ''' </summary>
    Public Property Lista_Cliente As Cliente
    Public Property Lista_Servico As List(Of NFSe_Servicos)
    Public Property RetemISS As Boolean
    Public Property PercISSRetido As Decimal
    Public Property AliqMunicipal As Decimal
    Public Property ValorISSRetido As Decimal
    Public Property Total_Trib_Federal As Decimal
    Public Property Total_Trib_Estadual As Decimal
    Public Property Total_Trib_Municipal As Decimal
    ''' <summary>
    ''' Stored as given; it is not summed from the three totals above.
    ''' </summary>
    Public Property Total_Trib As Decimal
    Public Property TotalNF As Decimal
    ''' <summary>
    ''' Created with the object, so a new NFSe always has an Emitente to fill.
    ''' </summary>
    Public Property Emitente As New Emitente
    Public Property CodBarraChave As String
    Public Property TextoCRCod As String

End Class
End Namespace
