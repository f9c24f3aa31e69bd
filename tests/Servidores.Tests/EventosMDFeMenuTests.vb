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
        While Not IO.Directory.Exists(IO.Path.Combine(Acima.FullName, "Nfe_Net", "bin", "Debug", "C:", "Schemas"))
            Acima = Acima.Parent
        End While
        EsquemaOriginal = CStr(ServidorLocal.Executa("SELECT LocalArquivoSchema_MFDe FROM ConfiguracaoTransmissao"))
        ServidorLocal.Executa("UPDATE ConfiguracaoTransmissao SET LocalArquivoSchema_MFDe = @Valor", IO.Path.Combine(Acima.FullName, "Nfe_Net", "bin", "Debug", "C:", "Schemas"))
    End Sub

    ''' <summary>A road MDF-e of the emitter's own vehicle, saved and transmitted as FrmNotaFiscalMDFe does.</summary>
    Private Function MDFeAutorizado() As Percistencia.NotaFiscal_MDFe
        Dim Manifesto = TransmissaoMDFeTests.ManifestoRodoviario(CStr(New ADO.AdoSerie(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Reserva_Numero_MDFe()))
        ' What the window's save adds: the hour, the transport type as listed, the driver and the note's own data.
        Manifesto.Hora = Date.Now.ToString("HH:mm")
        Manifesto.TipoTransporte = "1-Rodoviário"
        Manifesto.Motorista_Veiculo = "MOTORISTA DO MENU"
        Manifesto.CPF_Motorista_Veiculo = "11144477735"
        With Manifesto.Lista_NFe_Referenciadas(0)
            .NumeroNF = 501 : .Emissao = Date.Today : .NomeCliente = "CLIENTE" : .ValorTotal = 250D
        End With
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

        Dim Linha = CStr(ServidorLocal.Executa("SELECT CONCAT(Status, '|', CAST(Encerrado AS UNSIGNED)) FROM tblMDFe WHERE Id = @Valor", Manifesto.Id))
        Assert.True(Linha = "Autorizado o uso do MDF-e - Encerrado|1", Linha & " " & Servidor.Log)
    End Sub

    <Fact>
    Public Sub ListaDeMotoristasTrazOMotoristaDoMDFeGravado()
        Dim Manifesto = MDFeAutorizado()
        Assert.Contains(New ADO.AdoMDFe(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Lista_Funcionario(), Function(F) F.Nome = Manifesto.Motorista_Veiculo)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ServidorLocal.Executa("UPDATE ConfiguracaoTransmissao SET LocalArquivoSchema_MFDe = @Valor", EsquemaOriginal)
    End Sub
End Class
