Imports BeltaRex
Imports ComunicaoSefaz
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' FrmEventosMDF opened alone, as the main menu's "Gerar Evento MDF-e" (FrmPrincipal) opens it: the number of a saved,
''' authorised MDF-e typed, encerramento confirmed, and its row marked closed. And the drivers listed for the MDF-e
''' window (AdoMDFe.Lista_Funcionario, whose SQL has a number glued to its GROUP BY).
''' </summary>
<Collection("Servidores")>
Public Class EventosMDFeMenuTests
    Implements IDisposable

    Private ReadOnly Servidor As ServidorLocal
    Private ReadOnly EsquemaOriginal As String

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
        ' The event schemas: the schema folder of NFe.exe (scripts/schemas-setup.sh), named by the MDF-e schema setting.
        Dim Acima = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not IO.Directory.Exists(IO.Path.Combine(Acima.FullName, "010_NfeNet", "src", "bin", "Debug", "C:", "Schemas"))
            Acima = Acima.Parent
        End While
        EsquemaOriginal = CStr(Executa("SELECT LocalArquivoSchema_MFDe FROM ConfiguracaoTransmissao"))
        Executa("UPDATE ConfiguracaoTransmissao SET LocalArquivoSchema_MFDe = @Valor", IO.Path.Combine(Acima.FullName, "010_NfeNet", "src", "bin", "Debug", "C:", "Schemas"))
    End Sub

    Private Shared Function Executa(Sql As String, Optional Valor As Object = Nothing) As Object
        Using Banco = ServidorLocal.Banco(), Comando As New MySqlCommand(Sql, Banco)
            Comando.Parameters.AddWithValue("@Valor", Valor)
            Return Comando.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A road MDF-e of the emitter's own vehicle, saved and transmitted as FrmNotaFiscalMDFe does.</summary>
    Private Function MDFeAutorizado() As Percistencia.NotaFiscal_MDFe
        Dim Emitente = New ADO.DAOEmitente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0)
        Dim Cidade = New DAOCliente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Busca_Cidade(0, Emitente.Estado, Emitente.Cidade)(0)
        Emitente.IBGE_Municipio = Cidade.IBGECidade
        Dim Config = New ADO.AdoConfiguracao(ServidorLocal.NomeProjeto, ServidorLocal.Sistema, "").RecuperaConfiguracao_MDFe()(0)
        Dim Manifesto As New Percistencia.NotaFiscal_MDFe With {
            .TipoAmbiente = If(Config.Homologacao_MDFe, 2, 1), .Emissao = Date.Today, .Hora = Date.Now.ToString("HH:mm"),
            .NumeroNF = CStr(New ADO.AdoSerie(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Reserva_Numero_MDFe()),
            .TipoTransporte = "1-Rodoviário", .Modelo = "58", .Serie = "1", .TipoEmissao = "1",
            .NomeMunicipio_Carregamento = Cidade.Nome, .CidadeOrigem = Cidade.Nome, .UFOrigem = Cidade.Estado,
            .CidadeDestino = Cidade.Nome, .UFDestino = Cidade.Estado, .IBGE_Municipio_Carregamento = Cidade.IBGECidade,
            .Lista_Percursos = New List(Of Percistencia.Cidade) From {Cidade},
            .RNTRC_Transportadora = Config.RNTRC, .RNTRC_Responsavel = Config.RNTRC, .CIOT = Config.CIOT,
            .CNPJ_CPF_Responsavel = Emitente.CNPJ, .Tipo_Proprietario_Veiculo = 0,
            .IE_Propietario_Veiculo = Emitente.InscricaoEstaduas, .CNPJ_CPF_Propietario_Veiculo = Emitente.CNPJ,
            .Nome_Proprietario_Veiculo = Emitente.Nome, .RNTRC_propietario_Veiculo = Config.RNTRC,
            .Placa_Veiculo = "ABC1D23", .Renavam = "12345678901", .UF_Veiculo = "MG", .Peso_Veiculo_Vazio = 5000D,
            .Capacidade_Maxima_Veiculo = 12000D, .Capacidade_Maxima_M3_Veiculo = 40D,
            .Motorista_Veiculo = "MOTORISTA DO MENU", .CPF_Motorista_Veiculo = "11144477735",
            .Lista_NFe_Referenciadas = New List(Of Percistencia.NFe) From {New Percistencia.NFe With {
                .ChaveAcesso = "31250111222333000181550010000005011000005014", .NumeroNF = 501, .Emissao = Date.Today,
                .NomeCliente = "CLIENTE", .Cidade = Cidade.Nome, .UF = Cidade.Estado, .ValorTotal = 250D,
                .IBGE_Cidade = Cidade.IBGECidade, .IBGE_Estado = Cidade.IBGEEstado}},
            .Quant_NFe_Vinculado = 1, .Unid_Medida_Carga = "KG", .Cod_Unid_Medida_Carga = "01", .Peso_Carga = 800D, .ValorTotal = 250D,
            .Emitente = Emitente, .ChaveAcesso = "", .Protocolo = "", .Status = "", .Retorno_Sefaz = "",
            .Produto_Predominante = New Percistencia.Produto_Predominate, .Informacao_Lotacao = New Percistencia.Informacao_Lotacao,
            .Informacao_Pagamento = New Percistencia.Informacao_Pagamento}
        Dim Ado As New ADO.AdoMDFe(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
        Manifesto.Id = Ado.Salvar_MDFe(Manifesto)
        Dim Transmissao As New TransmissaoMDFe(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
        AddHandler Transmissao.onRespostaSefaz,
            Sub(Codigo, Protocolo, Chave, Motivo, Data, QrCode) Ado.Atualiza_Status_MDFe(Manifesto.Id, Motivo, Codigo = "100", Chave, Protocolo, Data, Motivo, QrCode & "")
        Assert.True(Manifesto.Id > 0 AndAlso Transmissao.Transmite_MDFe(Manifesto), Servidor.Log)
        Return Manifesto
    End Function

    <Fact>
    Public Sub EncerramentoPeloMenuMarcaOMDFeDoNumeroEncerrado()
        Dim Manifesto = MDFeAutorizado()
        ' "Confirmar o Encerramento da MDF-e?" answered Yes: the fixture's guard, which answers OK, waits meanwhile.
        Dim Guarda = CType(GetType(ServidorLocal).GetField("Guarda", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Timer)
        Dim Sim As New Timer With {.Interval = 50}
        AddHandler Sim.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name.Contains("MessageBox")).ToList().ForEach(Sub(F) F.DialogResult = DialogResult.Yes)
        Using Janela As New FrmEventosMDF With {.NomeProjeto = ServidorLocal.NomeProjeto, .Sistema_Implementado = ServidorLocal.Sistema}
            Janela.Show()
            Janela.Controls.Find("NumeroMDFe", True)(0).Text = Manifesto.NumeroNF
            Janela.Controls.Find("UFEnc", True)(0).Text = Manifesto.UFDestino
            Janela.Controls.Find("CidadeEnc", True)(0).Text = Manifesto.CidadeDestino
            Guarda.Stop()
            Sim.Start()
            CType(Janela.Controls.Find("CmdEncerar", True)(0), Button).PerformClick()
            Sim.Dispose()
            Guarda.Start()
        End Using

        Dim Linha = CStr(Executa("SELECT CONCAT(Status, '|', CAST(Encerrado AS UNSIGNED)) FROM tblMDFe WHERE Id = @Valor", Manifesto.Id))
        Assert.True(Linha = "Autorizado o uso do MDF-e - Encerrado|1", Linha & " " & Servidor.Log)
    End Sub

    <Fact>
    Public Sub ListaDeMotoristasTrazOMotoristaDoMDFeGravado()
        Dim Manifesto = MDFeAutorizado()
        Assert.Contains(New ADO.AdoMDFe(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Lista_Funcionario(), Function(F) F.Nome = Manifesto.Motorista_Veiculo)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Executa("UPDATE ConfiguracaoTransmissao SET LocalArquivoSchema_MFDe = @Valor", EsquemaOriginal)
    End Sub
End Class
