Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports BeltaRex.Percistencia

''' <summary>Junta Receita + SEFAZ num <see cref="DadosCadastro"/> e confere-o contra o cadastro
''' aberto na tela, campo a campo. Só reporta onde a fonte tem valor e difere do que está na
''' tela; se a tela está vazia, o campo já vem marcado para preencher.</summary>
Public NotInheritable Class AplicadorCadastroSefaz

    Private Sub New()
    End Sub

    ''' <summary>Combina os dados da Receita com o retrato do contribuinte na SEFAZ, que
    ''' prevalece. A parte da SEFAZ só é tomada se a inscrição for da UF de referência (ou se
    ''' esta estiver vazia). Um campo só entra no pacote se tiver valor.</summary>
    Public Shared Function Combinar(ByVal receita As Cliente, ByVal situacao As SituacaoContribuinteSefaz,
                                    ByVal ufReferencia As String) As DadosCadastro
        Dim d As New DadosCadastro With {
                .Situacao = situacao, .TemSefaz = (situacao IsNot Nothing), .TemReceita = (receita IsNot Nothing)}

        ' Receita is written first so that SEFAZ values written later win field by field. A SEFAZ
        ' field that is blank keeps the Receita value.
        If receita IsNot Nothing Then
            d.Definir(CamposCadastro.Nome, receita.Nome)
            d.Definir(CamposCadastro.NomeFantasia, receita.Fantasia)
            d.Definir(CamposCadastro.Endereco, receita.Endereco)
            d.Definir(CamposCadastro.Numero, receita.Numero)
            d.Definir(CamposCadastro.Complemento, receita.Complemento)
            d.Definir(CamposCadastro.Bairro, receita.Bairro)
            d.Definir(CamposCadastro.Cidade, receita.Cidade)
            d.Definir(CamposCadastro.Estado, receita.Estado)
            ' The CEP is stored as digits only, so "01310-100" becomes "01310100".
            d.Definir(CamposCadastro.Cep, SoDigitos(receita.CEP))
            d.Definir(CamposCadastro.Telefone1, receita.Fone1)
            d.Definir(CamposCadastro.Telefone2, receita.Fone2)
            d.Definir(CamposCadastro.Email, receita.Email)
        End If

        If situacao Is Nothing Then Return d

        ' A blank reference UF accepts an inscription from any UF.
        Dim uf As String = (If(ufReferencia, "")).Trim().ToUpperInvariant()
        Dim insc As InscricaoSefaz = situacao.Inscricao
        ' An inscription from another UF is dropped as a whole, including its name and address,
        ' and the Receita values stay. The contributor type below is still taken from situacao.
        If insc IsNot Nothing AndAlso (uf.Length = 0 OrElse
                                       String.Equals(insc.UF, uf, StringComparison.OrdinalIgnoreCase)) Then
            d.Definir(CamposCadastro.InscricaoEstadual, insc.IE)
            d.Definir(CamposCadastro.Nome, insc.xNome)
            d.Definir(CamposCadastro.NomeFantasia, insc.xFant)
            d.Definir(CamposCadastro.Estado, insc.UF)
            If insc.Endereco IsNot Nothing Then
                d.Definir(CamposCadastro.Endereco, insc.Endereco.xLgr)
                d.Definir(CamposCadastro.Numero, insc.Endereco.nro)
                d.Definir(CamposCadastro.Complemento, insc.Endereco.xCpl)
                d.Definir(CamposCadastro.Bairro, insc.Endereco.xBairro)
                d.Definir(CamposCadastro.Cidade, insc.Endereco.xMun)
                d.Definir(CamposCadastro.Cep, SoDigitos(insc.Endereco.CEP))
            End If
        End If

        ' If the type is empty but EhContribuinte has a value, no type is set and no warning is
        ' given.
        If situacao.TipoContribuinte.Length > 0 Then
            d.Definir(CamposCadastro.TipoContribuinte, situacao.TipoContribuinte)
        ElseIf Not situacao.EhContribuinte.HasValue Then
            ' SEFAZ não determinou o tipo: não se chuta. A tela mostra o aviso e pede ao
            ' usuário que confirme o tipo antes de salvar.
            d.Aviso = "Não foi possível definir o tipo de contribuinte pela SEFAZ: " &
                      situacao.Explicacao & " Confira o campo antes de salvar."
        End If
        Return d
    End Function

    ''' <summary>Confere o cadastro já aberto na tela contra os dados vindos da fonte, campo a
    ''' campo. A tela abstrai-se por <see cref="IDestinoCadastro"/>; só entram os campos que o
    ''' destino declara suportar.</summary>
    Public Shared Function Comparar(ByVal destino As IDestinoCadastro,
                                    ByVal dados As DadosCadastro) As ResultadoConferencia
        Dim r As New ResultadoConferencia With {.Dados = dados}
        ' The loop walks Ordem, not the destination's mapping. A mapped field that is not in Ordem
        ' is never compared.
        For Each campo As String In CamposCadastro.Ordem
            If Not destino.Suporta(campo) Then Continue For
            Dim novo As String = dados.Valor(campo)
            If novo.Length = 0 Then Continue For ' fonte não tem o campo: nada a conferir
            ' A Nothing read from the screen is treated as empty.
            Dim atual As String = If(destino.Ler(campo), "")
            If Not Igual(campo, atual, novo) Then
                ' Fields that are equal after the tolerant comparison are left out entirely, so
                ' the list holds only real differences and blanks to fill.
                r.Campos.Add(New CampoDivergente With {
                        .Campo = campo, .ValorAtual = atual, .ValorSefaz = novo,
                        .Aplicar = String.IsNullOrWhiteSpace(atual)})
            End If
        Next
        Return r
    End Function

    ''' <summary>Aplica ao destino os campos marcados, pelo valor da fonte. Devolve os rótulos
    ''' dos campos que o destino não conseguiu receber.</summary>
    Public Shared Function Aplicar(ByVal destino As IDestinoCadastro,
                                   ByVal conferencia As ResultadoConferencia) As List(Of String)
        Dim falhas As New List(Of String)
        ' Fields are applied in list order, which is Ordem order, so Estado reaches the screen
        ' before Cidade is matched.
        For Each c In conferencia.Campos
            ' A failed write does not stop the loop. The other marked fields are still applied,
            ' and only the labels of the failed ones are returned.
            If c.Aplicar AndAlso Not destino.Escrever(c.Campo, c.ValorSefaz) Then
                falhas.Add(c.Rotulo)
            End If
        Next
        Return falhas
    End Function

    ' Compara o que já está na tela com o que veio da fonte, tolerante à formatação: CEP
    ' e telefones pelos dígitos, IE pelo alfanumérico, tipo pelo primeiro caractere. O restante
    ' em Normaliza.
    Private Shared Function Igual(ByVal campo As String, ByVal a As String, ByVal b As String) As Boolean
        Select Case campo
            Case CamposCadastro.InscricaoEstadual : Return Alfanumerico(a) = Alfanumerico(b)
            Case CamposCadastro.Cep, CamposCadastro.Telefone1, CamposCadastro.Telefone2
                Return SoDigitos(a) = SoDigitos(b)
            ' Only the first non-blank character is compared, so "1" and "1 - ..." are equal. Two
            ' blank values are also equal.
            Case CamposCadastro.TipoContribuinte : Return PrimeiroCaractere(a) = PrimeiroCaractere(b)
            Case Else : Return Normaliza(a) = Normaliza(b)
        End Select
    End Function

    ''' <summary>Forma canônica para comparar textos: sem acento, CAIXA ALTA, espaços colapsados.</summary>
    Public Shared Function Normaliza(ByVal texto As String) As String
        If texto Is Nothing Then Return ""
        Dim sb As New StringBuilder()
        ' FormD splits an accented letter into its base letter plus a combining mark. Dropping the
        ' NonSpacingMark characters turns "São Paulo" into "SAO PAULO" and "ç" into "C".
        For Each c In texto.Normalize(NormalizationForm.FormD)
            If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then sb.Append(c)
        Next
        ' Whitespace is trimmed first. Any inner run of whitespace, tabs included, then becomes a
        ' single space.
        Return Regex.Replace(sb.ToString().ToUpperInvariant().Trim(), "\s+", " ")
    End Function

    Private Shared Function SoDigitos(ByVal texto As String) As String
        If texto Is Nothing Then texto = ""
        Return New String(texto.Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

    Private Shared Function Alfanumerico(ByVal texto As String) As String
        If texto Is Nothing Then texto = ""
        Return New String(texto.Where(Function(c) Char.IsLetterOrDigit(c)).ToArray()).ToUpperInvariant()
    End Function

    Private Shared Function PrimeiroCaractere(ByVal texto As String) As String
        Dim t As String = (If(texto, "")).Trim()
        Return If(t.Length = 0, "", t.Substring(0, 1))
    End Function
End Class
