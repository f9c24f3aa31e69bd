Partial Class FrmAtualizaNcmCest
    Inherits Form

    Private ReadOnly _lblSituacao As New Label
    Private ReadOnly _lblCest As New Label
    Private ReadOnly _txtArquivoNcm As New TextBox
    Private ReadOnly _txtArquivoCest As New TextBox
    Private ReadOnly _txtToken As New TextBox
    Private ReadOnly _txtCnpj As New TextBox
    Private ReadOnly _lblAndamento As New Label

End Class
