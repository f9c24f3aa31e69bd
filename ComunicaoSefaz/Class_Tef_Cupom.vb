''' <summary>
''' As transações TEF de um cupom (venda, cancelamento, pendências ou administrativo). DataStr
''' (yyyyMMdd), HoraStr (HHmmss) e FuncaoCodigo vêm das transações pendentes devolvidas pelo SiTef.
''' </summary>
Public Class Class_Tef_Cupom

    Public Property TipoOperacao As String = ""
    Public Property DocumentoVinculado As String = ""
    Public Property ValorTotal As Decimal
    Public Property DataStr As String = ""
    Public Property HoraStr As String = ""
    Public Property FuncaoCodigo As Integer
    Public Property Transacoes As New List(Of Class_TefTransacao)

    ''' <summary>
    ''' O nome da função SiTef do cupom, com os nomes que a tela usa para os códigos 2, 3 e 122.
    ''' </summary>
    Public ReadOnly Property FuncaoDescricao As String
        Get
            Select Case FuncaoCodigo
                Case 2 : Return "Cartão Débito"
                Case 3 : Return "Cartão Crédito"
                Case 122 : Return "Pix"
                Case Else : Return "Função " & FuncaoCodigo.ToString()
            End Select
        End Get
    End Property

End Class
