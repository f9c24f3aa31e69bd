' Builds a Percistencia.Certificado record from an X509 certificate. It takes the name and CNPJ
' from the subject's first component, exports the certificate as password-protected PFX Base64
' unless it is A3, and fills in defaults for an empty CSC or token.
Imports System.Security.Cryptography.X509Certificates
Imports BeltaRex

Public NotInheritable Class CertificadoParaCadastro

    Private Sub New()
    End Sub

    Public Shared Function Montar(cert As X509Certificate2, senha As String, csc As String, token As String) As Percistencia.Certificado
        If cert Is Nothing Then Throw New ArgumentNullException(NameOf(cert))

        'obtém o CNPJ e o nome da empresa do certificado
        Dim info = cert.Subject.Split(","c)(0).Split(":"c)
        Dim nome = info(0).Replace("CN=", "").Trim()
        Dim cnpj = If(info.Length > 1, info.Last().Trim(), "")

        'gera a base64 do certificado
        Dim base64 As String = ""
        ' An A3 certificate gets no export, and Base64 stays empty.
        If Not CertificadoDigital.Certificado_A3(cert) Then
            base64 = Convert.ToBase64String(cert.Export(X509ContentType.Pfx, senha))
        End If

        Return New Percistencia.Certificado With {
            .Nome = nome,
            .CNPJ = cnpj,
            .Serie = cert.SerialNumber,
            .Thumbprint = cert.Thumbprint,
            .Vencimento = cert.NotAfter.Date,
            .Hora = cert.NotAfter.ToString("HH:mm:ss"),
            .Base64 = base64,
            .Senha_Certificado = senha,
            .CSC = If(csc, ""),
            .Token = If(String.IsNullOrEmpty(token), "000001", token)
        }
    End Function


End Class
