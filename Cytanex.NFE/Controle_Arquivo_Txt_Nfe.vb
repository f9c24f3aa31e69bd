' Writes one invoice as a pipe-delimited text file, one record per line, into the send folder
' named in UniNfeConfig.xml. GeraArquivoTxt reads the folder settings, opens a single Windows-1252
' writer and calls the group writers in a fixed order: A, B, C, E, then H, I, M, N and the tax
' groups for each item, and finally W and X. The writers share the writer, the Texto buffer and
' the emitter, city, client and tax-rule lists through fields. That order matters because each
' step relies on lists filled by an earlier one. Callers must set Lista_nota and Lista_nota_Dados
' before calling GeraArquivoTxt.
Imports System.IO
Imports BeltaRex
Imports BeltaRex.Variaveis
Imports BeltaRex.UtilNFe
Imports BeltaRex.Percistencia

Public Class Controle_Arquivo_Txt_Nfe

    ''' <summary>
    ''' Folder of the running executable; LeXMLConfiguracao looks for UniNfeConfig.xml here.
    ''' </summary>
    Private LcCaminhoLocal As String = Application.StartupPath
    ''' <summary>
    ''' Points at the writer opened in GeraArquivoTxt so that every group method appends to the same
    ''' file. It is only valid while that Using block runs.
    ''' </summary>
    Private fluxoTexto As StreamWriter
    ''' <summary>
    ''' Scratch buffer shared by most group writers; each one resets it before building its line.
    ''' GeraArquivoTxt also uses it briefly to hold the file name.
    ''' </summary>
    Private Texto As String = ""
    Private ListNotas As NotaFiscal
    Private ListaDadosNota As List(Of NotaFiscalDados)
    Private _DadosComplementares
    Private _Valor_Total_Nota As Single
    '*********** Seção de Classe de Acesso a Dados
    Private Dao_Cliente As New DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
    Private Dao_Emitente As New DAOEmitente
    Private Dao_PRoduto As New BeltaRex.DAOProduto
    '*********** Seção de Carregamento de Listas
    Private List_Emitente As List(Of Emitente) = Dao_Emitente.RecuperaDadosEmitente
    ''' <summary>
    ''' Filled with the emitter's city in Grupo_B and reused by Grupo_C, then replaced with the
    ''' client's city in Grupo_E.
    ''' </summary>
    Private List_Cidade As New List(Of Cidade)
    ''' <summary>
    ''' Set by Grupo_E. Gera_Imposto_Item later reads the client's state from it, so Grupo_E must
    ''' run before the item loop.
    ''' </summary>
    Private List_Cliente As List(Of Percistencia.Cliente)
    ''' <summary>
    ''' Tax rules for the current item, reloaded by Gera_Imposto_Item. The CST, PIS and COFINS
    ''' writers read only its first entry.
    ''' </summary>
    Private List_Cfop As List(Of IcmsProduto)

    Public Property Lista_nota As NotaFiscal
        Get
            Return ListNotas
        End Get
        Set(ByVal Value As NotaFiscal)
            ListNotas = Value
        End Set
    End Property

    Public Property Lista_nota_Dados As List(Of NotaFiscalDados)
        Get
            Return ListaDadosNota
        End Get
        Set(ByVal Value As List(Of NotaFiscalDados))
            ListaDadosNota = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the four NF-e folders from the first row of the first table in the config file into
    ''' ConfiguracaoNFE. If the file is missing, it shows a notice and returns, and the folders keep
    ''' whatever values they already had.
    ''' </summary>
    Private Sub LeXMLConfiguracao()
        Dim dtsXml As New DataSet
        Dim LcNomeArquivo As String = LcCaminhoLocal
        Dim resposta As Integer = 1
        Dim LcResultado As String = ""

        If Right(LcNomeArquivo, 1) <> "\" Then LcNomeArquivo = LcNomeArquivo & "\"
        LcNomeArquivo = LcNomeArquivo & "UniNfeConfig.xml"
        Try
            If File.Exists(LcNomeArquivo) = False Then
                MsgBox("O arquivo de configuração não foi encontrado. Configure a Nota Fiscal Eletronica Primeiro.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            dtsXml.ReadXml(LcNomeArquivo)
            If dtsXml.Tables(0).Rows.Count > 0 Then
                ConfiguracaoNFE.Caminhoenviar = dtsXml.Tables(0).Rows(0).Item("PastaXmlEnvio").ToString
                ConfiguracaoNFE.Caminhoenviados = dtsXml.Tables(0).Rows(0).Item("PastaXmlEnviado").ToString
                ConfiguracaoNFE.CaminhoErro = dtsXml.Tables(0).Rows(0).Item("PastaXmlErro").ToString
                ConfiguracaoNFE.CaminhoRetorno = dtsXml.Tables(0).Rows(0).Item("PastaXmlRetorno").ToString
            End If

            ' Every folder gets a trailing backslash so that callers can append a file name
            ' directly, as GeraArquivoTxt does with Caminhoenviar.
            If Right(ConfiguracaoNFE.Caminhoenviar, 1) <> "\" Then ConfiguracaoNFE.Caminhoenviar = ConfiguracaoNFE.Caminhoenviar & "\"
            If Right(ConfiguracaoNFE.Caminhoenviados, 1) <> "\" Then ConfiguracaoNFE.Caminhoenviados = ConfiguracaoNFE.Caminhoenviados & "\"
            If Right(ConfiguracaoNFE.CaminhoErro, 1) <> "\" Then ConfiguracaoNFE.CaminhoErro = ConfiguracaoNFE.CaminhoErro & "\"
            If Right(ConfiguracaoNFE.CaminhoRetorno, 1) <> "\" Then ConfiguracaoNFE.CaminhoRetorno = ConfiguracaoNFE.CaminhoRetorno & "\"

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes the header line and the layout-version record that open the file.
    ''' </summary>
    Private Sub Grupo_A()
        Texto = "NOTAFISCAL|1"
        fluxoTexto.WriteLine(Texto)

        '******* Informa Versão do Produto

        Texto = "A|1.10|"
        fluxoTexto.WriteLine(Texto)
    End Sub

    ''' <summary>
    ''' Builds the single B record with invoice identification. Several fields are fixed values, and
    ''' others are taken from the text before the first "-" in the note's combo-style fields.
    ''' </summary>
    Private Sub Grupo_B()
        Dim ListaPagamento() As String = ListNotas.CodicaoPagamento.Split("-")
        Dim ListaEmissao() As String = ListNotas.FomaEmissao.Split("-")
        Dim ListaFinalidade() As String = ListNotas.FinalidadeEmissao.Split("-")

        Texto = "B|31||"
        Texto += ListNotas.Natureza & "|"

        ' Split always returns at least one element, so the payment code is the trimmed text
        ' before the first "-".
        If ListaPagamento.Length > 0 Then
            Texto += ListaPagamento(0).Trim
        Else
            Texto += "2"
        End If
        Texto += "|55"
        Texto += "|1"
        ' Left-pads the note number to six digits and keeps only the last six: 123 becomes 000123,
        ' and 1234567 becomes 234567.
        Texto += "|" & Right("000000" & ListNotas.NumeroNota, 6)
        Texto += "|" & Format(ListNotas.Emissao, "yyyy-MM-dd")
        ' The emission date is written a second time in the following field.
        Texto += "|" & Format(ListNotas.Emissao, "yyyy-MM-dd")
        Texto += "|1"
        '******** Bloco de verificação Inteligente para achar o Codigo de Cidade
        List_Cidade = Dao_Cliente.Busca_Cidade(0, List_Emitente(0).Estado, List_Emitente(0).Cidade, "")
        Texto += "|" & List_Cidade(0).IBGECidade

        Texto += "|1"

        Texto += "|" & ListaEmissao(0)

        Texto += "|1"
        Texto += "|2"
        Texto += "|" & ListaFinalidade(0)
        Texto += "|0"
        Texto += "|Nfe 1.2"
        fluxoTexto.WriteLine(Texto)
    End Sub

    ''' <summary>
    ''' Writes emitter records C, C02 and C05. Dots, dashes and slashes are stripped from the IE,
    ''' CNPJ and CEP values, and the address uses the city that Grupo_B loaded.
    ''' </summary>
    Private Sub Grupo_C()
        Texto = "C"
        Texto += "|" & List_Emitente(0).Nome
        Texto += "|"
        Texto += "|" & List_Emitente(0).InscricaoEstaduas.Replace(".", "").Replace("-", "").Replace("/", "")
        Texto += "|"
        Texto += "|"
        Texto += "|"
        fluxoTexto.WriteLine(Texto)

        Texto = "C02"
        Texto += "|" & List_Emitente(0).CNPJ.Replace(".", "").Replace("-", "").Replace("/", "")
        fluxoTexto.WriteLine(Texto)

        Texto = "C05"
        Texto += "|" & List_Emitente(0).Endereco
        Texto += "|" & List_Emitente(0).Numero
        Texto += "|"
        Texto += "|" & List_Emitente(0).Bairro
        Texto += "|" & List_Cidade(0).IBGECidade
        Texto += "|" & List_Cidade(0).Nome
        Texto += "|" & List_Cidade(0).Estado
        Texto += "|" & List_Emitente(0).CEP.Replace(".", "").Replace("-", "")
        Texto += "|"
        Texto += "|"
        Texto += "|"
        fluxoTexto.WriteLine(Texto)
    End Sub

    ''' <summary>
    ''' Writes the recipient records. It loads the client by code from the note, and that client
    ''' stays in List_Cliente for the item tax lookups.
    ''' </summary>
    Private Sub Grupo_E()
        Dim CNPJ As String = ""
        Dim CPF As String = ""

        Texto = "E"

        List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(ListNotas.Cliente)
        Texto += "|" & List_Cliente(0).Nome
        Texto += "|" & List_Cliente(0).InscricaoEstaduas.Replace(".", "").Replace("-", "").Replace("/", "")
        Texto += "|"
        fluxoTexto.WriteLine(Texto)

        ' When a CNPJ is present, E02 is written. E03 with the CPF is written only when the CNPJ
        ' is empty, and when both are empty no identification line is written.
        CNPJ = List_Cliente(0).CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(" ", "")
        If CNPJ.Length > 0 Then
            Texto = "E02"
            Texto += "|" & CNPJ
        End If
        CPF = List_Cliente(0).CPF.Replace(".", "").Replace("-", "").Replace("/", "").Replace(" ", "")
        If CPF.Length > 0 AndAlso CNPJ.Length = 0 Then
            Texto = "E03"
            Texto += "|" & CPF
        End If
        If CNPJ.Length > 0 OrElse CPF.Length > 0 Then fluxoTexto.WriteLine(Texto)

        ' The city list is replaced with the client's city here, so later code no longer sees the
        ' emitter's city.
        List_Cidade = Nothing
        List_Cidade = Dao_Cliente.Busca_Cidade(0, List_Cliente(0).Estado, List_Cliente(0).Cidade, "")

        Texto = "E05"
        Texto += "|" & List_Cliente(0).Endereco
        Texto += "|" & List_Cliente(0).Numero
        Texto += "|"
        Texto += "|" & List_Cliente(0).Bairro
        Texto += "|" & List_Cidade(0).IBGECidade
        Texto += "|" & List_Cidade(0).Nome
        Texto += "|" & List_Cidade(0).Estado
        Texto += "|" & List_Cliente(0).CEP.Replace(".", "").Replace("-", "")
        Texto += "|"
        Texto += "|"
        Texto += "|"
        fluxoTexto.WriteLine(Texto)
    End Sub

    ''' <summary>
    ''' Writes the item-number record for the item at position a in ListaDadosNota.
    ''' </summary>
    Private Sub Grupo_H(ByVal a As Short)
        Texto = "H"
        Texto += "|" & ListaDadosNota.Item(a).Item
        Texto += "|"
        fluxoTexto.WriteLine(Texto)
    End Sub

    ''' <summary>
    ''' Writes product record I. The name is cut to 120 characters, and after the total and an empty
    ''' field the unit, quantity and unit price are repeated. Numbers are formatted by acertaNumero
    ''' with 4 or 2 decimals, and then any comma is turned into a dot.
    ''' </summary>
    Private Sub Grupo_I(ByVal a As Short)
        Texto = "I"
        Texto += "|" & ListaDadosNota.Item(a).CodProduto
        Texto += "|"
        Texto += "|" & Strings.Left(ListaDadosNota.Item(a).NomeProduto, 120)
        Texto += "|"
        Texto += "|"
        Texto += "|"
        Texto += "|" & ListaDadosNota.Item(a).CFOP
        Texto += "|" & ListaDadosNota.Item(a).Unidade
        Texto += "|" & acertaNumero(ListaDadosNota.Item(a).Quantidade, 4).Replace(",", ".")
        Texto += "|" & acertaNumero(ListaDadosNota.Item(a).ValorUnitario, 4).Replace(",", ".")
        Texto += "|" & acertaNumero(ListaDadosNota.Item(a).ValorTotal, 2).Replace(",", ".")
        Texto += "|"
        Texto += "|" & ListaDadosNota.Item(a).Unidade
        Texto += "|" & acertaNumero(ListaDadosNota.Item(a).Quantidade, 4).Replace(",", ".")
        Texto += "|" & acertaNumero(ListaDadosNota.Item(a).ValorUnitario, 4).Replace(",", ".")
        fluxoTexto.WriteLine(Texto)
    End Sub

    ''' <summary>
    ''' Writes the note-level totals record W02 from the header values, in the fixed order shown,
    ''' with one field hard-coded as zero.
    ''' </summary>
    Private Sub Grupo_W()
        Texto = "W"
        fluxoTexto.WriteLine(Texto)

        Texto = "W02"
        Texto += "|" & acertaNumero(ListNotas.BaseCalculoIcms, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.ValorIcms, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.BaseCalculoIcmsSubst, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.ValorIcmsSubst, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.ValorProduto, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.frete, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.seguro, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.Desconto, 2).Replace(",", ".")
        Texto += "|" & acertaNumero("00", 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.ValorIPI, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.ValorPIS, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.ValorCofins, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.outrasdespesas, 2).Replace(",", ".")
        Texto += "|" & acertaNumero(ListNotas.ValorNota, 2).Replace(",", ".")
        fluxoTexto.WriteLine(Texto)
    End Sub

    ''' <summary>
    ''' Writes 0 only when TipoTrans is exactly "1- CIF"; any other text, including an empty one,
    ''' writes 1.
    ''' </summary>
    Private Sub Grupo_X()
        Texto = "X"
        If ListNotas.TipoTrans = "1- CIF" Then
            Texto += "|0"
        Else
            Texto += "|1"
        End If
        fluxoTexto.WriteLine(Texto)
    End Sub

    ''' <summary>
    ''' Chooses the ICMS record from the item's own CST, taking the text before the first "-" and
    ''' stripping "Icms" and spaces. It loads the product's outgoing tax rules for the client's
    ''' state first, because every writer called here reads List_Cfop(0).
    ''' </summary>
    Private Sub Gera_Imposto_Item(ByVal a As Short)
        Dim LcResultado() As String
        Dim LcCST As String = ""

        LcResultado = Split(ListaDadosNota.Item(a).CST, "-")
        If LcResultado.Length > 0 Then
            LcCST = LcResultado(0).Replace("Icms", "")
            LcCST = LcCST.Replace(" ", "")
        End If
        List_Cfop = Dao_PRoduto.Lista_IcmsProduto(ListaDadosNota(a).CodProduto, List_Cliente(0).Estado, "Saida", "", "", "")
        ' CST 30 uses the same N08 writer as 60. For 40, 50, 70 and 90, and for any unmatched
        ' value, no ICMS detail line is written after the bare N line. The IPI, PIS and COFINS
        ' groups are still written for every item.
        Select Case LcCST
            Case "00"
                Gera_CST_00(a)
            Case "10"
                Gera_CST_10(a)
            Case "20"
                Gera_CST_20(a)
            Case "30"
                Gera_CST_60(a)
            Case "40", "50"
            Case "60"
                Gera_CST_60(a)
            Case "70"
            Case "90"
        End Select
        Gera_O(a)
        Gera_Q(a)
        Gera_S(a)
    End Sub

    ''' <summary>
    ''' Writes N02. The CST written comes from the tax rule, not from the item, and the tax is total
    ''' times rate: 100 at 18% gives 18.00.
    ''' </summary>
    Private Sub Gera_CST_00(ByVal I As Short)
        Dim LcNota As String = ""
        Dim LcResultado() As String
        Dim LcCST As String = ""

        LcResultado = Split(List_Cfop(0).CST, "-")
        If LcResultado.Length > 0 Then
            LcCST = LcResultado(0).Replace("ICMS", "")
            LcCST = LcCST.Replace(" ", "")
            LcCST = Trim(LcCST)
        End If

        LcNota = "N02"
        LcNota += "|0"
        LcNota += "|" & LcCST
        LcNota += "|3"
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).ValorTotal, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).Icms, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).ValorTotal * (ListaDadosNota.Item(I).Icms / 100), 2).Replace(",", ".")
        fluxoTexto.WriteLine(LcNota)
    End Sub

    ''' <summary>
    ''' Writes the PIS group. The CST comes from the rule's PIS situation: the text before "-" is
    ''' padded to two digits, so "1" becomes "01", and an empty value defaults to "01".
    ''' </summary>
    Private Sub Gera_Q(ByVal i As Short)
        Dim LcNota As String = ""

        Dim LcResultado() As String
        Dim LcCST As String = ""

        LcResultado = Split(List_Cfop(0).SituacaoTributariaPIS, "-")
        If LcResultado.Length > 0 Then
            LcCST = LcResultado(0).Replace("ICMS", "")
            LcCST = LcCST.Replace(" ", "")
            LcCST = Trim(LcCST)
        End If
        If LcCST.Length = 0 Then LcCST = "01"
        LcCST = Right("00" & LcCST, 2)

        LcNota = "Q"
        fluxoTexto.WriteLine(LcNota)
        LcNota = "Q02"
        LcNota += "|" & LcCST
        ' The item total is used as the base only when the PIS rate, converted to a whole number,
        ' is above zero. For a total of 100 at 1.65%, the base is 100.00 and the value is 1.65.
        LcNota += "|" & acertaNumero(IIf(Convert.ToInt64(ListaDadosNota.Item(i).Pis) > 0, ListaDadosNota(i).ValorTotal, 0), 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(i).Pis, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(Convert.ToSingle(ListaDadosNota(i).ValorTotal) * Convert.ToSingle(ListaDadosNota(i).Pis / 100), 2).Replace(",", ".")
        fluxoTexto.WriteLine(LcNota)
    End Sub

    ''' <summary>
    ''' Does the same as Gera_Q for COFINS, using the rule's COFINS situation and the item's confins
    ''' rate. For example, 100 at 7.6% gives a base of 100.00 and a value of 7.60.
    ''' </summary>
    Private Sub Gera_S(ByVal i As Short)
        Dim LcNota As String = ""

        Dim LcResultado() As String
        Dim LcCST As String = ""

        LcResultado = Split(List_Cfop(0).SituacaoTributariaConfins, "-")
        If LcResultado.Length > 0 Then
            LcCST = LcResultado(0).Replace("ICMS", "")
            LcCST = LcCST.Replace(" ", "")
            LcCST = Trim(LcCST)
        End If
        If LcCST.Length = 0 Then LcCST = "01"
        LcCST = Right("00" & LcCST, 2)

        LcNota = "S"
        fluxoTexto.WriteLine(LcNota)
        LcNota = "S02"
        LcNota += "|" & LcCST
        LcNota += "|" & acertaNumero(IIf(Convert.ToInt64(ListaDadosNota.Item(i).confins) > 0, ListaDadosNota(i).ValorTotal, 0), 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(i).confins, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(Convert.ToSingle(ListaDadosNota(i).ValorTotal) * Convert.ToSingle(ListaDadosNota(i).confins / 100), 2).Replace(",", ".")
        fluxoTexto.WriteLine(LcNota)
    End Sub

    Private Sub Gera_O(ByVal i As Short)
        '** IPI Grupo para itens acompanhado de notas fiscais
        '** CST = 99 - Anula a operação
        '** Não irá gravar valor de tributo e CST=99

        Dim LcNota As String = ""

        LcNota = "O"
        LcNota += "|00000"
        LcNota += "|"
        LcNota += "|0"
        LcNota += "|0"
        LcNota += "|000"
        fluxoTexto.WriteLine(LcNota)
        LcNota = "O07"
        LcNota += "|99"
        LcNota += "|0.00"
        fluxoTexto.WriteLine(LcNota)
        LcNota = "O10"
        LcNota += "|0.00"
        LcNota += "|0.00"
        fluxoTexto.WriteLine(LcNota)
    End Sub

    ''' <summary>
    ''' Writes N03 with both own ICMS and substitution ICMS. The ST base is the item total raised by
    ''' the rule's added-value margin. The ST tax is the ST base times the rate, minus the own tax.
    ''' </summary>
    Private Sub Gera_CST_10(ByVal I As Short)
        Dim LcNota As String = ""
        Dim LcResultado() As String
        Dim LcCST As String = ""

        LcResultado = Split(List_Cfop(0).CST, "-")
        If LcResultado.Length > 0 Then
            LcCST = LcResultado(0).Replace("ICMS", "")
            LcCST = LcCST.Replace(" ", "")
            LcCST = Trim(LcCST)
        End If

        LcNota = "N03"
        LcNota += "|0"
        LcNota += "|" & LcCST
        LcNota += "|3"
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).ValorTotal, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).Icms, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).ValorTotal * (ListaDadosNota.Item(I).Icms / 100), 2).Replace(",", ".")
        LcNota += "|4"
        LcNota += "|" & acertaNumero(List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao.ToString, 2).Replace(",", ".")
        Dim _BaseST As Single = ListaDadosNota.Item(I).ValorTotal
        _BaseST = _BaseST + (_BaseST * (Convert.ToSingle(List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao) / 100))
        LcNota += "|" & acertaNumero(_BaseST, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).Icms, 2).Replace(",", ".")
        ' Worked example: a total of 100 with a 40% margin gives an ST base of 140. At 18%, this
        ' is 25.20 − 18.00 = 7.20.
        LcNota += "|" & acertaNumero(_BaseST * (ListaDadosNota.Item(I).Icms / 100) - ListaDadosNota.Item(I).ValorTotal * (ListaDadosNota.Item(I).Icms / 100), 2).Replace(",", ".")
        fluxoTexto.WriteLine(LcNota)
    End Sub

    ''' <summary>
    ''' Writes N08 with the rule's CST and two zero amounts; the item index is not read.
    ''' </summary>
    Private Sub Gera_CST_60(ByVal I As Short)
        Dim LcNota As String = ""
        Dim LcResultado() As String
        Dim LcCST As String = ""

        LcResultado = Split(List_Cfop(0).CST, "-")
        If LcResultado.Length > 0 Then
            LcCST = LcResultado(0).Replace("ICMS", "")
            LcCST = LcCST.Replace(" ", "")
            LcCST = Trim(LcCST)
        End If

        LcNota = "N08"
        LcNota += "|0"
        LcNota += "|" & LcCST

        LcNota += "|0.00"
        LcNota += "|0.00"
        fluxoTexto.WriteLine(LcNota)
    End Sub

    ''' <summary>
    ''' Writes N04, reducing the base by the item's ReducaoBase percent before applying the rate.
    ''' For example, a total of 100 with 20% reduction gives a base of 80.00, and at 18% the tax is
    ''' 14.40.
    ''' </summary>
    Private Sub Gera_CST_20(ByVal I As Short)
        Dim LcNota As String = ""
        Dim LcResultado() As String
        Dim LcCST As String = ""

        LcResultado = Split(List_Cfop(0).CST, "-")
        If LcResultado.Length > 0 Then
            LcCST = LcResultado(0).Replace("ICMS", "")
            LcCST = LcCST.Replace(" ", "")
            LcCST = Trim(LcCST)
        End If

        LcNota = "N04"
        LcNota += "|0"
        LcNota += "|" & LcCST
        LcNota += "|3"
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).ReducaoBase, 2).Replace(",", ".")
        Dim _ValoTotal As Single = ListaDadosNota.Item(I).ValorTotal
        _ValoTotal = _ValoTotal - (_ValoTotal * (ListaDadosNota.Item(I).ReducaoBase / 100))
        LcNota += "|" & acertaNumero(_ValoTotal, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(ListaDadosNota.Item(I).Icms, 2).Replace(",", ".")
        LcNota += "|" & acertaNumero(_ValoTotal * (ListaDadosNota.Item(I).Icms / 100), 2).Replace(",", ".")
        fluxoTexto.WriteLine(LcNota)
    End Sub
    ''' <summary>
    ''' Returns True only if the file exists after writing. Any exception is shown in a message box
    ''' and leads to a return of False, and in that case the global file name set below keeps its
    ''' value.
    ''' </summary>
    Public Function GeraArquivoTxt() As Boolean
        Dim LcResultadoGeraArquivoTxt As Boolean
        Dim resultado As Boolean = False
        Dim contador As Short = 0
        Dim indice As Short = 0
        Dim LcPathEnviar As String = ""

        '****** Efetua a Coleta das informações de Caminho para armazenar os arquivos
        Try
            LeXMLConfiguracao()
            LcPathEnviar = ConfiguracaoNFE.Caminhoenviar
            ' The file name is the note number followed by "_01_55_", today's date as dd_MM_yy and
            ' "-nfe.txt", and it is placed in the send folder.
            Texto = ListNotas.NumeroNota & "_01_55_" & Format(Date.Now, "dd_MM_yy") & "-nfe.txt"
            LcPathEnviar = LcPathEnviar & Texto
            Variaveis.GlNomeArquivoNotaEmProcesso = Texto
            ' Any earlier file with the same name is deleted, so each run writes a fresh file.
            If File.Exists(LcPathEnviar) Then File.Delete(LcPathEnviar)
            ' The Using variable has the same name as the field, so Me.fluxoTexto is assigned
            ' explicitly to let the group methods write through this writer.
            Using fluxoTexto As New StreamWriter(LcPathEnviar, False, System.Text.Encoding.GetEncoding(1252))
                Me.fluxoTexto = fluxoTexto
                Grupo_A()
                Grupo_B()
                Grupo_C()
                Grupo_E()
                ' Each item writes H and I, then bare M and N lines, then its ICMS, IPI, PIS and
                ' COFINS records, in list order.
                For produto = 0 To ListaDadosNota.Count - 1
                    Grupo_H(produto)
                    Grupo_I(produto)
                    'Grupo J Exclusivo para produtos de farmacia
                    Texto = "M"  'Impostos
                    fluxoTexto.WriteLine(Texto)
                    Texto = "N"  'Impostos
                    fluxoTexto.WriteLine(Texto)
                    Gera_Imposto_Item(produto)
                Next
                Grupo_W()
                Grupo_X()

                fluxoTexto.Close()
            End Using
            ' If the file is missing after writing, the global name is cleared, so no file is
            ' shown as being in process.
            If File.Exists(LcPathEnviar) Then
                resultado = True
            Else
                resultado = False
                Variaveis.GlNomeArquivoNotaEmProcesso = ""
            End If
            LcResultadoGeraArquivoTxt = resultado
        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try
        Return LcResultadoGeraArquivoTxt
    End Function
End Class
