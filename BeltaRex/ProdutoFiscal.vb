''' <summary>
''' Os dados fiscais de um produto: NCM, CEST, CFOP e unidade de medida.
'''
''' Ficam quatro campos mais a unidade, todos na mesma linha do produto. Onde
''' nao houver coluna para um deles, ele fica ignorado em vez de quebrar o
''' programa.
''' </summary>
Public Class ProdutoFiscal
    Public Property Codigo As Long
    Public Property Ncm As String = ""
    Public Property Cest As String = ""
    Public Property CfopDentro As String = ""
    Public Property CfopFora As String = ""
    Public Property Unidade As String = ""
End Class

''' <summary>
''' Uma linha da tabela de classificacao: o NCM, o CEST que ele sugere e o
''' nome do bloco de segmento em que o item se enquadra.
''' </summary>
Public Class CestDoNcm
    Public Property Cest As String = ""
    Public Property Ncm As String = ""
    Public Property Segmento As String = ""
    Public Property Descricao As String = ""
    ''' <summary>O tamanho do NCM associado, sem os espacos das pontas.</summary>
    Public ReadOnly Property Digitos As Integer
        Get
            ' Ncm may be set to Nothing, so it is guarded. Digitos counts characters after
            ' trimming: "2202" gives 4. MaisEspecificos keeps only the rows with the highest
            ' count.
            Return (If(Ncm, "")).Trim().Length
        End Get
    End Property
End Class
