''' <summary>
''' Kind of a database update script: structure scripts run before data scripts.
''' </summary>
Public Enum TipoVersaoScript
    Estrutura
    Dados
End Enum
