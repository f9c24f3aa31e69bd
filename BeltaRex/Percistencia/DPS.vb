Imports System.Xml.Serialization

Namespace Percistencia

''' <summary>
''' XmlSerializer does not need this attribute. It only affects runtime binary serialization.
''' </summary>
<Serializable()>
<XmlRoot("DPS", Namespace:="http://www.sped.fazenda.gov.br/nfse")>
Public Class DPS

    ''' <summary>
    ''' The initializer writes "1.01" unless the caller changes it. Deserializing replaces it with
    ''' the file's value.
    ''' </summary>
    <XmlAttribute("versao")>
    Public Property Versao As String = "1.01"

    ''' <summary>
    ''' The namespace is given again here so that infDPS is qualified the same way as the root
    ''' element.
    ''' </summary>
    <XmlElement("infDPS", Namespace:="http://www.sped.fazenda.gov.br/nfse")>
    Public Property InfDPS As InfDPS

End Class

'Dados da NFS-e
<Serializable>
<XmlType(Namespace:="http://www.sped.fazenda.gov.br/nfse")>
Public Class InfDPS

    ''' <summary>
    ''' Written as an attribute of infDPS. When Nothing, the attribute is left out.
    ''' </summary>
    <XmlAttribute("Id")>
    Public Property Id As String

    ''' <summary>
    ''' 1-Produção 2-homologação
    ''' </summary>
    <XmlElement(Order:=1)>
    Public Property tpAmb As Integer

    ''' <summary>
    ''' A plain string that is written exactly as assigned, so the caller is responsible for the
    ''' date and time format.
    ''' </summary>
    <XmlElement(Order:=2)>
    Public Property dhEmi As String

    ''' <summary>
    ''' 1.00
    ''' </summary>
    <XmlElement(Order:=3)>
    Public Property verAplic As String

    ''' <summary>
    ''' Serie
    ''' </summary>
    <XmlElement(Order:=4)>
    Public Property serie As String

    ''' <summary>
    ''' Numero sequencial
    ''' </summary>
    <XmlElement(Order:=5)>
    Public Property nDPS As String

    ''' <summary>
    ''' Ano e mês da emissão da NFS-e 202207
    ''' </summary>
    <XmlElement(Order:=6)>
    Public Property dCompet As String

    ''' <summary>
    ''' Integer properties are value types and are always written. An unset code goes out as 0
    ''' rather than being left out.
    ''' </summary>
    <XmlElement(Order:=7)>
    Public Property tpEmit As Integer

    <XmlElement(Order:=8)>
    Public Property cLocEmi As String

    ''' <summary>
    ''' Identificação da NFS-e
    ''' </summary>
    <XmlElement(Order:=9)>
    Public Property IdentificacaoDPS As DPSIdentificacao

    ''' <summary>
    ''' Prestador do Servico
    ''' </summary>
    <XmlElement(Order:=10)>
    Public Property prest As DPSPrestador

    ''' <summary>
    ''' Tomador do serviço
    ''' </summary>
    <XmlElement(Order:=11)>
    Public Property toma As DPSTomador

    ''' <summary>
    ''' Dados dos serviços
    ''' </summary>
    <XmlElement(Order:=12)>
    Public Property serv As DPSServico

    ''' <summary>
    ''' Valores de serviço
    ''' </summary>
    <XmlElement(Order:=13)>
    Public Property valores As DPSValores
End Class

'Identificação da RPS
<Serializable>
Public Class DPSIdentificacao

    ''' <summary>
    ''' Série da RPS
    ''' </summary>
    <XmlElement(Order:=1)>
    Public Property Serie As String

    ''' <summary>
    ''' Número da RPS
    ''' </summary>
    <XmlElement(Order:=2)>
    Public Property Numero As String

    ''' <summary>
    ''' 1- RPS
    ''' </summary>
    <XmlElement(Order:=3)>
    Public Property Tipo As Integer

    ''' <summary>
    ''' Código do Municipio
    ''' </summary>
    <XmlElement(Order:=4)>
    Public Property MunicipioPrestacao As String

