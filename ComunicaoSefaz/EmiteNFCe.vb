' Validates, normalizes and completes an NF-e (model 55) or NFC-e (model 65) data object, builds
' its 44-digit access key, totals its items and writes the results to the invoice tables.
' Assigning DadosNFCe starts the chain: text fields are trimmed, then the emitter, recipient,
' items and header are checked in that order. Each step appends messages to Erros and edits the
' object in place. Items and header are skipped while Erros holds messages, and the key is built
' only when the header step ends clean. TotalizaNFe stores the totals that GravaDadosNFe later
' reads, so it must run before saving for the stored header totals to match the items.
Imports DecisaoControleErros.ReceberErro
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web.Services.Description
Imports System.Xml
Imports System.Xml.Serialization
Public Class EmiteNFCe
    ''' <summary>
    ''' Connection helper obtained in GravaDadosNFe. It is disposed there unless a transaction is
    ''' still active on it, so an open transaction is not cut off.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoDadosST
    Private WithEvents Relogio As System.Windows.Forms.Timer = New System.Windows.Forms.Timer
    Private PassouTempo As Boolean = False
    Private LcTempoPassado As Long = 1
    Private Chave_Acesso As String
    ''' <summary>
    ''' Of the events below, InformacaoGerais reports progress text, ChaveGerada delivers a newly
    ''' built access key and ErroOcorrido delivers the whole Erros text when validation fails.
    ''' </summary>
    Public Event InformacaoGerais(Descricao As String)
    Public Event ChaveGerada(Chave As String)
    Public Event ErroOcorrido(LcErro As String)
    Public Event HoraAutorizacao(Descricao As String)
    Public Event LinkQcode(Descricao As String)
    Public Event RespostaSefaz(Descricao As String)
    Public Event CodigoResposta(Descricao As String)
    Public Event MotivoResposta(Descricao As String)
    Public Event ProtocoloAutorizacao(Descricao As String)
    ''' <summary>
    ''' Accumulated validation messages separated by vbCr; an empty string means no problem has been
    ''' found so far. The validators read its length to decide whether later stages run, and it is
    ''' reset at the start of each validation.
    ''' </summary>
    Public Property Erros As String = ""
    Public Property TempoEspera As Integer
    Public Property CodigoSefaz As String
    Public Property DescricaoSefaz As String
    Public Property TransmissaoDireta As Boolean = True

    ''' <summary>
    ''' The document being validated. The validators trim, truncate and default its fields directly
    ''' on this object, so after assignment the getter returns the adjusted data.
    ''' </summary>
    Private Dados_NFCe As New NotaFiscal
    ''' <summary>
    ''' Snapshot of the shared UtilNFe settings taken in the constructor. GravaDadosNFe reads the
    ''' shared values themselves, not these fields.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Blank arguments leave the shared static UtilNFe values untouched, so an instance created
    ''' with empty names inherits whatever was set before. Non-blank arguments overwrite those
    ''' shared values for every other reader of them.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then BeltaRex.UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then BeltaRex.UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        Me.GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        Me.SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado

    End Sub

    ''' <summary>
    ''' Setting this property is what runs validation. No exception is thrown for invalid data, so
    ''' callers must inspect Erros or handle ErroOcorrido after the assignment.
    ''' </summary>
    Public Property DadosNFCe() As Percistencia.NotaFiscal
        Get
            Return Me.Dados_NFCe
        End Get
        Set(ByVal Value As NotaFiscal)
            Me.Dados_NFCe = Value
            RaiseEvent InformacaoGerais("Validando Informações da NFCe")
            ' On failure the messages are logged under the note number and then broadcast as one
            ' vbCr-separated text.
            If ExiteErroNosDadosRecebidos() Then
                Util.GeraLog("EmiteNFCe", Erros, Dados_NFCe.NumeroNota)
                RaiseEvent ErroOcorrido(Erros)
            End If


        End Set
    End Property

    ''' <summary>
    ''' Returns True when validation produced at least one message. The order is fixed: AcertaCampos
    ''' trims first so length checks see clean text. The emitter runs before the recipient because
    ''' ValidaDestinatario compares the two states to set DestinoOperacao, and ValidaCabecalho
    ''' checks that value afterwards.
    ''' </summary>
    Private Function ExiteErroNosDadosRecebidos() As Boolean
        ExiteErroNosDadosRecebidos = False
        Try
            ' Cleared here so that assigning the property again starts from an empty message list
            ' instead of keeping older messages.
            Erros = ""
            Util.GeraLog("EniteNF", "Inicio Validação", Dados_NFCe.NumeroNota)
            'Acerta campos
            AcertaCampos()
            'Valida Emitente
            If Dados_NFCe.Emitente Is Nothing Then
                AcrescentaErro("É nescessario Informar os dados do Emitente")
            Else
                ValidaEmitente()
            End If
            ' A recipient is mandatory for model 55; for model 65 it may be Nothing.
            If Dados_NFCe.Modelo = "55" Then
                If Dados_NFCe.Destinatario Is Nothing Then AcrescentaErro("É nescessario Informar os dados do DEstinatário")
            End If
            If Dados_NFCe.Destinatario IsNot Nothing Then
                ' The recipient is checked only when it carries a CPF or CNPJ. An NFC-e for an
                ' unidentified consumer therefore skips the recipient rules entirely, and
                ' DestinoOperacao must then come from the caller.
                If Dados_NFCe.Destinatario.CPF.Length > 0 Or Dados_NFCe.Destinatario.CNPJ.Length > 0 Then
                    ValidaDestinatario()
                End If
            End If
            ' Item and header checks run only when the earlier steps left no messages, so errors
            ' surface in stages: party data first, then items, then header.
            If Me.Erros.Length = 0 Then
                ValidaProduto()
            End If

            If Me.Erros.Length = 0 Then
                ValidaCabecalho()
            End If
            If Me.Erros.Length > 0 Then
                ExiteErroNosDadosRecebidos = True
            Else
                ' Reached only when validation passed. Each referenced note with a UF gets its
                ' numeric state code from the IBGE table, or an empty string when the UF is not
                ' listed there.
                If Dados_NFCe.ListaNFReferenciada IsNot Nothing Then
                    For I As Integer = 0 To Dados_NFCe.ListaNFReferenciada.Count - 1
                        If Dados_NFCe.ListaNFReferenciada(I).UF.Length > 0 Then
                            Dados_NFCe.ListaNFReferenciada(I).CodigoEstado = RecuperaCodigoIBGEEstado(Dados_NFCe.ListaNFReferenciada(I).UF)
                        End If
                    Next
                End If
            End If
            Util.GeraLog("EniteNF", "Fim Validação", Dados_NFCe.NumeroNota)
        Catch ex As Exception

            Util.GeraLog("ExiteErroNosDadosRecebidos", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try

    End Function

    ''' <summary>
    ''' For every item this renumbers it, cleans its text with LimpaTexto, checks lengths and
    ''' values, then cuts each field to its maximum size. Lengths are checked after cleaning but
    ''' before truncation. An overlong code or name is therefore shortened without a message, while
    ''' too-short or wrong-length values are reported.
    ''' </summary>
    Private Sub ValidaProduto()
        Util.GeraLog("EniteNF", "Inicio Validação do(s) Produto(s)", Dados_NFCe.NumeroNota)
        Dim Pos As Integer = 0
        Try
            For Pos = 0 To Dados_NFCe.Produtos.Count - 1
                ' Item numbers are reassigned from the list position, so the first product becomes
                ' 1 and the second 2, whatever values the caller supplied.
                Dados_NFCe.Produtos(Pos).Item = Pos + 1
                Dados_NFCe.Produtos(Pos).Codigo = LimpaTexto(Dados_NFCe.Produtos(Pos).Codigo.Trim)
                If Dados_NFCe.Produtos(Pos).Codigo.Length < 1 Then
                    AcrescentaErro("O código do Produto:" & Dados_NFCe.Produtos(Pos).Nome & " deve ter no minimo 1 Caracteres")

                End If

                Dados_NFCe.Produtos(Pos).Codigo = TruncaTexto(Dados_NFCe.Produtos(Pos).Codigo, 60)
                Dados_NFCe.Produtos(Pos).CEAN = LimpaTexto(Dados_NFCe.Produtos(Pos).CEAN.Trim)
                ' An empty barcode is accepted; otherwise only GTIN lengths 8, 12, 13 or 14 pass,
                ' so an 11-character code is reported.
                If (Dados_NFCe.Produtos(Pos).CEAN.Length <> 0) And (Dados_NFCe.Produtos(Pos).CEAN.Length <> 8) And (Dados_NFCe.Produtos(Pos).CEAN.Length <> 12) And (Dados_NFCe.Produtos(Pos).CEAN.Length <> 13) And (Dados_NFCe.Produtos(Pos).CEAN.Length <> 14) Then
                    AcrescentaErro("O codigo Cean (Codigo de Barras) deve ser de tamanho 8,12,13 ou 14. produto, antigo código EAN ou código de barras. Preencher com o código GTIN-8, GTIN-12, GTIN-13 ou GTIN14 (antigos códigos EAN, UPC e DUN-14)")
                End If

                Dados_NFCe.Produtos(Pos).CEAN = TruncaTexto(Dados_NFCe.Produtos(Pos).CEAN, 14)
                Dados_NFCe.Produtos(Pos).Nome = LimpaTexto(Dados_NFCe.Produtos(Pos).Nome.Trim)
                If Dados_NFCe.Produtos(Pos).Nome.Length < 1 Then
                    AcrescentaErro("O Nome do produto " & Dados_NFCe.Produtos(Pos).Codigo & " deve ter no minimo 1 Caracter")
                End If
                Dados_NFCe.Produtos(Pos).Nome = TruncaTexto(Dados_NFCe.Produtos(Pos).Nome, 120)
                Dados_NFCe.Produtos(Pos).NCM = LimpaTexto(Dados_NFCe.Produtos(Pos).NCM.Trim)
                ' LimpaTexto keeps dots, so the NCM has to arrive as 8 characters without
                ' separators: '12345678' passes, while '1234.56.78' has 10 characters and is
                ' reported.
                If Dados_NFCe.Produtos(Pos).NCM.Length <> 8 Then
                    AcrescentaErro("O NCM do produto " & Dados_NFCe.Produtos(Pos).Codigo & " deve ser de 8 Caracteres")
                End If
                Dados_NFCe.Produtos(Pos).CEST = LimpaTexto(Dados_NFCe.Produtos(Pos).CEST.Trim)
                ' CEST is cleaned and cut to 7 characters but not validated.
                Dados_NFCe.Produtos(Pos).CEST = TruncaTexto(Dados_NFCe.Produtos(Pos).CEST, 7)
                Dados_NFCe.Produtos(Pos).CFOP = LimpaTexto(Dados_NFCe.Produtos(Pos).CFOP.Trim)
                ' The CFOP must be exactly 4 characters after cleaning; a dotted form such as
                ' '5.102' keeps its dot and is reported.
                If Dados_NFCe.Produtos(Pos).CFOP.Length <> 4 Then
                    AcrescentaErro("O CFOP do produto " & Dados_NFCe.Produtos(Pos).Codigo & " deve ter o tamanho de 4 Caracteres")
                End If
                Dados_NFCe.Produtos(Pos).Unidade = LimpaTexto(Dados_NFCe.Produtos(Pos).Unidade.Trim)
                If Dados_NFCe.Produtos(Pos).Unidade.Length < 1 Then
                    AcrescentaErro("A Unidade do produto " & Dados_NFCe.Produtos(Pos).Codigo & " deve ter no minimo 1 Caracter")
                End If
                Dados_NFCe.Produtos(Pos).Unidade = TruncaTexto(Dados_NFCe.Produtos(Pos).Unidade, 6)
                ' Quantity, unit price and item total must be strictly positive; zero counts as an
                ' error.
                If Dados_NFCe.Produtos(Pos).Quantidade <= 0 Then
                    AcrescentaErro("A Quantidade do produto " & Dados_NFCe.Produtos(Pos).Codigo & " deve ser maior que 0 (Zero)")
                End If
                If Dados_NFCe.Produtos(Pos).ValorUnitario <= 0 Then
                    AcrescentaErro("O Valor Unitario do produto " & Dados_NFCe.Produtos(Pos).Codigo & " deve ser maior que 0 (Zero)")
                End If
                If Dados_NFCe.Produtos(Pos).ValorTotal <= 0 Then
                    AcrescentaErro("O Valor Total do produto " & Dados_NFCe.Produtos(Pos).ValorTotal & " deve ser maior que 0 (Zero)")
                End If

                ' The unit price must equal ValorTotal divided by Quantidade exactly, with no
                ' rounding. A total of 10 with quantity 3 gives 3.333..., which differs from a
                ' unit price of 3.33 and is reported.
                If Dados_NFCe.Produtos(Pos).ValorTotal > 0 Then
                    If (Dados_NFCe.Produtos(Pos).ValorTotal / Dados_NFCe.Produtos(Pos).Quantidade) <> Dados_NFCe.Produtos(Pos).ValorUnitario Then
                        AcrescentaErro("A divisão do Valor Total bruto pela Quantidade do Produto " & Dados_NFCe.Produtos(Pos).Codigo & " Não fecha com o valor Unitario.")
                    End If
                End If

                Dados_NFCe.Produtos(Pos).CEANTrib = LimpaTexto(Dados_NFCe.Produtos(Pos).CEANTrib.Trim)
                ' The taxable-unit barcode follows the same empty-or-GTIN-length rule as CEAN.
                If (Dados_NFCe.Produtos(Pos).CEANTrib.Length <> 0) And (Dados_NFCe.Produtos(Pos).CEANTrib.Length <> 8) And (Dados_NFCe.Produtos(Pos).CEANTrib.Length <> 12) And (Dados_NFCe.Produtos(Pos).CEANTrib.Length <> 13) And (Dados_NFCe.Produtos(Pos).CEANTrib.Length <> 14) Then
                    AcrescentaErro("O codigo Cean (Codigo de Barras) deve ser de tamanho 8,12,13 ou 14. produto, antigo código EAN ou código de barras. Preencher com o código GTIN-8, GTIN-12, GTIN-13 ou GTIN14 (antigos códigos EAN, UPC e DUN-14)")
                End If
                Dados_NFCe.Produtos(Pos).CEANTrib = TruncaTexto(Dados_NFCe.Produtos(Pos).CEANTrib, 14)
                ' Freight, insurance, discount and other charges may be zero but not negative.
                If Dados_NFCe.Produtos(Pos).Frete < 0 Then
                    AcrescentaErro("O Valor do Frete do produto " & Dados_NFCe.Produtos(Pos).Codigo & " não pode ser menor que 0 (Zero)")
                End If
                If Dados_NFCe.Produtos(Pos).Seguro < 0 Then
                    AcrescentaErro("O Valor do Seguro do produto " & Dados_NFCe.Produtos(Pos).Seguro & " não pode ser menor que 0 (Zero)")
                End If
                If Dados_NFCe.Produtos(Pos).Desconto < 0 Then
                    AcrescentaErro("O Valor do Desconto do produto " & Dados_NFCe.Produtos(Pos).Desconto & " não pode ser menor que 0 (Zero)")

                End If
                ' A discount equal to the item total passes; only a larger one is reported.
                If Dados_NFCe.Produtos(Pos).Desconto > Dados_NFCe.Produtos(Pos).ValorTotal Then
                    AcrescentaErro("O Valor do Desconto do produto " & Dados_NFCe.Produtos(Pos).Desconto & " não pode ser maior que o total do item.")

                End If
                If Dados_NFCe.Produtos(Pos).Outros < 0 Then
                    AcrescentaErro("O Valor de Outros do produto " & Dados_NFCe.Produtos(Pos).Outros & " não pode ser menor que 0 (Zero)")

                End If
                ' The purchase-order reference is cleaned and cut to 15 characters without further
                ' checks.
                Dados_NFCe.Produtos(Pos).OrdemCompra = LimpaTexto(Dados_NFCe.Produtos(Pos).OrdemCompra.Trim)
                Dados_NFCe.Produtos(Pos).OrdemCompra = TruncaTexto(Dados_NFCe.Produtos(Pos).OrdemCompra, 15)

            Next
        Catch ex As Exception
            ' An exception stops the loop. The message names the product at the position reached,
            ' and the items after it are left unprocessed.
            AcrescentaErro("Codigo do Produto :" & Dados_NFCe.Produtos(Pos).Codigo & vbCr & ex.ToString)
            Util.GeraLog("ValidaProduto", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Util.GeraLog("EniteNF", "Fim Validação do(s) produto(s)", Dados_NFCe.NumeroNota)
    End Sub

    'Valida Destinatario
    Private Sub ValidaDestinatario()
        ' Validates and normalizes the recipient. It strips separators from CPF and CNPJ before
        ' the length and check-digit tests, checks the state and address, sets DestinoOperacao and
        ' applies the model-specific contributor rules. It is called only when the recipient has a
        ' CPF or CNPJ.
        Util.GeraLog("EniteNF", "Inicio Validação do Destinatario", Dados_NFCe.NumeroNota)
        Try
            ' Separators are removed before counting, so '123.456.789-09' becomes the 11 digits
            ' '12345678909'.
            Dados_NFCe.Destinatario.CPF = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.CPF)
            Dados_NFCe.Destinatario.CNPJ = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.CNPJ)
            If Dados_NFCe.Destinatario.CPF.Length > 0 And Dados_NFCe.Destinatario.CPF.Length <> 11 Then
                AcrescentaErro("O CPF do Cliente deve ter 11 Números")
            End If
            If Dados_NFCe.Destinatario.CNPJ.Length > 0 And Dados_NFCe.Destinatario.CNPJ.Length <> 14 Then
                AcrescentaErro("O CNPJ do Cliente deve ter 14 Números")
            End If
            ' This can still fire even though the caller required a CPF or CNPJ: a value made only
            ' of separators, such as '..-', is empty after cleaning.
            If Dados_NFCe.Destinatario.CNPJ.Length = 0 And Dados_NFCe.Destinatario.CPF.Length = 0 Then
                AcrescentaErro("Deve ser informado o CNPJ ou CPF do Cliente")
            End If
            If Dados_NFCe.Destinatario.CNPJ.Length > 0 Then
                If Verifica_CNPJ(Dados_NFCe.Destinatario.CNPJ) = False Then
                    AcrescentaErro("O CNPJ do Cliente : " & Dados_NFCe.Destinatario.CNPJ & " não é Válido.")
                End If
            End If
            If Dados_NFCe.Destinatario.CPF.Length > 0 Then
                If Verifica_CPF(Dados_NFCe.Destinatario.CPF) = False Then
                    AcrescentaErro("O CPF do cliente : " & Dados_NFCe.Destinatario.CPF & " não é Válido.")
                End If
            End If
            ' An empty state yields two messages, because EstadoValido also rejects the empty
            ' string.
            If Dados_NFCe.Destinatario.Estado.Length = 0 Then
                AcrescentaErro("Informe o Estado do Cliente")
            End If

            If EstadoValido(Dados_NFCe.Destinatario.Estado) = False Then
                AcrescentaErro("Informe um estado Valido para o Cliente")
            Else
                ' DestinoOperacao becomes 1 when recipient and emitter share a state, compared
                ' case-insensitively, and 2 otherwise; value 3 is not set here. If Emitente is
                ' Nothing the comparison throws, and the handler turns that into a message.
                If Dados_NFCe.Destinatario.Estado.ToUpper = Dados_NFCe.Emitente.Estado.ToUpper Then
                    Dados_NFCe.DestinoOperacao = 1
                Else
                    Dados_NFCe.DestinoOperacao = 2
                End If

            End If
            Dados_NFCe.Destinatario.Nome = LimpaTexto(Dados_NFCe.Destinatario.Nome)
            If Dados_NFCe.Destinatario.Nome.Length < 2 Then
                AcrescentaErro("O Nome do Cliente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Destinatario.Nome = TruncaTexto(Dados_NFCe.Destinatario.Nome, 60)
            Dados_NFCe.Destinatario.Rua = LimpaTexto(Dados_NFCe.Destinatario.Rua)
            If Dados_NFCe.Destinatario.Rua.Length < 2 Then
                AcrescentaErro("O Nome do Logradouro do Cliente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Destinatario.Rua = TruncaTexto(Dados_NFCe.Destinatario.Rua, 60)
            Dados_NFCe.Destinatario.Numero = LimpaTexto(Dados_NFCe.Destinatario.Numero)
            If Dados_NFCe.Destinatario.Numero.Length < 1 Then
                AcrescentaErro("O Numero do Logradouro do cliente deve ter no minimo 1 Caractere")
            End If
            Dados_NFCe.Destinatario.Numero = TruncaTexto(Dados_NFCe.Destinatario.Numero, 60)
            Dados_NFCe.Destinatario.Complemento = LimpaTexto(Dados_NFCe.Destinatario.Complemento)
            Dados_NFCe.Destinatario.Complemento = TruncaTexto(Dados_NFCe.Destinatario.Complemento, 60)
            Dados_NFCe.Destinatario.Bairro = LimpaTexto(Dados_NFCe.Destinatario.Bairro)
            If Dados_NFCe.Destinatario.Bairro.Length < 2 Then
                AcrescentaErro("O Bairro do cliente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Destinatario.Bairro = TruncaTexto(Dados_NFCe.Destinatario.Bairro, 60)
            Dados_NFCe.Destinatario.CodigoMunicipio = LimpaTexto(Dados_NFCe.Destinatario.CodigoMunicipio)
            ' The municipality code must be exactly 7 characters after cleaning.
            If Dados_NFCe.Destinatario.CodigoMunicipio.Length <> 7 Then
                AcrescentaErro("O Código do Municipio do cliente deve ter 7 Caracteres")
            End If
            Dados_NFCe.Destinatario.NomeCidade = LimpaTexto(Dados_NFCe.Destinatario.NomeCidade)
            If Dados_NFCe.Destinatario.NomeCidade.Length < 2 Then
                AcrescentaErro("O nome da cidade do cliente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Destinatario.NomeCidade = TruncaTexto(Dados_NFCe.Destinatario.NomeCidade, 60)
            ' '01310-100' becomes '01310100', which has the required 8 characters.
            Dados_NFCe.Destinatario.CEP = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.CEP)
            If Dados_NFCe.Destinatario.CEP.Length <> 8 Then
                AcrescentaErro("O CEP do cliente deve ter no 8 Caracteres")
            End If
            ' LimpaCPFCNPJCEP removes brackets and hyphens but not spaces. '(11) 3333-4444'
            ' therefore becomes '11 33334444', which has 11 characters; at least 6 are required,
            ' and the value is then cut to 14.
            Dados_NFCe.Destinatario.Fone = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.Fone)
            If Dados_NFCe.Destinatario.Fone.Length < 6 Then
                AcrescentaErro("O Nº do telefone deve ter no minimo 6 Caracteres")
            End If
            Dados_NFCe.Destinatario.Fone = TruncaTexto(Dados_NFCe.Destinatario.Fone, 14)

            ' For model 65 the recipient is forced to non-contributor (9) with no state
            ' registration, and the sale is marked as final consumer. The contributor-type check
            ' that follows therefore always passes for NFC-e.
            If Dados_NFCe.Modelo = "65" Then
                Dados_NFCe.Destinatario.TipoContribuinte = 9
                Dados_NFCe.Destinatario.InscricaoEstadual = ""
                Dados_NFCe.ConsumidorFinal = 1
            End If


            ' Only contributor type 1 or 9 is accepted.
            If Dados_NFCe.Destinatario.TipoContribuinte <> 1 And Dados_NFCe.Destinatario.TipoContribuinte <> 9 Then
                AcrescentaErro("O Tipo de Contribuinte deve ser:1=Contribuinte ICMS (informar a IE do destinatário); 9=Não Contribuinte, que pode ou não possuir Inscrição Estadual no Cadastro de Contribuintes do ICMS. No caso de NFC-e informar indIEDest=9 e não informar a tag IE do destinatário ")
            End If


            ' For model 55 the final-consumer flag starts at 0. A contributor (1) must have a
            ' state registration of at least 2 characters that passes Valida_Inscricao. A
            ' non-contributor (9) has the registration cleared and is treated as final consumer.
            If Dados_NFCe.Modelo = "55" Then
                Dados_NFCe.ConsumidorFinal = 0
                If Dados_NFCe.Destinatario.TipoContribuinte = 1 Then
                    Dados_NFCe.Destinatario.InscricaoEstadual = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.InscricaoEstadual)
                    If Dados_NFCe.Destinatario.InscricaoEstadual.Length < 2 Then
                        AcrescentaErro("A Inscrição Estadual do cliente deve ter no minimo 2 Caracteres")
                    End If
                    Dados_NFCe.Destinatario.InscricaoEstadual = TruncaTexto(Dados_NFCe.Destinatario.InscricaoEstadual, 14)
                    ' Valida_Inscricao negates the result of ConsisteInscricaoEstadual, so this
                    ' message is added when that function returns True.
                    If Valida_Inscricao(Dados_NFCe.Destinatario.InscricaoEstadual, Dados_NFCe.Destinatario.Estado) = False Then
                        AcrescentaErro("A inscrição Estadual: " & Dados_NFCe.Destinatario.InscricaoEstadual & " Não é Válida para o Estado " & Dados_NFCe.Destinatario.Estado)
                    End If
                End If
                If Dados_NFCe.Destinatario.TipoContribuinte = 9 Then
                    Dados_NFCe.Destinatario.InscricaoEstadual = ""
                    Dados_NFCe.ConsumidorFinal = 1
                End If
            End If

            ' The SUFRAMA registration is cleaned and cut to 8 characters with no check.
            Dados_NFCe.Destinatario.InscricaoSuframa = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.InscricaoSuframa)
            Dados_NFCe.Destinatario.InscricaoSuframa = TruncaTexto(Dados_NFCe.Destinatario.InscricaoSuframa, 8)
            Dados_NFCe.Destinatario.NomePais = LimpaCPFCNPJCEP(Dados_NFCe.Destinatario.NomePais)
            Dados_NFCe.Destinatario.NomePais = TruncaTexto(Dados_NFCe.Destinatario.NomePais, 60)
            ' A country name shorter than 2 characters after cleaning defaults to BRASIL with its
            ' matching code; otherwise CodigoPais is left as supplied.
            If Dados_NFCe.Destinatario.NomePais.Length < 2 Then
                Dados_NFCe.Destinatario.NomePais = "BRASIL"
                Dados_NFCe.Destinatario.CodigoPais = "1058"
            End If
            ' The e-mail is cleaned and truncated; its format is not checked.
            Dados_NFCe.Destinatario.Email = LimpaTexto(Dados_NFCe.Destinatario.Email)
            Dados_NFCe.Destinatario.Email = TruncaTexto(Dados_NFCe.Destinatario.Email, 60)
        Catch ex As Exception
            AcrescentaErro(ex.ToString)
            Util.GeraLog("ValidaDestinatario", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Util.GeraLog("EniteNF", "Fim Validação do Destinataro", Dados_NFCe.NumeroNota)
    End Sub

    'Valida Emitente
    Private Sub ValidaEmitente()
        ' Follows the same scheme as the recipient check, with these differences: the state
        ' registration is mandatory, CodigoUF is filled from the IBGE table when the state is
        ' valid, the tax regime must be 1 to 3, and DestinoOperacao is not touched. It runs only
        ' when Emitente is not Nothing.
        Util.GeraLog("EniteNF", "Inicio Validacao do Emitente", Dados_NFCe.NumeroNota)
        Try
            Dados_NFCe.Emitente.CPF = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CPF)
            Dados_NFCe.Emitente.CNPJ = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CNPJ)
            ' CPF and CNPJ are checked independently, so an emitter that fills both must pass both
            ' tests.
            If Dados_NFCe.Emitente.CPF.Length > 0 And Dados_NFCe.Emitente.CPF.Length <> 11 Then
                AcrescentaErro("O CPF do Emitente deve ter 11 Números")
            End If
            If Dados_NFCe.Emitente.CNPJ.Length > 0 And Dados_NFCe.Emitente.CNPJ.Length <> 14 Then
                AcrescentaErro("O CNPJ do Emitente deve ter 14 Números")
            End If
            If Dados_NFCe.Emitente.CNPJ.Length = 0 And Dados_NFCe.Emitente.CPF.Length = 0 Then
                AcrescentaErro("Deve ser informado o CNPJ ou CPF do Emitente")
            End If
            If Dados_NFCe.Emitente.CNPJ.Length > 0 Then
                If Verifica_CNPJ(Dados_NFCe.Emitente.CNPJ) = False Then
                    AcrescentaErro("O CNPJ : " & Dados_NFCe.Emitente.CNPJ & " do Emitente não é Válido.")
                End If
            End If
            If Dados_NFCe.Emitente.CPF.Length > 0 Then
                If Verifica_CPF(Dados_NFCe.Emitente.CPF) = False Then
                    AcrescentaErro("O CPF : " & Dados_NFCe.Emitente.CPF & " do Emitente  não é Válido.")
                End If
            End If
            If Dados_NFCe.Emitente.Estado.Length = 0 Then
                AcrescentaErro("Informe o Estado do Emitente")
            End If
            If EstadoValido(Dados_NFCe.Emitente.Estado) = False Then
                AcrescentaErro("Informe um estado Valido para o Emitente")
            Else
                ' CodigoUF is assigned only when the state is valid; otherwise it keeps its
                ' previous value.
                Dados_NFCe.Emitente.CodigoUF = RecuperaCodigoIBGEEstado(Dados_NFCe.Emitente.Estado)
            End If
            Dados_NFCe.Emitente.Nome = LimpaTexto(Dados_NFCe.Emitente.Nome)
            If Dados_NFCe.Emitente.Nome.Length < 2 Then
                AcrescentaErro("O Nome do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Nome = TruncaTexto(Dados_NFCe.Emitente.Nome, 60)
            Dados_NFCe.Emitente.Rua = LimpaTexto(Dados_NFCe.Emitente.Rua)
            If Dados_NFCe.Emitente.Rua.Length < 2 Then
                AcrescentaErro("O Nome do Logradouro do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Rua = TruncaTexto(Dados_NFCe.Emitente.Rua, 60)

            Dados_NFCe.Emitente.Numero = LimpaTexto(Dados_NFCe.Emitente.Numero)
            If Dados_NFCe.Emitente.Numero.Length < 1 Then
                AcrescentaErro("O Numero do Logradouro do Emitente  deve ter no minimo 1 Caractere")
            End If
            Dados_NFCe.Emitente.Numero = TruncaTexto(Dados_NFCe.Emitente.Numero, 60)
            Dados_NFCe.Emitente.Complemento = LimpaTexto(Dados_NFCe.Emitente.Complemento)
            Dados_NFCe.Emitente.Complemento = TruncaTexto(Dados_NFCe.Emitente.Complemento, 60)
            Dados_NFCe.Emitente.Bairro = LimpaTexto(Dados_NFCe.Emitente.Bairro)
            If Dados_NFCe.Emitente.Bairro.Length < 2 Then
                AcrescentaErro("O bairro do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Bairro = TruncaTexto(Dados_NFCe.Emitente.Bairro, 60)
            Dados_NFCe.Emitente.CodigoMunicipio = LimpaTexto(Dados_NFCe.Emitente.CodigoMunicipio)
            If Dados_NFCe.Emitente.CodigoMunicipio.Length <> 7 Then
                AcrescentaErro("O Código do Municipio do Emitente  deve ter 7 Caracteres")
            End If
            Dados_NFCe.Emitente.NomeCidade = LimpaTexto(Dados_NFCe.Emitente.NomeCidade)
            If Dados_NFCe.Emitente.NomeCidade.Length < 2 Then
                AcrescentaErro("O nome da cidade do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.NomeCidade = TruncaTexto(Dados_NFCe.Emitente.NomeCidade, 60)
            Dados_NFCe.Emitente.CEP = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CEP)
            If Dados_NFCe.Emitente.CEP.Length <> 8 Then
                AcrescentaErro("O CEP deve do Emitente ter no 8 Caracteres")
            End If
            Dados_NFCe.Emitente.Fone = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.Fone)
            If Dados_NFCe.Emitente.Fone.Length < 6 Then
                AcrescentaErro("O Nº do telefone do Emitente deve ter no minimo 6 Caracteres")
            End If
            Dados_NFCe.Emitente.Fone = TruncaTexto(Dados_NFCe.Emitente.Fone, 14)
            Dados_NFCe.Emitente.InscricaoEstadual = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.InscricaoEstadual)
            ' Unlike the recipient's, the emitter's state registration is required for both
            ' models.
            If Dados_NFCe.Emitente.InscricaoEstadual.Length < 2 Then
                AcrescentaErro("A Inscrição Estadual do Emitente  deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.InscricaoEstadual = TruncaTexto(Dados_NFCe.Emitente.InscricaoEstadual, 14)
            ' The result is negated as for the recipient: the message appears when
            ' ConsisteInscricaoEstadual returns True.
            If Valida_Inscricao(Dados_NFCe.Emitente.InscricaoEstadual, Dados_NFCe.Emitente.Estado) = False Then
                AcrescentaErro("A inscrição Estadual: " & Dados_NFCe.Emitente.InscricaoEstadual & " do Emitente  Não é Válida para o Estado " & Dados_NFCe.Emitente.Estado)
            End If

            ' The municipal registration and CNAE are cleaned and cut to 15 and 7 characters
            ' without validation.
            Dados_NFCe.Emitente.InscricaoMunicipal = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.InscricaoMunicipal)
            Dados_NFCe.Emitente.InscricaoMunicipal = TruncaTexto(Dados_NFCe.Emitente.InscricaoMunicipal, 15)
            Dados_NFCe.Emitente.CNAE = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CNAE)
            Dados_NFCe.Emitente.CNAE = TruncaTexto(Dados_NFCe.Emitente.CNAE, 7)
            ' Regime values outside 1 to 3, such as 0 or 4, are reported.
            If Dados_NFCe.Emitente.RegimeTributario < 1 Or Dados_NFCe.Emitente.RegimeTributario > 3 Then
                AcrescentaErro("O Codigo do regime Tributario CRT deve ser: 1=Simples Nacional; 2=Simples Nacional, excesso sublimite de receita bruta; 3=Regime Normal.")
            End If
        Catch ex As Exception
            AcrescentaErro(ex.ToString)
            Util.GeraLog("ValidaEmitente", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Util.GeraLog("EniteNF", "Fim Validação do Emitente", Dados_NFCe.NumeroNota)
    End Sub

    Private Sub ValidaEmitente1()
        Util.GeraLog("EniteNF", "Inicio Validacao do Emitente", Dados_NFCe.NumeroNota)
        Try
            Dados_NFCe.Emitente.CPF = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CPF)
            Dados_NFCe.Emitente.CNPJ = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CNPJ)
            If Dados_NFCe.Emitente.CPF.Length > 0 And Dados_NFCe.Emitente.CPF < 11 And Dados_NFCe.Emitente.CPF > 11 Then
                AcrescentaErro("O CPF do Emitente deve ter 11 Números")
            End If
            If Dados_NFCe.Emitente.CNPJ.Length > 0 And Dados_NFCe.Emitente.CNPJ < 14 And Dados_NFCe.Emitente.CNPJ > 14 Then
                AcrescentaErro("O CNPJ do Emitente deve ter 14 Números")
            End If
            If Dados_NFCe.Emitente.CNPJ.Length = 0 And Dados_NFCe.Emitente.CPF.Length = 0 Then
                AcrescentaErro("Deve ser informado o CNPJ ou CPF do Emitente")
            End If
            If Dados_NFCe.Emitente.CNPJ.Length > 0 Then
                If Verifica_CNPJ(Dados_NFCe.Emitente.CNPJ) = False Then
                    AcrescentaErro("O CNPJ : " & Dados_NFCe.Emitente.CNPJ & " do Emitente não é Válido.")
                End If
            End If
            If Dados_NFCe.Emitente.CPF.Length > 0 Then
                If Verifica_CPF(Dados_NFCe.Emitente.CPF) = False Then
                    AcrescentaErro("O CPF : " & Dados_NFCe.Emitente.CPF & " do Emitente  não é Válido.")
                End If
            End If
            If Dados_NFCe.Emitente.Estado.Length = 0 Then
                AcrescentaErro("Informe o Estado do Emitente")
            End If
            If EstadoValido(Dados_NFCe.Emitente.Estado) = False Then
                AcrescentaErro("Informe um estado Valido para o Emitente")
            Else
                Dados_NFCe.Emitente.CodigoUF = RecuperaCodigoIBGEEstado(Dados_NFCe.Emitente.Estado)
            End If
            Dados_NFCe.Emitente.Nome = LimpaTexto(Dados_NFCe.Emitente.Nome)
            If Dados_NFCe.Emitente.Nome.Length < 2 Then
                AcrescentaErro("O Nome do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Nome = TruncaTexto(Dados_NFCe.Emitente.Nome, 60)
            Dados_NFCe.Emitente.Rua = LimpaTexto(Dados_NFCe.Emitente.Rua)
            If Dados_NFCe.Emitente.Rua.Length < 2 Then
                AcrescentaErro("O Nome do Logradouro do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Rua = TruncaTexto(Dados_NFCe.Emitente.Rua, 60)

            Dados_NFCe.Emitente.Numero = LimpaTexto(Dados_NFCe.Emitente.Numero)
            If Dados_NFCe.Emitente.Numero.Length < 1 Then
                AcrescentaErro("O Numero do Logradouro do Emitente  deve ter no minimo 1 Caractere")
            End If
            Dados_NFCe.Emitente.Numero = TruncaTexto(Dados_NFCe.Emitente.Numero, 60)
            Dados_NFCe.Emitente.Complemento = LimpaTexto(Dados_NFCe.Emitente.Complemento)
            Dados_NFCe.Emitente.Complemento = TruncaTexto(Dados_NFCe.Emitente.Complemento, 60)
            Dados_NFCe.Emitente.Bairro = LimpaTexto(Dados_NFCe.Emitente.Bairro)
            If Dados_NFCe.Emitente.Bairro.Length < 2 Then
                AcrescentaErro("O bairro do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.Bairro = TruncaTexto(Dados_NFCe.Emitente.Bairro, 60)
            Dados_NFCe.Emitente.CodigoMunicipio = LimpaTexto(Dados_NFCe.Emitente.CodigoMunicipio)
            If Dados_NFCe.Emitente.CodigoMunicipio.Length <> 7 Then
                AcrescentaErro("O Código do Municipio do Emitente  deve ter 7 Caracteres")
            End If
            Dados_NFCe.Emitente.NomeCidade = LimpaTexto(Dados_NFCe.Emitente.NomeCidade)
            If Dados_NFCe.Emitente.NomeCidade.Length < 2 Then
                AcrescentaErro("O nome da cidade do Emitente deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.NomeCidade = TruncaTexto(Dados_NFCe.Emitente.NomeCidade, 60)
            Dados_NFCe.Emitente.CEP = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CEP)
            If Dados_NFCe.Emitente.CEP.Length <> 8 Then
                AcrescentaErro("O CEP deve do Emitente ter no 8 Caracteres")
            End If
            Dados_NFCe.Emitente.Fone = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.Fone)
            If Dados_NFCe.Emitente.Fone.Length < 6 Then
                AcrescentaErro("O Nº do telefone do Emitente deve ter no minimo 6 Caracteres")
            End If
            Dados_NFCe.Emitente.Fone = TruncaTexto(Dados_NFCe.Emitente.Fone, 14)
            Dados_NFCe.Emitente.InscricaoEstadual = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.InscricaoEstadual)
            If Dados_NFCe.Emitente.InscricaoEstadual.Length < 2 Then
                AcrescentaErro("A Inscrição Estadual do Emitente  deve ter no minimo 2 Caracteres")
            End If
            Dados_NFCe.Emitente.InscricaoEstadual = TruncaTexto(Dados_NFCe.Emitente.InscricaoEstadual, 14)
            If Valida_Inscricao(Dados_NFCe.Emitente.InscricaoEstadual, Dados_NFCe.Emitente.Estado) = False Then
                AcrescentaErro("A inscrição Estadual: " & Dados_NFCe.Emitente.InscricaoEstadual & " do Emitente  Não é Válida para o Estado " & Dados_NFCe.Emitente.Estado)
            End If

            Dados_NFCe.Emitente.InscricaoMunicipal = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.InscricaoMunicipal)
            Dados_NFCe.Emitente.InscricaoEstadual = TruncaTexto(Dados_NFCe.Emitente.InscricaoEstadual, 15)
            Dados_NFCe.Emitente.CNAE = LimpaCPFCNPJCEP(Dados_NFCe.Emitente.CNAE)
            Dados_NFCe.Emitente.CNAE = TruncaTexto(Dados_NFCe.Emitente.CNAE, 7)
            If Dados_NFCe.Emitente.RegimeTributario < 1 And Dados_NFCe.Emitente.RegimeTributario > 3 Then
                AcrescentaErro("O Codigo do regime Tributario CRT deve ser: 1=Simples Nacional; 2=Simples Nacional, excesso sublimite de receita bruta; 3=Regime Normal.")
            End If
        Catch ex As Exception
            AcrescentaErro(ex.ToString)
            Util.GeraLog("ValidaEmitente1", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Util.GeraLog("EniteNF", "Fim Validação do Emitente", Dados_NFCe.NumeroNota)
    End Sub


    ''' <summary>
    ''' Checks the header fields, replacing out-of-range optional values with defaults and reporting
    ''' the rest, and finishes by building the access key when no message has been recorded. The
    ''' caller ignores the return value and reads Erros.
    ''' </summary>
    Private Function ValidaCabecalho() As Boolean
        ValidaCabecalho = False
        Util.GeraLog("EniteNF", "Inicio Validação do Cabecalho", Dados_NFCe.NumeroNota)
        Try
            If Dados_NFCe.Modelo <> "55" And Dados_NFCe.Modelo <> "65" Then
                AcrescentaErro("O modelo da NF deve ser 55 para NFe e 65 para NFCe")
            End If
            ' An empty series becomes '0001', which the padding below reduces to '001'.
            If Dados_NFCe.Serie.Length = 0 Then
                Dados_NFCe.Serie = "0001"
            End If
            ' The padding keeps the last three characters: '5' becomes '005' and '1234' becomes
            ' '234'.
            Dados_NFCe.Serie = Right("000" & Dados_NFCe.Serie, 3)
            If Dados_NFCe.NaturezaOperacao.Length = 0 Then
                AcrescentaErro("Informe a Natureza de Operação")
            End If
            ' Truncation happens before cleaning, so removed characters can leave the text shorter
            ' than 60.
            Dados_NFCe.NaturezaOperacao = LimpaTexto(TruncaTexto(Dados_NFCe.NaturezaOperacao, 60))
            ' Payment-form values outside 0 to 2 are replaced with 2 rather than reported.
            If Dados_NFCe.FormaPagamento < 0 Or Dados_NFCe.FormaPagamento > 2 Then
                Dados_NFCe.FormaPagamento = 2
            End If
            If Dados_NFCe.NumeroNota.Length = 0 Then
                AcrescentaErro("Informe o Numero da NF")
            End If
            ' The number is cut to its first 9 characters; GeraChave later left-pads it with zeros
            ' to 9.
            Dados_NFCe.NumeroNota = LimpaTexto(TruncaTexto(Dados_NFCe.NumeroNota, 9))
            ' An unparseable emission date is replaced with today's date in dd/MM/yy. IsDate
            ' follows the current culture, so the same text can parse on one machine and fail on
            ' another.
            If IsDate(Dados_NFCe.DataEmissao) = False Then Dados_NFCe.DataEmissao = Format(DateTime.Now(), "dd/MM/yy")

            ' Any time text that is not exactly 5 characters, such as '9:30', is replaced with the
            ' current time in HH:mm.
            If Dados_NFCe.HoraEmisssao.Length <> 5 Then Dados_NFCe.HoraEmisssao = Format(DateTime.Now, "HH:mm")
            ' Model 65 carries no exit date or time, so both are cleared.
            If Dados_NFCe.Modelo = "65" Then
                Dados_NFCe.DataSaida = ""
                Dados_NFCe.HoraSaida = ""
            End If
            ' An operation type outside 0 to 1 is forced to 1.
            If Dados_NFCe.TipoOperacao < 0 Or Dados_NFCe.TipoOperacao > 1 Then
                Dados_NFCe.TipoOperacao = 1
            End If
            ' ValidaDestinatario sets this to 1 or 2 when it runs; otherwise the caller's value is
            ' checked here.
            If Dados_NFCe.DestinoOperacao < 1 Or Dados_NFCe.DestinoOperacao > 3 Then
                AcrescentaErro("O Destino da Operação deve ser 1=Operação interna; 2=Operação interestadual; 3=Operação com exterior.")
            End If
            ' The header municipality code is only trimmed by AcertaCampos, not cleaned, so it
            ' must arrive as exactly 7 characters.
            If Dados_NFCe.CodigoMunicipio.Length <> 7 Then
                AcrescentaErro("O Codigo do Municipio de ter 7 Caracteres")
            End If

            ' The DANFE print type is defaulted per model. Model 55 keeps 0 to 5 and falls back to
            ' 1; model 65 keeps 4 or 5 and falls back to 4.
            If Dados_NFCe.Modelo = "55" Then
                If Dados_NFCe.TipoImpressaoDanfe < 0 Or Dados_NFCe.TipoImpressaoDanfe > 5 Then Dados_NFCe.TipoImpressaoDanfe = 1
            End If
            If Dados_NFCe.Modelo = "65" Then
                If Dados_NFCe.TipoImpressaoDanfe < 4 Or Dados_NFCe.TipoImpressaoDanfe > 5 Then Dados_NFCe.TipoImpressaoDanfe = 4
            End If
            If Dados_NFCe.Modelo = "55" Then
                ' The allowed emission types depend on the model: 1 or 6 for 55, and 1 or 9 for
                ' 65.
                If Dados_NFCe.TipoEmissao <> 1 And Dados_NFCe.TipoEmissao <> 6 Then
                    AcrescentaErro("Para NFe os Tipos de Emissão disponiveis são: 1=Emissão normal (não em contingência); e 6=Contingência SVC-AN (SEFAZ Virtual de Contingência do AN); ")
                End If
            End If
            If Dados_NFCe.Modelo = "65" Then
                If Dados_NFCe.TipoEmissao <> 1 And Dados_NFCe.TipoEmissao <> 9 Then
                    AcrescentaErro("Para NFe os Tipos de Emissão disponiveis são: 1=Emissão normal (não em contingência); e 9=Contingência off-line da NFC-e (as demais opções de contingência são válidas também para a NFC-e).  ")
                End If
            End If
            ' The environment must be 1 or 2.
            If Dados_NFCe.TipoAmbiente <> 1 And Dados_NFCe.TipoAmbiente <> 2 Then
                AcrescentaErro("Inform o Tipo de Ambiente 1=Produção 2=Homologação ")
            End If
            If Dados_NFCe.FinalidadeEmissao < 1 Or Dados_NFCe.FinalidadeEmissao > 4 Then
                AcrescentaErro("Informe a finalidade de emissão  1=NF-e normal; 2=NF-e complementar; 3=NF-e de ajuste; 4=Devolução de mercadoria")
            End If
            ' Accepted presence codes are 0 to 4 and 9; codes 5 to 8 are reported.
            If Dados_NFCe.PresenteNoEstabelecimento <> 0 And Dados_NFCe.PresenteNoEstabelecimento <> 1 And Dados_NFCe.PresenteNoEstabelecimento <> 2 And Dados_NFCe.PresenteNoEstabelecimento <> 3 And Dados_NFCe.PresenteNoEstabelecimento <> 4 And Dados_NFCe.PresenteNoEstabelecimento <> 9 Then
                AcrescentaErro("Informe O indicador de Presença do Consumidor: 0=Não se aplica (por exemplo, Nota Fiscal complementar ou de ajuste); 1=Operação presencial; 2=Operação não presencial, pela Internet; 3=Operação não presencial, Teleatendimento; 4=NFC-e em operação com entrega a domicílio; 9=Operação não presencial, outros.")
            End If
            ' Any emission type other than 1 counts as contingency. It requires a parseable entry
            ' date and a justification of at least 15 characters, measured before truncation and
            ' cleaning.
            If Dados_NFCe.TipoEmissao <> 1 Then
                If IsDate(Dados_NFCe.DataContigencia) = False Then
                    AcrescentaErro("Informe a data de entrada na Contigencia")
                End If
                If Dados_NFCe.JustificativaContigencia.Length < 15 Then
                    AcrescentaErro("A Justificativa de contigência deve ter no mínimo 15 caracteres.")
                End If
            End If
            ' The justification is cut to 256 characters and cleaned even outside contingency.
            Dados_NFCe.JustificativaContigencia = LimpaTexto(TruncaTexto(Dados_NFCe.JustificativaContigencia, 256))
            ' The key is built only when no message exists and ChaveAcesso is not already 44
            ' characters long. A key supplied by the caller is therefore kept as is, even if
            ' header fields have changed.
            If Erros.Length = 0 Then
                Util.GeraLog("EniteNF", "Inicio Verificação da Chave de Acesso", Dados_NFCe.NumeroNota)
                If Dados_NFCe.ChaveAcesso.Length <> 44 Then
                    GeraChave()
                End If
                Util.GeraLog("EniteNF", "Fim Verificação da Chave de Acesso", Dados_NFCe.NumeroNota)
            End If
            ' Only the volume text fields are normalized here, and Volume is dereferenced without
            ' its own null check.
            If Dados_NFCe.Transporte IsNot Nothing Then
                Dados_NFCe.Transporte.Volume.Marca = LimpaTexto(TruncaTexto(Dados_NFCe.Transporte.Volume.Marca, 60))
                Dados_NFCe.Transporte.Volume.Especie = LimpaTexto(TruncaTexto(Dados_NFCe.Transporte.Volume.Especie, 60))
                Dados_NFCe.Transporte.Volume.Numero_do_Volume = LimpaTexto(TruncaTexto(Dados_NFCe.Transporte.Volume.Numero_do_Volume, 60))
            End If
            If Dados_NFCe.Exportacao IsNot Nothing Then
                Dados_NFCe.Exportacao.LocDespacho = LimpaTexto(TruncaTexto(Dados_NFCe.Exportacao.LocDespacho, 60))
                Dados_NFCe.Exportacao.LocExporta = LimpaTexto(TruncaTexto(Dados_NFCe.Exportacao.LocExporta, 60))
                ' The export exit state is cut to 2 characters.
                Dados_NFCe.Exportacao.UFSaidaPais = LimpaTexto(TruncaTexto(Dados_NFCe.Exportacao.UFSaidaPais, 2))
            End If

        Catch ex As Exception
            AcrescentaErro(ex.ToString)
            Util.GeraLog("ValidaCabecalho", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Util.GeraLog("EniteNF", "Fim Validação do Cabecalho", Dados_NFCe.NumeroNota)
    End Function

    'Ajustar valores dos campos alfaumericos
    Private Sub AcertaCampos()
        ' Trims the header, emitter, recipient and volume-brand text fields before any validation.
        ' VB's Trim returns an empty string for Nothing, so these fields become empty strings and
        ' later .Length calls on them do not throw. Fields not listed here, such as item fields,
        ' are not converted. The emitter and recipient blocks are guarded because either may still
        ' be Nothing here.
        Util.GeraLog("EniteNF", "Inicio Acerta Valores Campos", Dados_NFCe.NumeroNota)
        Try
            Dados_NFCe.Modelo = Trim(Dados_NFCe.Modelo)
            Dados_NFCe.Serie = Trim(Dados_NFCe.Serie)
            Dados_NFCe.NaturezaOperacao = Trim(Dados_NFCe.NaturezaOperacao)
            Dados_NFCe.NumeroNota = Trim(Dados_NFCe.NumeroNota)
            Dados_NFCe.HoraEmisssao = Trim(Dados_NFCe.HoraEmisssao)
            Dados_NFCe.CodigoMunicipio = Trim(Dados_NFCe.CodigoMunicipio)
            Dados_NFCe.JustificativaContigencia = Trim(Dados_NFCe.JustificativaContigencia)
            If Dados_NFCe.Emitente IsNot Nothing Then
                Dados_NFCe.Emitente.CPF = Trim(Dados_NFCe.Emitente.CPF)
                Dados_NFCe.Emitente.CNPJ = Trim(Dados_NFCe.Emitente.CNPJ)
                Dados_NFCe.Emitente.Estado = Trim(Dados_NFCe.Emitente.Estado)
                Dados_NFCe.Emitente.Nome = Trim(Dados_NFCe.Emitente.Nome)
                Dados_NFCe.Emitente.Rua = Trim(Dados_NFCe.Emitente.Rua)
                Dados_NFCe.Emitente.Numero = Trim(Dados_NFCe.Emitente.Numero)
                Dados_NFCe.Emitente.Complemento = Trim(Dados_NFCe.Emitente.Complemento)
                Dados_NFCe.Emitente.Bairro = Trim(Dados_NFCe.Emitente.Bairro)
                Dados_NFCe.Emitente.CodigoMunicipio = Trim(Dados_NFCe.Emitente.CodigoMunicipio)
                Dados_NFCe.Emitente.NomeCidade = Trim(Dados_NFCe.Emitente.NomeCidade)
                Dados_NFCe.Emitente.CEP = Trim(Dados_NFCe.Emitente.CEP)
                Dados_NFCe.Emitente.Fone = Trim(Dados_NFCe.Emitente.Fone)
                Dados_NFCe.Emitente.InscricaoEstadual = Trim(Dados_NFCe.Emitente.InscricaoEstadual)
                Dados_NFCe.Emitente.InscricaoMunicipal = Trim(Dados_NFCe.Emitente.InscricaoMunicipal)
                Dados_NFCe.Emitente.CNAE = Trim(Dados_NFCe.Emitente.CNAE)
            End If
            If Dados_NFCe.Destinatario IsNot Nothing Then
                Dados_NFCe.Destinatario.CPF = Trim(Dados_NFCe.Destinatario.CPF)
                Dados_NFCe.Destinatario.CNPJ = Trim(Dados_NFCe.Destinatario.CNPJ)
                Dados_NFCe.Destinatario.Estado = Trim(Dados_NFCe.Destinatario.Estado)
                Dados_NFCe.Destinatario.Nome = Trim(Dados_NFCe.Destinatario.Nome)
                Dados_NFCe.Destinatario.Rua = Trim(Dados_NFCe.Destinatario.Rua)
                Dados_NFCe.Destinatario.Numero = Trim(Dados_NFCe.Destinatario.Numero)
                Dados_NFCe.Destinatario.Complemento = Trim(Dados_NFCe.Destinatario.Complemento)
                Dados_NFCe.Destinatario.Bairro = Trim(Dados_NFCe.Destinatario.Bairro)
                Dados_NFCe.Destinatario.CodigoMunicipio = Trim(Dados_NFCe.Destinatario.CodigoMunicipio)
                Dados_NFCe.Destinatario.NomeCidade = Trim(Dados_NFCe.Destinatario.NomeCidade)
                Dados_NFCe.Destinatario.CEP = Trim(Dados_NFCe.Destinatario.CEP)
                Dados_NFCe.Destinatario.Fone = Trim(Dados_NFCe.Destinatario.Fone)
                Dados_NFCe.Destinatario.InscricaoEstadual = Trim(Dados_NFCe.Destinatario.InscricaoEstadual)
                Dados_NFCe.Destinatario.InscricaoMunicipal = Trim(Dados_NFCe.Destinatario.InscricaoMunicipal)
                Dados_NFCe.Destinatario.InscricaoSuframa = Trim(Dados_NFCe.Destinatario.InscricaoSuframa)
                Dados_NFCe.Destinatario.Email = Trim(Dados_NFCe.Destinatario.Email)
            End If
            ' Only the volume brand is trimmed; the other volume fields are handled in
            ' ValidaCabecalho.
            If Dados_NFCe.Transporte IsNot Nothing Then
                Dados_NFCe.Transporte.Volume.Marca = Trim(Dados_NFCe.Transporte.Volume.Marca)
            End If
        Catch ex As Exception
            AcrescentaErro(ex.ToString)
            Util.GeraLog("AcertaCampos", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Util.GeraLog("EniteNF", "Fim Acerta Valores Campos", Dados_NFCe.NumeroNota)
    End Sub

    'LimpaTexto
    Private Function LimpaTexto(ByVal Texto As String) As String
        ' Removes characters that break XML or are unwanted in it: quotes, apostrophes,
        ' ampersands, angle brackets, #, |, CR, LF, tilde, caret, diaeresis and ordinal signs. It
        ' then trims the ends. Accented letters and inner spaces remain, so 'Rua São João, nº 10
        ' <B>' becomes 'Rua São João, n 10 B'. Nothing makes Replace throw, and the logged
        ' exception leaves the result as an empty string.
        Dim Resultado As String = ""
        Try
            Resultado = Texto.Replace("""", "").Replace("'", "").Replace("&", "") 'Limpa caracteres do lixo
            Resultado = Resultado.Replace("~", "").Replace("º", "").Replace("°", "").Replace("^", "").Replace("¨", "")
            Resultado = Trim(Resultado)  'limpa epacos em branco
            Resultado = Resultado.Replace("'", "") 'Chraecter invalidos do XML
            Resultado = Resultado.Replace("""", "") 'Chraecter invalidos do XML
            Resultado = Resultado.Replace(vbCr, "") 'Chraecter invalidos do XML
            Resultado = Resultado.Replace(vbLf, "") 'Chraecter invalidos do XML
            Resultado = Resultado.Replace("#", "") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace("¨", "") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace("&", "e") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace("<", "") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace(">", "") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace("~", "") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace("º", "") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace("ª", "") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace("°", "") 'Caracteres inválidos para o XML
            Resultado = Resultado.Replace("|", "") 'Caracteres inválidos para o XML
        Catch ex As Exception
            Util.GeraLog("LimpaTexto", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Return Resultado
    End Function

    'Retira pontos vigulas traços etc 
    Private Function LimpaCPFCNPJCEP(ByVal Texto As String) As String
        ' Strips formatting from document numbers, postal codes and phones: dots, commas, slashes,
        ' hyphens, parentheses, backslashes, quotes and the same symbols as LimpaTexto. Spaces and
        ' letters are kept, and the ends are not trimmed. '12.345.678/0001-90' becomes
        ' '12345678000190'; Nothing yields an empty string through the logged exception.
        Dim Resultado As String = ""
        Try
            Resultado = Texto.Replace(".", "").Replace(",", "").Replace("/", "").Replace("-", "").Replace("(", "").Replace(")", "").Replace("\", "").Replace("""", "").Replace("'", "").Replace("&", "")
            Resultado = Resultado.Replace("~", "").Replace("º", "").Replace("°", "").Replace("^", "").Replace("¨", "")

        Catch ex As Exception
            Util.GeraLog("LimpaCPFCNPJCEP", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try

        Return Resultado
    End Function

    'Trunca Texto para o tamanho parametrizado
    Private Function TruncaTexto(ByVal Texto As String, ByVal Tamanho As Integer) As String
        ' Left returns the whole string when it is shorter than Tamanho, so 'ABCDEFGH' with 3
        ' gives 'ABC' and 'AB' stays 'AB'. A negative size makes Left throw, which is logged and
        ' gives an empty string.
        Dim Resultado As String = ""
        Try
            Resultado = Left(Texto, Tamanho)
        Catch ex As Exception
            Util.GeraLog("TruncaTexto", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Return Resultado
    End Function

    'Acumula erros
    Private Sub AcrescentaErro(ByVal Descricao As String)
        ' Adds a message, inserting vbCr only between messages. After 'A' then 'B', Erros holds
        ' 'A' & vbCr & 'B', with no leading separator.
        Try
            If Erros.Length > 0 Then Erros = Erros & vbCr
            Erros = Erros & Descricao
        Catch ex As Exception
            Util.GeraLog("AcrescentaErro", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the 44-digit access key from the state code (2), year-month (4), CNPJ (14), model
    ''' (2), series (3), number (9), emission type (1) and an 8-digit random code, then appends a
    ''' mod-11 check digit. A fresh random code is drawn on every call, so two calls give different
    ''' keys for the same note.
    ''' </summary>
    Private Function GeraChave() As String
        Util.GeraLog("EniteNF", "Inicio Criação da Chave de Acesso", Dados_NFCe.NumeroNota)
        RaiseEvent InformacaoGerais("GeraChave de Acesso" & " " & "Função: GeraChave")
        Try
            Dim Numero, Peso, Total, resto, DV As Integer
            Dim chave As String
            Call GeraNumeroAleatorio()
            ' An unknown state returns an empty code, and an emitter with only a CPF leaves the
            ' CNPJ part empty. In both cases the key comes out shorter than 44 characters.
            chave = RecuperaCodigoIBGEEstado(Dados_NFCe.Emitente.Estado)
            ' AAMM is taken from DataEmissao, which ValidaCabecalho has already made a valid date.
            chave = chave & Format(CDate(Dados_NFCe.DataEmissao), "yyMM")
            chave = chave & Dados_NFCe.Emitente.CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(",", "").Trim
            chave = chave & Dados_NFCe.Modelo
            chave = chave & Right("000" & Dados_NFCe.Serie, 3)
            ' The number is left-padded with zeros, so '123' becomes '000000123'.
            chave = chave & Right("000000000" & Dados_NFCe.NumeroNota, 9)
            ' Trim converts the numeric emission type to text; for example, 1 becomes '1'.
            chave = chave & Trim(Dados_NFCe.TipoEmissao)
            ' This was filled by GeraNumeroAleatorio above; if that call failed, the previous
            ' value is used.
            chave = chave & Dados_NFCe.NumeroAleatorio

            ' For the check digit, digits are weighted from the rightmost one with 2, 3, ... 9 and
            ' then back to 2. The products are summed, and the remainder of the sum divided by 11
            ' decides the digit.
            Peso = 2
            Total = 0
            For Numero = Len(chave) To 1 Step -1
                ' CInt fails on a non-digit character, such as a letter in the note number. The
                ' exception adds a message and leaves ChaveAcesso as it was.
                Dim Parcela As Integer = CInt(Mid(chave, Numero, 1)) * Peso
                Total = Total + Parcela
                If Peso = 9 Then
                    Peso = 2
                Else
                    Peso = Peso + 1
                End If
            Next
            resto = Total Mod 11
            ' Remainders 0 and 1 give digit 0; otherwise the digit is 11 minus the remainder. A
            ' sum of 200 leaves 2 and gives 9; a sum of 198 leaves 0 and gives 0.
            If resto = 0 Or resto = 1 Then
                DV = 0
            Else
                DV = 11 - resto
            End If
            ' Both the digit and the complete key are stored on the document, and ChaveGerada
            ' announces the key.
            Dados_NFCe.DigitoVerificador = CStr(DV)
            chave = chave & Dados_NFCe.DigitoVerificador
            Dados_NFCe.ChaveAcesso = chave
            RaiseEvent ChaveGerada(Dados_NFCe.ChaveAcesso)
        Catch ex As Exception
            AcrescentaErro(ex.ToString)
            Util.GeraLog("GeraChave", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Util.GeraLog("GeraChave", "chave criada: " & Dados_NFCe.ChaveAcesso, Dados_NFCe.NumeroNota)
        Util.GeraLog("GeraChave", "Fim da Criação da Chave de acesso", Dados_NFCe.NumeroNota)
        ' Returns the stored key, which is the earlier value when building failed; ValidaCabecalho
        ' ignores the return.
        Return Dados_NFCe.ChaveAcesso
    End Function

    'Gera numero aleatorio.
    Private Function GeraNumeroAleatorio() As String
        ' Draws 4 bytes from the cryptographic generator and reads them as an unsigned 32-bit
        ' number. It keeps the remainder by 100000000 and left-pads it to 8 digits in
        ' NumeroAleatorio. A draw of 4000001234 leaves 1234, which is stored as '00001234'.
        Dim AtualRND As String = ""
        Try
            Dim Bytes(3) As Byte
            Using Gerador As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
                Gerador.GetBytes(Bytes)
            End Using
            AtualRND = (BitConverter.ToUInt32(Bytes, 0) Mod 100000000UI).ToString
            Dados_NFCe.NumeroAleatorio = Right("00000000" & AtualRND, 8)
        Catch ex As Exception
            Util.GeraLog("GeraNumeroAleatorio", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)

        End Try
        Return (Dados_NFCe.NumeroAleatorio = Right("00000000" & AtualRND, 8))
    End Function

    'Gera Chave de Inutilizacao
    Private Function GeraChaveInutilizacao(ByVal NumeroInicio As String, ByVal NumeroFinal As String) As String
        Dim Chave As String = ""
        Try
            Chave = RecuperaCodigoIBGEEstado(Dados_NFCe.Emitente.Estado)
            Chave = Chave & Format(Date.Now(), "yy")
            Chave = Chave & Dados_NFCe.Emitente.CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(",", "")
            Chave = Chave & "55"
            Chave = Chave & Right("000" & Dados_NFCe.Serie, 3)
            Chave = Chave & Right("000000000" & NumeroInicio, 9)
            Chave = Chave & Right("000000000" & NumeroFinal, 9)
        Catch ex As Exception
            Util.GeraLog("GeraNumeroAleatorio", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Return Chave
    End Function

    'Retorna codigo Estado  IBGE para montar a chave
    Public Function RecuperaCodigoIBGEEstado(ByVal Estado As String) As String
        ' Looks up the 2-digit IBGE code for a state abbreviation, case-insensitively: 'sp' gives
        ' '35'. An unknown abbreviation returns an empty string. Nothing throws inside the loop,
        ' which is logged and also yields an empty string.
        Dim IBGE As String = ""
        Try
            Dim Estados As New ArrayList
            Estados.Add("11-Rondônia-RO")
            Estados.Add("12-Acre-AC")
            Estados.Add("13-Amazonas-AM")
            Estados.Add("14-Roraima-RR")
            Estados.Add("15-Pará-PA")
            Estados.Add("16-Amapá-AP")
            Estados.Add("17-Tocantins-TO")
            Estados.Add("21-Maranhão-MA")
            Estados.Add("22-Piauí-PI")
            Estados.Add("23-Ceará-CE")
            Estados.Add("24-Rio Grande do Norte-RN")
            Estados.Add("25-Paraíba-PB")
            Estados.Add("26-Pernambuco-PE")
            Estados.Add("27-Alagoas-AL")
            Estados.Add("28-Sergipe-SE")
            Estados.Add("29-Bahia-BA")
            Estados.Add("31-Minas Gerais-MG")
            Estados.Add("32-Espírito Santo-ES")
            Estados.Add("33-Rio de Janeiro-RJ")
            Estados.Add("35-São Paulo-SP")
            Estados.Add("41-Paraná-PR")
            Estados.Add("42-Santa Catarina-SC")
            Estados.Add("43-Rio Grande do Sul-RS")
            Estados.Add("50-Mato Grosso do Sul-MS")
            Estados.Add("51-Mato Grosso-MT")
            Estados.Add("52-Goiás-GO")
            Estados.Add("53-Distrito Federal-DF")

            For i As Integer = 0 To Estados.Count - 1
                ' Entries split on hyphens into code, name and abbreviation; this works because no
                ' state name listed contains a hyphen. The loop does not stop at a match, but the
                ' abbreviations are unique, so the result is the same.
                Dim TmpEstado As String() = Estados(i).ToString.Split("-")
                If TmpEstado(2) = Estado.ToUpper Then IBGE = TmpEstado(0)
            Next


        Catch ex As Exception
            Util.GeraLog("RecuperaCodigoIBGEEstado", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Return IBGE
    End Function

    ''' <summary>
    ''' True when the abbreviation, compared in upper case, is one of the 27 listed states. Empty
    ''' text gives False; Nothing throws, is logged, and also gives False.
    ''' </summary>
    Private Function EstadoValido(ByVal Estado As String) As Boolean
        EstadoValido = False
        Try
            Dim Estados As New ArrayList
            Estados.Add("RO")
            Estados.Add("AC")
            Estados.Add("AM")
            Estados.Add("RR")
            Estados.Add("PA")
            Estados.Add("AP")
            Estados.Add("TO")
            Estados.Add("MA")
            Estados.Add("PI")
            Estados.Add("CE")
            Estados.Add("RN")
            Estados.Add("PB")
            Estados.Add("PE")
            Estados.Add("AL")
            Estados.Add("SE")
            Estados.Add("BA")
            Estados.Add("MG")
            Estados.Add("ES")
            Estados.Add("RJ")
            Estados.Add("SP")
            Estados.Add("PR")
            Estados.Add("SC")
            Estados.Add("RS")
            Estados.Add("MS")
            Estados.Add("MT")
            Estados.Add("GO")
            Estados.Add("DF")
            For i As Integer = 0 To Estados.Count - 1
                If Estados(i) = Estado.ToUpper Then
                    EstadoValido = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Util.GeraLog("EstadoValido", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
    End Function

    'Valida CNPJ
    Private Function Verifica_CNPJ(ByVal CGC As String) As Boolean
        ' Accepts 8 or 14 digits after removing separators and spaces; other lengths and all-zero
        ' values return False. Val reads a non-digit as 0, so letters do not throw.
        Verifica_CNPJ = False
        Try
            Dim I As Object, vDIG1 As Object, vDIG2 As Object, Soma As Object, Peso As Object
            Dim vDIG_INF As Object, vDIG_CALC As Object, PESO1 As Object
            Dim LenCGC As Integer
            CGC = Replace(CGC, ".", "")
            CGC = Replace(CGC, ",", "")
            CGC = Replace(CGC, "-", "")
            CGC = Replace(CGC, "/", "")
            CGC = Replace(CGC, "\", "")
            CGC = Replace(CGC, " ", "")
            LenCGC = Len(CGC)
            ' In the 8-digit branch, odd positions among the first 7 digits are doubled, and
            ' two-digit products are reduced to the sum of their digits. The check digit is 10
            ' minus the last digit of the total, or 0 when that last digit is 0, so a total of 47
            ' requires 3 as the 8th digit.
            If LenCGC = 8 And Val(CGC) > 0 Then 'Matriz
                Soma = 0
                Peso = 0
                vDIG2 = 0
                For I = 1 To 7
                    vDIG2 = Val(Mid(CGC, I, 1))
                    If I Mod 2 <> 0 Then
                        vDIG2 = vDIG2 * 2
                    End If
                    If vDIG2 > 9 Then
                        Peso = Peso + Int(vDIG2 / 10) + (vDIG2 Mod 10)
                    Else
                        Peso = Peso + vDIG2
                    End If
                Next I
                vDIG_CALC = IIf((Peso Mod 10) <> 0, 10 - (Peso Mod 10), 0)
                If vDIG_CALC = Val(Mid(CGC, 8, 1)) Then
                    Verifica_CNPJ = True
                Else
                    Verifica_CNPJ = False
                End If
            ElseIf LenCGC = 14 And Val(CGC) > 0 Then 'Filial
                Soma = 0
                I = 0
                Peso = 0
                vDIG1 = 0
                vDIG2 = 0
                PESO1 = 5
                For I = 1 To 12
                    Soma = Soma + (Val(Mid(CGC, I, 1)) * PESO1)
                    PESO1 = IIf(PESO1 > 2, PESO1 - 1, 9)
                Next I
                Soma = Soma Mod 11
                vDIG1 = IIf(Soma > 1, 11 - Soma, 0)
                Soma = 0
                I = 0
                Peso = 0
                PESO1 = 6
                For I = 1 To 13
                    Soma = Soma + (Val(Mid(CGC, I, 1)) * PESO1)
                    PESO1 = IIf(PESO1 > 2, PESO1 - 1, 9)
                Next I
                Soma = Soma Mod 11
                vDIG2 = IIf(Soma > 1, 11 - Soma, 0)
                If vDIG1 = Val(Mid(CGC, 13, 1)) And vDIG2 = Val(Mid(CGC, 14, 1)) Then
                    Verifica_CNPJ = True
                Else
                    Verifica_CNPJ = False
                End If
            Else
                Verifica_CNPJ = False
            End If
        Catch ex As Exception
            Util.GeraLog("Verifica_CNPJ", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
    End Function

    'Valida Cpf
    Private Function Verifica_CPF(ByVal valor As String) As Boolean
        ' Keeps only digit characters, then computes both check digits: weights 10 down to 2 over
        ' the first 9 digits, and 11 down to 2 over the first 10. Each sum is multiplied by 10 and
        ' taken modulo 11, with 10 mapped to 0. The result is True when digits 10 and 11 match;
        ' the callers check the length separately.
        Verifica_CPF = False
        Try
            Dim Dig1, Dig2 As Integer
            Dim peso1 As Integer = 10
            Dim peso2 As Integer = 11
            Dim pos As Integer
            Dim aux As String
            For pos = 1 To Len(valor)
                If IsNumeric(Mid(valor, pos, 1)) = True Then
                    aux = aux + Mid(valor, pos, 1)
                End If
            Next
            valor = aux
            For pos = 1 To 9
                Dig1 += Val(Mid(valor, pos, 1)) * peso1
                peso1 = peso1 - 1
            Next
            For pos = 1 To 10
                Dig2 += Val(Mid(valor, pos, 1)) * peso2
                peso2 = peso2 - 1
            Next
            ' For example, a first sum of 210 becomes 2100, and 2100 mod 11 is 10, which maps to
            ' 0.
            Dig1 *= 10
            Dig2 *= 10
            Dig1 = Dig1 Mod 11
            Dig2 = Dig2 Mod 11
            If Dig1 = 10 Then Dig1 = 0
            If Dig2 = 10 Then Dig2 = 0
            Verifica_CPF = False
            If Val(Mid(valor, 10, 1)) = Dig1 And Val(Mid(valor, 11, 1)) = Dig2 Then Verifica_CPF = True
        Catch ex As Exception
            Util.GeraLog("Verifica_CPF", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
    End Function

    ''' <summary>
    ''' Returns the negation of ConsisteInscricaoEstadual as an Integer, with True becoming -1 and
    ''' False 0. Callers compare it with False, so a message follows when that function returned
    ''' True. If the call throws, a stays False, the result is -1, and no message is added.
    ''' </summary>
    Private Function Valida_Inscricao(ByVal Insc As String, ByVal UF As String) As Integer
        Dim a As Boolean = False
        Try
            a = ConsisteInscricaoEstadual(Insc, UF)
        Catch ex As Exception
            Util.GeraLog("Valida_Inscricao", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try
        Return a = False
    End Function

    ''' <summary>
    ''' Writes the note's totals, status, key, QR link, protocol and authorization date to the
    ''' NotaFiscalSaida row whose codigo is CodigoAutomatico. It then updates each item row in
    ''' dadosNfSaida by CodigoSequencial. Exceptions are logged and give False.
    ''' </summary>
    Public Function GravaDadosNFe(ByVal Chave As String, ByVal Descricao As String, ByVal Protocolo As String, ByVal LinkQR As String, ByVal DataAutorizacao As String, ByVal Transmitida As Integer) As Boolean
        GravaDadosNFe = False
        Try
            Dim SqlUpDate As String

            Dim BaseCofins, TotalPis As Decimal
            BaseCofins = 0
            TotalPis = 0
            ' The PIS and COFINS bases are summed from the items here, while the other header
            ' totals come from TotaisNotaFiscal.
            For I As Integer = 0 To Dados_NFCe.Produtos.Count - 1
                BaseCofins += Dados_NFCe.Produtos(I).Cofins.BaseCalculo
                TotalPis += Dados_NFCe.Produtos(I).PIS.BaseCalculo
            Next
            Dim linhasAfetadas As Integer
            ' An empty status on an untransmitted note is stored as 'Em Lançamento'.
            If Descricao.Length = 0 And Transmitida = 0 Then Descricao = "Em Lançamento"
            ' Decimal values are written with ToString and the comma swapped for a dot, so under a
            ' comma-decimal culture 12,5 becomes the SQL literal 12.5. Text values have their
            ' single quotes doubled.
            SqlUpDate = "Update NotaFiscalSaida set
                                 CodNota='" & Dados_NFCe.NumeroNota.Replace("'", "''") & "', 
                                 natureza='" & Dados_NFCe.NaturezaOperacao.Replace("'", "''") & "', 
                                 BASEICMS =" & Dados_NFCe.TotaisNotaFiscal.TotalBaseCalculoIcms.ToString.Replace(",", ".") & ",
                                 VALORICMS=" & Dados_NFCe.TotaisNotaFiscal.TotalIcms.ToString.Replace(",", ".") & ",
                                 VALORISS=" & Dados_NFCe.TotaisNotaFiscal.TotalISS.ToString.Replace(",", ".") & ",
                                 baseicmssubstit=" & Dados_NFCe.TotaisNotaFiscal.TotalBaseCalculoIcmsST.ToString.Replace(",", ".") & ",
                                 valoricmssubst=" & Dados_NFCe.TotaisNotaFiscal.TotalValorIcmsST.ToString.Replace(",", ".") & ",
                                 status='" & Descricao.Replace("'", "''") & "',
                                 ChaveAcesso='" & Chave.Replace("'", "''") & "',
                                 LinkQR='" & LinkQR.Replace("'", "''") & "',
                                 DataAutorizacao='" & DataAutorizacao.Replace("'", "''") & "',
                                 BaseCOFINS =" & BaseCofins.ToString.Replace(",", ".") & ",
                                 ValorCofins =" & Dados_NFCe.TotaisNotaFiscal.TotalCofins.ToString.Replace(",", ".") & ", 
                                 BasePIS =" & TotalPis.ToString.Replace(",", ".") & ",
                                 ValorPIS =" & Dados_NFCe.TotaisNotaFiscal.TotalPis.ToString.Replace(",", ".") & ", 
                                 ProtocoloNfe ='" & Protocolo.Replace("'", "''") & "',
                                 baseicmssubst =" & Dados_NFCe.TotaisNotaFiscal.TotalBaseCalculoIcmsST.ToString.Replace(",", ".") & ",
                                 transmitida=" & Transmitida & "  Where codigo=" & Dados_NFCe.CodigoAutomatico
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ' The project and system names fall back to AcessoDados.Utilitarios when the shared
            ' UtilNFe values are Nothing.
            ClAcesso.NomeProjeto = IIf(BeltaRex.UtilNFe.Gl_NomeProjeto IsNot Nothing, BeltaRex.UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(BeltaRex.UtilNFe.Gl_SistemaImplementado IsNot Nothing, BeltaRex.UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            linhasAfetadas = ClAcesso.ExecutaSql(SqlUpDate, False, 0, False)

            For I As Integer = 0 To Dados_NFCe.Produtos.Count - 1
                SqlUpDate = "Update dadosNfSaida set "
                SqlUpDate = SqlUpDate & "CodNota=" & Dados_NFCe.CodigoAutomatico & ","
                SqlUpDate = SqlUpDate & "NUMNF='" & Dados_NFCe.NumeroNota.Replace("'", "''") & "',"
                ' Service items store the ISS rate and value with the ICMS fields zeroed; goods
                ' store ICMS and ICMS ST details with ISS zeroed.
                If Dados_NFCe.Produtos(I).Servico Then
                    SqlUpDate = SqlUpDate & "iss=" & Dados_NFCe.Produtos(I).ISS.AliquotaISS.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "valoriss=" & Dados_NFCe.Produtos(I).ISS.ValorISS.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "icms=0,"
                    SqlUpDate = SqlUpDate & "baseicms=0,"
                    SqlUpDate = SqlUpDate & "valoricms=0,"
                Else
                    SqlUpDate = SqlUpDate & "icms=" & Dados_NFCe.Produtos(I).ICMS.AliquotaICMS.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "baseicms=" & Dados_NFCe.Produtos(I).ICMS.BaseCalculo.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "valoricms=" & Dados_NFCe.Produtos(I).ICMS.ValorICMS.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "iss=0,"
                    SqlUpDate = SqlUpDate & "valoriss=0,"
                    SqlUpDate = SqlUpDate & "PercentualValorAgregado=" & Dados_NFCe.Produtos(I).ICMS.AliquotaMargemValorAgregado.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "ReducaoBaseIcms=" & Dados_NFCe.Produtos(I).ICMS.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "ModalidadeBaseCalculo='" & CStr(Dados_NFCe.Produtos(I).ICMS.ModalidadeBaseCalculo).Replace("'", "''") & "',"
                    SqlUpDate = SqlUpDate & "BaseCalculoICMSST=" & Dados_NFCe.Produtos(I).ICMS.BaseCalculoIcmsST.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "CreditoIcmsAproveitado=" & Dados_NFCe.Produtos(I).ICMS.ValorAproveitamentoCreditoIcms.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "AliquotaIcmsSubst=" & Dados_NFCe.Produtos(I).ICMS.AliquotaIcmsST.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "ModalidadeBaseIcmsSubst='" & CStr(Dados_NFCe.Produtos(I).ICMS.ModalidadeBaseCalculoST).Replace("'", "''") & "',"
                    SqlUpDate = SqlUpDate & "ValorBaseCalculoIcmsSubst=" & Dados_NFCe.Produtos(I).ICMS.BaseCalculoIcmsST.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "ValorIcmsSubst=" & Dados_NFCe.Produtos(I).ICMS.ValorIcmsST.ToString.Replace(",", ".") & ","
                    SqlUpDate = SqlUpDate & "ImpostoGeral=" & Dados_NFCe.Produtos(I).ICMS.TotalTributos.ToString.Replace(",", ".") & ","
                End If

                ' The PIS, COFINS and CEST columns are written for both kinds of item.
                SqlUpDate = SqlUpDate & "Pis=" & Dados_NFCe.Produtos(I).PIS.AliquotaPis.ToString.Replace(",", ".") & ","
                SqlUpDate = SqlUpDate & "confins=" & Dados_NFCe.Produtos(I).Cofins.AliquotaCofins.ToString.Replace(",", ".") & ","
                SqlUpDate = SqlUpDate & "basepis=" & Dados_NFCe.Produtos(I).PIS.BaseCalculo.ToString.Replace(",", ".") & ","
                SqlUpDate = SqlUpDate & "valorpis=" & Dados_NFCe.Produtos(I).PIS.ValorPis.ToString.Replace(",", ".") & ","
                SqlUpDate = SqlUpDate & "basecofins=" & Dados_NFCe.Produtos(I).Cofins.BaseCalculo.ToString.Replace(",", ".") & ","
                SqlUpDate = SqlUpDate & "valorcofins=" & Dados_NFCe.Produtos(I).Cofins.ValorCofins.ToString.Replace(",", ".") & ","
                SqlUpDate = SqlUpDate & "cstpis='" & Dados_NFCe.Produtos(I).PIS.CST.Replace("'", "''") & "',"
                SqlUpDate = SqlUpDate & "cstcofins='" & Dados_NFCe.Produtos(I).Cofins.CST.Replace("'", "''") & "',"
                SqlUpDate = SqlUpDate & "cest='" & Dados_NFCe.Produtos(I).CEST.Replace("'", "''") & "'"
                SqlUpDate = SqlUpDate & " where codigo=" & Dados_NFCe.Produtos(I).CodigoSequencial
                linhasAfetadas = ClAcesso.ExecutaSql(SqlUpDate, False, 0, False)
            Next
            ' The connection is disposed only when no transaction is active on it.
            If ClAcesso.TransacaoEstaAtiva = False Then ClAcesso.Dispose()
            ' linhasAfetadas holds the count from the last UPDATE run, which is the last item's
            ' when there are items, and any nonzero count converts to True.
            If linhasAfetadas Then GravaDadosNFe = True
        Catch ex As Exception
            Util.GeraLog("GravaDadosNFe", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)

        End Try

    End Function

    ''' <summary>
    ''' Turns a schema-validation message into readable text. Text containing 'INCONSISTENTE' is
    ''' upper-cased and split on vbCr, and its first line is dropped. From lines mentioning 'LINHA',
    ''' the part after the schema namespace prefix is kept with 'DEPENDENDO DO TIPO DE DADOS'
    ''' removed, and the pieces are joined by blank lines. Other text is returned unchanged.
    ''' </summary>
    Public Function ProcessaMsgExibir(ByVal texto As String) As String
        Dim MsgExibir As String = ""
        Try
            ' Contains is case-sensitive, so only the upper-case word triggers the reformatting.
            If texto.Contains("INCONSISTENTE") Then
                Dim TextoQuebrado As String() = texto.ToUpper.Split(vbCr)
                For I As Integer = 1 To TextoQuebrado.Length - 1
                    If TextoQuebrado(I).ToUpper.Contains("Linha".ToUpper) Then
                        TextoQuebrado(I) = TextoQuebrado(I).Replace("http://www.portalfiscal.inf.br/nfe:".ToUpper, "|")
                        ' A 'LINHA' line without the namespace prefix has no second piece, so
                        ' Tmp(1) throws. The exception is logged, and the pieces gathered so far
                        ' are returned.
                        Dim Tmp As String() = TextoQuebrado(I).Split("|")
                        If MsgExibir.Length > 0 Then MsgExibir = MsgExibir & vbCr & vbCr
                        MsgExibir = MsgExibir & Tmp(1).Replace("http", "").Replace("dependendo do tipo de dados".ToUpper, "")
                    End If
                Next

            Else
                MsgExibir = texto
            End If


        Catch ex As Exception
            Util.GeraLog("ProcessaMsgExibir", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)

        End Try
        Return MsgExibir
    End Function

    ''' <summary>
    ''' Sums the item values into a new DadosTotalizacaoNota and replaces TotaisNotaFiscal with it.
    ''' The assignment comes after the loop, so an exception leaves the previous totals in place.
    ''' The FCP ST, retained FCP ST, import tax and IPI totals stay at zero.
    ''' </summary>
    Public Sub TotalizaNFe()
        Try
            Dim TotaliaNota As New DadosTotalizacaoNota
            For I As Integer = 0 To Dados_NFCe.Produtos.Count - 1
                TotaliaNota.TotalBaseCalculoIcms += Dados_NFCe.Produtos(I).ICMS.BaseCalculo
                TotaliaNota.TotalBaseCalculoIcmsST += Dados_NFCe.Produtos(I).ICMS.BaseCalculoIcmsST
                TotaliaNota.TotalCofins += Dados_NFCe.Produtos(I).Cofins.ValorCofins
                TotaliaNota.TotalDesconto += Dados_NFCe.Produtos(I).Desconto
                TotaliaNota.TotalFCP += Dados_NFCe.Produtos(I).ICMS.ValorFCP
                TotaliaNota.TotalFCPST += 0
                TotaliaNota.TotalFCPSTRetido += 0
                TotaliaNota.TotalFrete += Dados_NFCe.Produtos(I).Frete
                TotaliaNota.TotalIcms += Dados_NFCe.Produtos(I).ICMS.ValorICMS
                TotaliaNota.TotalIcmsDesoneracao += Dados_NFCe.Produtos(I).ICMS.ValorIcmsDesoneracao
                TotaliaNota.TotalImpostoImportacao += 0
                TotaliaNota.TotalIPI += 0
                TotaliaNota.TotalIPIDevolucao += Dados_NFCe.Produtos(I).ValorIPIDevolucao
                ' TotalNotaFiscal adds only the item totals. ValorTotalProduto also adds freight,
                ' other charges, returned IPI and ICMS ST, and subtracts the discount. An item
                ' total of 100 with freight 10, ST 5 and discount 5 adds 100 to the first and 110
                ' to the second.
                TotaliaNota.TotalNotaFiscal += Dados_NFCe.Produtos(I).ValorTotal
                TotaliaNota.TotalOutros += Dados_NFCe.Produtos(I).Outros
                TotaliaNota.TotalPis += Dados_NFCe.Produtos(I).PIS.ValorPis
                TotaliaNota.TotalSeguro += Dados_NFCe.Produtos(I).Seguro
                TotaliaNota.TotalTributos += Dados_NFCe.Produtos(I).TotalTributo
                TotaliaNota.TotalValorIcmsST += Dados_NFCe.Produtos(I).ICMS.ValorIcmsST
                TotaliaNota.ValorTotalProduto += CDec(Dados_NFCe.Produtos(I).ValorTotal + Dados_NFCe.Produtos(I).Frete + Dados_NFCe.Produtos(I).Outros + Dados_NFCe.Produtos(I).ValorIPIDevolucao + Dados_NFCe.Produtos(I).ICMS.ValorIcmsST - Dados_NFCe.Produtos(I).Desconto)
            Next
            Dados_NFCe.TotaisNotaFiscal = TotaliaNota
        Catch ex As Exception
            Util.GeraLog("TotalizaNFe", Err.Number & "-" & ex.ToString, Dados_NFCe.NumeroNota)
        End Try


    End Sub

End Class
