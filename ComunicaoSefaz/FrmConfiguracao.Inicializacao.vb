' Keeps in-memory lists of configuration, series, web service, certificate and printer records for
' the form, builds its designer controls when constructed, and frees the designer components on
' disposal.
Imports BeltaRex.Percistencia

Partial Public Class FrmConfiguracao
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    Dim ListaConfig As New List(Of Configuracao)
    Dim ListaConfig_MDFe As New List(Of Configuracao)
    Dim ListaConfig_NFSe As New List(Of Configuracao)
    Dim ListaSerie As New List(Of SerieNF)
    Dim ListaWS As New List(Of WebService)
    Dim ListaCertificado As New List(Of Certificado)
    Dim ListaI As New List(Of ConfImpressora)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
