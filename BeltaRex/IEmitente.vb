''' <summary>
''' Returns issuer data as a list, and both filters are optional with empty-string defaults.
''' </summary>
Public Interface IEmitente

    Function RecuperaDadosEmitente(Optional ByVal CaminhoAplicacao As String = "", Optional ByVal _Sigla As String = "") As List(Of Percistencia.Emitente)

    Function Salva_Municipio_Conveniado() As Boolean

End Interface
