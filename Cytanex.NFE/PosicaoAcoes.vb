''' <summary>
''' Where LeiauteTela puts the action buttons of a restyled window (MapaTela.PosicaoAcoes).
''' </summary>
Public Enum PosicaoAcoes
    Direita
    Rodape
End Enum
