Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' As regras sobre o que o cadastro pode ter. O que o Fisco prevê é
''' erro; o que é só hábito do comércio é aviso. Não bloqueia: quem grava
''' é quem decide.
''' </summary>
Public NotInheritable Class ValidacaoCadastroImposto
    ' Tabela B do ICMS
    Private Shared ReadOnly CstIcmsValidos As String() =
        {"00", "10", "20", "30", "40", "41", "50", "51", "60", "70", "90"}
    ' Tabela A do Simples Nacional
    Private Shared ReadOnly CsosnValidos As String() =
        {"101", "102", "103", "201", "202", "203", "300", "400", "500", "900"}
    ' CST de quem carrega substituição no recolhimento (60/500: já recolhido
    ' por nota anterior, não há retenção nova)
    Private Shared ReadOnly CstDeSt As String() =
        {"10", "30", "60", "70", "201", "202", "203", "500"}
    ''' <summary>
    ''' With any of these codes, a nonzero ICMS rate is an error.
    ''' </summary>
    Private Shared ReadOnly CstSemTributo As String() =
        {"40", "41", "50", "400"}
    ' Finais de CFOP de substituição tributária (x401 a x415)
    Private Shared ReadOnly FinaisCfopSt As String() =
        {"401", "402", "403", "404", "405", "406", "407", "408", "409", "410", "411", "412", "413", "414", "415"}
    Private Shared ReadOnly CstPisCofinsComAliquota As String() = {"01", "02"}
    ''' <summary>
    ''' A PIS/COFINS CST in neither list gets no rate check.
    ''' </summary>
    Private Shared ReadOnly CstPisCofinsSemValor As String() = {"04", "05", "06", "07", "08", "09", "49"}
    ' O que o comércio costuma usar: no Presumido 0,65/3,00; no Real 1,65/7,60
    Private Shared ReadOnly AliquotasPis As Decimal() = {0.65D, 1.65D}
    ''' <summary>
    ''' Decimal equality ignores scale, so 7.60 matches 7.6D. Each rate is checked on its own,
    ''' so PIS 0,65 with COFINS 7,60 raises no warning.
    ''' </summary>
    Private Shared ReadOnly AliquotasCofins As Decimal() = {3.0D, 7.6D}

    ''' <summary>
    ''' Only shared members; no instances.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Confere o cadastro todo e devolve o que não bate (lista vazia se
    ''' tudo ok). CFOP que não existe ou não cabe na origem e na abrangência
    ''' (1 e 5/2 e 6/3 e 7), CST/CSOSN fora da tabela, CST de substituição
    ''' amarrado em CFOP que não é de ST ou vice-versa, alíquota contra o CST
    ''' (00 sem alíquota, 40/41/50/400 com alíquota), ST sem MVA ou alíquota
    ''' e PIS/COFINS fora do padrão do comércio.
    ''' </summary>
    Public Shared Function Validar(d As DadosCadastroImposto) As List(Of AchadoFiscal)
        Dim l As New List(Of AchadoFiscal)
        Dim natureza = CompatibilidadeNatureza.Normaliza(d.Cfop)
        Dim entrada = String.Equals(If(d.Origem, ""), "Entrada", StringComparison.OrdinalIgnoreCase)

        Dim cfopOk = TabelaCfop.Existe(natureza) OrElse
                     (d.CfopExisteNoBanco AndAlso natureza.Length = 4)
        ' Returns before the other checks because they take Substring of natureza, which needs
        ' at least one character.
        If natureza = "" OrElse Not cfopOk Then
            Erro(l, "CFOP", "CFOP " & d.Cfop & " não existe na tabela de CFOP.")
            Return l
        End If

        If TabelaCfop.EhEntrada(natureza) <> entrada Then
            Erro(l, "CFOP", If(entrada, "Cadastro de entrada pede CFOP iniciado com 1, 2 ou 3.",
                                "Cadastro de saída pede CFOP iniciado com 5, 6 ou 7."))
        End If

        ' Example: Abrangencia "SP" with UfEmitente "sp" on a sale expects "5"; with "RJ" it
        ' expects "6".
        Dim dv = DigitoEsperado(d, entrada)
        If dv <> "" AndAlso natureza.Substring(0, 1) <> dv Then
            Erro(l, "CFOP", "Para " & DescreveAbrangencia(d) & " o CFOP deve começar com " & dv & "; está " & natureza & ".")
        End If

        If TabelaCfop.EhDevolucao(natureza) Then
            Aviso(l, "CFOP", "CFOP " & natureza & " é de devolução ou retorno.")
        End If

        ' Nothing is treated as blank.
        Dim cst = If(d.Cst, "").Trim()
        ' Any CRT other than 3, including 0, is checked as Simples Nacional.
        Dim simples = d.CrtEmitente <> 3
        If cst = "" Then
            Erro(l, "CST", "Informe o CST ou CSOSN do ICMS.")
        ElseIf simples Then
            If Not CsosnValidos.Contains(cst) Then
                Erro(l, "CST", "CSOSN " & cst & " não existe. A empresa está no Simples Nacional e usa CSOSN de três dígitos.")
            End If
        ElseIf cst.Length = 3 AndAlso CsosnValidos.Contains(cst) Then
            Erro(l, "CST", "CSOSN " & cst & " é do Simples Nacional, mas a empresa está no regime normal (CRT 3).")
        ElseIf Not CstIcmsValidos.Contains(cst) Then
            Erro(l, "CST", "CST " & cst & " não existe na tabela B do ICMS.")
        End If

        ' These two checks run whatever the regime or an earlier CST error, so Simples with
        ' CSOSN 400 and a rate still errors.
        If cst = "00" AndAlso d.AliquotaIcms <= 0D Then
            Erro(l, "Alíquota do ICMS", "CST 00 (tributada integralmente) exige alíquota de ICMS maior que zero.")
        End If
        If CstSemTributo.Contains(cst) AndAlso d.AliquotaIcms > 0D Then
            Erro(l, "Alíquota do ICMS", "CST/CSOSN " & cst & " não tem ICMS destacado; a alíquota deve ser zero.")
        End If

        ' Example: "5405" gives "405", an ST ending. Only a 4-digit CFOP can match.
        Dim cfopSt = FinaisCfopSt.Contains(natureza.Substring(1))
        Dim cstSt = CstDeSt.Contains(cst)
        If cfopSt AndAlso Not cstSt Then
            Erro(l, "CST", "CFOP " & natureza & " é de substituição tributária e pede CST 10, 30, 60 ou 70 (CSOSN 201, 202, 203 ou 500).")
        ElseIf cstSt AndAlso Not cfopSt AndAlso cst <> "60" AndAlso cst <> "500" Then
            Erro(l, "CFOP", "CST/CSOSN " & cst & " é de substituição tributária, mas o CFOP " & natureza & " não é de ST.")
        End If
        If cstSt AndAlso cst <> "60" AndAlso cst <> "500" Then
            If d.Mva <= 0D Then
                Erro(l, "MVA", "Substituição tributária exige a margem de valor agregado (MVA).")
            End If
            If d.AliquotaIcmsSt <= 0D Then
                Erro(l, "Alíquota ICMS ST", "Substituição tributária exige a alíquota interna de destino.")
            End If
        End If

        Dim cpc = If(d.CstPisCofins, "").Trim()
        ' A blank PIS/COFINS CST skips every PIS/COFINS check.
        If cpc <> "" Then
            If CstPisCofinsComAliquota.Contains(cpc) Then
                If d.AliquotaPis <= 0D OrElse d.AliquotaCofins <= 0D Then
                    Erro(l, "PIS/COFINS", "CST " & cpc & " exige alíquotas de PIS e COFINS maiores que zero.")
                ElseIf Not AliquotasPis.Contains(d.AliquotaPis) OrElse
                       Not AliquotasCofins.Contains(d.AliquotaCofins) Then
                    Aviso(l, "PIS/COFINS", "Alíquotas fora do usual (0,65/3,00 no Lucro Presumido; 1,65/7,60 no Lucro Real).")
                End If
            ElseIf CstPisCofinsSemValor.Contains(cpc) Then
                If d.AliquotaPis > 0D OrElse d.AliquotaCofins > 0D Then
                    Erro(l, "PIS/COFINS", "CST " & cpc & " não tem PIS/COFINS; as alíquotas devem ser zero.")
                End If
            End If
        End If

        ' An empty list means nothing was found. Nothing here blocks saving.
        Return l
    End Function

    ''' <summary>Dígito do CFOP pela abrangência; "" quando não é certo
    ''' cobrar (todas, vazia, ou uma UF sem a UF do emitente informada).</summary>
    Private Shared Function DigitoEsperado(d As DadosCadastroImposto, entrada As Boolean) As String
        Dim ab = If(d.Abrangencia, "").Trim().ToUpper()
        If ab = "" OrElse ab = "TODAS" Then Return ""
        Dim k As String
        If ab = "DENTRO" OrElse ab = "FORA" OrElse ab = "EXTERIOR" Then
            k = ab
        ElseIf ab = "EX" Then
            k = "EXTERIOR"
        Else
            ' A UF scope cannot be told in or out of state without the emitter's UF.
            If (d.UfEmitente) Is Nothing OrElse d.UfEmitente.Trim() = "" Then Return ""
            k = If(String.Equals(ab, d.UfEmitente.Trim(), StringComparison.OrdinalIgnoreCase), "DENTRO", "FORA")
        End If
        Select Case k
            Case "DENTRO" : Return If(entrada, "1", "5")
            Case "FORA" : Return If(entrada, "2", "6")
            ' k is DENTRO, FORA or EXTERIOR here, so this branch is always EXTERIOR.
            Case Else : Return If(entrada, "3", "7")
        End Select
    End Function

    Private Shared Function DescreveAbrangencia(d As DadosCadastroImposto) As String
        Select Case If(d.Abrangencia, "").Trim().ToUpper()
            Case "DENTRO" : Return "operação dentro do estado"
            Case "FORA" : Return "operação fora do estado"
            Case "EXTERIOR", "EX" : Return "operação com o exterior"
            Case Else
                Return "a UF " & d.Abrangencia &
                    If(String.Equals(If(d.Abrangencia, "").Trim(), If(d.UfEmitente, "").Trim(), StringComparison.OrdinalIgnoreCase),
                       " (mesmo estado do emitente)", " (outro estado)")
        End Select
    End Function

    Private Shared Sub Erro(l As List(Of AchadoFiscal), campo As String, msg As String)
        l.Add(New AchadoFiscal() With {.Gravidade = GravidadeFiscal.Erro, .Campo = campo, .Mensagem = msg})
    End Sub

    Private Shared Sub Aviso(l As List(Of AchadoFiscal), campo As String, msg As String)
        l.Add(New AchadoFiscal() With {.Gravidade = GravidadeFiscal.Aviso, .Campo = campo, .Mensagem = msg})
    End Sub
End Class
