''' <summary>
''' Builds the XML request body for the NF-e document distribution service (distDFeInt) in three
''' forms: from the last NSU received, for one specific NSU, or for one access key. All three read
''' the shared Ambiente value and the first entry of ListaEmitente for the environment, state code
''' and unmasked CNPJ. If anything throws, the error is swallowed and the caller gets an empty
''' string.
''' </summary>
Public Class GerarXML_Recepcao_Manifesto_NF_Entrada
    Const Aspas As String = """"

    Function BuscaXmlSefaz(UltimoNSU As String) As String
        Dim X As String = ""

        Try
            ' A state code shorter than two characters is overwritten with "31" in the shared list
            ' itself, so the change persists for later calls.
            If ListaEmitente(0).CodEstado.Length < 2 Then ListaEmitente(0).CodEstado = "31"



            ' This literal keeps its line breaks and indentation inside the XML and has no XML
            ' declaration, unlike the other two builders.
            X = "<distDFeInt xmlns='http://www.portalfiscal.inf.br/nfe' versao='1.01'>
                    <tpAmb>" & Ambiente & "</tpAmb>
                    <cUFAutor>" & ListaEmitente(0).CodEstado & "</cUFAutor>
                    <CNPJ>" & Remove_Mascaras(ListaEmitente(0).CNPJ) & "</CNPJ>
                    <distNSU>
                        <ultNSU>" & Right("000000000000000" & UltimoNSU, 15) & "</ultNSU>
                    </distNSU>
                </distDFeInt>"

        Catch ex As Exception

        End Try

        Return X
    End Function

    Function BuscaXmlSefazNSU(NSU As String) As String
        Dim X As String = ""

        Try
            If ListaEmitente(0).CodEstado.Length < 2 Then ListaEmitente(0).CodEstado = "31"

            X = "<?xml version=""" & "1.0""" & " encoding=""" & "UTF-8""" & "?>"
            X = X & "<distDFeInt versao=" & """" & "1.01" & """" & " xmlns=" & """" & "http://www.portalfiscal.inf.br/nfe" & """" & ">"
            X = X & "<tpAmb>" & Ambiente & "</tpAmb>"
            X = X & "<cUFAutor>" & ListaEmitente(0).CodEstado & "</cUFAutor>"
            X = X & "<CNPJ>" & Remove_Mascaras(ListaEmitente(0).CNPJ) & "</CNPJ>"
            X = X & "<consNSU>"
            X = X & "<NSU>" & Right("000000000000000" & NSU, 15) & "</NSU>"
            X = X & "</consNSU>"
            X = X & "</distDFeInt>"

        Catch ex As Exception

        End Try

        Return X
    End Function

    Function BuscaXmlSefazChave(Chave As String) As String
        Dim X As String = ""

        Try
            If ListaEmitente(0).CodEstado.Length < 2 Then ListaEmitente(0).CodEstado = "31"

            X = "<?xml version=""" & "1.0""" & " encoding=""" & "UTF-8""" & "?>"
            X = X & "<distDFeInt versao=" & """" & "1.01" & """" & " xmlns=" & """" & "http://www.portalfiscal.inf.br/nfe" & """" & ">"
            X = X & "<tpAmb>" & Ambiente & "</tpAmb>"
            X = X & "<cUFAutor>" & ListaEmitente(0).CodEstado & "</cUFAutor>"
            X = X & "<CNPJ>" & Remove_Mascaras(ListaEmitente(0).CNPJ) & "</CNPJ>"
            X = X & "<consChNFe>"
            ' The key is inserted as given, with no padding or validation.
            X = X & "<chNFe>" & Chave & "</chNFe>"
            X = X & "</consChNFe>"
            X = X & "</distDFeInt>"

        Catch ex As Exception

        End Try

        Return X
    End Function

End Class
