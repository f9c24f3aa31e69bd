' Writes the opening XML of each NF-e message type for layout 4.00, and formats date-times for it.
' The message shapes match the 3.10 strategy. Invoice, voiding and status query use versao "4.00",
' while cancellation and correction letter use an envEvento envelope fixed at 1.00. It is the only
' strategy here whose SuportaFCP and SuportaIBSCBS return True.
Imports BeltaRex

''' <summary>
''' Implementação da estratégia NFe versão 4.00.
''' Suporta FCP e IBS/CBS (Split Payment).
''' </summary>
Public Class EstrategiaNFe400
    Implements IEstrategiaNFe

    Public ReadOnly Property Versao As String Implements IEstrategiaNFe.Versao
        Get
            Return "4.00"
        End Get
    End Property

    ''' <summary>
    ''' infNFe, with Id "NFe" plus the access key and versao 4.00, is opened on the object returned
    ''' for NFe.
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
    ''' The voiding key gets the "ID" prefix. versao goes on the outer inutNFe tag, and infInut
    ''' carries only Id.
    ''' </summary>
    Public Sub AdicionarCabecalhoInutilizacao(construtor As ConstrutorXMLNFe, chaveInutilizacao As String) Implements IEstrategiaNFe.AdicionarCabecalhoInutilizacao
        Dim inutNFe = construtor.AdicionarDeclaracao().AbrirTagComAtributos("inutNFe", New Dictionary(Of String, String) From {
            {"versao", Versao},
            {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
        })
        inutNFe.AbrirTagComAtributos("infInut", New Dictionary(Of String, String) From {{"Id", "ID" & chaveInutilizacao}})
    End Sub

    ''' <summary>
    ''' idLote is fixed at "000000000000001" here, while the correction letter pads a lot supplied
    ''' by the caller.
    ''' </summary>
    Public Sub AdicionarCabecalhoCancelamento(construtor As ConstrutorXMLNFe, chave As String) Implements IEstrategiaNFe.AdicionarCabecalhoCancelamento
        ' NOTA: Usa versão 1.00 (não segue padrão da estratégia 4.00).
        construtor.AdicionarDeclaracao().AbrirTagComAtributos("envEvento", New Dictionary(Of String, String) From {
            {"versao", "1.00"},  ' Versão fixa 1.00 para eventos (não segue padrão 4.00)
            {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
        }).AdicionarElemento("idLote", "000000000000001")
    End Sub

    ''' <summary>
    ''' As in 3.10, no xsi or xsd prefixes are declared; only the namespace and versao are written.
    ''' </summary>
    Public Sub AdicionarCabecalhoConsulta(construtor As ConstrutorXMLNFe) Implements IEstrategiaNFe.AdicionarCabecalhoConsulta
        construtor.AdicionarDeclaracao().AbrirTagComAtributos("consSitNFe", New Dictionary(Of String, String) From {
            {"xmlns", "http://www.portalfiscal.inf.br/nfe"},
            {"versao", Versao}
        })
    End Sub

    ''' <summary>
    ''' Right keeps the last 15 characters of the zero-padded lot: "123" becomes "000000000000123",
    ''' and a lot of 16 or more characters loses its leading ones.
    ''' </summary>
    Public Sub AdicionarCabecalhoCartaCorrecao(construtor As ConstrutorXMLNFe, lote As String) Implements IEstrategiaNFe.AdicionarCabecalhoCartaCorrecao
        construtor.AdicionarDeclaracao().AbrirTagComAtributos("envEvento", New Dictionary(Of String, String) From {
            {"xmlns", "http://www.portalfiscal.inf.br/nfe"},
            {"versao", "1.00"}
        }).AdicionarElemento("idLote", Right("000000000000000" & lote, 15))
    End Sub

    ''' <summary>
    ''' True only in this strategy; the 2.00 and 3.10 strategies return False for both flags.
    ''' </summary>
    Public Function SuportaFCP() As Boolean Implements IEstrategiaNFe.SuportaFCP
        Return True
    End Function

    Public Function SuportaIBSCBS() As Boolean Implements IEstrategiaNFe.SuportaIBSCBS
        Return True
    End Function

    ''' <summary>
    ''' Same rule as the older layouts: -02:00 when UtilNFe.HorariodeVerao() is True and -03:00
    ''' otherwise. Without comFuso the text has no offset, e.g. ...T08:05:00.
    ''' </summary>
    Public Function FormatarDataHora(data As Date, comFuso As Boolean) As String Implements IEstrategiaNFe.FormatarDataHora
        ' Para NFe, aceitar timezone ou não
        If comFuso Then
            Dim fuso As String = If(UtilNFe.HorariodeVerao(), "-02:00", "-03:00")
            Return data.ToString("yyyy-MM-ddTHH:mm:ss") & fuso
        Else
            Return data.ToString("yyyy-MM-ddTHH:mm:ss")
        End If
    End Function
End Class
