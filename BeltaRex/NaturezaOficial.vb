''' <summary>
''' Holds one set of fiscal codes as plain settable properties, each string starting as an empty
''' string rather than Nothing. Familia is computed on every read from the three CFOP properties, so
''' it follows their current values and cannot be set.
''' </summary>
Public Class NaturezaOficial

    Public Property Id As Integer
    Public Property Tipo As String = ""
    Public Property NomeNfe As String = ""
    Public Property DescricaoOficial As String = ""
    Public Property Grupo As String = ""
    Public Property CfopDentro As String = ""
    Public Property CfopFora As String = ""
    Public Property CfopExterior As String = ""
    Public Property Devolucao As Boolean
    Public Property CstIcmsNormal As String = ""
    Public Property CsosnSimples As String = ""
    Public Property CstPisCofins As String = ""
    Public Property CstIpi As String = ""
    Public Property OrigemSugestao As String = ""

    ''' <summary>
    ''' The codes always keep the order CfopDentro, CfopFora, CfopExterior.
    ''' </summary>
    Public ReadOnly Property Familia As String
        Get
            ' Skips only empty or Nothing codes. For example, "5102", "" and "7102" give "5102 /
            ' 7102", and three empty codes give "".
            Return String.Join(" / ",
                {CfopDentro, CfopFora, CfopExterior}.
                Where(Function(c) Not String.IsNullOrEmpty(c)))
        End Get
    End Property

End Class
