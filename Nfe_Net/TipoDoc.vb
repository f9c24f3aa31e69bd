''' <summary>
''' Plain record of a document type: a numeric code, descriptive names, Receita, Despesa and
''' NLancaCaixa flags and a CFOP string. Nothing keeps Receita and Despesa exclusive.
''' </summary>
Public Class TipoDoc
    Public Property CodTipoDoc As Long
    Public Property DscTipoDoc As String
    Public Property Receita As Boolean
    Public Property Despesa As Boolean
    Public Property NLancaCaixa As Boolean
    Public Property CFOP As String
    Public Property NomeAbreviado As String
    Public Property Descricao As String
End Class
