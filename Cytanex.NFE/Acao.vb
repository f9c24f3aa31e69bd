''' <summary>
''' What an action button does; LeiauteTela picks its colour from it.
''' </summary>
Public Enum Acao
    Pesquisar
    Salvar
    Novo
    Editar
    Excluir
    Imprimir
    Fechar
End Enum
