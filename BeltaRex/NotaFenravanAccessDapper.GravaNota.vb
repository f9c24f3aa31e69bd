' Saves one outgoing fiscal note header into NotaFiscalSaida and then passes its detail rows to
' Grava_Dados_Nota. First it fills in defaults on the caller's Nota object, and may assign a new
' note number. It then builds either an INSERT, when Codigo is 0, or an UPDATE keyed by codigo,
' adding each value to a DynamicParameters in the same order as its "?" placeholder. Every
' statement runs on the shared Conexaosql inside the shared Transacao. After an insert, the
' generated codigo is read back into Nota.Codigo before the details are saved, and any failure is
' logged and rethrown with more context.
Imports Dapper

Partial Public Class NotaFenravanAccessDapper
    Inherits AdoBase
    Implements INotaFiscal

    ''' <summary>
    ''' Changes Nota in place: it fills defaults, may assign NumeroNota, and sets Codigo after an
    ''' insert. The caller sees those values afterwards. The method either returns True or throws,
    ''' because the Catch always rethrows. Transacao is neither committed nor rolled back here.
    ''' </summary>
    Public Function Grava_Nota(ByVal Nota As Percistencia.NotaFiscal, ByVal DadosNota As List(Of NotaFiscalDados)) As Boolean _
    Implements INotaFiscal.Grava_Nota

        ' Set to True only after the header and the details have both been written.
        Dim Retorno As Boolean = False
        Dim IsRetroativo As Boolean = False
        ' FomaEmissao is split on "-" and only the first piece is read. For example, "1-x" gives
        ' "1", while "9-x" gives "9" and makes the note retroactive. This conversion runs before
        ' the Try, so a failure here reaches the caller without the logging in the Catch.
        Dim FormaEmissao As String() = Nota.FomaEmissao.Split("-")
        ' Copied from the exception in the Catch. It is also the message used when
        ' Grava_Dados_Nota reports failure.
        Dim MenssagemErroGeral As String = ""
        Dim Sql As String = ""


        'Verificando se é Retroativo 
        If CSng(FormaEmissao(0)) <> 1 Then
            ' IsRetroativo is used only as the argument to GeraNumeroNota, when a new number is
            ' needed.
            IsRetroativo = True
        End If

        ' From here on, any exception goes through the Catch, which logs it and rethrows it
        ' wrapped in a message about the header.
        Try

            ' NomeVendedorImprimir must end up not Nothing, so that both the insert and the update
            ' store a value for it. When it is unset, it takes NomeVendedor, or a single
            ' space if NomeVendedor is also Nothing.
            If Nota.NomeVendedorImprimir Is Nothing Then
                If Nota.NomeVendedor IsNot Nothing Then
                    Nota.NomeVendedorImprimir = Nota.NomeVendedor
                Else
                    Nota.NomeVendedorImprimir = " "
                End If
            Else
                ' When NomeVendedorImprimir is already set and not empty, it is kept. When it is
                ' empty, it takes NomeVendedor, or a single space if NomeVendedor is Nothing.
                If Nota.NomeVendedorImprimir.Length = 0 AndAlso Nota.NomeVendedor IsNot Nothing Then
                    Nota.NomeVendedorImprimir = Nota.NomeVendedor
                ElseIf Nota.NomeVendedorImprimir.Length = 0 Then
                    Nota.NomeVendedorImprimir = " "
                End If
            End If


            ' These fields get "" in place of Nothing so that an empty text is stored, and because
            ' the statements below call .ToString on some of them, which would throw on Nothing.
            If Nota.LocalEntrega Is Nothing Then Nota.LocalEntrega = ""
            If Nota.UFmunic Is Nothing Then Nota.UFmunic = ""
            If Nota.CepTransp Is Nothing Then Nota.CepTransp = ""
            If Nota.FoneTransp Is Nothing Then Nota.FoneTransp = ""
            If Nota.ConsumidorFinal Is Nothing Then Nota.ConsumidorFinal = ""
            If Nota.DestinoOperacao Is Nothing Then Nota.DestinoOperacao = ""
            If Nota.TipoAtendimento Is Nothing Then Nota.TipoAtendimento = ""
            If Nota.Recebedor Is Nothing Then Nota.Recebedor = ""
            If Nota.Recebedor_CNPJ Is Nothing Then Nota.Recebedor_CNPJ = ""
            If Nota.Recebedor_IE Is Nothing Then Nota.Recebedor_IE = ""
            If Nota.Recebedor_Endereco Is Nothing Then Nota.Recebedor_Endereco = ""
            If Nota.Recebedor_Numero Is Nothing Then Nota.Recebedor_Numero = ""
            If Nota.Recebedor_Complemento Is Nothing Then Nota.Recebedor_Complemento = ""
            If Nota.Recebedor_Municipio Is Nothing Then Nota.Recebedor_Municipio = ""
            If Nota.Recebedor_CodMunicipio Is Nothing Then Nota.Recebedor_CodMunicipio = ""
            If Nota.Recebedor_UF Is Nothing Then Nota.Recebedor_UF = ""
            If Nota.Recebedor_CEP Is Nothing Then Nota.Recebedor_CEP = ""
            If Nota.Recebedor_Tel Is Nothing Then Nota.Recebedor_Tel = ""
            If Nota.Recebedor_Email Is Nothing Then Nota.Recebedor_Email = ""
            If Nota.Recebedor_Bairro Is Nothing Then Nota.Recebedor_Bairro = ""
            ' Each of these fields is then bound directly in both branches, so after this point
            ' none of them is sent as Nothing.
            If Nota.NumeroLote Is Nothing Then Nota.NumeroLote = ""

            ' A number is generated only for a new note whose NumeroNota is empty. A note that
            ' already has a number keeps it, and so does an existing note, even when its number is
            ' empty.
            If Nota.Codigo = 0 AndAlso Nota.NumeroNota.Length() = 0 Then
                Nota.NumeroNota = GeraNumeroNota(IsRetroativo)
            End If


            ' Holds the values for both statements. Each Add must be made in the same order as its
            ' "?" placeholder appears in the SQL text, because the placeholders carry no names.
            Dim Parametro As New DynamicParameters

            ' Codigo 0 marks a note that has no row yet, so it gets an INSERT. Any other value
            ' updates the row whose codigo matches it.
            If Nota.Codigo = 0 Then
                ' Column list for the insert. Its order must match both the "?" list and the order
                ' of the Add calls below. Adding a column means inserting it at the same position
                ' in all three.
                Sql = "insert into NotaFiscalSaida(codnota,emissao,natureza,codcliente,transportadora,TIPOTRANS,PLACATRANS,UFTRANS,CGCCPFTRAN,ENDTRANS,MUNICTRANS,UFMUNIC,INSCEST,valortotalproduto,valortotalnota,Vendedor,fonetransp,cep,formapag,dias,"

                ' An optional due-date column is listed only when that due date is set. The same
                ' checks below add the matching "?" and parameter. For example, with only
                ' Vencimento1 and Vencimento3 set, the list gets " Vencimento1,Vencimento3," and
                ' the values get "?,?,".
                Sql += IIf(Nota.Vencimento1 IsNot Nothing, " Vencimento1,", "")
                Sql += IIf(Nota.Vencimento2 IsNot Nothing, "Vencimento2,", "")
                Sql += IIf(Nota.Vencimento3 IsNot Nothing, "Vencimento3,", "")
                Sql += IIf(Nota.Vencimento4 IsNot Nothing, "Vencimento4,", "")
                Sql += IIf(Nota.Vencimento5 IsNot Nothing, "Vencimento5,", "")

                Sql += "CondPag, status, DESCONTO, BASEICMS, VALORICMS,localentrega,oc,enderecoentrega,Acrescimo,baseicmssubstit,ChaveAcesso,informacoes,valoricmssubst,Maquina,NomeCliente,ValorPromissoria1,ValorPromissoria2,ValorPromissoria3,ValorPromissoria4,ValorPromissoria5,VlIcmsdoDesconto,VlSemDesconto, QuantidadeParcela,FomaEmissao,finalidadeEmissao,BasePIS,ValorPIS,BaseCOFINS,ValorCofins,valortotalipi,NumeroPedido,valorfrete,valorseguro,outrasdespacessorias,NumeroRecibo,numerolote,ProtocoloNfe,TipoNota,peso,volume,serie,LiberadaSefaz,DataHoraRecibo,UFVeiculo,RNTC,Especie,DataSaida,HoraSaida,DataContigencia,horaContigencia,justificativa,TipoOperacao,ChaveComplementar,ConsumidorFinal,DestinoOperacao,TipoAtendimento,NomeVendedorImprimir,ValorTotalFCP,ValorTotalICMSDestino,ValorTotalICMSEmitente,efornecedor,modelo,ValorTotalIPI_Devolucao,CalculaDifalPorDentro,ValorIcmsDesoneracao,Recebedor,Recebedor_CNPJ,Recebedor_IE,Recebedor_Endereco,Recebedor_Numero,Recebedor_Complemento,Recebedor_Municipio,Recebedor_CodMunicipio,Recebedor_UF,Recebedor_CEP,Recebedor_Tel,Recebedor_Email,Recebedor_Bairro ) " &
                "values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,"
                ' The first twenty parameters, Codnota through Dias, line up one-to-one with the
                ' twenty placeholders in the opening "values (" text.
                Parametro.Add("Codnota", Nota.NumeroNota)
                Parametro.Add("Emissao", Nota.Emissao)
                Parametro.Add("Natureza", Nota.Natureza)
                Parametro.Add("Codcliente", Nota.Cliente)
                ' Left keeps at most the first 60 characters of the carrier name, so a longer name
                ' is cut rather than sent whole. The address and town below are cut the same way.
                Parametro.Add("Transportadora", Microsoft.VisualBasic.Left(Nota.Transportadora.ToString, 60))
                Parametro.Add("Tipotrans", Nota.TipoTrans.ToString)
                Parametro.Add("Placatrans", Nota.PlacaTrans.ToString)
                Parametro.Add("Uftrans", Nota.UFTrans.ToString)
                Parametro.Add("Cgccpftran", Nota.CNPJTrans)
                Parametro.Add("Endtrans", Microsoft.VisualBasic.Left(Nota.EndTrans.ToString, 60))
                Parametro.Add("Munictrans", Microsoft.VisualBasic.Left(Nota.MunicipioTrans.ToString, 60))
                Parametro.Add("Ufmunic", Nota.UFmunic.ToString)
                Parametro.Add("Inscest", Nota.InscricaoTransp.ToString)
                ' A money value has its comma turned into a point and any "R" or "$" removed
                ' before CDec. For example, "R$ 12,50" becomes " 12.50", which is then converted
                ' to a Decimal.
                Parametro.Add("Valortotalproduto", CDec(Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Valortotalnota", CDec(Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Vendedor", Nota.Vendedor)
                Parametro.Add("Fonetransp", Nota.FoneTransp.ToString)
                Parametro.Add("Cep", Nota.CepTransp.ToString)
                Parametro.Add("Formapag", Nota.FormaPagamanto.ToString)
                Parametro.Add("Dias", Nota.dias.ToString)
                ' These checks are the same as the ones that built the column list. This keeps the
                ' number and order of the date placeholders equal to the number of date columns.
                If Nota.Vencimento1 IsNot Nothing Then
                    Sql &= "?,"
                    Parametro.Add("Vencimento1", CDate(Nota.Vencimento1))
                End If
                If Nota.Vencimento2 IsNot Nothing Then
                    Sql &= "?,"
                    Parametro.Add("Vencimento2", CDate(Nota.Vencimento2))
                End If
                If Nota.Vencimento3 IsNot Nothing Then
                    Sql &= "?,"
                    Parametro.Add("Vencimento3", CDate(Nota.Vencimento3))
                End If
                If Nota.Vencimento4 IsNot Nothing Then
                    Sql &= "?,"
                    Parametro.Add("Vencimento4", CDate(Nota.Vencimento4))
                End If
                If Nota.Vencimento5 IsNot Nothing Then
                    Sql &= "?,"
                    Parametro.Add("Vencimento5", CDate(Nota.Vencimento5))
                End If

                ' The remaining placeholders include the literal 'Nfe' in the TipoNota position.
                ' That column has no parameter, so no Add call belongs between ProtocoloNfe and
                ' Peso.
                Sql &= "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,'Nfe',?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?);"
                Parametro.Add("Condpag", Nota.CodicaoPagamento.ToString)
                Parametro.Add("Status", Nota.Status.ToString)
                Parametro.Add("Desconto", CDec(Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Baseicms", CDec(Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Valoricms", CDec(Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Localentrega", Nota.LocalEntrega.ToString)
                Parametro.Add("Oc", Nota.Oc.ToString)
                Parametro.Add("Enderecoentrega", Nota.EnderecoEntrega.ToString)
                Parametro.Add("Acrescimo", CDec(Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Baseicmssubstit", CDec(Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Chaveacesso", Nota.ChaveAcesso)
                Parametro.Add("Informacoes", Nota.InformacoesComplementares)

                Parametro.Add("Valoricmssubst", CDec(Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                ' The machine name comes from the global Variaveis.GlMaquina. It is written only
                ' on insert, because the update's SET list has no Maquina column.
                Parametro.Add("Maquina", Variaveis.GlMaquina)
                Parametro.Add("Nomecliente", Nota.NomeCliente)
                Parametro.Add("ValorPromissoria1", CDec(Nota.ValorPromissoria1.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("ValorPromissoria2", CDec(Nota.ValorPromissoria2.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("ValorPromissoria3", CDec(Nota.ValorPromissoria3.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("ValorPromissoria4", CDec(Nota.ValorPromissoria4.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("ValorPromissoria5", CDec(Nota.ValorPromissoria5.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("VlIcmsdoDesconto", CDec(Nota.VlIcmsdoDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("VlSemDesconto", CDec(Nota.VlSemDesconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                ' QuantidadeParcela is cleaned up like a money value and stored as a Decimal.
                Parametro.Add("QuantidadeParcela", CDec(Nota.QuantidadeParcela.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("FomaEmissao", Nota.FomaEmissao)
                Parametro.Add("FinalidadeEmissao", Nota.FinalidadeEmissao)
                Parametro.Add("BasePIS", CDec(Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("ValorPIS", CDec(Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("BaseCOFINS", CDec(Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("ValorCofins", CDec(Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Valortotalipi", CDec(Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("NumeroPedido", Nota.NumeroPedido.ToString)
                Parametro.Add("Valorfrete", CDec(Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Valorseguro", CDec(Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Outrasdespacessorias", CDec(Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("NumeroRecibo", Nota.NumeroRecibo)
                Parametro.Add("Numerolote", Nota.NumeroLote)
                Parametro.Add("ProtocoloNfe", Nota.Protocolo)
                Parametro.Add("Peso", Nota.Peso)
                Parametro.Add("Volume", Nota.Volume)
                ' The series is read from the current configuration,
                ' Variaveis.ConfigSoma.SerieNfe, and not from Nota. The update also writes it, so
                ' an existing row takes the configured series at save time.
                Parametro.Add("Serie", Variaveis.ConfigSoma.SerieNfe)
                Parametro.Add("LiberadaSefaz", Nota.LiberadaSefaz)
                Parametro.Add("DataHoraRecibo", Nota.DataHoraRecibo)
                Parametro.Add("UFVeiculo", Nota.UFVeiculo)
                Parametro.Add("RNTC", Nota.RNTC)
                Parametro.Add("Especie", Nota.Especie)
                ' CObj gives both branches of If the type Object, so a text that is not a date is
                ' sent as Nothing. Without CObj, If would type the result as Date, and Nothing
                ' would become the default Date value instead of an empty one.
                Parametro.Add("DataSaida", If(IsDate(Nota.DataSaida), CObj(CDate(Nota.DataSaida)), Nothing))
                Parametro.Add("HoraSaida", If(IsDate(Nota.HoraSaida), CObj(CDate(Nota.HoraSaida)), Nothing))
                Parametro.Add("DataContigencia", If(IsDate(Nota.DataContigencia), CObj(CDate(Nota.DataContigencia)), Nothing))
                ' HoraContigencia is sent as it is, without the date check that HoraSaida gets.
                Parametro.Add("HoraContigencia", Nota.HoraContigencia)
                Parametro.Add("Justificativa", Nota.Justificativa)

                Parametro.Add("TipoOperacao", Nota.TipoOperacao)
                Parametro.Add("ChaveComplementar", Nota.ChaveComplementar)
                Parametro.Add("ConsumidorFinal", Nota.ConsumidorFinal)
                Parametro.Add("DestinoOperacao", Nota.DestinoOperacao)
                Parametro.Add("TipoAtendimento", Nota.TipoAtendimento)
                Parametro.Add("NomeVendedorImprimir", Nota.NomeVendedorImprimir)
                ' These totals only have their comma turned into a point. Unlike the money fields
                ' above, any "R" or "$" is left in the text that CDec receives.
                Parametro.Add("ValorTotalFCP", CDec(Nota.ValorTotalFCP.ToString.Replace(",", ".")))
                Parametro.Add("ValorTotalICMSDestino", CDec(Nota.ValorTotalICMSDestino.ToString.Replace(",", ".")))
                Parametro.Add("ValorTotalICMSEmitente", CDec(Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".")))
                Parametro.Add("Efornecedor", Nota.efornecedor)
                Parametro.Add("Modelo", Nota.Modelo)
                Parametro.Add("ValorTotalIPI_Devolucao", CDec(Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".")))
                Parametro.Add("CalculaDifalPorDentro", Nota.CalculaDifalPorDentro)
                Parametro.Add("ValorIcmsDesoneracao", CDec(Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".")))

                Parametro.Add("Recebedor", Nota.Recebedor)
                Parametro.Add("Recebedor_CNPJ", Nota.Recebedor_CNPJ)
                Parametro.Add("Recebedor_IE", Nota.Recebedor_IE)
                Parametro.Add("Recebedor_Endereco", Nota.Recebedor_Endereco)
                Parametro.Add("Recebedor_Numero", Nota.Recebedor_Numero)
                Parametro.Add("Recebedor_Complemento", Nota.Recebedor_Complemento)
                Parametro.Add("Recebedor_Municipio", Nota.Recebedor_Municipio)
                Parametro.Add("Recebedor_CodMunicipio", Nota.Recebedor_CodMunicipio)
                Parametro.Add("Recebedor_UF", Nota.Recebedor_UF)
                Parametro.Add("Recebedor_CEP", Nota.Recebedor_CEP)
                Parametro.Add("Recebedor_Tel", Nota.Recebedor_Tel)
                Parametro.Add("Recebedor_Email", Nota.Recebedor_Email)
                Parametro.Add("Recebedor_Bairro", Nota.Recebedor_Bairro)

            Else
                ' The update sets the same header data in its own column order. It leaves Maquina,
                ' VlIcmsdoDesconto, VlSemDesconto, QuantidadeParcela and DataHoraRecibo out, so
                ' those stored values stay as they were.
                Sql = "Update NotaFiscalSaida set codnota=?,NomeVendedorImprimir=?,emissao=?,natureza=?,codcliente=?,TipoOperacao=?,ChaveComplementar=?,transportadora=?,TIPOTRANS=?,PLACATRANS=?,UFTRANS=?,CGCCPFTRAN=?,ENDTRANS=?,MUNICTRANS=?,UFMUNIC=?,INSCEST=?,valortotalproduto=?,valortotalnota=?,Vendedor=?,fonetransp=?,cep=?,formapag=?,dias=?,CalculaDifalPorDentro=?,"

                Parametro.Add("Codnota", Nota.NumeroNota)
                Parametro.Add("NomeVendedorImprimir", Nota.NomeVendedorImprimir)
                Parametro.Add("Emissao", Nota.Emissao)
                Parametro.Add("Natureza", Nota.Natureza)
                Parametro.Add("Codcliente", Nota.Cliente)

                Parametro.Add("TipoOperacao", Nota.TipoOperacao)
                Parametro.Add("ChaveComplementar", Nota.ChaveComplementar)
                Parametro.Add("Transportadora", Microsoft.VisualBasic.Left(Nota.Transportadora.ToString, 60))
                Parametro.Add("Tipotrans", Nota.TipoTrans.ToString)
                Parametro.Add("Placatrans", Nota.PlacaTrans.ToString)
                Parametro.Add("Uftrans", Nota.UFTrans.ToString)
                Parametro.Add("Cgccpftran", Nota.CNPJTrans)
                Parametro.Add("Endtrans", Microsoft.VisualBasic.Left(Nota.EndTrans.ToString, 60))
                Parametro.Add("Munictrans", Microsoft.VisualBasic.Left(Nota.MunicipioTrans.ToString, 60))
                Parametro.Add("Ufmunic", Nota.UFmunic.ToString)
                Parametro.Add("Inscest", Nota.InscricaoTransp.ToString)
                Parametro.Add("Valortotalproduto", CDec(Nota.ValorProduto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Valortotalnota", CDec(Nota.ValorNota.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Vendedor", Nota.Vendedor)
                Parametro.Add("Fonetransp", Nota.FoneTransp.ToString)
                Parametro.Add("Cep", Nota.CepTransp.ToString)
                Parametro.Add("Formapag", Nota.FormaPagamanto.ToString)
                Parametro.Add("Dias", Nota.dias.ToString)
                ' CalculaDifalPorDentro is added here because its "=?" is the last one in the
                ' opening SET text. In the insert, it is added near the end instead.
                Parametro.Add("CalculaDifalPorDentro", Nota.CalculaDifalPorDentro)
                ' A due date that is Nothing is left out of the SET list, so the stored due date
                ' is kept, not cleared.
                If Nota.Vencimento1 IsNot Nothing Then
                    Sql &= "Vencimento1=?,"
                    Parametro.Add("Vencimento1", CDate(Nota.Vencimento1))
                End If
                If Nota.Vencimento2 IsNot Nothing Then
                    Sql &= "vencimento2=?,"
                    Parametro.Add("Vencimento2", CDate(Nota.Vencimento2))
                End If
                If Nota.Vencimento3 IsNot Nothing Then
                    Sql &= "vencimento3=?,"
                    Parametro.Add("Vencimento3", CDate(Nota.Vencimento3))
                End If
                If Nota.Vencimento4 IsNot Nothing Then
                    Sql &= "vencimento4=?,"
                    Parametro.Add("Vencimento4", CDate(Nota.Vencimento4))
                End If
                If Nota.Vencimento5 IsNot Nothing Then
                    Sql &= "vencimento5=?,"
                    Parametro.Add("Vencimento5", CDate(Nota.Vencimento5))
                End If
                ' All five promissory values are always written, even when the matching due date
                ' was left out above.
                Sql &= "ValorPromissoria1=?,"
                Parametro.Add("ValorPromissoria1", CDec(Nota.ValorPromissoria1.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))

                Sql &= "ValorPromissoria2=?,"
                Parametro.Add("ValorPromissoria2", CDec(Nota.ValorPromissoria2.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))

                Sql &= "ValorPromissoria3=?,"
                Parametro.Add("ValorPromissoria3", CDec(Nota.ValorPromissoria3.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))

                Sql &= "ValorPromissoria4=?,"
                Parametro.Add("ValorPromissoria4", CDec(Nota.ValorPromissoria4.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))

                Sql &= "ValorPromissoria5=?,"
                Parametro.Add("ValorPromissoria5", CDec(Nota.ValorPromissoria5.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))

                ' TipoNota is set to the literal 'Nfe' with no parameter. The Add calls that
                ' follow must match this column order exactly, which differs from the insert's
                ' order, for example ValorCofins after outrasdespacessorias.
                Sql += "CondPag=?,status=?,DESCONTO=?,BASEICMS=?,VALORICMS=?,localentrega=?,oc=?,enderecoentrega=?,Acrescimo=?,baseicmssubstit=?,ChaveAcesso=?,informacoes=?,NomeCliente=?,NumeroRecibo=?,numerolote=?,FomaEmissao=?,finalidadeEmissao=?,valoricmssubst=?,BasePIS=?,ValorPIS=?,BaseCOFINS=?,valortotalipi=?,NumeroPedido=?,valorfrete=?,valorseguro=?,outrasdespacessorias=?,ValorCofins=?,Peso=?,Volume=?,ProtocoloNfe=?,TipoNota='Nfe',UFVeiculo=?,rntc=?,"

                Parametro.Add("Condpag", Nota.CodicaoPagamento.ToString)
                Parametro.Add("Status", Nota.Status.ToString)
                Parametro.Add("Desconto", CDec(Nota.Desconto.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Baseicms", CDec(Nota.BaseCalculoIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Valoricms", CDec(Nota.ValorIcms.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Localentrega", Nota.LocalEntrega.ToString)
                Parametro.Add("Oc", Nota.Oc.ToString)
                Parametro.Add("Enderecoentrega", Nota.EnderecoEntrega.ToString)
                Parametro.Add("Acrescimo", CDec(Nota.Acrescimo.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Baseicmssubstit", CDec(Nota.BaseCalculoIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Chaveacesso", Nota.ChaveAcesso)
                Parametro.Add("Informacoes", Nota.InformacoesComplementares)

                Parametro.Add("Nomecliente", Nota.NomeCliente)
                Parametro.Add("NumeroRecibo", Nota.NumeroRecibo)
                Parametro.Add("Numerolote", Nota.NumeroLote)
                Parametro.Add("FomaEmissao", Nota.FomaEmissao)
                Parametro.Add("FinalidadeEmissao", Nota.FinalidadeEmissao)

                Parametro.Add("Valoricmssubst", CDec(Nota.ValorIcmsSubst.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("BasePIS", CDec(Nota.BasePIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("ValorPIS", CDec(Nota.ValorPIS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("BaseCOFINS", CDec(Nota.BaseCOFINS.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Valortotalipi", CDec(Nota.ValorIPI.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("NumeroPedido", Nota.NumeroPedido.ToString)
                Parametro.Add("Valorfrete", CDec(Nota.frete.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Valorseguro", CDec(Nota.seguro.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Outrasdespacessorias", CDec(Nota.outrasdespesas.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("ValorCofins", CDec(Nota.ValorCofins.ToString.Replace(",", ".").Replace("R", "").Replace("$", "")))
                Parametro.Add("Peso", Nota.Peso)
                Parametro.Add("Volume", Nota.Volume)
                Parametro.Add("ProtocoloNfe", Nota.Protocolo)
                Parametro.Add("UFVeiculo", Nota.UFVeiculo)
                ' Appending " " makes a Nothing RNTC into a single space, and adds a trailing
                ' space to any other value. This happens only in the update. The insert sends RNTC
                ' unchanged.
                Parametro.Add("RNTC", Nota.RNTC & " ")

                ' In the update, the contingency date is written even when empty. A value that is
                ' not a date sets the column to Nothing, the same rule as in the insert.
                Sql &= "datacontigencia=?,"
                Parametro.Add("DataContigencia", If(IsDate(Nota.DataContigencia), CObj(CDate(Nota.DataContigencia)), Nothing))

                Sql &= "ConsumidorFinal=?,"
                Parametro.Add("ConsumidorFinal", Nota.ConsumidorFinal)

                Sql &= "DestinoOperacao=?,"
                Parametro.Add("DestinoOperacao", Nota.DestinoOperacao)

                Sql &= "TipoAtendimento=?,"
                Parametro.Add("TipoAtendimento", Nota.TipoAtendimento)

                Sql &= "horacontigencia=?,justificativa=?,Especie=?,LiberadaSefaz=?,"

                Parametro.Add("HoraContigencia", Nota.HoraContigencia)
                Parametro.Add("Justificativa", Nota.Justificativa)
                ' Especie gets the same trailing space as RNTC, also only in the update.
                Parametro.Add("Especie", Nota.Especie & " ")
                Parametro.Add("LiberadaSefaz", Nota.LiberadaSefaz)

                Sql &= "DataSaida=?,"
                Parametro.Add("DataSaida", If(IsDate(Nota.DataSaida), CObj(CDate(Nota.DataSaida)), Nothing))

                Sql &= "HoraSaida=?,"
                Parametro.Add("HoraSaida", If(IsDate(Nota.HoraSaida), CObj(CDate(Nota.HoraSaida)), Nothing))


                Sql &= "ValorTotalIPI_Devolucao=?,"
                Parametro.Add("ValorTotalIPI_Devolucao", CDec(Nota.ValorTotalIPI_Devolucao.ToString.Replace(",", ".")))

                Sql &= "ValorTotalFCP=?,"
                Parametro.Add("ValorTotalFCP", CDec(Nota.ValorTotalFCP.ToString.Replace(",", ".")))

                Sql &= "ValorTotalICMSDestino=?,"
                Parametro.Add("ValorTotalICMSDestino", CDec(Nota.ValorTotalICMSDestino.ToString.Replace(",", ".")))

                Sql &= "ValorTotalICMSEmitente=?,"
                Parametro.Add("ValorTotalICMSEmitente", CDec(Nota.ValorTotalICMSEmitente.ToString.Replace(",", ".")))

                Sql &= "efornecedor=?,"
                Parametro.Add("Efornecedor", Nota.efornecedor)

                Sql &= "modelo=?,"
                Parametro.Add("Modelo", Nota.Modelo)

                Sql &= "Recebedor=?,"
                Parametro.Add("Recebedor", Nota.Recebedor)

                Sql &= "Recebedor_CNPJ=?,"
                Parametro.Add("Recebedor_CNPJ", Nota.Recebedor_CNPJ)

                Sql &= "Recebedor_IE=?,"
                Parametro.Add("Recebedor_IE", Nota.Recebedor_IE)

                Sql &= "Recebedor_Endereco=?,"
                Parametro.Add("Recebedor_Endereco", Nota.Recebedor_Endereco)

                Sql &= "Recebedor_Numero=?,"
                Parametro.Add("Recebedor_Numero", Nota.Recebedor_Numero)

                Sql &= "Recebedor_Complemento=?,"
                Parametro.Add("Recebedor_Complemento", Nota.Recebedor_Complemento)

                Sql &= "Recebedor_Municipio=?,"
                Parametro.Add("Recebedor_Municipio", Nota.Recebedor_Municipio)

                Sql &= "Recebedor_CodMunicipio=?,"
                Parametro.Add("Recebedor_CodMunicipio", Nota.Recebedor_CodMunicipio)

                Sql &= "Recebedor_UF=?,"
                Parametro.Add("Recebedor_UF", Nota.Recebedor_UF)

                Sql &= "Recebedor_CEP=?,"
                Parametro.Add("Recebedor_CEP", Nota.Recebedor_CEP)

                Sql &= "Recebedor_Tel=?,"
                Parametro.Add("Recebedor_Tel", Nota.Recebedor_Tel)

                Sql &= "Recebedor_Bairro=?,"
                Parametro.Add("Recebedor_Bairro", Nota.Recebedor_Bairro)

                Sql &= "Recebedor_Email=?,"
                Parametro.Add("Recebedor_Email", Nota.Recebedor_Email)

                Sql &= "ValorIcmsDesoneracao=?,"
                Parametro.Add("ValorIcmsDesoneracao", CDec(Nota.ValorIcmsDesoneracao.ToString.Replace(",", ".")))

                ' Serie is the last SET item and has no trailing comma, so any new column must be
                ' added before it. Otherwise the text before " Where" will be wrong.
                Sql &= "serie=?"
                Parametro.Add("Serie", Variaveis.ConfigSoma.SerieNfe)

                ' The Codigo parameter is added last, because its placeholder is the last one in
                ' the statement.
                Sql &= " Where codigo=?"
                Parametro.Add("Codigo", Nota.Codigo)

            End If

            ' The finished text is passed to UtilNFe.AcertaSql with TipoBase, and the text it
            ' returns is what gets run.
            Sql = UtilNFe.AcertaSql(Sql, TipoBase)

            ' Execute returns the number of rows affected. Zero, such as an update whose codigo
            ' matches no row, becomes an exception, and the Catch then logs and rethrows it.
            If Conexaosql.Execute(Sql, Parametro, Transacao) = 0 Then
                Throw New Exception("Nenhum registro gravado/atualizado.")
            End If

            ' This step runs only for the insert path. An updated note already has its Codigo.
            If Nota.Codigo = 0 Then


                ' The codigo of the row just inserted is read with @@IDENTITY on the same connection
                ' and inside the same Transacao, so other rows with the same number are not used.
                Sql = "SELECT @@IDENTITY"
                ' The query takes no parameters, so Nothing is passed. Running it on the same
                ' Transacao keeps it on the connection that did the insert.
                Dim id As Object = Conexaosql.ExecuteScalar(Of Object)(Sql, Nothing, Transacao)

                ' 2. Converter para Integer e atribuir ao Código
                Dim IdentidadeInt As Integer


                ' Primeiro, verifique se o resultado é nulo ou um valor DBNull.
                If id Is Nothing OrElse IsDBNull(id) Then
                    ' Se não houver um ID, lance uma exceção.
                    Throw New Exception("Não foi possível obter o ID (@@IDENTITY retornou vazio).")

                ElseIf TypeOf id Is Double Then
                    ' O caso mais comum para números longos (Decimais/Doubles)
                    IdentidadeInt = Convert.ToInt32(CDbl(id))

                ElseIf IsNumeric(id) Then
                    ' Para qualquer outro tipo numérico (Int32, Int64, etc.)
                    ' Usamos Convert.ToInt32 para garantir o tipo.
                    IdentidadeInt = Convert.ToInt32(id)

                Else
                    ' 4. Caso a conversão falhe.
                    Throw New Exception("@@IDENTITY retornou um tipo inesperado.")
                End If

                ' 5. Atribua o valor inteiro válido
                Nota.Codigo = IdentidadeInt

            End If

            ' The detail rows are saved only after Nota.Codigo holds the header's key, so
            ' Grava_Dados_Nota receives that key on both the insert and the update path. If it
            ' reports False, the header write is still pending in Transacao, and the throw sends
            ' control to the Catch.
            If Not Grava_Dados_Nota(DadosNota, Nota) Then
                Throw New Exception(MenssagemErroGeral)
            End If

            ' Reached only when the header statement changed at least one row and the details were
            ' saved.
            Retorno = True

        Catch ex As Exception
            ' Erro keeps the raw message on the object, so it can be read after the rethrow.
            Erro = ex.Message
            MenssagemErroGeral = Erro

            ' The full exception text and the method name are passed to TratamentoErro before the
            ' rethrow, so the failure is recorded even if the caller handles the new exception.
            Dim cnt As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim n = Split(ex.ToString.ToUpper, "LINE")
            cnt.DescricaoErro = ex.ToString & vbCr & vbCr
            cnt.Metodo = "NotaFenravan.Grava_Nota" & ControlChars.Cr
            cnt.ProcessaErro()
            ' Wraps the original message and stack trace in a new exception. The original
            ' exception is not attached as its inner exception, so its type is lost to callers.
            Throw New Exception($"Ocorreu o seguinte erro Gravando o cabeçalho da nota. {ControlChars.Cr}Mesagem: {ex.Message}{ControlChars.Cr}Caminho:{ex.StackTrace}")

        End Try

        ' Only reached after a successful Try, so the value returned here is always True.
        Return Retorno
    End Function

End Class
