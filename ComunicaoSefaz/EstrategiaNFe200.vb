' Writes the opening XML of each NF-e message type for layouts 2.00 and 2.10, and formats
' date-times for them. One class serves both layouts. The constructor fixes the version, and every
' header except the correction letter puts it in its versao attribute through Versao. Each header
' method calls AdicionarDeclaracao on the given builder and opens its tags on the object that call
' returns.
Imports BeltaRex

''' <summary>
''' Implementação da estratégia NFe versão 2.00 e 2.10.
''' </summary>
Public Class EstrategiaNFe200
    Implements IEstrategiaNFe

    Private _versao As String

    ''' <summary>
    ''' The match is exact and case-sensitive, so "2.0", " 2.00" and Nothing (compared as an empty
    ''' string) all throw.
    ''' </summary>
    Public Sub New(versao As String)
        ' Valida se versão é válida para esta estratégia
        If versao <> "2.00" AndAlso versao <> "2.10" Then
            Throw New ArgumentException("Versão deve ser 2.00 ou 2.10", NameOf(versao))
        End If
        _versao = versao
    End Sub

    Public ReadOnly Property Versao As String Implements IEstrategiaNFe.Versao
        Get
            Return _versao
        End Get
    End Property

    ''' <summary>
    ''' infNFe is opened on the object returned for NFe. Its Id is "NFe" plus the access key as
    ''' given, with no length check.
    ''' </summary>
    Public Sub AdicionarCabecalho(construtor As ConstrutorXMLNFe, chaveAcesso As String) Implements IEstrategiaNFe.AdicionarCabecalho
        Dim nfe = construtor.AdicionarDeclaracao().AbrirTagComAtributos("NFe", New Dictionary(Of String, String) From {
                {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
            })

        nfe.AbrirTagComAtributos("infNFe", New Dictionary(Of String, String) From {
                {"Id", "NFe" & chaveAcesso},
                {"versao", Versao}
            })
    End Sub

    ''' <summary>
    ''' versao sits on the outer inutNFe tag. infInut carries only Id, with the "ID" prefix.
    ''' </summary>
    Public Sub AdicionarCabecalhoInutilizacao(construtor As ConstrutorXMLNFe, chaveInutilizacao As String) Implements IEstrategiaNFe.AdicionarCabecalhoInutilizacao
        Dim inutNFe = construtor.AdicionarDeclaracao().AbrirTagComAtributos("inutNFe", New Dictionary(Of String, String) From {
                {"versao", Versao},
                {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
            })
        inutNFe.AbrirTagComAtributos("infInut", New Dictionary(Of String, String) From {{"Id", "ID" & chaveInutilizacao}})
    End Sub

    ''' <summary>
    ''' In this strategy cancellation is a cancNFe message with infCanc, whereas the 3.10 and 4.00
    ''' strategies write an envEvento envelope.
    ''' </summary>
    Public Sub AdicionarCabecalhoCancelamento(construtor As ConstrutorXMLNFe, chave As String) Implements IEstrategiaNFe.AdicionarCabecalhoCancelamento
        ' NOTA: Usa a versão específica da estratégia (2.00 ou 2.10).
        Dim cancNFe = construtor.AdicionarDeclaracao().AbrirTagComAtributos("cancNFe", New Dictionary(Of String, String) From {
                {"versao", Versao},  ' Versão específica da estratégia (2.00 ou 2.10)
                {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
            })
        cancNFe.AbrirTagComAtributos("infCanc", New Dictionary(Of String, String) From {{"Id", "ID" & chave}})
    End Sub

    ''' <summary>
    ''' Only this strategy declares the xmlns:xsi and xmlns:xsd prefixes on consSitNFe.
    ''' </summary>
    Public Sub AdicionarCabecalhoConsulta(construtor As ConstrutorXMLNFe) Implements IEstrategiaNFe.AdicionarCabecalhoConsulta
        construtor.AdicionarDeclaracao().AbrirTagComAtributos("consSitNFe", New Dictionary(Of String, String) From {
                {"xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance"},
                {"xmlns:xsd", "http://www.w3.org/2001/XMLSchema"},
                {"versao", Versao},
                {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
            })
    End Sub

    ''' <summary>
    ''' The event envelope is fixed at versao 1.00. Right pads the lot with zeros to 15 characters:
    ''' "42" gives "000000000000042", and a lot longer than 15 keeps only its last 15.
    ''' </summary>
    Public Sub AdicionarCabecalhoCartaCorrecao(construtor As ConstrutorXMLNFe, lote As String) Implements IEstrategiaNFe.AdicionarCabecalhoCartaCorrecao
        construtor.AdicionarDeclaracao().AbrirTagComAtributos("envEvento", New Dictionary(Of String, String) From {
                          {"xmlns", "http://www.portalfiscal.inf.br/nfe"},
                          {"versao", "1.00"}
                       }).AdicionarElemento("idLote", Right("000000000000000" & lote, 15))
    End Sub

    ''' <summary>
    ''' Neither FCP nor IBS/CBS is reported for these layouts; only the 4.00 strategy returns True.
    ''' </summary>
    Public Function SuportaFCP() As Boolean Implements IEstrategiaNFe.SuportaFCP
        Return False
    End Function

    Public Function SuportaIBSCBS() As Boolean Implements IEstrategiaNFe.SuportaIBSCBS
        Return False
    End Function

    ''' <summary>
    ''' The date is written as given, without conversion. With comFuso the offset is -02:00 when
    ''' UtilNFe.HorariodeVerao() is True and -03:00 otherwise, so ...T10:30:00 becomes
    ''' ...T10:30:00-03:00.
    ''' </summary>
    Public Function FormatarDataHora(data As Date, comFuso As Boolean) As String Implements IEstrategiaNFe.FormatarDataHora
        If comFuso Then
            Dim fuso As String = If(UtilNFe.HorariodeVerao(), "-02:00", "-03:00")
            Return data.ToString("yyyy-MM-ddTHH:mm:ss") & fuso
        Else
            Return data.ToString("yyyy-MM-ddTHH:mm:ss")
        End If
    End Function
End Class
