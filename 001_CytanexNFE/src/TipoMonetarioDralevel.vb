''' <summary>
''' Implements ITipoMonetario without reading any table.
''' </summary>
Public Class TipoMonetarioDralevel
    Implements ITipoMonetario

    Public Function PesquisaTipo_Todos() As List(Of TipoMonetario) Implements ITipoMonetario.PesquisaTipo_Todos

    End Function


End Class
