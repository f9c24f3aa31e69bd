Namespace Percistencia
''' <summary>
''' Classe NFSe_ConvenioResponse contendo parâmetros do convênio municipal e mensagens.
''' </summary>
''' <remarks>
''' Namespace: BeltaRex.Percistencia
''' </remarks>
Public Class NFSe_ConvenioResponse
    ''' <summary>
    ''' Stays Nothing until assigned; check it before reading the flags.
    ''' </summary>
    Public Property parametrosConvenio As NFSe_ConvenioMunicipal
    Public Property mensagem As String

End Class
''' <summary>
''' Renaming any of these members changes the public names callers bind to.
''' </summary>
Public Class NFSe_ConvenioMunicipal
    Public Property aderenteAmbienteNacional As Boolean
    Public Property aderenteEmissorNacional As Boolean
    Public Property situacaoEmissaoPadraoContribuintesRFB As Integer
    Public Property aderenteMAN As Boolean
    Public Property permiteAproveitametoDeCreditos As Boolean

End Class
End Namespace
