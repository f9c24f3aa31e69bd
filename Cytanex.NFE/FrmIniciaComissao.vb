' Holds a project name and an implemented-system label, kept in step with globals on UtilNFe, and
' hands both to a new FrmRelComissao when the button is pressed.
Imports BeltaRex

Public Class FrmIniciaComissao

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property Nome_do_Projeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' Blank or whitespace input leaves the global unchanged, and the field is reloaded
            ' from the global either way.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set

    End Property
    Public Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' Stored upper-cased: setting "abc" makes both the global and the field "ABC".
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value.ToUpper
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim FrmRelatorioComissao As New FrmRelComissao() With {.Nome_do_Projeto = GlNomeProjeto, .Sistema_Implementado = SistemaImplementado}

        FrmRelatorioComissao.Show()

    End Sub
End Class
