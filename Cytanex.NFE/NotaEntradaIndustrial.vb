Partial Public Class NotaEntradaIndustrial
    Implements INotaEntrada

End Class
