Imports BeltaRex.Percistencia

Namespace ADO
''' <summary>
''' Stored XML files of invoices and events (table ArquivoXML): sets the shared UtilNFe project
''' settings and passes each call on to the edition's repository from FabricaArquivoXML, opened
''' on the connection of the program's settings.
''' </summary>
Public Class AdoArquivoXML
    Implements IArquivoXml

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String
    Private ReadOnly Repositorio As IArquivoXml

    ''' <summary>
    ''' Blank names keep the shared UtilNFe values; Sigla selects the table ArquivoXML&lt;Sigla&gt;.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String, Optional Sigla As String = "")
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        FabricaArquivoXML._Sigla = Sigla
        Repositorio = FabricaArquivoXML.CriaArquivoXML(Variaveis.IniciaBase(Nothing).AbreConexao(), Nothing)
    End Sub

    Public Function Incluir(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Incluir
        Return Repositorio.Incluir(ArquivoXML)
    End Function

    Public Function Alterar(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Alterar
        Return Repositorio.Alterar(ArquivoXML)
    End Function

    Public Function Recuperar(DataI As String, DataF As String, NumeroNF As String, Operacao As TipoServico, Chave As String, InOperacao As String) As List(Of ArquivoXML) Implements IArquivoXml.Recuperar
        Return Repositorio.Recuperar(DataI, DataF, NumeroNF, Operacao, Chave, InOperacao)
    End Function

    Public Function Salva_Historico(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Salva_Historico
        Return Repositorio.Salva_Historico(ArquivoXML)
    End Function

    Public Sub Commit() Implements IArquivoXml.Commit
        Repositorio.Commit()
    End Sub

    Public Sub Rolback() Implements IArquivoXml.Rolback
        Repositorio.Rolback()
    End Sub
End Class
End Namespace
