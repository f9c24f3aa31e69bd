Imports System.IO
Imports System.Net
Imports BeltaRex
Imports Newtonsoft.Json.Linq

''' <summary>
''' Consulta os dados de uma pessoa jurídica pelo CNPJ na base pública da Receita (serviço
''' ReceitaWS, GET https://www.receitaws.com.br/v1/cnpj/{cnpj}, resposta JSON) e devolve o
''' cadastro como um cliente. Lista vazia quando o CNPJ não é achado.
''' </summary>
Public Class ConsultarCNPJ

    Private Const Endereco As String = "https://www.receitaws.com.br/v1/cnpj/"

    Public Function Sefaz_Dados_Pessoa_Juridica(ByVal CNPJ As String) As List(Of Percistencia.Cliente)
        Dim lista As New List(Of Percistencia.Cliente)
        ' Only digits are kept, so a CNPJ formatted with dots, slash and dash still yields its 14
        ' digits. A null CNPJ becomes empty and returns the empty list before any request.
        Dim cnpjLimpo = New String(If(CNPJ, "").Where(Function(c) Char.IsDigit(c)).ToArray())
        If cnpjLimpo.Length <> 14 Then Return lista

        ' As in ConsultarCEP, TLS 1.2 is added to the process-wide protocols rather than replacing
        ' them.
        ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
        Dim pedido = CType(WebRequest.Create(Endereco & cnpjLimpo), HttpWebRequest)
        pedido.Method = "GET"
        pedido.Accept = "application/json"
        pedido.Timeout = 15000

        Dim texto As String
        ' A failed status or the 15-second timeout throws out of GetResponse, and no Catch stops
        ' it from reaching the caller.
        Using resposta = CType(pedido.GetResponse(), HttpWebResponse)
            Using leitor As New StreamReader(resposta.GetResponseStream(), System.Text.Encoding.UTF8)
                texto = leitor.ReadToEnd()
            End Using
        End Using

        Dim dados = JObject.Parse(texto)
        ' A status of "ERROR" returns the empty list. Any other status fills exactly one client.
        If CStr(dados("status")) = "ERROR" Then Return lista

        ' Several phones arrive in one field separated by "/". "1111-1111 / 2222-2222" gives Fone1
        ' "1111-1111" and Fone2 "2222-2222", and numbers after the second are dropped. A null
        ' telefone becomes "", so Fone1 is "" and Fone2 is "".
        Dim telefones = If(CStr(dados("telefone")), "").Split("/"c)
        ' CNPJ stores the digits-only form, not the text the caller passed.
        lista.Add(New Percistencia.Cliente With {
            .CNPJ = cnpjLimpo,
            .Nome = CStr(dados("nome")),
            .Fantasia = CStr(dados("fantasia")),
            .Endereco = CStr(dados("logradouro")),
            .Numero = CStr(dados("numero")),
            .Complemento = CStr(dados("complemento")),
            .Bairro = CStr(dados("bairro")),
            .Cidade = CStr(dados("municipio")),
            .Estado = CStr(dados("uf")),
            .CEP = CStr(dados("cep")),
            .Fone1 = telefones(0).Trim(),
            .Fone2 = If(telefones.Length > 1, telefones(1).Trim(), ""),
            .Email = CStr(dados("email"))
        })
        Return lista
    End Function

End Class
