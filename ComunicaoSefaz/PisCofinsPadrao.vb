''' <summary>
''' Resultado do PIS e COFINS: os dois andam juntos e saem de uma mesma fonte - o cadastro
''' de PIS e COFINS da empresa. Por isso o par nunca ha de vir misturado.
''' </summary>
Public Class PisCofinsPadrao

    ''' <summary>
    ''' CST com dois digitos ("49", "99"...).
    ''' </summary>
    Public Property Cst As String = ""

    ''' <summary>
    ''' Used only when Cst is not blank; otherwise the whole pair is ignored.
    ''' </summary>
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal

End Class
