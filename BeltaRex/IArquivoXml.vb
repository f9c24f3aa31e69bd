' Declares the stored-XML record contract, with insert, update, history save and a filtered
' search, plus Commit and Rolback alongside those writes.
Imports BeltaRex.Percistencia

Public Interface IArquivoXml


    Function Incluir(ByVal ArquivoXML As ArquivoXML) As Boolean

    Function Alterar(ByVal ArquivoXML As ArquivoXML) As Boolean

    Function Recuperar(ByVal DataI As String, ByVal DataF As String, ByVal NumeroNF As String, ByVal Operacao As TipoServico, Chave As String, InOperacao As String) As List(Of ArquivoXML)

    Function Salva_Historico(ByVal ArquivoXML As ArquivoXML) As Boolean

    Sub Commit()

    Sub Rolback()
End Interface
