Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports BeltaRex

''' <summary>
''' Uma linha de exibição da tabela de DIFAL padrão — uma por UF, mesmo
''' quando não há registro gravado (exibida como "não cadastrada").
''' </summary>
Public Class LinhaDifalUf

    ''' <summary>UF sempre preenchida, cadastrada ou não.</summary>
    Public Property Uf As String = ""

    ''' <summary>Registro cadastrado; nulo quando a UF ainda não tem registro.</summary>
    Public Property Registro As DifalPadrao

    Public ReadOnly Property Cadastrada As Boolean
        Get
            Return Registro IsNot Nothing
        End Get
    End Property

End Class

''' <summary>
''' Regras puras (sem banco) que organizam a tabela de DIFAL
''' padrão para exibição: uma linha por UF, em ordem fixa, informando quais
''' já possuem registro cadastrado e quais ainda
''' estão sem cadastro (<c>LinhaDifalUf.Cadastrada = False</c>).
''' </summary>
Public NotInheritable Class DifalPadraoLinhas

    ''' <summary>"não cadastrada" — UF sem registro gravado.</summary>
    Public Const TextoNaoCadastrada As String = "não cadastrada"

    ''' <summary>"padrão" — UF sem CST de PIS/COFINS próprio.</summary>
    Public Const TextoPadraoEmpresa As String = "padrão"

    ''' <summary>As 27 Unidades Federativas do Brasil, na ordem da grade.</summary>
    Public Shared ReadOnly Ufs As String() = {
        "AC", "AL", "AM", "AP", "BA", "CE", "DF", "ES", "GO", "MA", "MG",
        "MS", "MT", "PA", "PB", "PE", "PI", "PR", "RJ", "RN", "RO", "RR",
        "RS", "SC", "SE", "SP", "TO"}

    ''' <summary>
    ''' Only shared members exist, so no instance is ever created.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>Normaliza uma UF digitada (espaços, caixa) para comparação.</summary>
    Public Shared Function NormalizaUf(uf As String) As String
        ' Nothing becomes "", so callers can test for "" instead of Nothing.
        Return (If(uf, "")).Trim().ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Monta a tabela de exibição: uma linha por UF, na ordem da
    ''' <see cref="Ufs"/>; UFs gravadas que não constam da lista entram
    ''' ao final, em ordem alfabética. A UF sem
    ''' registro fica com <c>Registro = Nothing</c> ("não cadastrada").
    ''' Registros com UF repetida ou em branco são ignorados.
    ''' </summary>
    Public Shared Function Montar(lista As IEnumerable(Of DifalPadrao)) As List(Of LinhaDifalUf)
        Dim porUf As New Dictionary(Of String, DifalPadrao)(StringComparer.OrdinalIgnoreCase)
        Dim forasDaLista As New List(Of String)()

        If lista IsNot Nothing Then
            For Each reg In lista
                If reg Is Nothing Then Continue For
                Dim uf = NormalizaUf(reg.Estado)
                ' The first record for a UF wins and later duplicates are skipped.
                ' RegistroDaUf also returns the first match, so both agree on which record a
                ' UF shows.
                If uf = "" OrElse porUf.ContainsKey(uf) Then Continue For
                porUf.Add(uf, reg)

                ' Ufs.Contains compares case-sensitively, which only works because uf is
                ' already trimmed and upper-cased. Each extra UF is added once, because
                ' duplicates are skipped above.
                If Not Ufs.Contains(uf) Then
                    forasDaLista.Add(uf)
                End If
            Next
        End If

        Dim linhas As New List(Of LinhaDifalUf)
        ' Always yields the 27 fixed rows, even when lista is Nothing or empty; those rows
        ' then have Registro = Nothing.
        For Each uf In Ufs
            linhas.Add(New LinhaDifalUf With {
                .Uf = uf,
                .Registro = If(porUf.ContainsKey(uf), porUf(uf), Nothing)
            })
        Next

        For Each uf In forasDaLista.OrderBy(Function(u) u, StringComparer.OrdinalIgnoreCase)
            ' porUf(uf) cannot fail, because every entry in forasDaLista was added to porUf
            ' first.
            linhas.Add(New LinhaDifalUf With {.Uf = uf, .Registro = porUf(uf)})
        Next

        Return linhas
    End Function

    ''' <summary>
    ''' Encontra o registro de uma UF (normalizando) na lista carregada.
    ''' Retorna <c>Nothing</c> quando a UF não tem registro cadastrado.
    ''' </summary>
    Public Shared Function RegistroDaUf(lista As IEnumerable(Of DifalPadrao), uf As String) As DifalPadrao
        Dim ufNorm = NormalizaUf(uf)
        If ufNorm = "" OrElse lista Is Nothing Then Return Nothing

        For Each reg In lista
            If reg Is Nothing Then Continue For
            If NormalizaUf(reg.Estado) = ufNorm Then Return reg
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Texto da coluna PIS/COFINS: vazio quando a UF não
    ''' tem registro cadastrado; <c>"padrão"</c> quando o CST está em
    ''' branco; caso contrário o CST com os dois percentuais formatados.
    ''' </summary>
    Public Shared Function TextoPisCofins(registro As DifalPadrao) As String
        If registro Is Nothing Then Return ""
        If String.IsNullOrWhiteSpace(registro.CstPisCofins) Then Return TextoPadraoEmpresa

        ' With CST " 01 ", 1.65 and 7.6 under pt-BR this gives "01 · 1,65 / 7,60".
        Return registro.CstPisCofins.Trim() & " · " & Formata(registro.AliquotaPis) &
               " / " & Formata(registro.AliquotaCofins)
    End Function

    ''' <summary>Formata um percentual com duas casas.</summary>
    Public Shared Function Formata(valor As Decimal) As String
        ' Uses the user's culture, so 1234.5 shows as "1.234,50" in pt-BR but "1,234.50" in
        ' en-US. The value is not scaled, so 18 shows as "18,00".
        Return valor.ToString("N2", CultureInfo.CurrentCulture)
    End Function

End Class
