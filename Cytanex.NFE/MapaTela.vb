''' <summary>
''' Describes a screen layout as plain data for a form with an initial size. Rows of cards each hold
''' weighted cards, and each card holds rows of field blocks. Action buttons sit on one side of the
''' form. Lookup tables for texts and numeric names ignore letter case.
''' </summary>
Public Class MapaTela
    Public Property Janela As ModoJanela = ModoJanela.Grande

    ''' <summary>
    ''' Tamanho inicial do form.
    ''' </summary>
    Public Property TamanhoInicial As New Size(1229, 705)
    Public Property Cartoes As New List(Of LinhaDeCartoes)

    Public Property Acoes As New List(Of AcaoBotao)
    Public Property PosicaoAcoes As PosicaoAcoes = PosicaoAcoes.Direita

    ''' <summary>
    ''' Keys ignore case, so "Nome" and "NOME" are one entry. Ocultos and TextosCorridos are plain
    ''' lists, so they keep duplicates and their Contains matches case.
    ''' </summary>
    Public Property Textos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Property Ocultos As New List(Of String)
    Public Property Numericos As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Public Property TextosCorridos As New List(Of String)

End Class

Public Class LinhaDeCartoes
    ''' <summary>
    ''' Cada linha onde ficam as colunas do cartão
    ''' </summary>
    Public Property Cartoes As New List(Of CartaoMapa)

    ''' <summary>
    ''' ParamArray allows a call with no cards, which gives an empty row. AddRange appends to the
    ''' list the property already created.
    ''' </summary>
    Public Sub New(ParamArray cartoes() As CartaoMapa)
        Me.Cartoes.AddRange(cartoes)
    End Sub
End Class

Public Class CartaoMapa
    Public Property Titulo As String = ""
    ''' <summary>
    ''' Proporção horizontal do cartão.
    ''' </summary>
    Public Property Peso As Integer = 1
    ''' <summary>
    ''' Lista de linhas > blocos de campos
    ''' </summary>
    Public Property Linhas As New List(Of BlocoLeiaute())

    Public Property NoTitulo As New List(Of String)

    Public Property Corpo As String = ""
    Public Property PesoCorpo As Integer = 1

End Class


Public Class AcaoBotao
    Public Property Nome As String
    Public Property Acao As Acao
    Public Property Solido As Boolean
    Public Property Grupo As String = ""
    ''' <summary>
    ''' Defaults match the property defaults: a button is not solid and has an empty group unless
    ''' given one.
    ''' </summary>
    Public Sub New(nome As String, acao As Acao, Optional solido As Boolean = False, Optional grupo As String = "")
        Me.Nome = nome
        Me.Acao = acao
        Me.Solido = solido
        Me.Grupo = grupo
    End Sub
End Class