End Class

'Prestador do serviço
<Serializable>
Public Class DPSPrestador
    ''' <summary>
    ''' CNPJ do prestador sem pontuação
    ''' </summary>
    <XmlElement(Order:=1)>
    Public Property CNPJ As String

    ''' <summary>
    ''' Telefone. Formato: DDD seguido do número, sem pontuação
    ''' </summary>
    <XmlElement(Order:=2)>
    Public Property fone As String

    ''' <summary>
    '''e-mail 
    ''' </summary>
    <XmlElement(Order:=3)>
    Public Property email As String

    <XmlElement(Order:=4)>
    Public Property regTrib As DPSRegimeTribPrestador
End Class

<Serializable>
Public Class DPSRegimeTribPrestador

    <XmlElement(Order:=1)>
    Public Property opSimpNac As String

    <XmlElement(Order:=2)>
    Public Property regApTribSN As String

    <XmlElement(Order:=3)>
    Public Property regEspTrib As String

End Class

<Serializable>
Public Class DPEnderecoPrestador

    ''' <summary>
    ''' The empty parentheses are just an empty parameter list. This property holds a single object,
    ''' not an array.
    ''' </summary>
    <XmlElement(Order:=1)>
    Public Property endNac() As DPEnderecoNacPrestador

    ''' <summary>
    ''' Logradouro 
    ''' </summary>
    <XmlElement(Order:=2)>
    Public Property xLgr As String

    ''' <summary>
    ''' Número
    ''' </summary>
    <XmlElement(Order:=3)>
    Public Property nro As String

    ''' <summary>
    '''  Complemento
    ''' </summary>
    <XmlElement(Order:=4)>
    Public Property xCpl As String

    ''' <summary>
    ''' Bairro
    ''' </summary>
    <XmlElement(Order:=5)>
    Public Property xBairro As String

    ''' <summary>
    ''' Nome da Cidade - www.ibge.gov.br
    ''' </summary>
    <XmlElement(Order:=6)>
    Public Property xMun As String

    ''' <summary>
    ''' Unidade da Federação
    ''' </summary>
    <XmlElement(Order:=7)>
    Public Property UF As String

End Class

<Serializable>
Public Class DPEnderecoNacPrestador

    <XmlElement(Order:=1)>
    Public Property cMun As String

    <XmlElement(Order:=2)>
    Public Property CEP As String

End Class

'Tomador do serviço

<Serializable>
Public Class DPSTomador

    <XmlElement(Order:=1)>
    Public Property CPF As String

    <XmlElement(Order:=2)>
    Public Property xNome As String

    ''' <summary>
    ''' The customer address reuses the issuer address type, written under the element name "end".
    ''' </summary>
    <XmlElement("end", Order:=3)>
    Public Property Endereco As DPEnderecoPrestador

    <XmlElement(Order:=4)>
    Public Property fone As String

    <XmlElement(Order:=5)>
    Public Property email As String


End Class

<Serializable>
Public Class DPSServico

    <XmlElement(Order:=1)>
    Public Property locPrest As DPServicoLocal

    <XmlElement(Order:=2)>
    Public Property cServ As DPServicoItens

    ''' <summary>
    ''' A Nothing object property is left out of the XML. Leaving obra, toma or any other reference
    ''' unset drops that whole group.
    ''' </summary>
    <XmlElement(Order:=3)>
    Public Property obra As DPServicoObra

End Class

<Serializable>
Public Class DPServicoLocal

    ''' <summary>
    ''' This is the only member without an Order. XmlSerializer requires that either all or none of
    ''' a class's elements carry Order, so any member added here also needs Order on every member,
    ''' or creating the serializer throws.
    ''' </summary>
    Public Property cLocPrestacao As String

End Class

<Serializable>
Public Class DPServicoItens

    <XmlElement(Order:=1)>
    Public Property cTribNac As String

    <XmlElement(Order:=2)>
    Public Property xDescServ As String

    <XmlElement(Order:=3)>
    Public Property cNBS As String

End Class

<Serializable>
Public Class DPServicoObra

    ''' <summary>
    ''' Same rule as cLocPrestacao: a second member needs Order set on both.
    ''' </summary>
    Public Property cObra As String

