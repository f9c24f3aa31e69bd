' Writes the opening XML of each NF-e message type for layout 3.10, and formats date-times for it.
' The invoice, voiding and status-query headers take their versao from Versao, which is fixed at
' "3.10". The cancellation and correction-letter headers write an envEvento envelope at versao
' 1.00 instead.
Imports BeltaRex

''' <summary>
''' Implementação da estratégia NFe versão 3.10.
''' </summary>
Public Class EstrategiaNFe310
    Implements IEstrategiaNFe

    Public ReadOnly Property Versao As String Implements IEstrategiaNFe.Versao
        Get
            Return "3.10"
        End Get
    End Property

    ''' <summary>
    ''' Id is "NFe" followed by the access key unchanged. infNFe is opened on the object returned
    ''' for the NFe tag.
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
    ''' The voiding key gets the "ID" prefix. versao is placed on inutNFe, not on infInut.
    ''' </summary>
    Public Sub AdicionarCabecalhoInutilizacao(construtor As ConstrutorXMLNFe, chaveInutilizacao As String) Implements IEstrategiaNFe.AdicionarCabecalhoInutilizacao
        Dim inutNFe = construtor.AdicionarDeclaracao().AbrirTagComAtributos("inutNFe", New Dictionary(Of String, String) From {
                {"versao", Versao},
                {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
            })
        inutNFe.AbrirTagComAtributos("infInut", New Dictionary(Of String, String) From {{"Id", "ID" & chaveInutilizacao}})
    End Sub

    ''' <summary>
    ''' Cancellation is written as an event envelope with idLote always "000000000000001", in place
    ''' of the cancNFe/infCanc pair of the 2.00 strategy.
    ''' </summary>
    Public Sub AdicionarCabecalhoCancelamento(construtor As ConstrutorXMLNFe, chave As String) Implements IEstrategiaNFe.AdicionarCabecalhoCancelamento
        ' NOTA: Usa versão 1.00 (não segue padrão da estratégia 3.10).
        construtor.AdicionarDeclaracao().AbrirTagComAtributos("envEvento", New Dictionary(Of String, String) From {
                          {"versao", "1.00"},  ' Versão fixa 1.00, não segue a versão da estratégia
                          {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
                       }).AdicionarElemento("idLote", "000000000000001")
    End Sub

    ''' <summary>
    ''' Carries only versao and the NF-e namespace, without the xsi and xsd declarations the 2.00
    ''' strategy adds.
    ''' </summary>
    Public Sub AdicionarCabecalhoConsulta(construtor As ConstrutorXMLNFe) Implements IEstrategiaNFe.AdicionarCabecalhoConsulta
        construtor.AdicionarDeclaracao().AbrirTagComAtributos("consSitNFe", New Dictionary(Of String, String) From {
            {"versao", Versao},
            {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
        })
    End Sub

    ''' <summary>
    ''' Right zero-pads the lot on the left to 15 characters: "7" becomes "000000000000007", and a
    ''' longer lot is cut to its last 15 characters.
    ''' </summary>
    Public Sub AdicionarCabecalhoCartaCorrecao(construtor As ConstrutorXMLNFe, lote As String) Implements IEstrategiaNFe.AdicionarCabecalhoCartaCorrecao
        construtor.AdicionarDeclaracao().AbrirTagComAtributos("envEvento", New Dictionary(Of String, String) From {
                          {"versao", "1.00"},
                          {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
                       }).AdicionarElemento("idLote", Right("000000000000000" & lote, 15))
    End Sub

    ''' <summary>
    ''' 3.10 reports neither FCP nor IBS/CBS support; only 4.00 returns True.
    ''' </summary>
    Public Function SuportaFCP() As Boolean Implements IEstrategiaNFe.SuportaFCP
        Return False
    End Function

    Public Function SuportaIBSCBS() As Boolean Implements IEstrategiaNFe.SuportaIBSCBS
        Return False
    End Function

    ''' <summary>
    ''' With comFuso, UtilNFe.HorariodeVerao() picks the offset: True gives -02:00 and False gives
    ''' -03:00. The date itself is not converted; only the suffix changes.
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
