''' <summary>
''' Carriers (TransportadoraFenravan, TransportadoraDapper).
''' </summary>
Public Interface ITransportadora

    Sub InciciaAcessoBase()

    ''' <summary>
    ''' Codigo is required; Cnpj is optional and defaults to "".
    ''' </summary>
    Function Pesquisa(ByVal Codigo As Long, Optional ByVal Cnpj As String = "") As List(Of Transportadora)

    ''' <summary>
    ''' Incluir and Alterar take a single Transportadora despite the parameter name.
    ''' </summary>
    Function Incluir(ByVal Lista As Transportadora) As Boolean

    Function Alterar(ByVal Lista As Transportadora) As Boolean

End Interface
