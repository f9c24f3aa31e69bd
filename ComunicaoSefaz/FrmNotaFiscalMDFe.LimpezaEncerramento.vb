' Resets the MDF-e entry form, handles the new, clear-keys and closure buttons, and keeps the
' third-party group of fields in step with the transport and owner combos. Limpa_Nota,
' CmdExcluirChaves_Click and CmdEncerramento_Click work on the same Lista_Transmissao and
' Lista_NFe_Vinculadas state. Changing either combo runs Verifica_Se_Informa_Produto_Predominante,
' which decides whether GroupTerceirizado is enabled or cleared through Limpa_Terceirizados. The
' product, employee and owner handlers copy details of the selection into read-only fields. Every
' handler swallows exceptions in an empty Catch, so a failing step silently stops the rest of that
' handler.
Imports BeltaRex.Percistencia

Partial Public Class FrmNotaFiscalMDFe
    Inherits System.Windows.Forms.Form

    Public Delegate Sub ErroOcorridoEventHandler(Descricao As String)

    ''' <summary>
    ''' Gives the form a new empty MDF-e and a new linked-NFe list, then resets each field to its
    ''' default. The dates come from the current clock, and the transport type and owner type are
    ''' set to road and issuer.
    ''' </summary>
    Private Sub Limpa_Nota()

        Try
            Lista_Transmissao = New NotaFiscal_MDFe
            Lista_NFe_Vinculadas = New List(Of NFe)
            GridNFe.DataSource = Nothing
            GridNFe.Refresh()
            Id.Text = ""
            NumeroNF.Text = ""
            Emissao.Text = Format(Date.Today, "dd/MM/yyyy")
            Hora.Text = Format(Now(), "HH:mm")
            ChaveAcesso.Text = ""
            Protocolo.Text = ""
            Status.Text = "Em Lançamento"
            TipoTransporte.Text = "1-Rodoviário"
            TipoEmitente.Text = "2-Transportador de carga própria"
            CidadeO.SelectedValue = 0
            CidadeO.Text = ""
            UFO.Text = ""
            CidadeD.SelectedValue = 0
            CidadeD.Text = ""
            UFD.Text = ""
            PlacaVeiculo.Text = ""
            Renavam.Text = ""
            Tara.Text = ""
            Capacidade_Maxima_Veiculo.Text = "0"
            Capacidade_Maxima_Veiculo_M3.Text = "0"
            UFVeiculo.Text = "MG"
            TipoProprietario_Veiculo.Text = "0-Emitente"
            Funcionario.Text = ""
            CPFMotorista.Text = ""
            QuantidadeNFe.Text = "0"
            ValorTotalCarga.Text = "0,00"
            PesoCarga.Text = "0"
            ErroRetorno.Text = ""
            CmdTransmitir.Text = "Transmitir MDF-e"
            ' Clears the third-party fields here, whether or not a combo change event fires as the
            ' text above is set.
            Limpa_Terceirizados()
            CmdSalvar.Enabled = True
            CmdTransmitir.Enabled = True
            GroupTerceirizado.Enabled = False
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CmdNovo_Click(sender As Object, e As EventArgs) Handles CmdNovo.Click
        Try
            Limpa_Nota()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does nothing for an MDF-e already transmitted. On confirmation it replaces the whole MDF-e
    ''' object, not only its key list, so anything else held in Lista_Transmissao is dropped.
    ''' </summary>
    Private Sub CmdExcluirChaves_Click(sender As Object, e As EventArgs) Handles CmdExcluirChaves.Click
        Try
            If Not IsNothing(Lista_Transmissao) Then
                If Lista_Transmissao.Transmitida Then
                    Exit Sub
                End If
            End If
            If MsgBox("Excluir Chaves da(s) NF-e(s) Vinculada(s) ?", MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                Lista_Transmissao = New NotaFiscal_MDFe
                Lista_NFe_Vinculadas = New List(Of NFe)
                Lista_Transmissao.Lista_NFe_Referenciadas = New List(Of NFe)
                GridNFe.DataSource = Nothing
                GridNFe.Refresh()

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops when an MDF-e exists but has not been transmitted. Otherwise it opens FrmEventosMDF
    ''' modally with the current MDF-e and city list.
    ''' </summary>
    Private Sub CmdEncerramento_Click(sender As Object, e As EventArgs) Handles CmdEncerramento.Click
        Try
            If Not IsNothing(Lista_Transmissao) Then
                If Not Lista_Transmissao.Transmitida Then
                    Exit Sub
                End If
            End If
            Dim Frm As New FrmEventosMDF With {
                .Sistema_Implementado = SistemaImplementado,
                .NomeProjeto = GlNomeProjeto,
                .Lista_MDFe = Lista_Transmissao,
                ._Lista_Cidade = Lista_Cidade
            }
            Frm.ShowDialog(Me)


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for road transport with an owner other than the issuer. It reads the code
    ''' before the dash in each combo's text. For example, "1-Rodoviário" with "2-..." gives True,
    ''' while "0-Emitente" gives False.
    ''' </summary>
    Private Function Verifica_Se_Informa_Produto_Predominante() As Boolean
        Dim Retorno As Boolean = False

        Try
            ' The one-character string is compared with a number, so VB converts it before
            ' comparing. Empty text makes Substring throw, and the Catch then leaves Retorno
            ' False.
            Dim TransporteRodo As Boolean = (TipoTransporte.Text.Substring(0, 1) = 1)
            Dim ProprietarioTerceiro As Boolean = (TipoProprietario_Veiculo.Text.Substring(0, 1) = 1)
            Dim ProprietarioTerceiroCTe As Boolean = (TipoProprietario_Veiculo.Text.Substring(0, 1) = 2)
            Dim ProprietarioTerceiroCTeMDFe As Boolean = (TipoProprietario_Veiculo.Text.Substring(0, 1) = 3)
            Dim ProprietarioDiferenteEmitente As Boolean = (Not TipoProprietario_Veiculo.Text.Substring(0, 1) = 0)

            If TransporteRodo Then
                If ProprietarioTerceiro Or ProprietarioTerceiroCTeMDFe Or (ProprietarioTerceiroCTe And ProprietarioDiferenteEmitente) Then
                    Retorno = True
                End If
            End If

        Catch ex As Exception

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' The same enable-or-clear rule runs when the owner type changes, so either combo can switch
    ''' the group.
    ''' </summary>
    Private Sub TipoTransporte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoTransporte.SelectedIndexChanged
        Try
            If Verifica_Se_Informa_Produto_Predominante() Then
                GroupTerceirizado.Enabled = True
            Else
                GroupTerceirizado.Enabled = False
                Limpa_Terceirizados()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Restores defaults for the predominant product, owner, loading and unloading places and
    ''' payment. The cargo type goes back to code "00" and the payment type to cash.
    ''' </summary>
    Private Sub Limpa_Terceirizados()
        Try
            CboProduto.SelectedValue = 0
            Barra.Text = ""
            NCM.Text = ""
            CboTpCarga.SelectedValue = "00"
            NomeProprietario_Veiculo.Text = ""
            CNPJCPFProprietario_Veiculo.Text = ""
            IEProprietario_Veiculo.Text = ""
            RNTRCProprietario_Veiculo.Text = ""
            CEPCarrega.Text = ""
            LatitudeCarrega.Text = ""
            LongitudeCarrega.Text = ""
            CEPDescarrega.Text = ""
            LatitudeDescarrega.Text = ""
            LongitudeDescarrega.Text = ""
            indPag.Text = "0-A Vista"
            ValorContrato.Text = "0,00"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TipoProprietario_Veiculo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoProprietario_Veiculo.SelectedIndexChanged
        Try
            If Verifica_Se_Informa_Produto_Predominante() Then
                GroupTerceirizado.Enabled = True
            Else
                CboProduto.SelectedValue = 0
                GroupTerceirizado.Enabled = False
                Limpa_Terceirizados()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the barcode and NCM from Lista_Produto for the chosen product code. A code of zero or
    ''' less leaves both empty. If several products share a code, the last match wins.
    ''' </summary>
    Private Sub CboProduto_SelectedValueChanged(sender As Object, e As EventArgs) Handles CboProduto.SelectedValueChanged
        Try
            Dim Codigo As Integer = CInt(CboProduto.SelectedValue)

            Barra.Text = ""
            NCM.Text = ""

            If Codigo > 0 Then
                For Each Produto As Produto_Predominate In Lista_Produto.FindAll(Function(P) P.Codigo = Codigo)
                    Barra.Text = Produto.cEAN
                    NCM.Text = Produto.NCM
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Funcionario_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Funcionario.SelectedIndexChanged
        Try
            ' Uses the combo's SelectedValue as the driver's CPF, so that combo must be bound with
            ' CPF values.
            CPFMotorista.Text = CStr(Funcionario.SelectedValue)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NomeProprietario_Veiculo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NomeProprietario_Veiculo.SelectedIndexChanged
        Try
            ' Reads Lista_Propritario by the combo's own index, so the combo items and the list
            ' must be in the same order. Index 0 and no selection (-1) never fill the fields.
            Dim I As Integer = NomeProprietario_Veiculo.SelectedIndex
            If I > 0 Then
                If Lista_Propritario.Count > 0 Then
                    CNPJCPFProprietario_Veiculo.Text = Lista_Propritario.Item(I).CPF
                    IEProprietario_Veiculo.Text = Lista_Propritario.Item(I).IE
                    RNTRCProprietario_Veiculo.Text = Lista_Propritario.Item(I).RNTRC
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
