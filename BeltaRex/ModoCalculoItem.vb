''' <summary>
''' Item calculation modes with fixed values, where an unset variable defaults to Padrao (0).
''' </summary>
Public Enum ModoCalculoItem As Integer
    Padrao = 0
    CalculadoPeloItem = 1
    ManualNoCalculado = 2
End Enum
