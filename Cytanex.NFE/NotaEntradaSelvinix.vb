Partial Public Class NotaEntradaSelvinix
    Implements INotaEntrada

End Class
