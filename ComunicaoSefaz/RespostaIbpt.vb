Imports BeltaRex

''' <summary>
''' O que voltou de uma consulta. Status manda, o resto é detalhe pra mensagem.
''' </summary>
Public Class RespostaIbpt

    ''' <summary>
    ''' Linha is filled only when Status is Ok. Http is 0 when no response came.
    ''' </summary>
    Public Property Status As StatusIbpt
    Public Property Http As Integer
    Public Property Mensagem As String = ""
    Public Property Linha As LinhaNcm

End Class
