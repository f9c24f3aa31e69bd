' Lists the records returned by DaoVales for the typed numbers and customer code, with every row
' marked for inclusion. On confirmation, the numbers of the checked rows are joined into a
' comma-separated string and passed to DaoVales.ListaItens. The resulting items, the shared
' customer code and the number string go to the caller through the PesquisaVale event, and then
' the form closes. Pressing F5 or Down in TxtCliente opens the customer lookup, which fills
' CodCliente for filtrar to read.
Imports Cytanex.DAO
Imports BeltaRex

Public Class FrmPesquisaVales

    ''' <summary>
    ''' Raised only when at least one row is checked and all checked rows share one customer code.
    ''' </summary>
    Public Event PesquisaVale(ByVal ListaItens As List(Of ValeItens), ByVal CodCliente As String, ByVal NumerosVales As String)

    Public Sub filtrar()
        Dim dp As New DaoVales
        Dim lp As List(Of Vales)

        lp = dp.Lista(TxtVales.Text, CodCliente.Text)

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = lp

        ' Every fetched row starts checked, so the user unchecks the rows to leave out.
        For Each linha In DataGridView1.Rows
            linha.cells("GrLancar").value = True
        Next

    End Sub

    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles CmdFiltrar.Click
        filtrar()
    End Sub

    Private Sub TxtCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtCliente.KeyDown
        Dim CliNfe As List(Of BeltaRex.Percistencia.Cliente)
        Dim daoCli As BeltaRex.DAOCliente
        Dim filtroNomeJuridico As Boolean

        If e.KeyCode = Keys.F5 Or e.KeyCode = Keys.Down Then

            daoCli = New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            filtroNomeJuridico = False
            CliNfe = New List(Of BeltaRex.Percistencia.Cliente)

            daoCli.Abre_Form_Pesquisa_Cliente(TxtCliente.Text.Trim, CodCliente, TxtCliente, CliNfe, filtroNomeJuridico)

        End If

    End Sub

    Private Sub TxtCliente_TextChanged(sender As Object, e As EventArgs) Handles TxtCliente.TextChanged

    End Sub

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click

        Dim dp As New DaoVales

        Dim LstItens As List(Of ValeItens) = New List(Of ValeItens)
        Dim Numeros As String
        Dim Cod As String
        Dim diferente As Boolean

        Numeros = ""
        Cod = ""
        diferente = False

        For Each row In DataGridView1.Rows

            If row.cells("GrLancar").value Then

                If Numeros.Length > 0 Then
                    Numeros = Numeros & ","
                End If

                ' The numbers accumulate as "5", then "5,8", and so on.
                Numeros = Numeros + row.cells("GrNumero").value

                ' The first checked row fixes the customer. For customers 10, 10 and 12, the loop
                ' stops at the third row with diferente set, and nothing is raised.
                If Cod.Length = 0 Then
                    Cod = row.cells("GrCodCliente").value

                ElseIf Cod <> row.cells("GrCodCliente").value Then

                    diferente = True
                    Exit For

                End If
            End If

        Next

        If diferente Then
            MsgBox("Os vales selecionados tem que ser do mesmo Cliente.")
            Exit Sub
        End If

        ' With no row checked, nothing is raised and the form stays open.
        If Numeros.Length > 0 Then

            LstItens = dp.ListaItens(Numeros, "")

            RaiseEvent PesquisaVale(LstItens, Cod, Numeros)

            Me.Close()
        End If

    End Sub

    Private Sub FrmPesquisaVales_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated


    End Sub

    ''' <summary>
    ''' Marks any rows already present at load, and any exception is swallowed so loading continues.
    ''' </summary>
    Private Sub FrmPesquisaVales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            For Each linha In DataGridView1.Rows
                linha.cells("GrLancar").value = True
            Next
        Catch ex As Exception

        End Try

    End Sub
End Class
