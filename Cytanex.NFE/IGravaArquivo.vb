''' <summary>
''' Record of the XML files written to disk (GravaArquivo, GravaArquivoDapper).
''' </summary>
Public Interface IGravaArquivo

    ''' <summary>
    ''' Same first four arguments as Salva_Registro. This one returns a String, and Salva_Registro a
    ''' Boolean plus an evento argument.
    ''' </summary>
    Function Grava_Em_Disco(ByVal NF As String, ByVal Tipo As Integer, ByVal Data As String, ByVal LocalArquivo As String) As String

    Function Salva_Registro(ByVal NF As String, ByVal Tipo As Integer, ByVal Data As String, ByVal LocalArquivo As String, ByVal evento As Integer) As Boolean

    ''' <summary>
    ''' Filters by note, type, evento and a date range passed as strings.
    ''' </summary>
    Function Lista(ByVal NF As String, ByVal Tipo As Integer, ByVal evento As Integer, ByVal DataI As String, ByVal DataF As String) As List(Of Grava_Arquivo)

    ''' <summary>
    ''' Deletes by note and type only, without evento.
    ''' </summary>
    Function Exclui(ByVal NF As String, ByVal Tipo As Integer) As Boolean

End Interface
