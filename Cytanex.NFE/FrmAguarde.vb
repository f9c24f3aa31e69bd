Option Strict On
Option Explicit On

''' <summary>
''' Aviso de que algo está acontecendo, para o operador não achar que
''' o programa travou enquanto espera uma consulta a um serviço lento
''' (Sefaz, De Olho no Imposto).
''' </summary>
''' <remarks>
''' Modelo de uso:
''' <code>
''' Dim aguarde As FrmAguarde = FrmAguarde.Mostrar(Me, "Consultando…")
''' Try
'''     ' trabalho longo
''' Finally
'''     aguarde.Fechar()
''' End Try
''' </code>
''' </remarks>
Public Class FrmAguarde

    ''' <summary>
    ''' Exibe a tela centralizada sobre o dono e já a deixa desenhada
    ''' antes de devolver.
    ''' </summary>
    Public Shared Function Mostrar(dono As Form, texto As String) As FrmAguarde
        Dim tela As New FrmAguarde
        tela.LblTexto.Text = texto
        If dono IsNot Nothing Then
            ' CenterParent only works with ShowDialog, not Show, so the position is worked out
            ' from the owner. For example, owner Left 100 and Width 800 with a form Width of 400
            ' gives X = 100 + 200 = 300.
            tela.StartPosition = FormStartPosition.Manual
            tela.Location = New Point(dono.Left + (CInt(dono.Width) - tela.Width) \ 2,
                                      dono.Top + (CInt(dono.Height) - tela.Height) \ 2)
        End If
        tela.Show(dono)
        ' Paints now, before the caller blocks the UI thread with its long work.
        tela.Refresh()
        Application.DoEvents()
        Return tela
    End Function

    ''' <summary>
    ''' Troca o texto (por exemplo, avisa a fase seguinte do trabalho)
    ''' e deixa a tela responsiva.
    ''' </summary>
    Public Sub Etapa(texto As String)
        LblTexto.Text = texto
        Refresh()
        Application.DoEvents()
    End Sub

    Public Sub Fechar()
        Try
            ' Closing a form that is already disposed throws. Swallowing it lets Fechar sit in a
            ' Finally block.
            Close()
        Catch
            'já descartado, nada a fazer
        End Try
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Using pen As New Pen(Color.FromArgb(203, 213, 224))
            ' With no border style the form has no frame. The -1 keeps the right and bottom edges
            ' inside the client area.
            e.Graphics.DrawRectangle(pen, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
        End Using
    End Sub

End Class
