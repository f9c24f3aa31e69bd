Imports System.IO
Imports System.Net
Imports Newtonsoft.Json.Linq

''' <summary>
''' Consulta o endereço de um CEP no serviço público ViaCEP
''' (GET https://viacep.com.br/ws/{cep}/json/). Lista vazia quando o CEP não é achado.
''' </summary>
Public Class ConsultarCEP

    Private Const Endereco As String = "https://viacep.com.br/ws/"

    Public Shared Function Buscar_Cep(ByVal Cep As String) As List(Of BeltaRex.CEP)
        Dim lista As New List(Of BeltaRex.CEP)
        ' Only digits are kept, so "01310-100" becomes "01310100". A null Cep is treated as empty
        ' and fails the length check below.
        Dim cepLimpo = New String(If(Cep, "").Where(Function(c) Char.IsDigit(c)).ToArray())
        ' Any length other than 8 digits returns the empty list before a request is made.
        If cepLimpo.Length <> 8 Then Return lista

        ' The Or keeps the protocols already enabled and adds TLS 1.2. This changes a process-wide
        ' setting.
        ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
        Dim pedido = CType(WebRequest.Create(Endereco & cepLimpo & "/json/"), HttpWebRequest)
        pedido.Method = "GET"
        pedido.Timeout = 15000

        Dim texto As String
        ' An HTTP error status or the 15-second timeout makes GetResponse throw, and nothing here
        ' catches it, so the exception reaches the caller.
        Using resposta = CType(pedido.GetResponse(), HttpWebResponse)
            Using leitor As New StreamReader(resposta.GetResponseStream(), System.Text.Encoding.UTF8)
                texto = leitor.ReadToEnd()
            End Using
        End Using

        Dim dados = JObject.Parse(texto)
        ' ViaCEP answers an unknown CEP with an "erro" key, and that case returns the empty list.
        If dados("erro") IsNot Nothing Then Return lista

        lista.Add(New BeltaRex.CEP With {
            .Rua = CStr(dados("logradouro")),
            .Bairro = CStr(dados("bairro")),
            .Cidade = CStr(dados("localidade")),
            .Estado = CStr(dados("uf"))
        })
        Return lista
    End Function

End Class
