Imports BeltaRex

''' <summary>
''' Controls and layout are defined in the designer partial class; edit them there.
''' Carrier register (tblTransportadora) over DaoTransportadora: lists the carriers, moves through
''' them, and saves a new one (Incluir) or the one shown (Alterar). UF Veiculo and RNTC have no
''' column; the placa travels in Transportadora.CPF, as the DAO reads and writes it.
''' </summary>
Public Class FrmCadastroTransportadora

    ''' <summary>
    ''' Index into Registros of the carrier shown; Novo while the fields hold a new one.
    ''' </summary>
    Private Posicao As Integer = 0
    Private Novo As Boolean = True
    Private Registros As New List(Of Transportadora)

    Private Sub FrmCadastroTransportadora_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Municipio.DisplayMember = "Nome"
        Municipio.DataSource = (New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)).Busca_Cidade(0, "", "", "")
        CarregaRegistros()
        RecuperaRegistro()
    End Sub

    Private Sub CarregaRegistros()
        Dim cx = Variaveis.GetConexao()
        Registros = New DaoTransportadora(cx.Item1, cx.Item2).Pesquisa(0)
        cx.Item2.Commit()
        cx.Item1.Close()
    End Sub

    Public Sub Limpa()
        Novo = True
        transportadora.Text = ""
        cnpj.Text = ""
        inscricao.Text = ""
        endereco.Text = ""
        uf.Text = ""
        Municipio.Text = ""
        Placa.Text = ""
        UFVeiculo.Text = ""
        RNTC.Text = ""
    End Sub

    Public Sub RecuperaRegistro()
        If Posicao < 0 OrElse Posicao >= Registros.Count Then
            Limpa()
            Exit Sub
        End If
        Novo = False
        transportadora.Text = Registros(Posicao).Nome
        cnpj.Text = Registros(Posicao).CNPJ
        inscricao.Text = Registros(Posicao).InscricaoEstaduas
        endereco.Text = Registros(Posicao).Endereco
        uf.Text = Registros(Posicao).Estado
        Municipio.Text = Registros(Posicao).Cidade
        Placa.Text = Registros(Posicao).CPF
    End Sub

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Try
            If transportadora.Text.Trim.Length = 0 Then
                MsgBox("Informe a transportadora antes de salvar.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            ' The shown carrier keeps its Bairro, CEP and Numero, which the window has no field for.
            Dim Reg As Transportadora = If(Novo, New Transportadora, Registros(Posicao))
            Reg.Nome = transportadora.Text
            ' Digits only, as the invoice window looks the carrier up by its CNPJ.
            Reg.CNPJ = UtilNFe.AcertaCamposNumero(cnpj.Text)
            Reg.InscricaoEstaduas = inscricao.Text
            Reg.Endereco = endereco.Text
            Reg.Estado = uf.Text
            Reg.Cidade = Municipio.Text
            Reg.CPF = If(Placa.MaskCompleted, Placa.Text, "")

            Dim cx = Variaveis.GetConexao()
            Dim Dao As New DaoTransportadora(cx.Item1, cx.Item2)
            Dim Salvou As Boolean = If(Novo, Dao.Incluir(Reg), Dao.Alterar(Reg))
            If Salvou Then cx.Item2.Commit() Else cx.Item2.Rollback()
            cx.Item1.Close()
            If Not Salvou Then
                MsgBox("O Registro não foi salvo.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If

            ' A new carrier is shown at the end of the reloaded list; an altered one keeps its place.
            CarregaRegistros()
            If Novo Then Posicao = Registros.Count - 1
            RecuperaRegistro()
            MsgBox("Registro salvo com Sucesso.", MsgBoxStyle.Information, "Aviso")
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Salvando os Dados:" & ex.Message)
        End Try
    End Sub

    Private Sub CmdNovo_Click(sender As Object, e As EventArgs) Handles CmdNovo.Click
        Limpa()
    End Sub

    Private Sub CmdPrimeiro_Click(sender As Object, e As EventArgs) Handles CmdPrimeiro.Click
        Posicao = 0
        RecuperaRegistro()
    End Sub

    Private Sub CmdAnterior_Click(sender As Object, e As EventArgs) Handles CmdAnterior.Click
        If Posicao <= 0 Then
            MsgBox("Este é o primeiro Registro.", MsgBoxStyle.Information, "Aviso")
        Else
            Posicao -= 1
        End If
        RecuperaRegistro()
    End Sub

    Private Sub CmdSeguinte_Click(sender As Object, e As EventArgs) Handles CmdSeguinte.Click
        If Posicao >= Registros.Count - 1 Then
            MsgBox("Este é o Último Registro.", MsgBoxStyle.Information, "Aviso")
        Else
            Posicao += 1
        End If
        RecuperaRegistro()
    End Sub

    Private Sub Ultimo_Click(sender As Object, e As EventArgs) Handles Ultimo.Click
        Posicao = Registros.Count - 1
        RecuperaRegistro()
    End Sub
End Class
