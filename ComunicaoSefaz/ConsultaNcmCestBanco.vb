''' <summary>
''' Consulta de NCM/CEST via <see cref="BeltaRex.AdoNcmCest"/>,
''' com cache em memória por instância (uma emissão valida os mesmos NCM/CEST em
''' várias linhas e vários itens).
''' </summary>
Public Class ConsultaNcmCestBanco
    Implements IConsultaNcmCest

    Private ReadOnly _dao As BeltaRex.AdoNcmCest
    ''' <summary>
    ''' Caches the answer for each exact NCM string, false included, so an NCM missing from the
    ''' database is queried only once per instance; keys are not normalized, so differently
    ''' formatted strings get separate entries.
    ''' </summary>
    Private ReadOnly _existe As New Dictionary(Of String, Boolean)()
    ''' <summary>
    ''' An empty result (Nothing) is cached as well, because TryGetValue tells a stored Nothing
    ''' apart from an absent key.
    ''' </summary>
    Private ReadOnly _vigencia As New Dictionary(Of String, Date?)()
    Private ReadOnly _cests As New Dictionary(Of String, List(Of String))()

    Public Sub New()
        Me.New(New BeltaRex.AdoNcmCest(""))
    End Sub

    Public Sub New(ByVal dao As BeltaRex.AdoNcmCest)
        _dao = dao
    End Sub

    Public Function ExisteNcm(ByVal ncm As String) As Boolean Implements IConsultaNcmCest.ExisteNcm
        Dim jaTem As Boolean
        If _existe.TryGetValue(ncm, jaTem) Then Return jaTem
        jaTem = _dao.ExisteNcm(ncm)
        _existe(ncm) = jaTem
        Return jaTem
    End Function

    Public Function VigenciaFimNcm(ByVal ncm As String) As Date? Implements IConsultaNcmCest.VigenciaFimNcm
        Dim achou As Date?
        If _vigencia.TryGetValue(ncm, achou) Then Return achou
        achou = _dao.VigenciaFimNcm(ncm)
        _vigencia(ncm) = achou
        Return achou
    End Function

    Public Function CestsDoNcm(ByVal ncm As String) As List(Of String) Implements IConsultaNcmCest.CestsDoNcm
        Dim achados As List(Of String) = Nothing
        ' Returns the same cached list object on every call, so a caller that changes it changes
        ' later results.
        If _cests.TryGetValue(ncm, achados) Then Return achados
        achados = _dao.CestsDoNcm(ncm)
        _cests(ncm) = achados
        Return achados
    End Function

End Class
