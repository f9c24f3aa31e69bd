' Calculates the taxes of each item on an outgoing invoice form: ICMS, ICMS ST, IPI, PIS, COFINS,
' the IBS/CBS base and DIFAL with its FCP share. Each routine takes the item list and a row index,
' writes bases and values back onto that row and, where it has ByRef parameters, returns them to
' the caller as well. DIFAL runs as CalculaDIFAL → DeveCalcularDifal → RecuperaInformacaoDifal →
' Difal_Por_Dentro or Difal_Por_Fora, and MostraDifal then totals every row into the form's labels
' and the NotaFiscal. Several routines reload Variaveis.ConfigSoma first, so they always read the
' current flags. Order matters: ICMS and IPI must be on a row before ST, PIS/COFINS and IBS/CBS,
' because those bases and values read ValorIcms and ValorIPi from the row.
Imports System.Data.SqlClient
Imports AcessoDados
Imports BeltaRex
Imports BeltaRex.UtilNFe
Imports BeltaRex.Percistencia
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the first character of ConfigSoma.CRT is the digit 3. A CRT of
    ''' Nothing or "" returns False through the short-circuit tests, and any other failure is caught
    ''' and also returns False.
    ''' </summary>
    Private Function EmitenteCalculaDifal() As Boolean

        Try
            Dim crtSoma As String = Variaveis.ConfigSoma.CRT
            Return crtSoma IsNot Nothing AndAlso crtSoma.Length > 0 AndAlso IsNumeric(crtSoma.Substring(0, 1)) AndAlso CInt(crtSoma.Substring(0, 1)) = 3
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Every condition must hold: the natureza allows DIFAL, the CRT starts with 3, the first
    ''' client's TipoContribuinte starts with "9" or "2", NaoUsarCFOPDifalPadrao is off and
    ''' DestinoOperacao starts with "2". The configuration is reloaded first so these flags are
    ''' current.
    ''' </summary>
    Public Function DeveCalcularDifal(Optional ByVal cfopItem As String = "") As Boolean

        LeConfiguracaoSomaNFE()
        Dim habilitado As Boolean = False
        ' If any test throws, for example on an empty CRT, an empty client list or empty
        ' DestinoOperacao text, the assignment never completes and the result stays False.
        Try
            habilitado = Natureza_CalculaDifal() AndAlso CInt(Variaveis.ConfigSoma.CRT.Substring(0, 1)) = 3 AndAlso (Microsoft.VisualBasic.Left(List_Cliente(0).TipoContribuinte, 1) = "9" OrElse Microsoft.VisualBasic.Left(List_Cliente(0).TipoContribuinte, 1) = "2") AndAlso Not Variaveis.ConfigSoma.NaoUsarCFOPDifalPadrao _
            AndAlso CInt(DestinoOperacao.Text.Substring(0, 1)) = 2


            ' The item's CFOP only narrows a positive result, and a blank CFOP leaves the decision
            ' as it stands.
            If habilitado AndAlso cfopItem.Trim().Length > 0 Then habilitado = CfopDoItemPermiteDifal(cfopItem)

        Catch ex As Exception

        End Try

        Return habilitado

    End Function

    ''' <summary>
    ''' Accepts a CFOP whose normalized form is empty, rejects a return (devolução) CFOP, and
    ''' otherwise requires its first digit to match the one expected for an outgoing note with the
    ''' current destination. For example, if DigitoEsperado gives "6", then "6108" passes and "5102"
    ''' fails. If no digit is expected, any CFOP passes.
    ''' </summary>
    Private Function CfopDoItemPermiteDifal(ByVal cfopItem As String) As Boolean

        Dim cfopNorm As String = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(cfopItem)

        If cfopNorm = "" Then Return True
        If ComunicaoSefaz.CompatibilidadeNatureza.EhCfopDevolucao(cfopNorm) Then Return False

        Dim digitoEsperado As String = ComunicaoSefaz.CompatibilidadeNatureza.DigitoEsperado("Saida", DestinoOperacao.Text)
        If digitoEsperado = "" OrElse cfopNorm.Substring(0, 1) = digitoEsperado Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Computes DIFAL for the single row at posicaoLinha and, whatever happens, ends by refreshing
    ''' the note-level DIFAL totals through MostraDifal.
    ''' </summary>
    Public Sub CalculaDIFAL(ByRef Nota_Fiscal As Percistencia.NotaFiscal, ByRef ListaDadosNFe As List(Of NotaFiscalDados), ByVal Estado As String, ByVal posicaoLinha As Integer)

        Try
            Dim LcBaseCalculo As Decimal
            Dim Ln_Difal As Boolean
            Dim Crt As Integer

            LeConfiguracaoSomaNFE()
            LeXMLConfiguracao()

            ' The ICMS base is computed before the decision, so the same base feeds whichever
            ' DIFAL method is chosen.
            LcBaseCalculo = CalculaBaseIcms(ListaDadosNFe, posicaoLinha)

            ' An empty or missing CRT makes Substring throw here, and the whole calculation drops
            ' to the Catch, which zeroes the line, and then to the Finally.
            Dim CrtSoma = Variaveis.ConfigSoma.CRT
            If IsNumeric(CrtSoma.Substring(0, 1)) Then
                Crt = CInt(CrtSoma.Substring(0, 1))
            End If

            Dim NovoPadraoDifal As New BeltaRex.DifalPadrao

            ' The decision uses this row's CFOP. Nota_Fiscal._CalcularDifal holds the decision of
            ' the most recently calculated row, not of the whole note.
            Ln_Difal = DeveCalcularDifal(ListaDadosNFe(posicaoLinha).CFOP)
            If Not Nota_Fiscal Is Nothing Then
                Nota_Fiscal._CalcularDifal = Ln_Difal
            End If

            If Ln_Difal Then
                Dim Difal As Decimal = 0
                Dim FCP As Decimal = 0

                ' RecuperaInformacaoDifal also assigns the form-level PadraoDifal field. If
                ' CodigoImposto is not numeric, CInt throws and the Catch below zeroes the row.
                PadraoDifal = RecuperaInformacaoDifal(CInt(ListaDadosNFe(posicaoLinha).CodigoImposto), Estado)

                Dim NaturezaItem = RecuperaNaturezaOperacao()
                ' When the selected natureza has a non-blank CFOPPadrao, it replaces the CFOP that
                ' came from the state pattern or from the tax table.
                If PadraoDifal IsNot Nothing AndAlso NaturezaItem IsNot Nothing AndAlso NaturezaItem.CFOPPadrao.Trim().Length > 0 Then
                    PadraoDifal.CFOP = NaturezaItem.CFOPPadrao.Trim()
                End If

                If Not PadraoDifal Is Nothing Then
                    If PadraoDifal.CalculoPorDentro Then
                        ' The callee writes the row and returns Difal and FCP ByRef. If its
                        ' calculation fails, both come back as 0.
                        Difal_Por_Dentro(Nota_Fiscal, LcBaseCalculo, ListaDadosNFe, Estado, posicaoLinha, PadraoDifal, Difal, FCP)
                    Else
                        Difal_Por_Fora(Nota_Fiscal, LcBaseCalculo, ListaDadosNFe, Estado, posicaoLinha, PadraoDifal, Difal, FCP)
                    End If
                    ' These writes repeat what the callee stored, using the returned values.
                    ' VIcmsRemetente is set to 0 here, replacing the value the callee wrote.
                    ListaDadosNFe(posicaoLinha).AliquotaInternaDestino = PadraoDifal.PerInterno
                    ListaDadosNFe(posicaoLinha).AliquotaInternaOrigem = 0
                    ListaDadosNFe(posicaoLinha).VIcmsDestino = Difal
                    ListaDadosNFe(posicaoLinha).VIcmsFCPDestino = FCP

                    ListaDadosNFe(posicaoLinha).pFCPUFDest = PadraoDifal.PerFCP
                    ListaDadosNFe(posicaoLinha).pICMSInter = CStr(PadraoDifal.PerInterEstadual)
                    ListaDadosNFe(posicaoLinha).VIcmsRemetente = 0

                Else
                    ' No pattern was found for the state or the tax code, so the row's DIFAL
                    ' fields are reset.
                    ZeraDifal(ListaDadosNFe, posicaoLinha)
                End If
            Else
                ZeraDifal(List_NotaDados, posicaoLinha)
            End If

        Catch ex As Exception
            ' The reset has its own Try so that a second failure, such as an index out of range,
            ' cannot escape before the Finally runs.
            Try
                ZeraDifal(ListaDadosNFe, posicaoLinha)
            Catch exZera As Exception

            End Try
        Finally
            ' The totals are refreshed on success, on the non-DIFAL path and after an error, so
            ' the labels always match the rows.
            MostraDifal(Nota_Fiscal, ListaDadosNFe)
        End Try

    End Sub

    ''' <summary>
    ''' DIFAL calculated on the plain base, the "por fora" mode, with False as the last argument to
    ''' CalculoDifal.Calcular. The row's remitter ICMS is set to the DIFAL value itself.
    ''' </summary>
    Private Sub Difal_Por_Fora(ByRef Nota_Fiscal As Percistencia.NotaFiscal, ByVal LcBaseCalculo As Decimal, ByRef ListaDadosNFe As List(Of NotaFiscalDados), ByVal Estado As String,
                                 ByVal posicaoLinha As Integer, ByVal PadraoDifal As BeltaRex.DifalPadrao, ByRef valor_Difal As Decimal, ByRef Valor_FCP As Decimal)

        Dim ValorDifal As Decimal = 0
        Dim ValorFCP As Decimal = 0
        ' If Calcular throws, the row is left as it was and the Finally returns zero for both
        ' values.
        Try
            Dim resultado As ComunicaoSefaz.ResultadoCalculoDifal = ComunicaoSefaz.CalculoDifal.Calcular(LcBaseCalculo, PadraoDifal.PerInterEstadual, PadraoDifal.PerInterno, PadraoDifal.PerFCP, False)
            ValorDifal = resultado.Difal
            ValorFCP = resultado.Fcp

            ListaDadosNFe(posicaoLinha).AliquotaInternaDestino = PadraoDifal.PerInterno
            ListaDadosNFe(posicaoLinha).AliquotaInternaOrigem = 0
            ListaDadosNFe(posicaoLinha).BaseFCP = resultado.BaseFcp
            ListaDadosNFe(posicaoLinha).VIcmsDestino = ValorDifal
            ListaDadosNFe(posicaoLinha).VIcmsFCPDestino = ValorFCP
            ListaDadosNFe(posicaoLinha).pFCPUFDest = PadraoDifal.PerFCP
            ListaDadosNFe(posicaoLinha).pICMSInter = CStr(PadraoDifal.PerInterEstadual)
            ListaDadosNFe(posicaoLinha).VIcmsRemetente = ValorDifal
        Catch ex As Exception
            ' erro ao calcular DIFAL
        Finally
            ' The Finally ensures the ByRef outputs are always assigned, with zeros on failure.
            valor_Difal = ValorDifal
            Valor_FCP = ValorFCP
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Difal_Por_Fora, but Calcular runs in the "por dentro" mode (True), and the
    ''' row's remitter ICMS comes from resultado.IcmsOrigem instead of the DIFAL value.
    ''' </summary>
    Private Sub Difal_Por_Dentro(ByRef NotaFiscal As Percistencia.NotaFiscal, ByVal LcBaseCalculo As Decimal, ByRef ListaDadosNFe As List(Of NotaFiscalDados), ByVal Estado As String,
                                 ByVal posicaoLinha As Integer, ByVal PadraoDifal As BeltaRex.DifalPadrao, ByRef valor_Difal As Decimal, ByRef Valor_FCP As Decimal)

        Dim ValorDifal As Decimal = 0
        Dim ValorFCP As Decimal = 0
        Try
            Dim resultado As ComunicaoSefaz.ResultadoCalculoDifal = ComunicaoSefaz.CalculoDifal.Calcular(LcBaseCalculo, PadraoDifal.PerInterEstadual, PadraoDifal.PerInterno, PadraoDifal.PerFCP, True)
            ValorDifal = resultado.Difal
            ValorFCP = resultado.Fcp

            ListaDadosNFe(posicaoLinha).AliquotaInternaDestino = PadraoDifal.PerInterno
            ListaDadosNFe(posicaoLinha).AliquotaInternaOrigem = 0
            ListaDadosNFe(posicaoLinha).BaseFCP = resultado.BaseFcp
            ListaDadosNFe(posicaoLinha).VIcmsDestino = ValorDifal
            ListaDadosNFe(posicaoLinha).VIcmsFCPDestino = ValorFCP
            ListaDadosNFe(posicaoLinha).pFCPUFDest = PadraoDifal.PerFCP
            ListaDadosNFe(posicaoLinha).pICMSInter = CStr(PadraoDifal.PerInterEstadual)
            ListaDadosNFe(posicaoLinha).VIcmsRemetente = resultado.IcmsOrigem
        Catch ex As Exception
            ' erro ao calcular DIFAL por dentro
        Finally
            valor_Difal = ValorDifal
            Valor_FCP = ValorFCP
        End Try

    End Sub

    ''' <summary>
    ''' FCP is the base times PerFCP percent, rounded to 4 places through FormatNumber text and
    ''' parsed back with CDec. For example, a base of 1000 at 2% gives 20.0000. A null pattern or a
    ''' parse failure returns 0.
    ''' </summary>
    Public Function Calculo_FCP(ByVal LcBaseCalculo As Decimal, ByVal PadraoDifal As BeltaRex.DifalPadrao) As Decimal

        Dim VlFCP As Decimal = 0
        Try

            VlFCP = CDec(FormatNumber(LcBaseCalculo * (PadraoDifal.PerFCP / 100), 4))

        Catch ex As Exception

        End Try

        Return VlFCP

    End Function

    ''' <summary>
    ''' Looks up the DIFAL pattern for the destination state first. If there is none, or its CFOP is
    ''' empty, it falls back to the first ICMS-table row for the tax code and state. It returns
    ''' Nothing when both sources are empty, and it also stores the result in the form's PadraoDifal
    ''' field.
    ''' </summary>
    Public Function RecuperaInformacaoDifal(ByVal CodigoImposto As Integer, ByVal Estado As String) As BeltaRex.DifalPadrao

        Dim ADODifal As New ADODifalPadraoRepository
        Try

            PadraoDifal = ADODifal.ObterPorEstado(Estado)
            ' A pattern whose CFOP is Nothing throws on Length, which sends control to the Catch.
            If PadraoDifal Is Nothing OrElse PadraoDifal.CFOP.Length = 0 Then
                Dim ListaIcms As List(Of IcmsProduto) = Dao_PRoduto.Lista_IcmsProduto(0, Estado, CLng(CodigoImposto), "", "", "")
                If ListaIcms.Count > 0 Then

                    If PadraoDifal Is Nothing Then
                        PadraoDifal = New BeltaRex.DifalPadrao
                    End If

                    PadraoDifal.CFOP = ListaIcms(0).CFOP
                    PadraoDifal.CST = ListaIcms(0).CST
                    PadraoDifal.Estado = Estado
                    PadraoDifal.PerFCP = ListaIcms(0).pFCPUFDest
                    PadraoDifal.PerInterEstadual = CDec(ListaIcms(0).pICMSInter)
                    PadraoDifal.PerInterno = CDec(ListaIcms(0).pICMSInter)
                    ' In the fallback path, the calculation mode comes from the form's checkbox,
                    ' not from stored data.
                    PadraoDifal.CalculoPorDentro = CalculaDifalPorDentro.Checked

                End If
            End If

        Catch ex As Exception

            ' Commit and Dispose in the Finally run on every path, including after this Rollback.
            ' A failure in Dispose is ignored.
            If Not ADODifal Is Nothing Then
                ADODifal.Rollback()
            End If

        Finally

            If Not ADODifal Is Nothing Then
                ADODifal.Commit()
            End If
            Try
                If Not ADODifal Is Nothing Then
                    ADODifal.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try

        Return PadraoDifal

    End Function

    ''' <summary>
    ''' Sums destination ICMS, FCP and FCP base over all rows, shows or hides the DIFAL labels, and
    ''' copies the totals to the note. With a null list, nothing changes, including label visibility
    ''' and the note totals.
    ''' </summary>
    Public Sub MostraDifal(ByRef Nota_Fiscal As Percistencia.NotaFiscal, ByVal ListaDadosNFe As List(Of NotaFiscalDados))

        Dim LcTotalFCP As Decimal = 0
        Dim LcValorDifal As Decimal = 0
        Dim LcValorIcmsEmitente As Decimal = 0
        Dim LcValorBCFCP As Decimal = 0

        If Not ListaDadosNFe Is Nothing Then
            For i As Integer = 0 To ListaDadosNFe.Count - 1

                ' Rows whose destination ICMS is zero or negative are cleared before summing. For
                ' example, rows with 30 and -5 total 30, and the second row's FCP and FCP base
                ' become 0.
                If ListaDadosNFe(i).VIcmsDestino <= 0 Then
                    ListaDadosNFe(i).VIcmsDestino = 0
                    ListaDadosNFe(i).VIcmsFCPDestino = 0
                    ListaDadosNFe(i).BaseFCP = 0
                End If

                LcTotalFCP += ListaDadosNFe(i).VIcmsFCPDestino
                LcValorDifal += ListaDadosNFe(i).VIcmsDestino
                LcValorBCFCP += ListaDadosNFe(i).BaseFCP
            Next

            If LcValorDifal > 0 Then

                LbTotalDifal.Visible = True
                TotalDifal.Visible = True

                LBIcmsDestino.Visible = True
                IcmsDest.Visible = True

                LBFCP.Visible = True
                FCP.Visible = True

                IcmsOrigem.Visible = True

                ' TotalDifal displays the summed FCP base, not the summed DIFAL.
                TotalDifal.Text = FormatNumber(LcValorBCFCP, 2)
                IcmsDest.Text = FormatNumber(LcValorDifal, 2)
                FCP.Text = FormatNumber(LcTotalFCP, 2)

            Else

                LbTotalDifal.Visible = False
                TotalDifal.Visible = False

                LBIcmsDestino.Visible = False
                IcmsDest.Visible = False

                LBFCP.Visible = False
                FCP.Visible = False

                LBIcmsOrigem.Visible = False
                IcmsOrigem.Visible = False

            End If

            If Not Nota_Fiscal Is Nothing Then
                Nota_Fiscal.ValorTotalFCP = LcTotalFCP
                Nota_Fiscal.ValorTotalICMSDestino = LcValorDifal
                Nota_Fiscal.ValorTotalICMSEmitente = LcValorIcmsEmitente
            End If
        End If


    End Sub

    ''' <summary>
    ''' Rate precedence is the row's own Icms first, then the first CFOP's AliquotaICMS. A row at
    ''' 12% keeps 12% even when the CFOP says 18%, and a row at 0% takes the CFOP's 18%. List_Cfop
    ''' must contain at least one item.
    ''' </summary>
    Public Sub CalcularICMS(ByRef List_NotaDados As List(Of NotaFiscalDados), ByVal Imposto As IcmsProduto, ByVal Linha As Integer, ByRef BaseIcms As Decimal, ByRef ValoIcms As Decimal)

        Dim Base_Icms As Decimal
        Dim Valor_Icms As Decimal
        Dim Aliquota_Icms As Decimal = 0

        'se tiver icms na natureza d eoperacao
        'Deverá ser usado
        If List_NotaDados(Linha).Icms > 0 Then
            Aliquota_Icms = List_NotaDados(Linha).Icms
        End If
        If List_Cfop(0).AliquotaICMS > 0 AndAlso Aliquota_Icms = 0 Then
            Aliquota_Icms = List_Cfop(0).AliquotaICMS
        End If

        ' The reduction percentage is stored on the row before CalculaBaseIcms runs, so it is in
        ' place when the base is read.
        List_NotaDados(Linha).ReducaoBase = Imposto.PercentualReducaoBaseCalculo
        ' The base exists only when the CFOP has its own rate. A row rate of 12% under a CFOP rate
        ' of 0 gives base 0 and value 0, while Icms stays 12.
        Base_Icms = CDec(IIf(List_Cfop(0).AliquotaICMS > 0, CalculaBaseIcms(List_NotaDados, Linha), 0))
        ' The value uses the rate resolved above, which the line then keeps. For example, a base
        ' of 1000 at 18% gives 180.00, rounded to 2 places before and after the text conversion.
        Valor_Icms = Math.Round(CDec(AcessoDados.Utilitarios.AcertaNumero(CStr(Math.Round(Base_Icms * (Aliquota_Icms / 100), 2)), 2)), 2)

        List_NotaDados(Linha).Icms = Aliquota_Icms
        List_NotaDados(Linha).BaseIcms = Base_Icms
        List_NotaDados(Linha).ValorIcms = Math.Round(Valor_Icms, 2)

        ValoIcms = Math.Round(Valor_Icms, 2)
        BaseIcms = Base_Icms

    End Sub

    ''' <summary>
    ''' The PIS base is computed only when the row's PIS rate is positive. The value is rounded to 4
    ''' places, so a base of 1000 at 1.65% gives 16.5000. Any ICMS and IPI to be subtracted from the
    ''' base must already be on the row.
    ''' </summary>
    Public Sub CalculaPis(ByRef List_NotaDados As List(Of NotaFiscalDados), ByVal Posicao As Integer, ByRef Base_Pis As Decimal, ByRef ValorPis As Decimal)

        Dim Lc_Base_Pis As Decimal
        Dim Lc_Valor_Pis As Decimal

        Lc_Base_Pis = CDec(IIf(List_NotaDados(Posicao).Pis > 0, CalculaBasePisCofins(List_NotaDados, Posicao), 0))
        Base_Pis = Lc_Base_Pis

        'calculo
        Lc_Valor_Pis = CDec(Variaveis.acertaNumero(CStr(Math.Round(Base_Pis * (List_NotaDados(Posicao).Pis / 100), 4)), 4))

        ValorPis = Lc_Valor_Pis

        List_NotaDados(Posicao).BasePis = Base_Pis

        List_NotaDados(Posicao).ValorPis = ValorPis

    End Sub

    ''' <summary>
    ''' Mirrors CalculaPis, using the row's confins rate. For example, a base of 1000 at 7.6% gives
    ''' 76.0000.
    ''' </summary>
    Public Sub CalculaCofins(ByRef List_NotaDados As List(Of NotaFiscalDados), ByVal Posicao As Integer, ByRef Base_Cofins As Decimal, ByRef ValorCofins As Decimal)

        Dim Lc_Base_Cofins As Decimal
        Dim Lc_Valor_Cofins As Decimal

        Lc_Base_Cofins = CDec(IIf(List_NotaDados(Posicao).confins > 0, CalculaBasePisCofins(List_NotaDados, Posicao), 0))
        Base_Cofins = Lc_Base_Cofins

        'calculo
        Lc_Valor_Cofins = CDec(Variaveis.acertaNumero(CStr(Math.Round(Lc_Base_Cofins * (List_NotaDados(Posicao).confins / 100), 4)), 4))

        ValorCofins = Lc_Valor_Cofins

        List_NotaDados(Posicao).BaseCofins = Base_Cofins

        List_NotaDados(Posicao).ValorCofins = ValorCofins

    End Sub

    ''' <summary>
    ''' The IPI base is the whole item total whenever the product's IPI rate is positive, and 0
    ''' otherwise. The rate is stored on the row as text and parsed back with CDbl. A total of 500
    ''' at 10% gives 50.00.
    ''' </summary>
    Public Sub calculaIPI(ByRef List_NotaDados As List(Of NotaFiscalDados), ByVal Imposto As IcmsProduto, ByVal Posicao As Integer, ByRef Base_IPI As Decimal, ByRef Valor_IPI As Decimal)

        Dim ValorTotalItem As Decimal = List_NotaDados(Posicao).ValorTotal

        List_NotaDados(Posicao).AliquotaIPI = CStr(Imposto.AliquotaIPI)
        List_NotaDados(Posicao).BaseCalculoIPI = CDec(IIf(Imposto.AliquotaIPI > 0, List_NotaDados(Posicao).ValorTotal, 0))
        Base_IPI = List_NotaDados(Posicao).BaseCalculoIPI

        Dim LcAliquota As Double = Math.Round(CDbl(List_NotaDados(Posicao).BaseCalculoIPI) * (CDbl(List_NotaDados(Posicao).AliquotaIPI) / 100), 2)
        List_NotaDados(Posicao).ValorIPi = CDec(LcAliquota)

        Valor_IPI = List_NotaDados(Posicao).ValorIPi


    End Sub

    ''' <summary>
    ''' ST applies only when a tax record with a positive ST rate exists. The base is the ICMS base
    ''' plus the MVA of the first CFOP, and the value is the ST rate on that base minus the row's
    ''' own ICMS, so CalcularICMS must run first. For example, a base of 1000 with 40% MVA gives
    ''' 1400, and 18% of that is 252, minus ICMS of 180 leaves 72.00.
    ''' </summary>
    Public Sub CalculoSubsTrib(ByRef List_NotaDados As List(Of NotaFiscalDados), ByVal Imposto As IcmsProduto, ByVal Posicao As Integer, ByRef Base_ST As Decimal, ByRef Valor_ST As Decimal)

        'se existir aliquota de icms ST 
        'vamos considerar o mva
        If Not Imposto Is Nothing AndAlso Imposto.AliquotaIcmsSubstituicao > 0 Then

            Dim Base As Decimal = CalculaBaseIcms(List_NotaDados, Posicao)

            'adicionando o margem de agregado
            Dim LcValor As Double = CDbl(Base) + (Math.Round(CSng(Base) * (List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao / 100), 2))
            Base_ST = CDec(LcValor)
            List_NotaDados(Posicao).BaseCalculoICMSST = Base_ST
            List_NotaDados(Posicao).ValorIcmsST = CDec(AcessoDados.Utilitarios.AcertaNumero(CStr((CSng(List_NotaDados(Posicao).BaseCalculoICMSST) * (Imposto.AliquotaIcmsSubstituicao / 100)) - CSng(List_NotaDados(Posicao).ValorIcms)), 2))
            Valor_ST = List_NotaDados(Posicao).ValorIcmsST

        Else
            ' The row is zeroed here, but the ByRef Base_ST and Valor_ST keep whatever the caller
            ' passed in.
            List_NotaDados(Posicao).ValorIcmsST = 0
            List_NotaDados(Posicao).BaseCalculoICMSST = 0
        End If

    End Sub

    ''' <summary>
    ''' Starts from the rounded item total, then subtracts or adds each component whose ConfigSoma
    ''' flag is on. For example, a total of 1000 with a discount of 50 and freight of 20, both flags
    ''' on, gives 970. The result is not floored at zero, and an error returns the base accumulated
    ''' up to that point.
    ''' </summary>
    Private Function CalculaBaseIBS_CBS(ByRef _NotaDados As NotaFiscalDados) As Decimal

        Dim Base As Decimal = 0

        Try
            LeConfiguracaoSomaNFE()
            LeXMLConfiguracao()

            Base = Math.Round(_NotaDados.ValorTotal, 2)

            If Variaveis.ConfigSoma.AbateDescontoIBSCBS Then
                Base = Base - Math.Round(_NotaDados.Desconto, 2)
            End If

            If Variaveis.ConfigSoma.AbatePISCofinsIBSCBS Then
                Base = Base - Math.Round(_NotaDados.ValorCofins + _NotaDados.ValorPis, 2)
            End If

            If Variaveis.ConfigSoma.AbateIcmsIBSCBS Then
                Base = Base - Math.Round(_NotaDados.ValorIcms, 2)
            End If

            If Variaveis.ConfigSoma.TributaFreteIBSCBS Then
                Base = Base + Math.Round(_NotaDados.Frete, 2)
            End If

            If Variaveis.ConfigSoma.TributaDespesaAcessoriaIBSCBS Then
                Base = Base + _NotaDados.Outras
            End If

            If Variaveis.ConfigSoma.TributaSeguroIBSCBS Then
                Base = Base + _NotaDados.Seguro
            End If

            If Variaveis.ConfigSoma.TributaIPIIBSCBS Then
                Base = Base + _NotaDados.ValorIPi
            End If

        Catch ex As Exception

        End Try

        Return Base

    End Function

    ''' <summary>
    ''' Builds the PIS/COFINS base the same way from the item total. ICMS and IPI are read from the
    ''' row as already calculated, so they only reduce the base if their routines ran first. An
    ''' error returns the partial base.
    ''' </summary>
    Private Function CalculaBasePisCofins(ByRef List_NotaDados As List(Of NotaFiscalDados), ByVal Posicao As Integer) As Decimal

        Dim Base As Decimal = 0

        Try
            LeConfiguracaoSomaNFE()
            LeXMLConfiguracao()

            ''BASE
            Base = Math.Round(List_NotaDados(Posicao).ValorTotal, 2)

            If Variaveis.ConfigSoma.AbateDescontoPisConfins Then
                Base = Base - Math.Round(List_NotaDados(Posicao).Desconto, 2)
            End If

            If Variaveis.ConfigSoma.TributaDespesasAcessoriasPisConfins Then
                Base = Base + Math.Round(List_NotaDados(Posicao).Outras, 2)
            End If

            If Variaveis.ConfigSoma.TributaFretePisConfins Then
                Base = Base + Math.Round(List_NotaDados(Posicao).Frete, 2)
            End If

            If Variaveis.ConfigSoma.TributaSeguoPisConfins Then
                Base = Base + Math.Round(List_NotaDados(Posicao).Seguro, 2)
            End If

            ' When TributaIPI is on, both the item's IPI and its returned IPI (IPI_Devolucao) are
            ' subtracted from the base.
            If Variaveis.ConfigSoma.TributaIPI Then
                Base = Base - List_NotaDados(Posicao).ValorIPi
            End If

            If Variaveis.ConfigSoma.TributaIPI Then
                Base = Base - List_NotaDados(Posicao).IPI_Devolucao
            End If

            If Variaveis.ConfigSoma.AbaterIcmsPISCofins Then
                Base = Base - List_NotaDados(Posicao).ValorIcms
            End If

        Catch ex As Exception

        End Try

        Return Base

    End Function

    ''' <summary>
    ''' Overload for callers that do not need the resolved-tax detail. It discards that output.
    ''' </summary>
    Private Function BuscaImpostoCadastro(ByVal CodigoImposto As Integer, ByVal ProdutoID As Integer, ByVal Estado As String, ByVal CFOP As String, ByVal DescricaoCFOP As String) As List(Of IcmsProduto)

        Dim resolvido As ComunicaoSefaz.ImpostoResolvido = Nothing
        Return BuscaImpostoCadastro(CodigoImposto, ProdutoID, Estado, CFOP, DescricaoCFOP, resolvido)

    End Function

    Private Function BuscaImpostoCadastro(ByVal CodigoImposto As Integer, ByVal ProdutoID As Integer, ByVal Estado As String, ByVal CFOP As String, ByVal DescricaoCFOP As String, ByRef Resolvido As ComunicaoSefaz.ImpostoResolvido) As List(Of IcmsProduto)

        Resolvido = Nothing
        ' A Nothing result is replaced with an empty list, so callers can always read Count.
        Return If(ImpostoPelaRegraGeral(CLng(ProdutoID), CLng(CodigoImposto), Estado, CFOP, Resolvido), New List(Of IcmsProduto)())

    End Function

    Private Function ImpostoPelaRegraGeral(ByVal ProdutoID As Long, ByVal CodigoImposto As Long, ByVal Estado As String, ByVal CFOP As String) As List(Of IcmsProduto)

        Dim resolvido As ComunicaoSefaz.ImpostoResolvido = Nothing
        Return ImpostoPelaRegraGeral(ProdutoID, CodigoImposto, Estado, CFOP, resolvido)

    End Function

    ''' <summary>
    ''' The resolver is created on first use and kept in ResolvedorNota for the life of the form.
    ''' Any failure, including in its creation, returns an empty list, and Resolvido may then remain
    ''' Nothing.
    ''' </summary>
    Private Function ImpostoPelaRegraGeral(ByVal ProdutoID As Long, ByVal CodigoImposto As Long, ByVal Estado As String, ByVal CFOP As String, ByRef Resolvido As ComunicaoSefaz.ImpostoResolvido) As List(Of IcmsProduto)

        Try
            '' Cache do resolvedor.
            '' A resolucao depende de produto/codigo/estado/cfop/contexto do emitente, nao do operador.
            If ResolvedorNota Is Nothing Then ResolvedorNota = ResolvedorImposto.ComBanco()
            Return ResolvedorNota.ListaIcms(ProdutoID, CodigoImposto, CFOP, ContextoDoImposto(Estado), Resolvido)
        Catch ex As Exception
            Return New List(Of IcmsProduto)
        End Try

    End Function

    ''' <summary>
    ''' Builds the tax context from the first emitter, the destination state (the argument, or the
    ''' first client's state when the argument is blank), the client's country and contributor type,
    ''' and the form's purpose, operation and DIFAL fields. It then applies the selected natureza.
    ''' Exceptions are not caught here and propagate to the caller.
    ''' </summary>
    Private Function ContextoDoImposto(ByVal Estado As String) As ContextoImposto

        LeConfiguracaoSomaNFE()
        Dim estadoEmitente As String = ""
        If List_Emitente IsNot Nothing AndAlso List_Emitente.Count > 0 Then estadoEmitente = List_Emitente(0).Estado

        Dim estadoDestino As String = If(Estado, "").Trim()
        Dim paisDestino As String = ""
        Dim tipoContribuinte As String = ""
        If List_Cliente IsNot Nothing AndAlso List_Cliente.Count > 0 Then
            If estadoDestino.Length = 0 Then estadoDestino = List_Cliente(0).Estado
            paisDestino = List_Cliente(0).CodigoIBGEPais
            tipoContribuinte = List_Cliente(0).TipoContribuinte
        End If

        Dim ctx As ContextoImposto = ContextoImposto.Monta(estadoEmitente, estadoDestino, paisDestino, tipoContribuinte,
                                    FinalidadeEmissao.Text, TipoOperacao.Text, Variaveis.ConfigSoma.CRT,
                                    ContextoImposto.CalculaDifal(NaturezaPermiteDifal(), Variaveis.ConfigSoma.NaoCalculaDifal,
                                                                 Variaveis.ConfigSoma.NaoUsarCFOPDifalPadrao, DestinoOperacao.Text))
        ContextoImposto.AplicaNatureza(ctx, NaturezaSelecionada())
        Return ctx

    End Function

    ''' <summary>
    ''' Uses the client's own state, and returns an empty context instead of throwing when building
    ''' the context fails.
    ''' </summary>
    Private Function ContextoDoImposto() As ContextoImposto

        Try
            Return ContextoDoImposto("")
        Catch ex As Exception
            Return New ContextoImposto()
        End Try

    End Function

End Class
