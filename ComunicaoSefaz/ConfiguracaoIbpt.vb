Imports System.IO

''' <summary>
''' Credenciais do webservice do IBPT: o token e o CNPJ a que ele está amarrado.
''' </summary>
Public Class ConfiguracaoIbpt

    ''' <summary>
    ''' Start as "" and never Nothing, so Configurado and Salvar can call Trim without a null
    ''' check.
    ''' </summary>
    Public Property Token As String = ""
    Public Property CNPJ As String = ""

    ''' <summary>
    ''' Quando o cliente foi avisado pela última vez sobre o token.
    ''' </summary>
    Public Property UltimoAviso As Date?

    ''' <summary>
    ''' Onde fica guardado: na pasta de dados do usuário, fora da pasta do programa.
    ''' </summary>
    Public Shared ReadOnly Property Caminho As String
        Get
            ' ApplicationData is per user, so each Windows user keeps separate credentials.
            Return Path.Combine(Environment.GetFolderPath(
                Environment.SpecialFolder.ApplicationData), "DecisaoNFe", "ibpt.config")
        End Get
    End Property

    Public ReadOnly Property Configurado As Boolean
        Get
            ' Both token and CNPJ are required; whitespace alone counts as empty.
            Return Token.Trim().Length > 0 AndAlso CNPJ.Trim().Length > 0
        End Get
    End Property

    ''' <summary>
    ''' Carrega o que já foi salvo. Arquivo que não existe é a primeira abertura, não um erro.
    ''' </summary>
    Public Shared Function Ler() As ConfiguracaoIbpt
        Dim config As New ConfiguracaoIbpt()
        Try
            If Not File.Exists(Caminho) Then Return config
            For Each linha In File.ReadAllLines(Caminho)
                ' Limit of 2 keeps any "=" inside the value, for example token padding.
                Dim par = linha.Split({"="c}, 2)
                If par.Length <> 2 Then Continue For
                ' Keys are case-insensitive; unknown keys and lines without "=" are skipped.
                Select Case par(0).Trim().ToLowerInvariant()
                    Case "token" : config.Token = par(1).Trim()
                    Case "cnpj" : config.CNPJ = par(1).Trim()
                    Case "ultimoaviso"
                        Dim data As Date
                        ' A date that doesn't parse leaves UltimoAviso empty instead of
                        ' failing the load.
                        If Date.TryParse(par(1).Trim(), data) Then config.UltimoAviso = data
                End Select
            Next
        Catch
            'sem acesso ao arquivo: segue com o que já foi lido.
        End Try
        ' After a read error this holds whatever lines came before it, with defaults for the
        ' rest.
        Return config
    End Function

    ''' <summary>
    ''' Grava as credenciais. Devolve False se não der, quem chama decide o que mostrar.
    ''' </summary>
    Public Function Salvar() As Boolean
        Try
            Dim pasta = Path.GetDirectoryName(Caminho)
            If Not Directory.Exists(pasta) Then Directory.CreateDirectory(pasta)
            Dim linhas As New List(Of String) From {
                "token=" & Token.Trim(),
                "cnpj=" & CNPJ.Trim()
            }
            If UltimoAviso.HasValue Then
                linhas.Add("ultimoaviso=" & UltimoAviso.Value.ToString("yyyy-MM-dd"))
            End If
            ' The whole file is rewritten each time, and UltimoAviso keeps only the date part.
            File.WriteAllLines(Caminho, linhas)
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
