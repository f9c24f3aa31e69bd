''' <summary>
''' Resultado de uma leitura de arquivo do IBPT: as linhas que deram certo e as
''' que foram recusadas. O mesmo formato serve para a tabela do NCM e para o
''' arquivo de CEST: o que muda é o tipo das linhas.
''' </summary>
Public Class LeituraArquivo(Of T)

    Public ReadOnly Property Linhas As New List(Of T)()
    Public Property Erro As String = ""
    Public ReadOnly Property Recusadas As New List(Of String)()
    Public Property Versao As String = ""
    Public Property VigenciaInicio As Date?
    Public Property VigenciaFim As Date?

    ''' <summary>
    ''' Rejected lines alone do not clear Ok. A file with some bad lines and at least one good one
    ''' still reads as Ok.
    ''' </summary>
    Public ReadOnly Property Ok As Boolean
        Get
            Return Erro.Length = 0 AndAlso Linhas.Count > 0
        End Get
    End Property

End Class
