''' <summary>Resultado agregado da correção de CESTs em produtos.</summary>
Public Class ResultadoCorrecaoCest
    Public Property Conferidos As Integer
    Public Property Trocados As Integer
    Public Property Limpos As Integer
    Public Property Ambiguos As Integer
    ''' <summary>
    ''' The list reference cannot be replaced, but callers can still add items to it.
    ''' </summary>
    Public ReadOnly Property Exemplos As New List(Of String)

    ''' <summary>
    ''' Recomputed on each read, e.g. Trocados 3 and Limpos 2 give 5. Conferidos and Ambiguos are
    ''' not counted.
    ''' </summary>
    Public ReadOnly Property Alterados As Integer
        Get
            Return Trocados + Limpos
        End Get
    End Property
End Class
