Imports BeltaRex

''' <summary>
''' Repositório de verdade: repassa as chamadas para o AdoNcmCest do BeltaRex.
''' </summary>
Public Class RepositorioNcmBanco
    Implements IRepositorioNcm

    ''' <summary>
    ''' One DAO per repository instance, shared by both calls.
    ''' </summary>
    Private ReadOnly _dao As New AdoNcmCest("")

    Public Function NcmsDosProdutos() As List(Of String) _
        Implements IRepositorioNcm.NcmsDosProdutos
        Return _dao.NcmsDosProdutos()
    End Function

    ''' <summary>
    ''' Returns how many rows were written, and erro carries the DAO's reason. The updater
    ''' treats 0 as "table not changed".
    ''' </summary>
    Public Function GravarLote(linhas As List(Of LinhaNcm), ByRef erro As String) As Integer _
        Implements IRepositorioNcm.GravarLote
        Return _dao.AtualizarNcms(linhas, erro)
    End Function

End Class
