' Service kinds numbered explicitly from 0 to 35, so each member keeps its Integer value whatever
' the declaration order. IArquivoXml.Recuperar takes one of these as its Operacao filter.
Namespace Percistencia
    Public Enum TipoServico As Integer
        TransmitirNFe = 0
        TransmitirNFCe = 1
        TransmitirNFeContigencia = 2
        TransmitirNFCeContigencia = 3
        CancelarNFe = 4
        CancelarNFCe = 5
        InutilizarNumeroNFe = 6
        InutilizarNumeroNFCe = 7
        CartaCorrecao = 8
        StatusNFe = 9
        ConsultarNFe = 10
        ConsultarNFCe = 11
        ManifestoNFe = 12
        CadastroContribuinte = 13
        StatusNFCe = 14
        ''' <summary>
        ''' NaoSelecionado is 15 and not 0, so an uninitialized TipoServico variable holds
        ''' TransmitirNFe rather than NaoSelecionado.
        ''' </summary>
        NaoSelecionado = 15
        RecuperarXMLEntrada = 16
        DownloadXMLEntrada = 17
        TransmitirNFCTe = 18
        InutilizarNumeroNFeContigencia = 19
        StatusNFeContigencia = 20
        EventoContigencia = 21
        ConsuntaPrococoloContigencia = 22
        CancelarNFCe_Substituicao = 23
        RecuperarXMLEntrada_CTE = 24
        TransmitirMDFe = 25
        CancelarMDFe = 26
        EncerrarMDFe = 27
        CancelarNFeContigencia = 28
        CartaCorrecaoContigencia = 29
        ConsultarConvenioMunicipio = 30
        TransmitirNFSe = 31
        ' Named by ComunicaoSefaz's validation and stored-XML screens, with no endpoint of their own.
        ConsultaDest = 32
        VersaoDados = 33
        ConsultaRecibo = 34
        ReconstruirRegistros = 35
    End Enum
End Namespace
