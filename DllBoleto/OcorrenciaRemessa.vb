''' <summary>
''' Two serializable data holders that pair a code with a description; InstrucaoRemessa adds a bank
''' and a day count.
''' </summary>
<Serializable>
Public Class InstrucaoRemessa
    Public Property Banco As String
    Public Property Codigo As String
    Public Property Descricao As String
    Public Property DiasMora As Integer
End Class
<Serializable>
Public Class OcorrenciaRemessa
    Public Property Codigo As String
    Public Property Descricao As String

End Class
