''' <summary>
''' Uma transação TEF: os campos devolvidos pelo SiTef, o documento vinculado e o valor.
''' </summary>
Public Class Class_TefTransacao

    Public Property IdentificadorTransacao As Guid = Guid.NewGuid()
    Public Property DocumentoVinculado As String = ""
    Public Property ValorTransacao As Decimal
    Public Property Retornos As New List(Of Class_Tef_Retorno)

End Class
