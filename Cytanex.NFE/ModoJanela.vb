''' <summary>
''' How LeiauteTela sizes and places a restyled window (MapaTela.Janela).
''' </summary>
Public Enum ModoJanela
    Grande
    Dialogo
    Principal
End Enum
