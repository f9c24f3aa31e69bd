''' <summary>
''' A Windows form that sends an event for an access key and shows the outcome in Resposta. The
''' constructor writes any non-blank project and system names into the shared UtilNFe globals and
''' then reads them back, so blank arguments reuse values already set there. Each click creates a
''' new TransmissaoNFe and, through the WithEvents field, its response and error events write their
''' text into Resposta.
''' </summary>
Public Class FrmManifestoCliente
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String
    Private WithEvents Transmissao As TransmissaoNFe
    Public Sub New(Nome_do_Projeto As String, Sistema_Implementado As String)

        If Not String.IsNullOrWhiteSpace(Nome_do_Projeto) Then
            BeltaRex.UtilNFe.Gl_NomeProjeto       = Nome_do_Projeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            BeltaRex.UtilNFe.Gl_SistemaImplementado       = Sistema_Implementado
        End If
        GlNomeProjeto       = BeltaRex.UtilNFe.Gl_NomeProjeto
        SistemaImplementado       = BeltaRex.UtilNFe.Gl_SistemaImplementado

        ' Esta chamada é exigida pelo designer.
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada a InitializeComponent().


    End Sub


    Private Sub CmdManifestar_Click(sender As Object, e As EventArgs) Handles CmdManifestar.Click

        Transmissao = New TransmissaoNFe(GlNomeProjeto, SistemaImplementado, "")
        Dim Seq_Evento As Integer = 1
        Dim data_Evento As String = Format(Now, "dd/MM/yyyy")
        ' Empty or non-numeric text falls back to sequence 1; CInt rounds decimals such as "2.5".
        Seq_Evento = If(IsNumeric(txtEvento.Text), CInt(txtEvento.Text), 1)
        ' Splits on an en dash, so "210200 – Descrição" gives code "210200" and description
        ' "Descrição"; a plain hyphen is not split.
        Dim Codigo As String() = CbCodigo.Text.Split("–"c)
        Transmissao.AmbienteNFe = 2
        If Codigo(0).Trim = "210240" Then
            ' Receives the full combo text, not the split code.
            Transmissao.Manifesto_Destinatario(Seq_Evento, data_Evento, txtChave.Text, CbCodigo.Text, txtJustificativa.Text)
        Else
            ' Only this branch needs the description, so only it checks for one.
            If Codigo.Length < 2 Then
                Resposta.Text = "Informe o código e a descrição separados por ""–""."
                Exit Sub
            End If
            Transmissao.Manifesto_Gerais(txtChave.Text, Codigo(0).Trim, Codigo(1).Trim)
        End If

    End Sub

    Private Sub Transmissao_onResposta_TransmissaoNFe(CodigoSefaz As String, ProtocoloNFE As String, ChaveAcesso As String, Motivo As String, QrCode As String, DataAutorizacao As String) Handles Transmissao.onResposta_TransmissaoNFe
        Resposta.Text = CodigoSefaz & " - " & Motivo & " - Protocolo: " & ProtocoloNFE & " - Data Autorização: " & DataAutorizacao
    End Sub

    Private Sub Transmissao_onErro_TransmissaoNFe(Descricao As String) Handles Transmissao.onErro_TransmissaoNFe
        Resposta.Text = Descricao
    End Sub
End Class
