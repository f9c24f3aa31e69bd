''' <summary>
''' Product group of tblGrupos, as AdoGrupo reads and writes it.
''' </summary>
Public Class Grupo
    Public Property Contagem As Integer
    Public Property RazaoSocial As String
    Public Property ValorPL As Single
    Public Property Valor As Single
    Public Property LancaComissao As Boolean
    Public Property MaterialPesado As Boolean
End Class
