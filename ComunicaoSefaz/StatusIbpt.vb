''' <summary>
''' Resultado da consulta de um NCM no IBPT (<see cref="RespostaIbpt"/>).
''' </summary>
Public Enum StatusIbpt
    Ok
    NaoEncontrado
    AcessoNegado
    Erro
End Enum
