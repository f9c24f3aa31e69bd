''' <summary>
''' O que aconteceu na atualização, para quem clicou no botão entender se deu certo.
''' Pode vir cancelado, sem acesso, em erro ou concluído.
''' </summary>
Public Class ResultadoAtualizacaoIbpt

    Public Property Consultados As Integer
    Public Property Atualizados As Integer

    ''' <summary>
    ''' Os NCMs que o IBPT não listou: geralmente produto cadastrado com código que não é
    ''' NCM de fato.
    ''' </summary>
    Public ReadOnly Property NaoEncontrados As New List(Of String)

    ''' <summary>
    ''' Falha de rede, resposta ilegível, o que mais aparecer, uma por NCM.
    ''' </summary>
    Public ReadOnly Property Falhas As New List(Of String)

    ''' <summary>
    ''' True means the run stopped on request and nothing was saved.
    ''' </summary>
    Public Property Cancelado As Boolean

    ''' <summary>
    ''' O IBPT barrou o token: vencido ou para outro CNPJ.
    ''' </summary>
    Public Property AcessoNegado As Boolean

    ''' <summary>
    ''' Recado principal para o formulário; vazio quando tudo correu bem.
    ''' </summary>
    Public Property Mensagem As String = ""
    ''' <summary>
    ''' Taken from the first line saved; empty when nothing was written.
    ''' </summary>
    Public Property Versao As String = ""
    Public Property VigenciaFim As Date?

    Public ReadOnly Property Concluido As Boolean
        Get
            ' Not-found codes and single failures do not block Concluido. Any Mensagem does,
            ' including a stop after a failure burst that still saved lines.
            Return Not (Cancelado OrElse AcessoNegado) AndAlso
                (Mensagem.Length = 0 AndAlso Atualizados > 0)
        End Get
    End Property

End Class
