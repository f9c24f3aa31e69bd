Imports System.Globalization
Imports System.IO
Imports DllBoleto

''' <summary>
''' Slips filled the way Cytanex.NFE fills them (BoletosBancario.Gera_Remessa_Boleto_*), in the Brazilian
''' culture the program runs in, and the field helpers the layouts are checked with.
''' </summary>
Friend Module Dados

    Friend Sub UsaCulturaBrasileira()
        CultureInfo.CurrentCulture = New CultureInfo("pt-BR")
    End Sub

    Friend Function PastaTemporaria() As String
        Dim pasta = Path.Combine(Path.GetTempPath(), "DllBoletoTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(pasta)
        Return pasta
    End Function

    Friend Function Cedente(pasta As String) As PCedente
        Return New PCedente With {
            .Agencia = "0123", .Conta = "12345", .DigitoConta = "6", .Carteira = "109", .CodigoCarteira = "109",
            .CodConvenio = 1234567, .CPF_CNPJ = "12.345.678/0001-95", .Nome_Emitente = "Padaria São João Ltda",
            .Endereco = "Av. Brasil, 100", .EspecieDoc = "DM", .ArquivoRemessa = pasta,
            .CodInstrucao1 = "0-Isento", .Instrucao1 = "", .instrucao2 = "", .Instrucao3 = "", .Instrucao4 = "", .Instrucao5 = ""}
    End Function

    Friend Function Pagador(documento As String) As PPagador
        Return New PPagador With {
            .Codigo = "10", .Nome_Pagador = "José da Silva", .CPF_CNPJ_Pagador = documento,
            .Endereco_Pagador = "Rua das Flores, 10", .Bairro_Pagador = "Centro", .Cidade_Pagador = "São Paulo",
            .Estado_Pagador = "SP", .CEP_Pagador = "01310-100"}
    End Function

    Friend Function Boleto(cedente As PCedente, pagador As PPagador, nossoNumero As String, valor As Decimal,
                           codInstrucao As String, mora As Decimal) As PBoleto
        Return New PBoleto With {
            .Lista_Emitente = cedente, .Lista_Pagador = pagador, .NossoNumero = nossoNumero,
            .NumeroDoc = "1234/1", .IdContasReceber = 77, .Aceite = "N", .Especie = "01", .CodigoEspecie = "DM", .EspecieMoeda = "09",
            .DataDoc = CStr(New Date(2025, 4, 10)), .Vencimento = CStr(New Date(2025, 5, 10)),
            .ValorDocumento = CStr(valor), .CodInstrucao1 = codInstrucao, .MoraMulta = CStr(mora),
            .Instrucao2 = "03-DEVOLVER APÓS 30 DIAS DO VENCIMENTO"}
    End Function

    ''' <summary>Columns de to ate (1-based, inclusive) of a record.</summary>
    Friend Function Campo(linha As String, de As Integer, ate As Integer) As String
        Return linha.Substring(de - 1, ate - de + 1)
    End Function

    ''' <summary>An amount with two implied decimals, zero-padded to tamanho digits.</summary>
    Friend Function Valor(v As Decimal, tamanho As Integer) As String
        Return CLng(v * 100).ToString().PadLeft(tamanho, "0"c)
    End Function

    ''' <summary>Alphanumeric field: upper case, no accents, blank-padded or cut to tamanho.</summary>
    Friend Function Texto(s As String, tamanho As Integer) As String
        Dim semAcento = New String(s.ToUpperInvariant().Normalize(Text.NormalizationForm.FormD).
            Where(Function(c) CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark).ToArray())
        Return semAcento.PadRight(tamanho).Substring(0, tamanho)
    End Function

End Module

''' <summary>
''' Closes every window a job opens modally (the slip preview, a message box) as soon as it is
''' idle, and keeps the windows it saw so a test can read what they were handed.
''' </summary>
Friend NotInheritable Class FechaJanelas
    Implements IDisposable

    Public ReadOnly Vistas As New List(Of Form)

    Public Sub New()
        AddHandler Application.Idle, AddressOf Fecha
    End Sub

    Private Sub Fecha(sender As Object, e As EventArgs)
        For Each janela As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not Vistas.Contains(janela) Then Vistas.Add(janela)
            janela.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Fecha
    End Sub
End Class
