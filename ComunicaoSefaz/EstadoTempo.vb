''' <summary>
''' Tracks a timeout as a counter. IniciarTimer enables the timer and restarts the count at 1, and
''' each IncrementarTempo call adds 1; once the count passes TempoEsperaMs it sets ExcedeuTempo and
''' disables the timer. With TempoEsperaMs 5 this happens on the fifth call, at 6. Resetar sets the
''' limit to 0, so the first increment after it already exceeds the limit.
''' </summary>
Public Class EstadoTempo
    Property TempoEsperaMs As Long = 0
    Property TempoPassadoMs As Long = 1
    Property ExcedeuTempo As Boolean = False
    Property Timer As Timer

    Public Sub IniciarTimer(intervalMs As Integer)
        If Timer Is Nothing Then Timer = New Timer()
        ExcedeuTempo = False
        TempoPassadoMs = 1
        Timer.Interval = intervalMs
        Timer.Enabled = True
    End Sub

    Public Sub PararTimer()
        If Timer IsNot Nothing Then
            Timer.Enabled = False
        End If
    End Sub

    Public Sub IncrementarTempo()
        TempoPassadoMs += 1
        If TempoPassadoMs > TempoEsperaMs Then
            ExcedeuTempo = True
            PararTimer()
        End If
    End Sub

    Public Sub Resetar()
        TempoEsperaMs = 0
        TempoPassadoMs = 1
        ExcedeuTempo = False
        PararTimer()
    End Sub

End Class
