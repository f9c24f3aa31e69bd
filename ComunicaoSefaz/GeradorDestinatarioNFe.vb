' Writes the dest group of an NF-e from a client record and its city. Without a client it writes a
' minimal dest that holds only indIEDest 9. Otherwise the city must be loaded, and treating the
' client as domestic or abroad decides the identification element, the municipality and country
' fields, and which registration fields appear.
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class GeradorDestinatarioNFe

    Private ReadOnly _logger As ILogger

    Public Sub New(logger As ILogger)
        _logger = logger
    End Sub

    Public Sub Gerar(construtor As ConstrutorXMLNFe, cliente As Cliente, cidade As Cidade)
        _logger.LogInfo("Gerando seção DEST")

        If cliente Is Nothing Then
            GeradorConsumidorFinal(construtor)
            Exit Sub
        End If

        ' The city is required even for a client abroad, whose address then uses fixed values
        ' instead of it.
        If cidade Is Nothing Then
            Throw New InvalidOperationException("Cidade do cliente não foi carregada")
        End If

        construtor.AbrirTag("dest")
        ' The comparison ignores case, so Brasil counts as domestic. A Nothing country compares as
        ' an empty string in VB, so that client is treated as abroad.
        Dim exterior As Boolean = (cliente.Pais?.ToUpper() <> "BRASIL")

        If exterior Then
            ' A client abroad without rg gets no identification element at all.
            If Not String.IsNullOrEmpty(cliente.rg) Then
                construtor.AdicionarElemento("idEstrangeiro", FormatadorXML.LimparTexto(cliente.rg))
            End If
        Else

            Dim cnpj As String = FormatadorXML.FormatarDocumento(cliente.CNPJ)
            ' A formatted CNPJ of 14 characters wins; otherwise CPF is written from the CPF field,
            ' even when that formats to empty.
            If cnpj.Length = 14 Then
                construtor.AdicionarElemento("CNPJ", cnpj)
            Else

                Dim cpf As String = FormatadorXML.FormatarDocumento(cliente.CPF)
                construtor.AdicionarElemento("CPF", cpf)
            End If
        End If

        Dim nome As String = cliente.Nome
        ' Names are cut to 60 characters, so a 75-character name keeps its first 60.
        If nome.Length > 60 Then nome = nome.Substring(0, 60)

        construtor.AdicionarElemento("xNome", FormatadorXML.LimparTexto(nome))

        construtor.AbrirTag("enderDest")
        construtor.AdicionarElemento("xLgr", FormatadorXML.LimparTexto(cliente.Endereco))
        construtor.AdicionarElemento("nro", FormatadorXML.LimparTexto(cliente.Numero))

        If Not String.IsNullOrEmpty(cliente.Complemento) Then
            construtor.AdicionarElemento("xCpl", FormatadorXML.LimparTexto(cliente.Complemento))
        End If

        construtor.AdicionarElemento("xBairro", FormatadorXML.LimparTexto(cliente.Bairro))

        ' Abroad, the address takes fixed municipality and state values and no CEP; a domestic
        ' address uses the loaded city and the client's CEP.
        If exterior Then

            construtor.AdicionarElemento("cMun", "9999999")
            construtor.AdicionarElemento("xMun", "EXTERIOR")
            construtor.AdicionarElemento("UF", "EX")
        Else
            construtor.AdicionarElemento("cMun", cidade.IBGECidade)
            construtor.AdicionarElemento("xMun", FormatadorXML.LimparTexto(cidade.Nome))
            construtor.AdicionarElemento("UF", cidade.Estado)
            construtor.AdicionarElemento("CEP", FormatadorXML.FormatarDocumento(cliente.CEP))
        End If

        ' Abroad, the country code and name are taken from the client as stored; domestic clients
        ' always get 1058 and BRASIL.
        construtor.AdicionarElemento("cPais", If(exterior, cliente.CodigoIBGEPais, "1058"))
        construtor.AdicionarElemento("xPais", If(exterior, cliente.Pais, "BRASIL"))

        ' Phones of six characters or fewer are left out rather than formatted.
        If Not String.IsNullOrEmpty(cliente.Telefone) AndAlso cliente.Telefone.Length > 6 Then
            construtor.AdicionarElemento("fone", FormatadorXML.FormatarTelefone(cliente.Telefone))
        End If

        construtor.FecharTag("enderDest")

        ' State and municipal registration fields apply only to domestic recipients.
        ' Recipients abroad get only indIEDest "9".
        If Not exterior Then

            Dim indIE As String = "1"
            ' An empty registration, or one containing ISENTO in any case, gives 9 and anything
            ' else gives 1. IE itself is written only in the 1 case, with its hyphens removed.
            If String.IsNullOrEmpty(cliente.InscricaoEstaduas) OrElse cliente.InscricaoEstaduas.ToUpper().Contains("ISENTO") Then
                indIE = "9"
            End If

            construtor.AdicionarElemento("indIEDest", indIE)

            If Not String.IsNullOrEmpty(cliente.InscricaoEstaduas) AndAlso Not cliente.InscricaoEstaduas.ToUpper().Contains("ISENTO") Then
                construtor.AdicionarElemento("IE", FormatadorXML.LimparTexto(cliente.InscricaoEstaduas.Replace("-", "")))
            End If

            If Not String.IsNullOrEmpty(cliente.InscricaoSuframa) Then
                construtor.AdicionarElemento("ISUF", FormatadorXML.LimparTexto(cliente.InscricaoSuframa))
            End If

            If Not String.IsNullOrEmpty(cliente.InscricaoMunicipal) Then
                construtor.AdicionarElemento("IM", FormatadorXML.LimparTexto(cliente.InscricaoMunicipal))
            End If
        Else
            construtor.AdicionarElemento("indIEDest", "9")
        End If

        If Not String.IsNullOrEmpty(cliente.Email) Then
            construtor.AdicionarElemento("email", FormatadorXML.LimparTexto(cliente.Email))
        End If

        construtor.FecharTag("dest")
    End Sub
    Private Sub GeradorConsumidorFinal(construtor As ConstrutorXMLNFe)
        construtor.AbrirTag("dest")
        construtor.AdicionarElemento("indIEDest", "9")
        construtor.FecharTag("dest")
    End Sub

End Class
