''' <summary>
''' Um tipo de carga do MDF-e (tpCarga) na lista da tela.
''' </summary>
Public Class TipoCarga
    Public Property Codigo As String
    Public Property Descricao As String
End Class
