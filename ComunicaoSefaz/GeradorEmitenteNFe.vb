' Writes the emit group of an NF-e from the issuer and its city, and throws before writing
' anything if either is missing. It chooses CNPJ or CPF, then writes the address with the city's
' code, name and state and a fixed domestic country. The optional registrations and the regime
' follow.
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class GeradorEmitenteNFe

    Private ReadOnly _logger As ILogger

    Public Sub New(logger As ILogger)
        _logger = logger
    End Sub

    Public Sub Gerar(construtor As ConstrutorXMLNFe, emitente As Emitente, cidade As Cidade)
        _logger.LogInfo("Gerando seção EMIT")

        If emitente Is Nothing OrElse cidade Is Nothing Then
            Throw New InvalidOperationException("Emitente ou cidade não foram carregados")
        End If

        construtor.AbrirTag("emit")

        Dim cnpj As String = FormatadorXML.FormatarDocumento(emitente.CNPJ)
        ' A formatted CNPJ of 14 characters is used; otherwise the CPF field is written, even if
        ' it formats to empty.
        If cnpj.Length = 14 Then
            construtor.AdicionarElemento("CNPJ", cnpj)
        Else
            Dim cpf As String = FormatadorXML.FormatarDocumento(emitente.CPF)
            construtor.AdicionarElemento("CPF", cpf)
        End If

        construtor.AdicionarElemento("xNome", FormatadorXML.LimparTexto(emitente.Nome))
        construtor.AbrirTag("enderEmit")

        construtor.AdicionarElemento("xLgr", FormatadorXML.LimparTexto(emitente.Endereco))
        construtor.AdicionarElemento("nro", FormatadorXML.LimparTexto(emitente.Numero))

        If Not String.IsNullOrEmpty(emitente.Complemento) Then
            construtor.AdicionarElemento("xCpl", FormatadorXML.LimparTexto(emitente.Complemento))
        End If

        construtor.AdicionarElemento("xBairro", FormatadorXML.LimparTexto(emitente.Bairro))
        construtor.AdicionarElemento("cMun", cidade.IBGECidade)
        construtor.AdicionarElemento("xMun", FormatadorXML.LimparTexto(cidade.Nome))
        construtor.AdicionarElemento("UF", cidade.Estado)
        construtor.AdicionarElemento("CEP", FormatadorXML.FormatarDocumento(emitente.CEP))
        construtor.AdicionarElemento("cPais", "1058")
        construtor.AdicionarElemento("xPais", "BRASIL")

        ' The issuer's phone is written whenever it is present, with no minimum length, unlike the
        ' recipient's.
        If Not String.IsNullOrEmpty(emitente.Telefone) Then
            construtor.AdicionarElemento("fone", FormatadorXML.FormatarTelefone(emitente.Telefone))
        End If

        construtor.FecharTag("enderEmit")

        If Not String.IsNullOrEmpty(emitente.InscricaoEstaduas) Then
            ' Hyphens are removed before cleaning, so 123-456 becomes 123456; an empty IE leaves
            ' the element out.
            construtor.AdicionarElemento("IE", FormatadorXML.LimparTexto(emitente.InscricaoEstaduas.Replace("-", "")))
        End If

        ' IM gates CNAE, so an issuer without IM gets no CNAE even when CNAC is filled.
        If Not String.IsNullOrEmpty(emitente.InscricaoMunicipal) Then
            construtor.AdicionarElemento("IM", FormatadorXML.LimparTexto(emitente.InscricaoMunicipal))

            If Not String.IsNullOrEmpty(emitente.CNAC) Then
                ' The CNAE element takes its value from the CNAC property; the schema has it only after IM.
                construtor.AdicionarElemento("CNAE", FormatadorXML.LimparTexto(emitente.CNAC))
            End If
        End If

        ' The issuer's regime, as the company's data hold it (Empresa.CRT).
        construtor.AdicionarElemento("CRT", CStr(emitente.CRT))
        construtor.FecharTag("emit")
    End Sub
End Class
