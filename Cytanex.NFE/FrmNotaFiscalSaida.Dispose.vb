' Frees the form's designer-created components on explicit disposal, then always passes control to
' the base Form disposal; it also holds a shared list of numeric editable column names.
Imports AcessoDados
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Decisao.DCA.DTOs
Imports Decisao.DCA.Servicos
Imports System.Data.SqlClient
Imports Boleto.Net
Imports BeltaRex.BeltaRex
Imports DllBoleto
Imports System.Security.Cryptography.Pkcs
Imports Decisao.ComunicaoSefaz

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    Private Shared ReadOnly ColunasEditaveisNumericas As String() = {"Com", "Quantidade", "ValorUnitario", "Txt_Desconto", "txt_frete", "Txt_Seguro", "Txt_outras", "Txt_ICMS", "TxtPis", "TxtCofins", "Aliquota_IPI", "Txt_PercentualValorAgregado", "Txt_AliquotaICMSST"}

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only release managed components when disposing is True, not from finalization, and skip
        ' them when no container was ever created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case, so the base form still releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
