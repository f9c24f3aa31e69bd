' Reads units of measure through the object from FabricaUnidade.CriaUnidade and binds the full
' list to a ComboBox that shows Simbolo and is keyed by Codigo.
Imports System.Windows.Forms

Public Class DAOUnidade
    Public Function PesquisaUnidade_Todos() As List(Of Unidade)
        Return FabricaUnidade.CriaUnidade.PesquisaUnidade_Todos()
    End Function

    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade)
        Return FabricaUnidade.CriaUnidade.PesquisaUnidade_Codigo(Codigo)
    End Function

    Public Sub CarregaComboLista(ByRef Cb As ComboBox)
        Cb.ValueMember = "Codigo"
        Cb.DisplayMember = "Simbolo"
        Cb.DataSource = PesquisaUnidade_Todos()
    End Sub
End Class
