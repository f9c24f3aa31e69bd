''' <summary>
''' Um campo devolvido pelo SiTef numa transação: código, índice e valor (uma linha
''' "CCC-III=valor" do arquivo TefRetorno).
''' </summary>
Public Class Class_Tef_Retorno

    Public Property Codigo As Integer
    Public Property Indice As Integer
    Public Property Valor As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal _codigo As Integer, ByVal _indice As Integer, ByVal _valor As String)
        Codigo = _codigo
        Indice = _indice
        Valor = _valor
    End Sub

End Class
