''' <summary>
''' Situação da resposta de uma UF à consulta de cadastro (CadConsultaCadastro4).
''' </summary>
Public Enum StatusConsultaUF
    Encontrado
    NaoCadastrado
    SemServico
    Erro
End Enum

''' <summary>
''' O que uma UF respondeu à consulta de cadastro de um CNPJ: o status, o cStat/xMotivo da SEFAZ
''' e as inscrições encontradas.
''' </summary>
Public Class ResultadoConsultaUF
    Public Property UF As String
    Public Property Status As StatusConsultaUF
    Public Property cStat As String
    Public Property xMotivo As String
    Public Property Inscricoes As New List(Of InscricaoSefaz)
End Class

''' <summary>
''' Uma inscrição (infCad) da resposta da consulta de cadastro.
''' </summary>
Public Class InscricaoSefaz
    Public Property IE As String
    Public Property CNPJ As String
    Public Property UF As String
    Public Property cSit As String
    Public Property indCredNFe As String
    Public Property xNome As String
    Public Property xFant As String
    Public Property xRegApur As String
    Public Property CNAE As String
    Public Property dIniAtiv As String
    Public Property dUltSit As String
    Public Property IEAtual As String
    Public Property Endereco As EnderecoCadastroSefaz
End Class

''' <summary>
''' O endereço (ender) de uma inscrição da consulta de cadastro.
''' </summary>
Public Class EnderecoCadastroSefaz
    Public Property xLgr As String
    Public Property nro As String
    Public Property xCpl As String
    Public Property xBairro As String
    Public Property cMun As String
    Public Property xMun As String
    Public Property CEP As String
End Class

''' <summary>
''' Uma UF na consulta de cadastro: a sigla, o código, a URL do serviço (vazia: a UF não
''' oferece o serviço) e se o nfeDadosMsg vai dentro do elemento consultaCadastro.
''' </summary>
Public Class UFConsultaCadastro
    Public ReadOnly Property Sigla As String
    Public ReadOnly Property CodigoUF As String
    Public ReadOnly Property Url As String
    Public ReadOnly Property CorpoComInvolucro As Boolean

    Public Sub New(sigla As String, codigoUF As String, url As String, corpoComInvolucro As Boolean)
        Me.Sigla = sigla
        Me.CodigoUF = codigoUF
        Me.Url = url
        Me.CorpoComInvolucro = corpoComInvolucro
    End Sub

    Public ReadOnly Property TemServico As Boolean
        Get
            Return Not String.IsNullOrEmpty(Url)
        End Get
    End Property
End Class

''' <summary>
''' O retorno da consulta de cadastro do contribuinte feita pelo MDF-e (infCons).
''' </summary>
Public Class DadosContribuinte
    Public Property verAplic As String
    Public Property cStat As String
    Public Property xMotivo As String
    Public Property UF As String
    Public Property CNPJ As String
    Public Property dhCons As String
    Public Property cUF As String
    Public Property Cadastros As List(Of Cadastro)
End Class

''' <summary>
''' Uma inscrição (infCad) de <see cref="DadosContribuinte"/>.
''' </summary>
Public Class Cadastro
    Public Property IE As String
    Public Property CNPJ As String
    Public Property UF As String
    Public Property cSit As String
    Public Property indCredNFe As String
    Public Property indCredCTe As String
    Public Property xNome As String
    Public Property xRegApur As String
    Public Property CNAE As String
    Public Property dIniAtiv As String
    Public Property dUltSit As String
    Public Property IEAtual As String
    Public Property Ender As Endereco
End Class

''' <summary>
''' O endereço (ender) de um <see cref="Cadastro"/>.
''' </summary>
Public Class Endereco
    Public Property xLgr As String
    Public Property nro As String
    Public Property xCpl As String
    Public Property xBairro As String
    Public Property cMun As String
    Public Property xMun As String
    Public Property CEP As String
End Class
