''' <summary>
''' Fonte Agencia
''' </summary>
Public Enum FonteBolet
    ''' <summary>
    ''' Arial
    ''' </summary>
    Arial
    ''' <summary>
    ''' Courier New
    ''' </summary>
    Courier_New
    ''' <summary>
    ''' Lucida Sans
    ''' </summary>
    Lucida_Sans
End Enum
''' <summary>
''' Enumerador dos bancos
''' </summary>
Enum TBanco
    ''' <summary>
    ''' No values are given, so each bank's number is its position: Sicredi is 0 and Votorantim is
    ''' 7. Reordering changes every later member's number.
    ''' </summary>
    Sicredi
    Inter
    Sicoob
    BancoDoBrasil
    Daycoval
    ''' <summary>
    ''' Brackets are required because Next is a Visual Basic keyword.
    ''' </summary>
    [Next]
    Sicoob20
    Votorantim

End Enum
''' <summary>
''' Tipo de Arquivo
''' </summary>
Enum TipoArquivo
    ''' <summary>
    ''' Tipo seguindo o leiaute padrão CSV
    ''' </summary>
    CSV
    ''' <summary>
    ''' Arquivo no formato Html
    ''' </summary>
    HTML
    ''' <summary>
    ''' Arquivo no formato Pdf
    ''' </summary>
    PDF
End Enum
''' <summary>
''' Layouts
''' </summary>
Enum TLayout
    ''' <summary>
    ''' Leiaute Padrão
    ''' </summary>
    E400
End Enum
''' <summary>
''' Opções de arquivos
''' </summary>
Public Enum TipoArquivo2
    PDF
    JPG
    TIFF
End Enum
''' <summary>
''' Tipos de Serviço
''' </summary>
Public Enum TipoServico
    ''' <summary>
    ''' Boleto_Weblink
    ''' </summary>
    B_Weblink
End Enum
''' <summary>
''' Layout PDF
''' </summary>
Public Enum TLayouTPdf
    Vertical
    Horizontal
End Enum
Enum FuncionarioTipoAmbiente
    Testes = 0
    Producao = 1
End Enum
Enum FuncionarioTipoEmissao
    ''' <summary>
    ''' Numbering starts at 1, so the next members are 2 and 3, and zero matches no member.
    ''' </summary>
    Normal_Propria = 1
    Normal_Diferente_Anterior
    Normal_Diferente_Unica
End Enum
Enum FuncionarioTipoSaida
    Entrada
    Saida
End Enum
Enum FuncionarioTipoDANFE
    ''' <summary>
    ''' Nenhuma is 0, the default of an unset variable.
    ''' </summary>
    Nenhuma = 0
    Retrato = 1
    Paisagem = 2
End Enum
