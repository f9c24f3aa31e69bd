Imports BeltaRex
Public Class fabricaTransportadora
    Public Shared Function Criafornecedor() As ITransportadora
        Dim tr As ITransportadora
        ' Every listed variant shares TransportadoraFenravan, and an unlisted variant yields Nothing.
        ' ToUpper makes the match case-insensitive.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                tr = New TransportadoraFenravan
            Case "FENRAVAN"
                tr = New TransportadoraFenravan
            Case "FABRICA"
                tr = New TransportadoraFenravan
            Case "DRALEVEL"
                tr = New TransportadoraFenravan
            Case "AUTOPECAS"
                tr = New TransportadoraFenravan
            Case Else
                tr = Nothing

        End Select
        Return tr
    End Function
End Class