End Class

<Serializable>
Public Class DPSValores

    <XmlElement(Order:=1)>
    Public Property vServPrest As DPSValorServico

    <XmlElement(Order:=2)>
    Public Property trib As DPSTributos

End Class

<Serializable>
Public Class DPSValorServico

    ''' <summary>
    ''' Decimal values are written culture-invariant with a dot and keep their scale, so 150.5D
    ''' gives "150.5" and 150.50D gives "150.50". Round to the layout's decimals before assigning.
    ''' </summary>
    <XmlElement(Order:=1)>
    Public Property vServ() As Decimal

End Class

<Serializable>
Public Class DPSValorServicoDescontos

    <XmlElement(Order:=1)>
    Public Property vDescCond() As Decimal

End Class

<Serializable>
Public Class DPSTributos

    <XmlElement(Order:=1)>
    Public Property tribMun As DPSTributosMunicipal

    <XmlElement(Order:=2)>
    Public Property tribFed As DPSTributosFederal


    <XmlElement(Order:=3)>
    Public Property totTrib As DPSTributosTotais


End Class

<Serializable>
Public Class DPSTributosMunicipal

    ''' <summary>
    ''' 1-Operação tributável; 
    ''' 2-Imunidade
    ''' 3-Exportação de serviço
    ''' 4-Não incidência 
    ''' </summary>
    <XmlElement(Order:=1)>
    Public Property tribISSQN As Integer

    ''' <summary>
    ''' 1-Não retido; 
    ''' 2-Retido pelo tomador
    ''' 3-Retido pelo intermediário
    ''' </summary>
    <XmlElement(Order:=2)>
    Public Property tpRetISSQN As Integer


End Class

''' <summary>
''' vRetCP is a Decimal, so it is always emitted, as 0 when no contribution is withheld.
''' </summary>
<Serializable>
Public Class DPSTributosFederal

    ''' <summary>
    ''' Valor retido de CP
    ''' </summary>
    <XmlElement(Order:=1)>
    Public Property vRetCP As Decimal

End Class

<Serializable>
Public Class DPSTributosTotais

    <XmlElement(Order:=1)>
    Public Property vTotTrib As DPSTributosValorTotal

End Class

<Serializable>
Public Class DPSTributosValorTotal


    <XmlElement(Order:=1)>
    Public Property vTotTribFed() As Decimal

    <XmlElement(Order:=2)>
    Public Property vTotTribEst() As Decimal

    <XmlElement(Order:=3)>
    Public Property vTotTribMun() As Decimal

End Class
End Namespace

Namespace Percistencia
''' <summary>
''' Dados do produto padrão para NFSe nacional
''' </summary>
Public Class Produto_NFSe

    Public Property CodProduto As Int32

    ''' <summary>
    '''  SERVICO DE INSTALACAO...
    ''' </summary>
    Public Property Descricao As String

    ''' <summary>
    '''  14.08.01    cTribNac
    ''' </summary>
    Public Property cTribNac As String

    ''' <summary>
    '''Conserto, restauração, manutenção e conservação      xTribNac
    ''' </summary>
    Public Property xTribNac As String

    ''' <summary>
    ''' 1.1469          cNBS
    ''' </summary>
    Public Property cNBS As String

    ''' <summary>
    '''  Serviços de instalação, montagem ou reparação de produtos... xNBS
    ''' </summary>
    Public Property xNBS As String

    ''' <summary>
    ''' Valor do servico
    ''' </summary>
    Public Property Valor As Decimal

    ''' <summary>
    ''' aliqMun
    ''' </summary>
    Public Property AliqMun As Decimal

    ''' <summary>
    ''' CST IVA
    ''' </summary>
    Public Property CST_IBS_CBS As String

    Public Property cCLASS_TRIB As String

End Class
End Namespace
