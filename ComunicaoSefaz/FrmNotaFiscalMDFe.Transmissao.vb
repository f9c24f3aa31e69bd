' Builds an MDF-e record (model 58) from the form's controls and the emitter and configuration
' lists, saves it, sends it through a TransmissaoMDFe instance, and loads a stored MDF-e back into
' the form. Lista_Transmissao is the shared record: Gera_Lista_MDFe rebuilds it, Salva_MDFe gives
' it its Id, and the ClTransmite event handlers write protocol, access key and status back into
' it, into the form and into the database. Those handlers key every database update by
' Lista_Transmissao.Id, so the record needs its Id, from saving or from a loaded MDF-e, before it
' is transmitted. Preeche_Form_MDFe does the reverse of Gera_Lista_MDFe, copying a loaded record
' into the controls.
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports Newtonsoft.Json
Imports ZXing

Partial Public Class FrmNotaFiscalMDFe
    Inherits Form

    ''' <summary>
    ''' Returns True only when a positive MDF-e number is obtained and every conversion succeeds.
    ''' Any exception, such as CDate on an empty Emissao or CDec on a non-numeric Tara, is swallowed
    ''' and gives False, leaving Lista_Transmissao partly filled.
    ''' </summary>
    Private Function Gera_Lista_MDFe() As Boolean

        Dim _Retorno As Boolean = False

        Try

            Lista_Transmissao = New NotaFiscal_MDFe

            ' Matches the emitter's city by name, upper-cased and passed through
            ' Utilitarios.RetiraCaracteres, and by state. The last match's IBGE code wins, and
            ' with no match IBGE_Municipio keeps its old value. This changes Lista_Emitente(0)
            ' itself.
            For Each Item In Lista_Cidade.FindAll(Function(P As Cidade) Utilitarios.RetiraCaracteres(P.Nome.ToUpper.Trim) = Utilitarios.RetiraCaracteres(Lista_Emitente(0).Cidade.ToUpper.Trim) And P.Estado.ToUpper & "" = Lista_Emitente(0).Estado.ToUpper)

                Lista_Emitente(0).IBGE_Municipio = Item.IBGECidade

            Next

            ' When the Id box is not numeric, Id keeps whatever the new NotaFiscal_MDFe starts
            ' with.
            If IsNumeric(Id.Text) Then Lista_Transmissao.Id = CInt(Id.Text)

            ' Homologation mode gives environment 2; otherwise it is 1.
            Lista_Transmissao.TipoAmbiente = IIf(Lista_Configuracao(0).Homologacao_MDFe, 2, 1)

            ' OrElse stops before CInt when the text is empty or non-numeric. Recupera_Numero_MDFe
            ' returns 0 on failure, so the checks below then skip the whole fill and the function
            ' returns False.
            If NumeroNF.Text.Length = 0 OrElse IsNumeric(NumeroNF.Text) = False OrElse CInt(NumeroNF.Text) = 0 Then

                NumeroNF.Text = Recupera_Numero_MDFe()

            End If

            If IsNumeric(NumeroNF.Text) Then

                If CInt(NumeroNF.Text) > 0 Then

                    Lista_Transmissao.NumeroNF = NumeroNF.Text

                    Lista_Transmissao.Emissao = CDate(Emissao.Text)
                    Lista_Transmissao.Hora = Hora.Text
                    Lista_Transmissao.TipoTransporte = TipoTransporte.Text

                    ' Model and series are fixed here and are not read from the form.
                    Lista_Transmissao.Modelo = "58"
                    Lista_Transmissao.Serie = "1"

                    Lista_Transmissao.NomeMunicipio_Carregamento = CidadeO.Text
                    Lista_Transmissao.CidadeOrigem = CidadeO.Text
                    Lista_Transmissao.UFOrigem = UFO.Text

                    Lista_Transmissao.CidadeDestino = CidadeD.Text
                    Lista_Transmissao.UFDestino = UFD.Text

                    Lista_Transmissao.TipoEmissao = 1

                    ' The route starts with the origin city, matched by the code selected in
                    ' CidadeO. Each match also sets the loading municipality's IBGE code, and the
                    ' last match wins.
                    Lista_Transmissao.Lista_Percursos = New List(Of Cidade)

                    For Each Item In Lista_Cidade.FindAll(Function(P As Cidade) P.Codigo = CidadeO.SelectedValue)

                        Lista_Transmissao.IBGE_Municipio_Carregamento = Item.IBGECidade

                        Lista_Transmissao.Lista_Percursos.Add(Item)

                    Next

                    ' The destination city is added to the route only for trips between states, so
                    ' a trip inside one state carries just the origin.
                    If UFO.Text <> UFD.Text Then

                        For Each Item In Lista_Cidade.FindAll(Function(P As Cidade) P.Codigo = CidadeD.SelectedValue)

                            Lista_Transmissao.Lista_Percursos.Add(Item)

                        Next

                    End If

                    'Transportadora Emitente
                    Lista_Transmissao.RNTRC_Transportadora = Lista_Configuracao(0).RNTRC
                    'Transportadora Vinculado
                    Lista_Transmissao.RNTRC_Responsavel = Lista_Configuracao(0).RNTRC
                    Lista_Transmissao.CIOT = Lista_Configuracao(0).CIOT
                    Lista_Transmissao.CNPJ_CPF_Responsavel = Lista_Emitente(0).CNPJ

                    ' The first character of the owner-type text is the numeric type:
                    ' "1-Terceirizado" gives 1 and "0-Emitente" gives 0, the same texts
                    ' Preeche_Form_MDFe writes. A type starting with "1" takes the owner fields
                    ' from the form; any other type takes them from the emitter and configuration.
                    Lista_Transmissao.Tipo_Proprietario_Veiculo = CInt(Mid(TipoProprietario_Veiculo.Text, 1, 1))

                    If TipoProprietario_Veiculo.Text Like "1*" Then

                        Lista_Transmissao.IE_Propietario_Veiculo = IEProprietario_Veiculo.Text
                        Lista_Transmissao.CNPJ_CPF_Propietario_Veiculo = CNPJCPFProprietario_Veiculo.Text
                        Lista_Transmissao.Nome_Proprietario_Veiculo = NomeProprietario_Veiculo.Text
                        Lista_Transmissao.RNTRC_propietario_Veiculo = RNTRCProprietario_Veiculo.Text

                    Else

                        Lista_Transmissao.IE_Propietario_Veiculo = Lista_Emitente(0).InscricaoEstaduas
                        Lista_Transmissao.CNPJ_CPF_Propietario_Veiculo = Lista_Emitente(0).CNPJ
                        Lista_Transmissao.Nome_Proprietario_Veiculo = Lista_Emitente(0).Nome
                        Lista_Transmissao.RNTRC_propietario_Veiculo = Lista_Configuracao(0).RNTRC

                    End If

                    Lista_Transmissao.Placa_Veiculo = PlacaVeiculo.Text
                    Lista_Transmissao.Renavam = Renavam.Text.Trim
                    Lista_Transmissao.UF_Veiculo = UFVeiculo.Text
                    ' CDec throws on an empty or non-numeric box, and the Catch below then makes
                    ' the function return False.
                    Lista_Transmissao.Peso_Veiculo_Vazio = CDec(Tara.Text)
                    Lista_Transmissao.Capacidade_Maxima_Veiculo = CDec(Capacidade_Maxima_Veiculo.Text)
                    Lista_Transmissao.Capacidade_Maxima_M3_Veiculo = CDec(Capacidade_Maxima_Veiculo_M3.Text)

                    Lista_Transmissao.Motorista_Veiculo = Funcionario.Text
                    Lista_Transmissao.CPF_Motorista_Veiculo = CPFMotorista.Text

                    Lista_Transmissao.Lista_NFe_Referenciadas = New List(Of NFe)

                    ' Appending "" turns Nothing into an empty string, so the Length checks cannot
                    ' fail on a null. When either code is empty, both codes are filled from cities
                    ' matched by name only, ignoring case and state, and the last match wins. The
                    ' items of Lista_NFe_Vinculadas are changed in place before they are added to
                    ' the record.
                    For Each ItemNFe In Lista_NFe_Vinculadas

                        ItemNFe.IBGE_Cidade = ItemNFe.IBGE_Cidade & ""

                        ItemNFe.IBGE_Estado = ItemNFe.IBGE_Estado & ""

                        If ItemNFe.IBGE_Cidade.Length = 0 Or ItemNFe.IBGE_Estado.ToString.Length = 0 Then

                            For Each Item In Lista_Cidade.FindAll(Function(P As Cidade) P.Nome.ToUpper = ItemNFe.Cidade.ToUpper)

                                ItemNFe.IBGE_Cidade = Item.IBGECidade

                                ItemNFe.IBGE_Estado = Item.IBGEEstado

                            Next

                        End If

                    Next

                    Lista_Transmissao.Lista_NFe_Referenciadas.AddRange(Lista_NFe_Vinculadas)

                    Lista_Transmissao.Quant_NFe_Vinculado = CInt(QuantidadeNFe.Text)

                    Lista_Transmissao.Unid_Medida_Carga = UNCarga.Text.ToUpper

                    ' Maps the upper-cased unit to a code: KG gives 01, L gives 02, M3 or M³ gives
                    ' 03, and UN gives 04. Any other unit falls back to 01. For example, "kg"
                    ' becomes "KG" and so "01".
                    Select Case UNCarga.Text.ToUpper

                        Case "KG"

                            Lista_Transmissao.Cod_Unid_Medida_Carga = "01"

                        Case "UN"

                            Lista_Transmissao.Cod_Unid_Medida_Carga = "04"

                        Case "L"

                            Lista_Transmissao.Cod_Unid_Medida_Carga = "02"

                        Case "M3"

                            Lista_Transmissao.Cod_Unid_Medida_Carga = "03"

                        Case "M³"

                            Lista_Transmissao.Cod_Unid_Medida_Carga = "03"

                        Case Else

                            Lista_Transmissao.Cod_Unid_Medida_Carga = "01"

                    End Select

                    Lista_Transmissao.Peso_Carga = CDec(PesoCarga.Text)
                    Lista_Transmissao.ValorTotal = CDec(ValorTotalCarga.Text)

                    ' The new Emitente is replaced at once, so the record refers to
                    ' Lista_Emitente(0) itself, including the IBGE_Municipio set above.
                    Lista_Transmissao.Emitente = New Percistencia.Emitente

                    Lista_Transmissao.Emitente = Lista_Emitente(0)

                    Lista_Transmissao.ChaveAcesso = ChaveAcesso.Text
                    Lista_Transmissao.Protocolo = Protocolo.Text
                    Lista_Transmissao.Status = Status.Text
                    Lista_Transmissao.Retorno_Sefaz = ErroRetorno.Text

                    ' These three objects are always created, so later code can read their
                    ' members. They are filled only when Verifica_Se_Informa_Produto_Predominante
                    ' allows it, and a non-numeric ValorContrato there also ends in False.
                    Lista_Transmissao.Produto_Predominante = New Produto_Predominate

                    Lista_Transmissao.Informacao_Lotacao = New Informacao_Lotacao

                    Lista_Transmissao.Informacao_Pagamento = New Informacao_Pagamento

                    If Verifica_Se_Informa_Produto_Predominante() Then

                        Lista_Transmissao.Produto_Predominante.xProd = CboProduto.Text
                        Lista_Transmissao.Produto_Predominante.cEAN = Barra.Text
                        Lista_Transmissao.Produto_Predominante.NCM = NCM.Text
                        Lista_Transmissao.Produto_Predominante.tpCarga = CboTpCarga.Text

                        Lista_Transmissao.Informacao_Lotacao.Carrega_CEP = CEPCarrega.Text
                        Lista_Transmissao.Informacao_Lotacao.Carrega_latitude = LatitudeCarrega.Text
                        Lista_Transmissao.Informacao_Lotacao.Carrega_longitude = LongitudeCarrega.Text
                        Lista_Transmissao.Informacao_Lotacao.Descarrega_CEP = CEPDescarrega.Text
                        Lista_Transmissao.Informacao_Lotacao.Descarrega_latitude = LatitudeDescarrega.Text
                        Lista_Transmissao.Informacao_Lotacao.Descarrega_longitude = LongitudeDescarrega.Text

                        Lista_Transmissao.Informacao_Pagamento.indPag = indPag.Text
                        Lista_Transmissao.Informacao_Pagamento.vContrato = CDec(ValorContrato.Text)

                    End If

                    ' Reached only after every conversion above has succeeded.
                    _Retorno = True

                End If

            End If

        Catch ex As Exception

        End Try

        Return _Retorno

    End Function

    ''' <summary>
    ''' Reserves the next MDF-e number through AdoSerie. Any failure returns 0, which
    ''' Gera_Lista_MDFe treats as having no number.
    ''' </summary>
    Private Function Recupera_Numero_MDFe() As Integer

        Dim _Retorno As Integer = 0

        Try

            _Retorno = New ADO.AdoSerie(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).Reserva_Numero_MDFe

        Catch ex As Exception

        End Try

        Return _Retorno

    End Function

    ''' <summary>
    ''' Stores the Id returned by Salvar_MDFe in the record even when it is not positive. Only a
    ''' positive Id reaches the Id box and gives True. Unlike the methods around it, this one
    ''' rethrows exceptions to its caller.
    ''' </summary>
    Private Function Salva_MDFe() As Boolean

        Dim _Retorno As Boolean = False

        Try

            Dim Obj As New ADO.AdoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Lista_Transmissao.Id = Obj.Salvar_MDFe(Lista_Transmissao)

            If Lista_Transmissao.Id > 0 Then

                Id.Text = Lista_Transmissao.Id

                _Retorno = True

            End If

        Catch ex As Exception

            Throw

        End Try

        Return _Retorno

    End Function

    ''' <summary>
    ''' A new TransmissaoMDFe is made on each call, and its events reach the handlers below. Any
    ''' error is shown to the user and gives False.
    ''' </summary>
    Private Function Transmite_MDFe() As Boolean

        Dim _Retorno As Boolean = False

        Try

            'Transmite
            ClTransmite = New TransmissaoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            ' The result of TransmissaoMDFe.Transmite_MDFe is returned as it comes. The handlers
            ' below react to the events of this ClTransmite instance.
            _Retorno = ClTransmite.Transmite_MDFe(Lista_Transmissao)

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")

        End Try

        Return _Retorno

    End Function

    ''' <summary>
    ''' Only shows the error text; nothing is written to the record or the database here.
    ''' </summary>
    Private Sub ClTransmite_Erro(Descricao As String) Handles ClTransmite.onErro_Transmissao

        ErroRetorno.Text = Descricao

    End Sub

    ''' <summary>
    ''' Puts the protocol into the box, the record and the database row for Lista_Transmissao.Id.
    ''' Failures are ignored, and DoEvents lets the form repaint while transmission goes on.
    ''' </summary>
    Private Sub ClTransmite_Protocolo(_Protocolo As String) Handles ClTransmite.onProtocolo

        Try

            Protocolo.Text = _Protocolo

            Lista_Transmissao.Protocolo = _Protocolo
            Call New ADO.AdoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).Atualiza_Protocolo_MDFe(Lista_Transmissao.Id, _Protocolo)

            Application.DoEvents()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Does the same as the protocol handler, for the access key.
    ''' </summary>
    Private Sub ClTransmite_ChaveAcesso(_Chave As String) Handles ClTransmite.onChaveAcesso

        Try

            ChaveAcesso.Text = _Chave

            Lista_Transmissao.ChaveAcesso = _Chave
            Call New ADO.AdoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).Atualiza_ChaveAcesso_MDFe(Lista_Transmissao.Id, _Chave)

            Application.DoEvents()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Handles the final SEFAZ answer: it updates the form and the record, then saves status, key,
    ''' protocol, date, reason and QR text in a single Atualiza_Status_MDFe call. Any exception is
    ''' shown to the user.
    ''' </summary>
    Private Sub ClTransmite_RespostaSefaz(CodigoSefaz As String, _Protocolo As String, _ChaveAcesso As String, _Motivo As String, _DataAutorizacao As String, _QrCode As String) Handles ClTransmite.onRespostaSefaz

        Try

            Dim ObjEmitente As New EmiteNFCe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            ' Only code "100" marks the record as transmitted. For example, "100" gives True, and
            ' any other code such as "204" gives False.
            Lista_Transmissao.Transmitida = CodigoSefaz = "100"

            Protocolo.Text = _Protocolo

            ChaveAcesso.Text = _ChaveAcesso
            Status.Text = _Motivo
            ' Appending "" turns a Nothing QR text into an empty string, so a rejection still
            ' sends a string to the database.
            Lista_Transmissao.TextoCRCod &= ""

            ' When authorized, the reason becomes the status, the error box is cleared, and the QR
            ' text, date and protocol are kept. When rejected, the status returns to "Em
            ' Lançamento" and the reason goes into the error box.
            If Lista_Transmissao.Transmitida Then

                Lista_Transmissao.Status = _Motivo

                Status.Text = _Motivo

                ErroRetorno.Text = ""

                Lista_Transmissao.TextoCRCod = _QrCode
                Lista_Transmissao.Data_Autorizacao = _DataAutorizacao
                Lista_Transmissao.Protocolo = _Protocolo

            Else

                Lista_Transmissao.Status = "Em Lançamento"
                Status.Text = "Em Lançamento"

                ErroRetorno.Text = _Motivo

            End If

            Lista_Transmissao.ChaveAcesso = _ChaveAcesso
            ' Status.Text now holds either the SEFAZ reason or "Em Lançamento". A False result is
            ' reported to the user and is not retried.
            If Not New ADO.AdoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado).Atualiza_Status_MDFe(Lista_Transmissao.Id, Status.Text, Lista_Transmissao.Transmitida, _ChaveAcesso, _Protocolo, _DataAutorizacao, _Motivo, Lista_Transmissao.TextoCRCod) Then
                MsgBox("Erro gravando o retorno da SEFAZ no MDF-e.", MsgBoxStyle.Critical, "Aviso")
            End If

            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")

        End Try

    End Sub

    ''' <summary>
    ''' Puts the current record into a one-item list, first giving it Lista_Emitente(0) as its
    ''' emitter when it has none. Errors are ignored.
    ''' </summary>
    Private Sub Gera_Impresssao_Danfe_MDFe()

        Try

            Dim ListaRelatorioMDFe As New List(Of NotaFiscal_MDFe)

            If IsNothing(Lista_Transmissao.Emitente) Then

                Lista_Transmissao.Emitente = New Emitente

                Lista_Transmissao.Emitente = Lista_Emitente(0)

            End If

            ListaRelatorioMDFe.Add(Lista_Transmissao)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clears the form and opens the search dialog modally; a selection in it calls
    ''' Pesquisa_NFDe_Completo with the chosen Id. The handler is attached to a new dialog each
    ''' time, and that dialog is disposed once it closes.
    ''' </summary>
    Private Sub CmdPesuisarMDFe_Click(sender As Object, e As EventArgs) Handles CmdPesuisarMDFe.Click

        Try

            Limpa_Nota()

            Dim frm_Pesquisa_Nfe As New FrmPequisaNDFe

            AddHandler frm_Pesquisa_Nfe.NDFeSelecionada, AddressOf Pesquisa_NFDe_Completo

            frm_Pesquisa_Nfe.ShowDialog(Me)

            frm_Pesquisa_Nfe.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the first row of the full search for the Id and attaches its referenced NF-e list,
    ''' fetched separately. It then clears the form and fills it from the loaded record. An empty
    ''' result clears the form and tells the user nothing was found, and other errors are ignored.
    ''' </summary>
    Private Sub Pesquisa_NFDe_Completo(Id As Integer)

        Try

            Dim ObjAdo As New ADO.AdoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim _Retorno As New List(Of NotaFiscal_MDFe)

            _Retorno = ObjAdo.Pesquisar_MDFe_Completo(Id, 0, "", "")

            If _Retorno.Count > 0 Then

                _Retorno(0).Lista_NFe_Referenciadas = ObjAdo.Pesquisar_MDFe_Referenciado(Id)

                Limpa_Nota()

                ' The new object is replaced at once by the loaded row, which becomes the shared
                ' record.
                Lista_Transmissao = New NotaFiscal_MDFe

                Lista_Transmissao = _Retorno(0)

                Preeche_Form_MDFe()

            Else

                Limpa_Nota()

                MsgBox("MDF-e não encontrado", MsgBoxStyle.Information, "Aviso")

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies Lista_Transmissao into the controls. An exception silently leaves the form partly
    ''' filled.
    ''' </summary>
    Private Sub Preeche_Form_MDFe()

        Try

            Id.Text = Lista_Transmissao.Id
            NumeroNF.Text = Lista_Transmissao.NumeroNF
            Emissao.Text = Format(Lista_Transmissao.Emissao, "dd/MM/yyyy")
            Hora.Text = Lista_Transmissao.Hora

            ChaveAcesso.Text = Lista_Transmissao.ChaveAcesso
            Protocolo.Text = Lista_Transmissao.Protocolo
            Status.Text = Lista_Transmissao.Status

            TipoTransporte.Text = Lista_Transmissao.TipoTransporte
            ' The emitter type is always set to this one text, whatever the record holds.
            TipoEmitente.Text = "2-Transportador de carga própria"

            CidadeO.Text = Lista_Transmissao.CidadeOrigem
            CidadeD.Text = Lista_Transmissao.CidadeDestino
            UFO.Text = Lista_Transmissao.UFOrigem
            UFD.Text = Lista_Transmissao.UFDestino

            PlacaVeiculo.Text = Lista_Transmissao.Placa_Veiculo
            Renavam.Text = Lista_Transmissao.Renavam
            ' CInt rounds these decimals for display, using banker's rounding: 1250.6 shows as
            ' 1251 and 2.5 as 2. Saving again through Gera_Lista_MDFe stores the rounded value.
            Tara.Text = CInt(Lista_Transmissao.Peso_Veiculo_Vazio)
            Capacidade_Maxima_Veiculo.Text = CInt(Lista_Transmissao.Capacidade_Maxima_Veiculo)
            Capacidade_Maxima_Veiculo_M3.Text = CInt(Lista_Transmissao.Capacidade_Maxima_M3_Veiculo)
            UFVeiculo.Text = Lista_Transmissao.UF_Veiculo

            ' Only type 1 shows as third-party. Any other value shows "0-Emitente", so a later
            ' Gera_Lista_MDFe takes the owner data from the emitter.
            If Lista_Transmissao.Tipo_Proprietario_Veiculo = 1 Then

                TipoProprietario_Veiculo.Text = "1-Terceirizado"

            Else

                TipoProprietario_Veiculo.Text = "0-Emitente"

            End If

            NomeProprietario_Veiculo.Text = Lista_Transmissao.Nome_Proprietario_Veiculo
            CNPJCPFProprietario_Veiculo.Text = Lista_Transmissao.CNPJ_CPF_Propietario_Veiculo
            IEProprietario_Veiculo.Text = Lista_Transmissao.IE_Propietario_Veiculo
            RNTRCProprietario_Veiculo.Text = Lista_Transmissao.RNTRC_propietario_Veiculo

            If Verifica_Se_Informa_Produto_Predominante() Then

                GroupTerceirizado.Enabled = True

                'Produto Predominante

                For Each Item In Lista_Produto.FindAll(Function(P As Produto_Predominate) P.xProd = Lista_Transmissao.Produto_Predominante.xProd)

                    ' Selects the product whose description matches the stored one; with several
                    ' matches the last one wins. The cargo-type combo is then selected by the
                    ' first two characters of the stored tpCarga.
                    CboProduto.SelectedValue = Item.Codigo

                Next

                CboTpCarga.SelectedValue = Mid(Lista_Transmissao.Produto_Predominante.tpCarga, 1, 2)
                NCM.Text = Lista_Transmissao.Produto_Predominante.NCM
                Barra.Text = Lista_Transmissao.Produto_Predominante.cEAN

                CEPCarrega.Text = Lista_Transmissao.Informacao_Lotacao.Carrega_CEP
                LatitudeCarrega.Text = Lista_Transmissao.Informacao_Lotacao.Carrega_latitude
                LongitudeCarrega.Text = Lista_Transmissao.Informacao_Lotacao.Carrega_longitude
                CEPDescarrega.Text = Lista_Transmissao.Informacao_Lotacao.Descarrega_CEP
                LatitudeDescarrega.Text = Lista_Transmissao.Informacao_Lotacao.Descarrega_latitude
                LongitudeDescarrega.Text = Lista_Transmissao.Informacao_Lotacao.Descarrega_longitude

                indPag.Text = Lista_Transmissao.Informacao_Pagamento.indPag
                ' The value is passed through AcertarNumero with 2 and then shown with a comma
                ' instead of a dot.
                ValorContrato.Text = Utilitarios.AcertarNumero(Lista_Transmissao.Informacao_Pagamento.vContrato, 2).ToString.Replace(".", ",")

            Else

                GroupTerceirizado.Enabled = False

            End If

            Funcionario.Text = Lista_Transmissao.Motorista_Veiculo
            CPFMotorista.Text = Lista_Transmissao.CPF_Motorista_Veiculo

            QuantidadeNFe.Text = Lista_Transmissao.Quant_NFe_Vinculado

            ValorTotalCarga.Text = Utilitarios.AcertarNumero(Lista_Transmissao.ValorTotal, 2).ToString.Replace(".", ",")
            PesoCarga.Text = Lista_Transmissao.Peso_Carga.ToString
            UNCarga.Text = Lista_Transmissao.Unid_Medida_Carga

            ' A new list takes the record's NF-e objects, and the grid is bound to it. Setting
            ' DataSource to Nothing first forces the grid to rebind.
            Lista_NFe_Vinculadas = New List(Of NFe)

            Lista_NFe_Vinculadas.AddRange(Lista_Transmissao.Lista_NFe_Referenciadas)

            GridNFe.DataSource = Nothing
            GridNFe.Refresh()
            GridNFe.AutoGenerateColumns = False
            GridNFe.DataSource = Lista_NFe_Vinculadas
            GridNFe.Refresh()

            ' A transmitted MDF-e gets the "DAMDFE" label on the transmit button and can no longer
            ' be saved. Otherwise both buttons stay enabled.
            If Lista_Transmissao.Transmitida Then

                CmdTransmitir.Text = "DAMDFE"
                CmdSalvar.Enabled = False
                CmdTransmitir.Enabled = True

            Else

                CmdTransmitir.Enabled = True
                CmdSalvar.Enabled = True

            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
