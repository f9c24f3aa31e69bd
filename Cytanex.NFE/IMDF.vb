''' <summary>
''' MDF-e records (MDFFenravan, MDFFenravan_Refatorado).
''' </summary>
Public Interface IMDF

    Property NomeProjeto As String

    Sub InciciaAcessoBase()

    ''' <summary>
    ''' IDGerado is ByRef, so the implementation can hand back the new id. The key, protocol and
    ''' status writes below all take that id.
    ''' </summary>
    Function GravaMDF(ByVal MDF As MDF, ByVal ListaDAdos As List(Of MDFDados), ByRef IDGerado As Integer) As Boolean

    Function GravaChaveAcesso(ByVal ID_MDF As Integer, ByVal Chave As String) As Boolean

    Function GravaProtocoloAutorizacao(ByVal ID_MDF As Integer, ByVal Protocolo As String) As Boolean

    Function GravaStatus(ByVal ID_MDF As Integer, ByVal Status As String) As Boolean

    ''' <summary>
    ''' IDNota is required; key, issue dates and client are optional strings defaulting to "".
    ''' </summary>
    Function Lista(ByVal IDNota As Integer, Optional ByVal Chave As String = "", Optional ByVal EmissaoI As String = "", Optional ByVal EmissaoF As String = "", Optional ByVal Cliente As String = "") As List(Of MDF)

    ''' <summary>
    ''' Both filters default to 0.
    ''' </summary>
    Function ListaDados(Optional ByVal ID As Integer = 0, Optional ByVal IDNota As Integer = 0) As List(Of MDFDados)

    ''' <summary>
    ''' The number is read as an Integer and written back through Grava_Numero_MDF by the caller.
    ''' </summary>
    Function Busca_Numero_MDF() As Integer

    Function Grava_Numero_MDF(ByVal Numero As Integer) As Boolean

End Interface
