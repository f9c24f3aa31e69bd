''' <summary>
''' Gravidade de um <see cref="AchadoFiscal"/> da validação fiscal da nota: Erro impede a
''' emissão, Aviso só informa.
''' </summary>
Public Enum GravidadeFiscal
    Erro
    Aviso
End Enum
