''' <summary>
''' Lists payment types from table alid008, taking rows with VENDA='S' ordered by XTPMONET, over a
''' private Access connection rather than the shared ClAcesso. PesquisaTipo_Todos opens that
''' connection through IniciaAcessoBase and reads a DataSet with it. It then lets CriaLista map the
''' rows and disposes both objects through Using blocks. InciciaAcessoBase, which the interface
''' requires, only starts the shared base and is not called on this path. Errors are logged through
''' TratamentoErro and shown in message boxes, and the list comes back as Nothing.
''' </summary>
Public Class TipoMonetarioSelvinix
    Implements ITipoMonetario

    ''' <summary>
    ''' Instance name handed to AcessoDadosST.CriaInstancia for this connection.
    ''' </summary>
    Const NomeInstancia As String = "Access"

    Public Function IniciaAcessoBase() As AcessoDados.AcessoDadosST

        Try

            ' The database file is located through the shared base settings. Only this path is
            ' passed, and the other connection fields stay empty.
            Dim NCaminho As String = BeltaRex.Variaveis.RecuperaLocalBaseAccess()

            Dim Acesso As Global.AcessoDados.AcessoDadosST = AcessoDados.AcessoDadosST.CriaInstancia(NomeInstancia, AcessoDados.AcessoDadosST.TipodoBanco.Access,
                                                                                        String.Empty, NCaminho,
                                                                                        String.Empty, String.Empty, String.Empty)

            ' The shared tipoBanco is set to match the new instance before the connection is
            ' opened.
            AcessoDados.Utilitarios.tipoBanco = Acesso.TipoBanco
            Acesso.AbreConexao(False, True)
            ' On failure the error is only logged and the function returns Nothing, so the
            ' caller's Acesso.ObtemDataset throws and the caller's catch handles it.
            IniciaAcessoBase = Acesso

        Catch Ex As Exception

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "UnidadeSelvinix.InciciaAcessoBase" & vbCr
            Tratamento.ProcessaErro()

        End Try

    End Function

    Private Function CriaLista(DrTipo As DataSet) As List(Of TipoMonetario)

        Dim LTipo As New List(Of TipoMonetario)

        Try

            For B = 0 To DrTipo.Tables(0).Rows.Count - 1
                ' Codigo is normalised through CLng, so "007" becomes "7". XTPMONET becomes the
                ' name, and TPMONET is kept as text in CodigoUsuario.
                Dim Tipo As New TipoMonetario With
                {
                .Codigo = CStr(CLng(DrTipo.Tables(0).Rows(B)("Codigo").ToString)),
                .Nome = DrTipo.Tables(0).Rows(B)("XTPMONET").ToString,
                .CodigoUsuario = DrTipo.Tables(0).Rows(B)("TPMONET").ToString,
                .DescricaoNFE = DrTipo.Tables(0).Rows(B)("DescricaoNFE").ToString
                }
                LTipo.Add(Tipo)
            Next

        Catch Ex As Exception
            ' Errors are not rethrown: the list becomes Nothing after the error is logged and a
            ' message box is shown.
            LTipo = Nothing

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "UnidadeSelvinix.ListaUnidade" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Unidades:" & vbCr & Ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Erro Criando lista de unidades")

        End Try

        Return LTipo

    End Function

    Public Function PesquisaTipo_Todos() As List(Of TipoMonetario) Implements ITipoMonetario.PesquisaTipo_Todos

        Dim LTipo As New List(Of TipoMonetario)

        Try

            BeltaRex.Variaveis.StrSql = "Select * from alid008 where VENDA='S' order by XTPMONET"

            ' The connection is opened on each call and disposed when the block ends, so each
            ' listing opens and releases its own connection.
            Using Acesso = IniciaAcessoBase()
                Using DrTipo = Acesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
                    LTipo = CriaLista(DrTipo)
                End Using

            End Using


        Catch Ex As Exception
            MsgBox(Ex.ToString)
            LTipo = Nothing

            Dim Tratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro

            Dim NLinhas() = Split(Ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = Ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "UnidadeSelvinix.ListaUnidade" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de Unindades:" & vbCr & Ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Erro Criando lista de unidades")

        End Try

        Return LTipo

    End Function



    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements ITipoMonetario.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            ' A blank value keeps the shared project name, which is then copied into the field.
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' The list is read through IniciaAcessoBase; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements ITipoMonetario.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "TipoMonetarioSelvinix.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
