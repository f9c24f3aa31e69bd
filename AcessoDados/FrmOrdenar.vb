''' <summary>
''' Lets the user pick the field a ControleFormulario is ordered by. Assigning ClasseControle fills
''' the Ordem list with display names and preselects the current index. Ordenar reloads the
''' controller's data under the chosen index, moves the record position back to the row whose Codigo
''' matches the form's Codigo control, and closes the dialog. The DataSet is copied first, so a
''' failed reload restores the previous rows.
''' </summary>
Public Class FrmOrdenar
    Dim ClControle As ControleFormulario
    Dim DataSet As DataSet

    Public WriteOnly Property ClasseControle As ControleFormulario
        Set(ByVal value As ControleFormulario)
            ClControle = value
            DataSet = ClControle.DataSete
            carregaCampo()
        End Set
    End Property

    Public Sub carregaCampo()
        Dim Achado As String = ""
        Try

            Dim I As Short = 0
            With ClControle
                ' Fields with an empty display name are left out of the list.
                For I = 0 To UBound(.EstruturaTb)
                    If Len(.EstruturaTb(I).NomeExibir) > 0 Then
                        Ordem.Items.Add(.EstruturaTb(I).NomeExibir)
                        If .EstruturaTb(I).Nome.ToUpper() = ClControle.NomeIndice.ToUpper() Then
                            Achado = .EstruturaTb(I).NomeExibir
                        End If
                    End If
                Next I
            End With
        Catch ex As Exception

        Finally
            ' This runs even after an error, so the text stays empty when no field matched
            ' NomeIndice.
            Ordem.Text = Achado

        End Try

    End Sub

    Public Sub OrdenaForm()

        Dim Codigo As String = ClControle.FormAtual.Controls("Codigo").Text
        Dim I As Integer = 0
        Dim Copia As DataSet = Nothing

        Try
            If Ordem.Text.Length > 0 Then
                ' RetornaCampoPesquisa maps the chosen display name back to the value stored in
                ' NomeIndice.
                Dim aux As Object = ClControle.RetornaCampoPesquisa(Ordem.Text)

                Copia = ClControle.DataSete.Copy()
                ClControle.DataSete.Clear()

                ClControle.NomeIndice = aux
                ClControle.Inicializa("")
                DataSet = ClControle.DataSete

                ' If no row has the saved Codigo, PosicaoRegistro keeps its earlier value.
                For I = 0 To DataSet.Tables(0).Rows.Count - 1
                    If DataSet.Tables(0).Rows(I).Item("Codigo").ToString = Codigo Then
                        ClControle.PosicaoRegistro = I
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' Merging the copy back restores the rows that existed before the clear.
            If Copia IsNot Nothing AndAlso ClControle.DataSete IsNot Nothing Then
                ClControle.DataSete.Clear()
                ClControle.DataSete.Merge(Copia)
                DataSet = ClControle.DataSete
            End If
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub FrmOrdenar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click

        Try
            Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmdOrdenar_Click(sender As Object, e As EventArgs) Handles CmdOrdenar.Click

        OrdenaForm()
        ' The dialog closes even after a failed reload, once the message box is dismissed.
        Close()
    End Sub
End Class
