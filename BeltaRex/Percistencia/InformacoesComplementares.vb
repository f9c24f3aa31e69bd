' Holds one complementary-information text with an active flag and creation and change timestamps.
Namespace Percistencia
    Public Class InformacoesComplementares
        Public Property ID As Integer
        Public Property Descricao As String
        Public Property Ativo As Boolean
        Public Property DataCriacao As Date
        Public Property DataAlteracao As Nullable(Of Date)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Unlike the empty constructor, which leaves Ativo False and DataCriacao at Date.MinValue,
        ''' this marks the entry active and stamps local time.
        ''' </summary>
        Public Sub New(descricao As String)
            Me.Descricao = descricao
            Me.Ativo = True
            Me.DataCriacao = Date.Now
        End Sub

        Public Overrides Function ToString() As String
            ' Prefixes a space, so Descricao "Frete" shows as " Frete", and a Nothing Descricao
            ' gives just " ".
            Return String.Format(" {0}", Descricao)
        End Function

    End Class
End Namespace
