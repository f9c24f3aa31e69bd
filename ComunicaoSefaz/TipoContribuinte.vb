''' <summary>
''' Indicador da IE do destinatário (indIEDest) que o GerarXMLCTe compara.
''' </summary>
Public Enum TipoContribuinte
    Contribuiente_Icms = 1
End Enum
