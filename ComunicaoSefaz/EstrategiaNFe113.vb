' ===================================================================
' Namespace: ComunicaoSefaz
' Pasta: Código
' Arquivo: EstrategiaNFe113.vb
' Descrição: Estratégia para geração de NFe versão 1.13
' Caminho: Código/EstrategiaNFe113.vb
' ===================================================================
Imports BeltaRex

''' <summary>
''' Supplies the layout 1.13 rules to the XML builders: it opens the root elements of the invoice,
''' inutilization, cancellation and status-query documents on a ConstrutorXMLNFe, answers which tax
''' groups this layout lacks, and formats timestamps. Each header method starts a new declaration on
''' the builder and leaves its tags open, so the caller appends the body and then closes them
''' innermost first. Every versao attribute is taken from Versao.
''' </summary>
Public Class EstrategiaNFe113
    Implements IEstrategiaNFe

    Public ReadOnly Property Versao As String Implements IEstrategiaNFe.Versao
        Get
            ' This value is written into the versao attribute of every header below, so changing
            ' it changes all four documents at once.
            Return "1.13"
        End Get
    End Property

#Region "Geração de Cabeçalho"

    Public Sub AdicionarCabecalho(construtor As ConstrutorXMLNFe, chaveAcesso As String) Implements IEstrategiaNFe.AdicionarCabecalho
        Dim declaracao = construtor.AdicionarDeclaracao()
        ' NFe and infNFe stay open here. For a 44-digit access key the Id becomes "NFe" followed
        ' by those digits, 47 characters in all.
        declaracao.AbrirTag("NFe").AbrirTagComAtributos("infNFe", New Dictionary(Of String, String) From {
            {"versao", Me.Versao},
            {"Id", $"NFe{chaveAcesso}"}
        })
    End Sub

    Public Sub AdicionarCabecalhoInutilizacao(construtor As ConstrutorXMLNFe, chaveInutilizacao As String) Implements IEstrategiaNFe.AdicionarCabecalhoInutilizacao
        Dim declaracao = construtor.AdicionarDeclaracao()
        ' The Id takes the prefix "ID" instead of "NFe", and the namespaces are declared on
        ' inutNFe itself rather than on an outer element.
        declaracao.AbrirTagComAtributos("inutNFe", New Dictionary(Of String, String) From {
            {"xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance"},
            {"xmlns:xsd", "http://www.w3.org/2001/XMLSchema"},
            {"versao", Me.Versao},
            {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
        }).AbrirTagComAtributos("infInut", New Dictionary(Of String, String) From {
            {"Id", $"ID{chaveInutilizacao}"}
        })
    End Sub

    Public Sub AdicionarCabecalhoCancelamento(construtor As ConstrutorXMLNFe, chave As String) Implements IEstrategiaNFe.AdicionarCabecalhoCancelamento
        Dim declaracao = construtor.AdicionarDeclaracao()
        declaracao.AbrirTagComAtributos("cancNFe", New Dictionary(Of String, String) From {
            {"xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance"},
            {"xmlns:xsd", "http://www.w3.org/2001/XMLSchema"},
            {"versao", Me.Versao},
            {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
        }).AbrirTagComAtributos("infCanc", New Dictionary(Of String, String) From {
            {"Id", $"ID{chave}"}
        })
    End Sub

    Public Sub AdicionarCabecalhoConsulta(construtor As ConstrutorXMLNFe) Implements IEstrategiaNFe.AdicionarCabecalhoConsulta
        Dim declaracao = construtor.AdicionarDeclaracao()
        ' Only consSitNFe is opened here, with no inner element carrying an Id, so the caller adds
        ' the query fields directly beneath it.
        declaracao.AbrirTagComAtributos("consSitNFe", New Dictionary(Of String, String) From {
            {"xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance"},
            {"xmlns:xsd", "http://www.w3.org/2001/XMLSchema"},
            {"versao", Me.Versao},
            {"xmlns", "http://www.portalfiscal.inf.br/nfe"}
        })
    End Sub

    Public Sub AdicionarCabecalhoCartaCorrecao(construtor As ConstrutorXMLNFe, lote As String) Implements IEstrategiaNFe.AdicionarCabecalhoCartaCorrecao
        ' NFe 1.13 não tem carta de correção
        Throw New NotSupportedException("NFe 1.13 não suporta carta de correção")
    End Sub

#End Region

#Region "Validações de Recursos"

    ''' <summary>
    ''' Both capability checks return False unconditionally for layout 1.13.
    ''' </summary>
    Public Function SuportaFCP() As Boolean Implements IEstrategiaNFe.SuportaFCP
        Return False
    End Function

    Public Function SuportaIBSCBS() As Boolean Implements IEstrategiaNFe.SuportaIBSCBS
        Return False
    End Function

#End Region

#Region "Formatação"

    Public Function FormatarDataHora(data As Date, comFuso As Boolean) As String Implements IEstrategiaNFe.FormatarDataHora
        If comFuso Then
            ' The offset depends only on UtilNFe.HorariodeVerao(), not on the date being
            ' formatted. A time of 14:30:00 becomes ...T14:30:00-02:00 when that check is True and
            ' ...T14:30:00-03:00 otherwise.
            Dim fuso = If(UtilNFe.HorariodeVerao(), "-02:00", "-03:00")
            Return data.ToString("yyyy-MM-ddTHH:mm:ss") & fuso
        Else
            ' Without comFuso the same pattern is returned with no offset appended.
            Return data.ToString("yyyy-MM-ddTHH:mm:ss")
        End If
    End Function

#End Region

End Class
