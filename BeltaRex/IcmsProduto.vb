''' <summary>
''' One row of ProdutoImposto: a product's tax rule for a state and CFOP. The tax members are the
''' ones of Percistencia.PProduto_Imposto; this class adds the row's keys and TipoTributacao.
''' </summary>
Public Class IcmsProduto
    Inherits Percistencia.PProduto_Imposto
    Public Property Codigo As Long
    Public Property CodigoProduto As Long
    Public Property TipoTributacao As String
End Class
