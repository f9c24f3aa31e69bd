' Gives forms a vendor data layer. The search, commission and insert calls are forwarded to
' FabricaVendendedor.CriaVendedor, and three helpers bind a ComboBox and a code TextBox to the
' vendor list. CarregaComboVendedor must run first so the combo's ValueMember is Codigo.
' MostraCodigoVendedor and MostraNomePeloCodigo then copy the selection from combo to text box and
' back. UI errors go to TratamentoErro and a message box instead of propagating.
Imports BeltaRex.Percistencia
Imports DecisaoControleErros
Imports System.Windows.Forms

Public Class DAOVendedor


    Public Function PesquisaVendedor_Codigo(Codigo As Long) As List(Of Vendedor)
        Return FabricaVendendedor.CriaVendedor.PesquisaVendedor_Codigo(Codigo)
    End Function
    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor)
        Return FabricaVendendedor.CriaVendedor.PesquisaVendedor_Nome(Nome)
    End Function
    Public Function PesquisaVendedor_Todos() As List(Of Vendedor)
        Return FabricaVendendedor.CriaVendedor.PesquisaVendedor_Todos
    End Function
    Public Function GeraComissaoVendedor(Codigo As Long, ValorVenda As Single, CodigoVenda As Long, CodigoCliente As Long, DataVenda As Date) As Boolean
        Return FabricaVendendedor.CriaVendedor.GeraComissaoVendedor(Codigo, ValorVenda, CodigoVenda, CodigoCliente, DataVenda)
    End Function
    Public Function IncluirVendedor(Nome As String) As Integer
        Return FabricaVendendedor.CriaVendedor.IncluirVendedor(Nome)
    End Function
    Public Sub CarregaComboVendedor(ByRef Cb As ComboBox)
        Cb.ValueMember = "Codigo"
        Cb.DisplayMember = "Nome"
        ' The DataSource is set after the members, so binding already uses Codigo as the value and
        ' Nome as the displayed text.
        Cb.DataSource = PesquisaVendedor_Todos()
    End Sub
    Public Sub MostraCodigoVendedor(ByRef Cb As ComboBox, ByRef TxCodigo As TextBox)
        Try
            If Not (Cb.ValueMember Is Nothing) Then
                ' Pads the selected code to five characters: 42 becomes "0000042" and then
                ' "00042". Longer codes keep only their last five digits, so 123456 shows "23456",
                ' and no selection gives "00000".
                TxCodigo.Text = Right("00000" & Cb.SelectedValue, 5)
            Else
                TxCodigo.Text = ""
            End If
        Catch ex As Exception
            Dim Erro() As String
            With TratamentoErro.IniciaControleErro
                ' The uppercased exception text is split on "LINE", and Val reads the number at
                ' the start of the text after the first occurrence. For example, " 42 ..." gives
                ' 42, while text without a leading number gives 0.
                Erro = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "DAOVendedor.MostraCodigoVendedor" & vbCr
                If Erro.Length > 1 Then .LinhaErro = CInt(Val(Erro(1)))
                .ProcessaErro()
            End With
            MsgBox("Ocorreu o seguinte erro Buscando o Codigo do Vendedor:" & vbCr & ex.Message, vbCritical + vbOKOnly, "Erro Buscando Codigo do Vendedor")
        End Try
    End Sub
    Public Sub MostraNomePeloCodigo(ByRef Cb As ComboBox, ByRef TxCodigo As TextBox)
        Try
            ' An empty code clears the combo text and skips the lookup.
            If TxCodigo.Text.Length = 0 Then
                Cb.Text = ""
                Exit Sub
            End If

            Dim Vendedores As List(Of Vendedor)
            ' Loads every vendor again on each call and selects the combo entry only when a vendor
            ' with that code exists. An unknown code leaves the selection as it was, and
            ' non-numeric text makes CLng throw into the Catch.
            Vendedores = PesquisaVendedor_Todos()

            For x As Integer = 0 To Vendedores.Count - 1
                If Vendedores.Item(x).Codigo = CLng(TxCodigo.Text) Then
                    Cb.SelectedValue = CLng(TxCodigo.Text)
                    Exit Sub
                End If
            Next x
        Catch ex As Exception
            Dim Erro() As String
            With TratamentoErro.IniciaControleErro
                Erro = Split(ex.ToString.ToUpper, "LINE")
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "DAOVendedor.MostraNomePeloCodigo" & vbCr
                If Erro.Length > 1 Then .LinhaErro = CInt(Val(Erro(1)))
                .ProcessaErro()
            End With
            MsgBox("Ocorreu o seguinte erro Buscando o Nome do Vendedor:" & vbCr & ex.Message, vbCritical + vbOKOnly, "Erro Buscando Nome do Vendedor")
        End Try
    End Sub
End Class
