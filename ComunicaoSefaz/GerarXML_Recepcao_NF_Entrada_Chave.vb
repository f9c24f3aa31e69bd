''' <summary>
''' Builds NF-e request XML strings by concatenating text. GerarXMLManifesto wraps one recipient
''' manifestation event for an access key in an envEvento batch. GerarXML_Download_NF builds a
''' distribution query for one note by key. Both read shared Declaracoes state and return an empty
''' string if an exception occurs.
''' </summary>
Public Class GerarXML_Recepcao_NF_Entrada_Chave
    Public Function GerarXMLManifesto(ChaveAcesso As String,
                                CodigoManifesto As String,
                                DescricaoManifesto As String,
                                Optional Justificativa As String = "",
                                Optional Ambiente As Integer = 1) As String

        'CODIGOS DISPONIVEIS:

        'ConfirmaOperacao|210200
        'Operacao_Desconhecida|210220
        'Operacao_Nao_Realizada|210240
        'Ciencia_Operacao|210210

        GerarXMLManifesto = ""
        Try
            Dim Aspas As String = Chr(34)

            Dim Manifesto0 As String
            Manifesto0 = "<envEvento xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & " versao=" & Aspas & "1.00" & Aspas & ">"
            Manifesto0 = Manifesto0 & "<idLote>000000000000001</idLote>"

            Manifesto0 = Manifesto0 & "<evento xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & " versao=" & Aspas & "1.00" & Aspas & ">"
            ' The event Id is ID, then the event code, the access key and the sequence 01, which
            ' matches nSeqEvento 1 below; code 210210 with key K gives ID210210K01.
            Manifesto0 = Manifesto0 & "<infEvento Id=" & Aspas & "ID" & CodigoManifesto & ChaveAcesso & "01" & Aspas & ">"
            Manifesto0 = Manifesto0 & "<cOrgao>91</cOrgao>"
            Manifesto0 = Manifesto0 & "<tpAmb>" & Ambiente & "</tpAmb>"
            ' The CNPJ comes from the first entry of Declaracoes.ListaEmitente; an empty list
            ' throws, and the method returns an empty string.
            Manifesto0 = Manifesto0 & "<CNPJ>" & Utilitarios.Remove_Mascaras(Declaracoes.ListaEmitente(0).CNPJ) & "</CNPJ>"
            Manifesto0 = Manifesto0 & "<chNFe>" & ChaveAcesso & "</chNFe>"
            Dim DataEvento As Date = Date.Now
            ' The timestamp uses the local clock with a fixed -03:00 offset text, not the
            ' machine's own offset.
            Manifesto0 = Manifesto0 & "<dhEvento>" & Format(DataEvento, "yyyy-MM-dd") & "T" & Format(DataEvento, "HH:mm:ss") & "-03:00</dhEvento>"

            Manifesto0 = Manifesto0 & "<tpEvento>" & CodigoManifesto & "</tpEvento>"
            Manifesto0 = Manifesto0 & "<nSeqEvento>1</nSeqEvento>"
            Manifesto0 = Manifesto0 & "<verEvento>1.00</verEvento>"

            Manifesto0 = Manifesto0 & "<detEvento versao=" & Aspas & "1.00" & Aspas & ">"
            Manifesto0 = Manifesto0 & "<descEvento>" & DescricaoManifesto & "</descEvento>"
            ' xJust is written only for a non-empty justification.
            If Justificativa <> "" Then
                Manifesto0 = Manifesto0 & "<xJust>" & Justificativa & "</xJust>"
            End If

            Manifesto0 = Manifesto0 & "</detEvento>"

            Manifesto0 = Manifesto0 & "</infEvento>"
            Manifesto0 = Manifesto0 & "</evento>"
            Manifesto0 = Manifesto0 & "</envEvento>"

            GerarXMLManifesto = Manifesto0

        Catch ex As Exception

        End Try

    End Function
    Public Function GerarXML_Download_NF(ChaveAcesso As String, CNPJ_Emitente As String) As String
        GerarXML_Download_NF = ""
        Try
            ' A key shorter than 35 characters makes Substring throw, so the method returns an
            ' empty string.
            Dim FilialXML As String = ChaveAcesso.Substring(34, 1)

            Dim Aspas As String = Chr(34)
            Dim Manifesto0 As String
            Manifesto0 = "<distDFeInt xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & " versao=" & Aspas & "1.01" & Aspas & ">"
            ' The environment comes from shared Declaracoes rather than a parameter, unlike
            ' GerarXMLManifesto.
            Manifesto0 = Manifesto0 & "<tpAmb>" & Declaracoes.Ambiente & "</tpAmb>"
            Manifesto0 = Manifesto0 & "<cUFAutor>35</cUFAutor>"
            Manifesto0 = Manifesto0 & "<CNPJ>" & Utilitarios.Remove_Mascaras(CNPJ_Emitente) & "</CNPJ>"
            Manifesto0 = Manifesto0 & "<consChNFe>"
            Manifesto0 = Manifesto0 & "<chNFe>" & ChaveAcesso & "</chNFe>"
            Manifesto0 = Manifesto0 & "</consChNFe>"
            Manifesto0 = Manifesto0 & "</distDFeInt>"
            GerarXML_Download_NF = Manifesto0

        Catch ex As Exception

        End Try

    End Function


End Class
