Imports BeltaRex.CytanexPersistencia

Partial Class FrmTesterCNPJAlfanumerico
    Inherits System.Windows.Forms.Form

    Private WithEvents txtEntrada As New TextBox
    Private WithEvents txtNormalizado As New TextBox
    Private WithEvents txtDigitos As New TextBox
    Private WithEvents txtFormatado As New TextBox
    Private WithEvents chkValido As New CheckBox
    Private WithEvents btnLimpar As New Button
    Private WithEvents btnTestar As New Button
    Private WithEvents lblResultado As New Label
    Private WithEvents lstResultados As New ListBox
    Private WithEvents txtBoxCNPJ As New TextBoxCNPJ
End Class
